' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum unitSystemEn
    SI_Metric
    MKS_Metric
    MKS_American_ft
End Enum
Public Enum LiningType
    invertedConcADN
End Enum
End Namespace
