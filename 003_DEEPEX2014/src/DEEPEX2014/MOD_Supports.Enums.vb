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
        ' Support.Type codes as the reaction combination reads them: the strut (Type_STRUT) gets
        ' its thermal load, the tieback (TYPE_TIEBACK) its end reaction flipped.
        Public Enum SupportTypeEnum
            SpringDamper = Type_STRUT
            Horzontal_Compressor = Type_STRUT
            Struty = TYPE_RAKER
            Tieback = TYPE_TIEBACK
        End Enum
        ' Support.Type codes as the slope search places support forces: tieback 0 (force and its free length),
        ' strut 1, the three MSE reinforcements 8-10; the rest keep their place (4 fixed and 5 spring act at angle 0).
        Public Enum SupportKindType
            STRUT = 1
            ANCHOR_CablesTieBack = 0
            MASONRY_CLEVIS_TO_CABLE = 2
            ANCHOR_BackTieback = 3
            PermanentTied_BackAnchor = 4
            PermanentFreeAnchorKABLE = 5
            MSE_Reinforcement_Type = 8
            MSE_GeoGrid_Type = 9
            MSE_ShotCFGreinforcement = 10
        End Enum
        ' Support.Type codes: ANCHORAGE the tieback (TYPE_TIEBACK); the imported raker, strut, slab
        ' and tieback take TYPE_RAKER, Type_STRUT, TYPE_SLAB and TYPE_TIEBACK.
        Public Enum SupportType
            ANCHORAGE = TYPE_TIEBACK
            StrutBound = Type_STRUT
        End Enum
        Public Enum TYPES_SUPPORT
            RAKER = TYPE_RAKER
            STRUT = Type_STRUT
            SLAB = TYPE_SLAB
            TIEBACK = TYPE_TIEBACK
        End Enum
    End Class
End Module
Partial Module MOD_Supports
    ' Support.Type codes where the callers tie them: pile 7 (TYPE_PILE), the three MSE
    ' reinforcements 8-10; the rest keep the number of their place.
    Public Enum SupportTypes
        Salzman1995Tied = 0
        mseT1 = 8
        mseT2 = 9
        mseT3 = 10
        Tieback = 4
        FreeStruts = 5
        CornerSupports = 6
        WaleBeam = 7
        Soldier = 8
        Raker = 9
        BlackTip = 10
        Strip = 11
        Dowel = 12
        MassConcrete = 13
        pile = 7
        GENERAL = 15
        MSE = 16
    End Enum
    ' Support.Type codes as the engine's support forces are read back: the tieback (0) as a wire and the
    ' raker (2) as a brace along their angle, strut 1 and slab 3 with the sign turned, fixed 4 and spring 5
    ' as read; the other kinds have no Support.Type code (numbers of their own).
    Public Enum S_TYPES
        AH = 11
        Spring = 5
        RotSpring = 12
        Fixed = 4
        AHline = 1
        Pline = 3
        Uline = 13
        Wire = 0
        Brace = 2
    End Enum
End Module
Partial Module MOD_Supports
    ' Support.Type codes (the Support.TYPE_ constants: 0 tieback, 1 strut, 2 raker, 3 slab, 4 fixed,
    ' 5 spring, 6 wale support, 7 pile, 8-10 steel grid, geogrid, geotextile) under the names the
    ' support design, drawing, report, FEM model and axial load cases give them; names no case ties
    ' to a code keep the number of their place.
    Public Enum SupportType
        Tieback = 0
        Strut = 1
        Raker = 2
        Slab = 3
        Dead = 4
        Anchor = 0
        BraceUnique = 6
        TopStrut = 7
        COLUMN = 8
        WALESUPPORT = 6
        TieBackAnchor = 0
        Tiebacks_Grout_Body_MultipleDrilledHoles = 0
        Strut_2D_Simple = 1
        Raker_Typical = 2
        CantileveredNonDrivenPier = 14
        Wale = 6
        Support_Tieback = 0
        Support_Strut = 1
        Support_Raker = 2
        Support_Slab = 3
        Support_FixedLink = 4
        Support_Spring = 5
        Support_Waller = 6
        Support_Pile = 7
        Support_SoilNail = 8
        Support_Jetting = 9
        Support_ConcretePile = 10
        none = 3 ' a slope search's SUP_Type with support forces ignored
        ActionPlane = 0
        DropBar = 1
        Passive = 2
        RigidConstraint = 3
        MaxAxialLoad = 32
        SupportTypes = 33
        FIXED = 4
        SPRING_COEFFICIENT = 5
        PILE = 7
        GEOGRID = 9
        STEELGRID_SPRING = 8
        GEOTEXTILE = 10
        TIEBACKgeo = 0
        Wall = 4
        UserCustom = 5
        SupportElement = 7
        RockAnchor = 8
        SoilNail = 9
        UserFenderSystem = 10
        CIPE = 47
        ELspring = 5
        RCpile = 10
        Ram = 2
        Spring = 4
        TieRod = 0
        WaleBeam = 6
        slurrypanel = 9
        soldier = 8
        HelicalAnchor = 56
        TiebackWall = 0
        Flooring = 3
    End Enum
End Module
Partial Module MOD_Supports
    ' Support.Type codes: 3 the slab (treated as a plug), 8-10 the three soil reinforcements.
    Public Enum TpSupport
        e_SoilReinforcement_Strap = 8
        e_SoilReinforcement_Anchor = 9
        e_MSE_Wall = 10
        e_Slab = 3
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
