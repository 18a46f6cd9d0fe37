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
    Public Enum TECGeometryType
        CIRCULAR
        HORSESHOE
        GENERIC
        BOX_RECTANGULAR
        GENERIC_NOLINING
    End Enum
    Public Enum TunnelModelDescriptionType
        Reinforcement
    End Enum
End Module
End Namespace
