' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MODgraphs
    Public Enum MarkStyleType
        BOWTIEsmall
    End Enum
    Public Enum SpecialCustom
        NONE
    End Enum
    ' Series MarkStyle as the graph draws it: 0 none, 1 plus (cross), 2 X, 3 square, 4 circle, 5 triangle.
    Public Enum MyMarkStyle
        [Empty] = 0
        Circle = 4
        Triangle = 5
        Square = 3
        Cross = 1
    End Enum
    Public Enum LegendPosition
        NoDraw
    End Enum
    ' Series MarkStyle as the graph draws it: 0 none, 1 plus (cross), 2 X, 3 square, 4 circle, 5 triangle.
    Public Enum MarkerStyle
        SolidCircle = 4
        Square = 3
    End Enum
End Module
Partial Module MODgraphs
    Partial Structure DataSeriesSettings
        Public Enum CustomDrawOptions
            HOR_ARROWS_FROM_DATA_1
            BORING_LOGS_BLOW_COUNTS
        End Enum
    End Structure
End Module
Partial Module MODgraphs
    Partial Structure GraphSetting
        Public Enum LegendLocation
            TopLeft
        End Enum
    End Structure
End Module
End Namespace
