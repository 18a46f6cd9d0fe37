' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WallTemplate
    Public Enum General
        Top_of_Structure
        Secant_Pile
        Soldier_Pile_Lagging
        TieBackTypes
    End Enum
End Module
Partial Module MOD_WallTemplate
    Partial Class WallInstance
        Public Enum DFrictionTypes
            fHORIZ
            fPHI
            fSPECIFIED
        End Enum
        Public Enum Friction_Type
            Full_Value
            Percent_of_Theta
            Fixed_Value
        End Enum
    End Class
End Module
End Namespace
