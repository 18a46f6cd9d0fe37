' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SPT
    Public Enum Graph_3D_variables
        RQD
        SPT
    End Enum
End Module
End Namespace
