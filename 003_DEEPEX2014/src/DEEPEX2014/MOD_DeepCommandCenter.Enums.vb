' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    Partial Class DeepCommandCenters
        Public Enum CalcCenterCodeEnum
            WallReinforcementsInteraction
            SoilInteraction
        End Enum
    End Class
End Module
End Namespace
