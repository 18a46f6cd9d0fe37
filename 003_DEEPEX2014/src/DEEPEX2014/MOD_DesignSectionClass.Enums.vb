' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Class DesignSection
        Public Enum UseWall_id
            Left
            Right
        End Enum
        ' Stage.RESIST_KP_EQUATION_DFR 4, the EC7 analytical equation
        Public Enum KA_KP_Equation
            EC7_FR2 = 4
        End Enum
        Public Enum enumShape
            Cylinder
        End Enum
        Public Enum enumShapeType
            InclinedWall
        End Enum
    End Class
End Module
Partial Module MOD_DesignSectionClass
    Public Enum PressureModes_BelowGrade
        NoDrive
    End Enum
    Public Enum Drive_ADAPTIVE_APPARENTType
        Calibrate_to_mval
        Calibrate_UsingTrialAndErrror_mval
        Calibrate_USING_mTYPE
        Using_KatoKoRatio
    End Enum
End Module
Partial Module MOD_DesignSectionClass
    ' Shape codes as the drawing code names them.
    Public Class SHAPE
        ' The shape code of strut plates and strut transitions for a circular section.
        Public Const Circle As Integer = MOD_HydraulicStruts.StrutShape.Circular
        ' DesignSection.ShapeType codes: 1 box excavation, 2 circular excavation.
        Public Const Rectangular As Integer = 1
        Public Const Circular As Integer = 2
        Public Enum enumShape
            CUSTOM = -1 ' custom steel sections keep their base Type and carry IsCustom instead
            PIPE = 1 ' SteelBeam.Type codes
            HSS = 2
            CIRCULAR_DEEP_EX = 2 ' DesignSection.ShapeType 2: circular excavation
        End Enum
    End Class
End Module
Partial Module MOD_DesignSectionClass
    Public Enum supportTypeName
        RigidSupport
        ElasticSupport
        Strutshore
    End Enum
    ' Slab and PileCapMicroPile are Support.Type codes (TYPE_SLAB 3, TYPE_PILE 7)
    Public Enum eType
        Slab = 3
        K_Element = 1
        HingedRodElement = 2
        PileCapMicroPile = 7
        CantileverTaper = 4
    End Enum
    Public Enum RT_WALL_TYPE
        GRAVITY
        PIER_TYPE_GRAVITY
        PILE_SUPPORTED_ABUTMENT
        QUAY_WITH_OPEN_CELLS
        SEGMENTAL_BLOCK_WALL
    End Enum
    Public Enum SubGradeElevationTypes
        Uniform
        UniformSubGradetoWallBase
    End Enum
    Public Enum DeepEx_AnalysisType
        Geometry
        Slope_Check
    End Enum
    Public Enum SoilParameterType
        c
    End Enum
End Module
End Namespace
