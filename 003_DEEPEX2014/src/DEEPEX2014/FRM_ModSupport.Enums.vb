' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum GeoShape
    arch
End Enum
' Support.Type 2, TYPE_RAKER
Public Enum TypeSupport
    Raker = 2
End Enum
End Namespace
