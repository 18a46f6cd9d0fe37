' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_BracingLine3D
    Public Enum Support_Types
        Tiebacks
    End Enum
End Module
End Namespace
