' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw
    Public Enum TiebackConnectionType
        ACTIVE
        STANDARD
    End Enum
    Public Enum Surface_Type
        Dewatering_Surface
    End Enum
    ' Support.Type codes under the names the plan drawing selects on.
    Public Enum SupType
        Tieback = MOD_Supports.Support.TYPE_TIEBACK
        Strut = MOD_Supports.Support.Type_STRUT
        Raker = MOD_Supports.Support.TYPE_RAKER
        ConcreteSlab = MOD_Supports.Support.TYPE_SLAB
        FixedSupport = MOD_Supports.Support.TYPE_FIXED
        SpringSupport = MOD_Supports.Support.TYPE_SPRING
    End Enum
End Module
End Namespace
