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
End Namespace
