' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Buildings
    Public Enum UserLocationType
        ON_HEAD
        ANY
        ON_INVERT
    End Enum
End Module
Partial Module MOD_Buildings
    Public Enum FootingShapes
        MAT_Rectangular
    End Enum
End Module
End Namespace
