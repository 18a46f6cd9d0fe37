' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' Soil.Model as the soil model list orders it: 0 elastic-plastic, 1 exponential, 2 subgrade modulus,
' 3 exponential small strain, 4 the last (E only).
Public Enum SoilModels
    LinSpringCoef = 0
    PhiSpringCoef = 1
    HSsoft = 3
    AREAmA = 2
    User = 4
End Enum
' Soil.Model 1, the exponential (hardening) model.
Public Enum eSoilModel
    HardeningSoilModel = 1
End Enum
End Namespace
