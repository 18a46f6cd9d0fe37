' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Public Enum GEO_ClayCapModels
        SimpSPT
        SimpleCPT
    End Enum
    Public Enum Eh_Corr
        ICC_AC358
        AASHTO
    End Enum
    Public Enum PYAnalysisType
        oneD_API_Push
    End Enum
End Module
End Namespace
