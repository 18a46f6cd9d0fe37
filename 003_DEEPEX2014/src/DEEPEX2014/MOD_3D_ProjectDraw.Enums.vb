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
        Tieback = Support.TYPE_TIEBACK
        Strut = Support.Type_STRUT
        Raker = Support.TYPE_RAKER
        ConcreteSlab = Support.TYPE_SLAB
        FixedSupport = Support.TYPE_FIXED
        SpringSupport = Support.TYPE_SPRING
    End Enum
End Module
End Namespace
