' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WallElements
    Public Enum eWallIndex
        Error_
        LeftWall
        RightWall
    End Enum
    Public Enum enumWallPositionOption
        Foward
        midpointInc
        Rear
        Xoff
        XPOS
    End Enum
    Public Enum RelativePosOptions
        Absolute_Point
        Previous_Left
        Previous_Right
        This_Left
        This_Right
    End Enum
    Public Enum eWallSide
        LeftWallSide
        RightWallSide
    End Enum
End Module
End Namespace
