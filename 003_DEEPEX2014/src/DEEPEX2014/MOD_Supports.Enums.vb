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
        mseT1
        mseT2
        mseT3
        Tieback
        FreeStruts
        CornerSupports
        WaleBeam
        Soldier
        Raker
        BlackTip
        Strip
        Dowel
        MassConcrete
        pile
        GENERAL
        MSE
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
End Module
Partial Module MOD_Supports
    Public Enum SupportType
        Tieback
        Strut
        Raker
        Slab
        Dead
        Anchor
        BraceUnique
        TopStrut
        COLUMN
        WALESUPPORT
        TieBackAnchor
        Tiebacks_Grout_Body_MultipleDrilledHoles
        Strut_2D_Simple
        Raker_Typical
        CantileveredNonDrivenPier
        Wale
        Support_Tieback
        Support_Strut
        Support_Raker
        Support_Slab
        Support_FixedLink
        Support_Spring
        Support_Waller
        Support_Pile
        Support_SoilNail
        Support_Jetting
        Support_ConcretePile
        none
        ActionPlane
        DropBar
        Passive
        RigidConstraint
        MaxAxialLoad
        SupportTypes
        FIXED
        SPRING_COEFFICIENT
        PILE
        GEOGRID
        STEELGRID_SPRING
        GEOTEXTILE
        TIEBACKgeo
        Wall
        UserCustom
        SupportElement
        RockAnchor
        SoilNail
        UserFenderSystem
        CIPE
        ELspring
        RCpile
        Ram
        Spring
        TieRod
        WaleBeam
        slurrypanel
        soldier
        HelicalAnchor
        TiebackWall
        Flooring
    End Enum
End Module
Partial Module MOD_Supports
    Public Enum TpSupport
        e_SoilReinforcement_Strap
        e_SoilReinforcement_Anchor
        e_MSE_Wall
        e_Slab
    End Enum
    Public Enum dxSectionType
        RectSLAB
        dxVoided_SLAB
    End Enum
    Public Enum eDepExObjects
        Anchor
        Helical_Pile
    End Enum
    Public Enum ANCHOR_POSITION
        FREE
    End Enum
End Module
Partial Module MOD_Supports
    Public Enum DrawID
        StressLine
    End Enum
End Module
End Namespace
