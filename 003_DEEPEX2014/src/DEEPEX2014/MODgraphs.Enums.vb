' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MODgraphs
    Public Enum MarkStyleType
        BOWTIEsmall
    End Enum
    Public Enum SpecialCustom
        NONE
    End Enum
    Public Enum MyMarkStyle
        [Empty]
        Circle
        Triangle
        Square
        Cross
    End Enum
    Public Enum LegendPosition
        NoDraw
    End Enum
    Public Enum MarkerStyle
        SolidCircle
        Square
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
