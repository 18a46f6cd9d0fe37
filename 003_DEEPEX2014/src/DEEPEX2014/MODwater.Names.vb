' The boundary cases of Set_StandardGWTboundary (MODwater.8) under the names its callers use:
' 0 all four neighbours, 1 no point above (top), 2 no point to the left, 3 bottom, 4 no point to
' the right, 5 top-left and 6 top-right corners, 7 and 8 the wall-base points with halved terms.
Namespace DEEPEX2014
Partial Module MODwater
    Public Enum StandardBoundaryGWT
        SpecifiedFlow = 0
        Coast = 1
        ImpermeableWall = 2
        Wall = 4
        TopLeftCorner = 5
        TopRightCorner = 6
        WallBaseLeft = 7
        WallBaseRight = 8
    End Enum
End Module
End Namespace
