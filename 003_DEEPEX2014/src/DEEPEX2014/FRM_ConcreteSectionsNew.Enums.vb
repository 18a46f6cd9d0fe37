' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum enumPrestressMaterialType
    ASTM416
    DIN488
    UserMat
End Enum
End Namespace
