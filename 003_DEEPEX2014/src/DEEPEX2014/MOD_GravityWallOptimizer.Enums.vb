' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_GravityWallOptimizer
    Public Enum eRetainingWallType
        BLOCK
    End Enum
End Module
End Namespace
