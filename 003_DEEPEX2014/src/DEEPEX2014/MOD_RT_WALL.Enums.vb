' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    Public Enum PreCastWallShapes
        Cantilever
    End Enum
    Public Enum CustomWallTypes
        Segmental
    End Enum
End Module
Partial Module MOD_RT_WALL
    Partial Class RT_Wall
        ' GeneralType is the index of the form's general type list: 0 gravity wall, 1 pier,
        ' 2 pile supported abutment (the one with piles), 3 caisson quay wall.
        Public Enum EN_TypeOfRT_Wall
            PileWall = 2
        End Enum
        Public Enum RetainingWallType
            sheet_PILES = 2
        End Enum
        Public Enum General_Type
            ' the pier wall, whose forces are scaled by Sact, Spass and WidthH over SpaceH
            Steel_Sheet_Pile = 1
        End Enum
        Public Enum enumRTgeneraltype
            abutment = 2
        End Enum
        Public Enum enumRTType
            ' Type 14, the wall-type list's "Segmental wall (blocks)"
            SegmBlock = 14
        End Enum
    End Class
End Module
Partial Module MOD_RT_WALL
    ' Stage.Resist_PressureMethod codes: 0 Ko, 1 Kp, 2 Ko x Resist_Ko_M, 3 Kp/Resist_KpDIV
    Public Enum ResistPressureMethod
        Partial_Mobilization = 1
        Kp_Fraction_Guide_Walls = 3
        Rankine = 0
        At_Rest = 2
    End Enum
    ' Support.Type codes (Support.TYPE_ constants): 0 tieback, 1 strut, 2 raker, 3 slab, 4 fixed,
    ' 7 pile. The members no caller gives a code keep their former number, or 11 and 12 where
    ' one of those codes took it.
    Public Enum Support_Type
        STRUTTO_REACTION = 1
        CONNECTION_FIX = 4
        CONNECTION_ROT = 2
        CONNECTION_SLIDE = 11
        TIEBACK_ELASTIC = 12
        TIEBACK_ANCHOR = 0
        JET_GROUTING = 3
        FOUNDATION_PILE = 7
        DIAPHRAGM_WALL = 8
        STRUT = 1
        BELL_OUT_OF_BASE = 10
        HELICAL_PILE = 7
    End Enum
    Public Enum RT_Type
        ' RT_Wall.Type of a segmental wall: the code tests R.Type = 14 for it
        Segmental = 14
    End Enum
    Public Enum RT_General_WallType
        CantilieverWall = 0
        PileWall = 2
    End Enum
    Public Enum EPPWType
        DriveAnchor
    End Enum
    Public Enum SectionTypeAll
        ConcretePile
    End Enum
    Public Enum Legend
        Bottom
    End Enum
    Public Enum AnchoredWallType
        ' The pier wall (GeneralType 1), the one scaled by WidthH/SpaceH as RT_Wall_General_S_Pier
        SingleTierPileBeam = 1
    End Enum
    ' RT_Wall.GeneralType of a pier wall (piers of width WidthH at spacing SpaceH): type 1, the one
    ' the 12.73 file flag sets (0 general, 2 helical piles, 3 infill zones).
    Public Const RT_Wall_General_S_Pier As Integer = 1
End Module
Partial Module MOD_RT_WALL
    Public Enum ElementTyp
        Spring
    End Enum
End Module
End Namespace
