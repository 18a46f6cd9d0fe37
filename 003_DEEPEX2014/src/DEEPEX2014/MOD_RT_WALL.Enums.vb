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
        Public Enum EN_TypeOfRT_Wall
            PileWall
        End Enum
        Public Enum RetainingWallType
            sheet_PILES
        End Enum
        Public Enum General_Type
            Steel_Sheet_Pile
        End Enum
        Public Enum enumRTgeneraltype
            abutment
        End Enum
        Public Enum enumRTType
            SegmBlock
        End Enum
    End Class
End Module
Partial Module MOD_RT_WALL
    Public Enum ResistPressureMethod
        Partial_Mobilization
        Kp_Fraction_Guide_Walls
        Rankine
        At_Rest
    End Enum
    Public Enum Support_Type
        STRUTTO_REACTION
        CONNECTION_FIX
        CONNECTION_ROT
        CONNECTION_SLIDE
        TIEBACK_ELASTIC
        TIEBACK_ANCHOR
        JET_GROUTING
        FOUNDATION_PILE
        DIAPHRAGM_WALL
        STRUT
        BELL_OUT_OF_BASE
        HELICAL_PILE
    End Enum
    Public Enum RT_Type
        ' RT_Wall.Type of a segmental wall: the code tests R.Type = 14 for it
        Segmental = 14
    End Enum
    Public Enum RT_General_WallType
        CantilieverWall
        PileWall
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
        SingleTierPileBeam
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
