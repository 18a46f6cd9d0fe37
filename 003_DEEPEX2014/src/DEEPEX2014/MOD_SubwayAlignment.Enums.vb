' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment
    Public Enum VerticalAlignmentTYPES_Z
        LINE
    End Enum
    Public Enum VerticalAlignmentTYPES_GENERAL
        Line
        Curve
    End Enum
    Public Enum GeometryShape
        Point_Shape
    End Enum
End Module
End Namespace
