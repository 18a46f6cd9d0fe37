' Names that the calculator's callers use and no file held. MDrive names the Stage.Drive_PressureMethod
' codes (labels in MOD_StageClass.ReturnShortDescription and MOD_DesignSectionClass); Soil_Type_enum the
' Soil.SoilType codes (0 sand, 1 clay, 2 silt, 3 gravel, 4 IGM, 5 rock, as the CPT general
' soil type). Members with no number in any caller are numbered in order.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Public Enum MDrive
        Rankine_Classic_ComboLessPassive = 0
        Peck_LimitHT = 3
        Peck_TBActive = 2
        TwoStep = 5
        TwoStepUser = 12
        FHWA_PRESSURES = 6
        AASHTO_TempWorksPressures = 14
        AdaptiveAparent = 7
        Schnabel_1982 = 16
        ALLEN_2021_HybridSCHABEL = 19
        NYC_DEP = 13
        At_Rest = 1
        At_Rest_WithM = 8
        EAB = 10
        WMATA = 11
        CUSTOM = 4
        Rankine_With_Ka_M = 9
    End Enum
    Public Enum enumUndrainedAnalysis
        None_ = 0
        Su_Only = 1
        ALL = 1 ' every clay undrained (the stage default)
        Su_Given = 1 ' clay takes its given Su as c (AdjustSoilForUndrainedState mode 1)
        Ignore_Undrained_Soils = 2
        SuFi = 3
    End Enum
    Public Enum Soil_Type_enum
        cohesive = 1
        rock = 5
    End Enum
    ' Spring SoilType code of the soil that can be undrained: clay (1), as FEwall tests it.
    Public Enum SoilCode
        SoilElementType = 1
    End Enum
    ' Stage Water.Mode code of the finite-element ground flow (7, 'FEM' in MODwater's flow code).
    Public Enum BearingMode
        FEM_UsingVelocities = 7
    End Enum
End Module
End Namespace
