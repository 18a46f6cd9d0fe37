' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum SoilModels
    LinSpringCoef
    PhiSpringCoef
    HSsoft
    AREAmA
    User
End Enum
Public Enum eSoilModel
    HardeningSoilModel
End Enum
End Namespace
