' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ProjectManagement
    Public Enum unitsSystem
        Imperial = 1
        AMERICAN = 1
        IMPERIAL_UNITS = 1
        Units_Imperial = 1
        Units_SI = 1
        UCS = 2
    End Enum
End Module
End Namespace
