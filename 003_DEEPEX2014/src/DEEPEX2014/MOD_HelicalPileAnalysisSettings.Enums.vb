' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_HelicalPileAnalysisSettings
    Partial Class LateralPileAnalysisAssumptions
        Public Enum TypeOfLateralAnalysis
            LateralDisp
            PushOver_FORCE
            PushOver_DISP
        End Enum
    End Class
End Module
End Namespace
