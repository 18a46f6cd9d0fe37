' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Tunnels
    Public Enum TunnelSectionShapeType
        CIRCULAR
        NATM
    End Enum
End Module
Partial Module MOD_Tunnels
    Partial Class TunnelSection
        Public Enum SHAPES
            Circular
        End Enum
    End Class
End Module
Partial Module MOD_Tunnels
    ' TunnelSection.SHAPE_TYPE as the shape box lists it (0 circular, 1 rectangular, 2 horse shoe, 3 oval,
    ' 4 user, which the SEM wizard's generic section takes); the unlined generic has no box entry.
    Public Enum TECGeometryType
        CIRCULAR = 0
        HORSESHOE = 2
        GENERIC = 4
        BOX_RECTANGULAR = 1
        GENERIC_NOLINING = 5
    End Enum
    Public Enum TunnelModelDescriptionType
        Reinforcement
    End Enum
End Module
End Namespace
