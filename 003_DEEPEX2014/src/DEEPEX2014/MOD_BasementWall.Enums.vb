' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_BasementWall
    Public Enum CONNECT_General
        Independent
        HostedOnSlab
    End Enum
End Module
End Namespace
