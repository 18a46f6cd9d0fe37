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
    Public Enum GWTbcType
        Perforated_Wall
        Right_Waterpoint_BC
        Middle_Perforated_Wall_Bottom
        Middle_Right_BC
        Outside_BC
        Bottom
    End Enum
    Public Enum WaterModes
        FiniteElement_PLAXIS
        NetMode
        kCalculator
        RectangularNet
        FlowNet
        Custom
        FEM
    End Enum
End Module
End Namespace
