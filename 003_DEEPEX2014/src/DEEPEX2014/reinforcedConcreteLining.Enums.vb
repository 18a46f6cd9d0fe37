' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' GeneralInfo.UnitSystem codes: 1 feet (E divided by ConvDX squared, as the pile sections do),
' 2 metric (m, kN), 3 the other metric system.
Public Enum unitSystemEn
    SI_Metric = 2
    MKS_Metric = 3
    MKS_American_ft = 1
End Enum
Public Enum LiningType
    invertedConcADN
End Enum
End Namespace
