' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MODwater
    Public Enum WaterTypes
        ZwaterAtGrade
        ZwaterAtExcavation
    End Enum
    Public Enum HydrostaticMode
        Drained
        Inter_Hydrostatic
        UnDrained
    End Enum
    ' Set_StandardGWTboundary cases, as the single-wall flow net gives the same nodes (StandardBoundaryGWT):
    ' wall face and right edge 4, far face 2, wall toes 7 and 8, corner 6, bottom 1.
    Public Enum GWTbcType
        Perforated_Wall = 4
        Right_Waterpoint_BC = 2
        Middle_Perforated_Wall_Bottom = 7
        Middle_Right_BC = 8
        Outside_BC = 6
        Bottom = 1
    End Enum
    ' Stage Water.Mode codes: 1 hydrostatic and 2 simplified flow take the water levels, 3 the solved
    ' flow net, 4 the user's pressures, 5 the balanced levels, 7 the finite-element flow.
    Public Enum WaterModes
        FiniteElement_PLAXIS = 7
        NetMode = 1
        kCalculator = 2
        RectangularNet = 5
        FlowNet = 3
        Custom = 4
        FEM = 7
    End Enum
End Module
End Namespace
