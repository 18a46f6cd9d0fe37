' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Slabs3D
    Partial Class Slab3D
        Public Enum ConnectionTypeToGround
            Unchanged
            Changed
        End Enum
    End Class
End Module
Partial Module MOD_Slabs3D
    Public Enum SlabType
        Perimeter
        Surface
    End Enum
End Module
End Namespace
