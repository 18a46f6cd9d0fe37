' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum eSupportType
    Raker
    NonHelicalPileWithCap
    SoilReinf
    TieBack_Helical
    TieBack_NONhelical
    Steelstrip
    Geogrid
    Geotextile
End Enum
End Namespace
