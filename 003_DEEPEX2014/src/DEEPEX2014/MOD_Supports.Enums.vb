' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Supports
    Partial Class Support
        Public Enum KeyTypes
            Tieback
            Strut
            Raker
            FloorSlab
            Fixity
            Spring
            [Nothing]
        End Enum
        Public Enum SupportTypeEnum
            SpringDamper
            Horzontal_Compressor
            Struty
            Tieback
        End Enum
        Public Enum SupportKindType
            STRUT
            ANCHOR_CablesTieBack
            MASONRY_CLEVIS_TO_CABLE
            ANCHOR_BackTieback
            PermanentTied_BackAnchor
            PermanentFreeAnchorKABLE
            MSE_Reinforcement_Type
            MSE_GeoGrid_Type
            MSE_ShotCFGreinforcement
        End Enum
        Public Enum SupportType
            ANCHORAGE
            StrutBound
        End Enum
        Public Enum TYPES_SUPPORT
            RAKER
            STRUT
            SLAB
            TIEBACK
        End Enum
    End Class
End Module
Partial Module MOD_Supports
    Public Enum SupportTypes
        Salzman1995Tied
    End Enum
    Public Enum S_TYPES
        AH
        Spring
        RotSpring
        Fixed
        AHline
        Pline
        Uline
        Wire
        Brace
    End Enum
    Public Enum SupportType
        Anchor
        Strut
        Raker
    End Enum
End Module
End Namespace
