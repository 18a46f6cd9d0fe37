' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_BasalFS
    Public Enum e_slopeid
        dr
    End Enum
    Public Enum e_SlopeAnalysisType
        circularBishop
        circularBishopBasic
        circularMorgensternPrice
        circularMorgensternPriceSeism
        circularOrdinary
    End Enum
    Public Enum myGRAPHMARKS
        Line
    End Enum
End Module
Partial Module MOD_BasalFS
    Public Enum Groups
        Rock
    End Enum
End Module
End Namespace
