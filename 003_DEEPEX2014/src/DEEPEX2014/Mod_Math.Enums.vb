' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module Mod_Math
    Public Enum eSTRIPshape
        Rectangular
    End Enum
End Module
End Namespace
