' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ProjectManagement
    Public Enum unitsSystem
        Imperial = 1
    End Enum
End Module
End Namespace
