' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_COST
    Public Enum DesignWaleType
        Slab
        WB
    End Enum
End Module
End Namespace
