' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_DesignSections
    Public Enum SupportCode
        Tieback
        Strut
        Column
        Slab
        FixedReactionSupport
        Spring
        LoadingPotential
    End Enum
    Public Enum Kp_Equations_DFR
        Lancellotta
        ButteeTable
        CaquotKerisel
        EC7
        EC7_Orr
        dasKp
    End Enum
    Public Enum DeepEx2ModelState
        iNotAnalyzed
        iAnalyzed_Ok
        iAnalyzed_NotOK
        iAnalyzed_Failed
        iSection_AnalyzedBut_Notsafe
    End Enum
    Public Enum clsMaterialType
        enmSteel
        enmConc
        enmRebar
        enmUserMaterial
    End Enum
    Public Enum MarkStyles
        Triangle
        Point
        TriangleDown
    End Enum
    Public Enum DS_LoadType
        UNIFORM_SURCHARGE = MOD_LoadTypes.LoadType.LoadType_ES
        EARTH_LOAD = MOD_LoadTypes.LoadType.LoadType_EH
    End Enum
    Public Enum BasalClac_Equation
        FOUR_CHAPTER_METHOD
        CIRCULAR_METHOD
        PRANDDTL
        PRANDDTL_CN
    End Enum
    Public Enum dxcExternalFluidType
        NotSet
        UserDefined_1
    End Enum
    Public Enum Retaining_Type
        SOLIDER_PILE_WALL_PASSIVE
    End Enum
    Public Enum enSectionShape
        CircleWallColumn
    End Enum
    Public Enum eWedgeAnalysisType
        AutoSearch
    End Enum
    Public Enum SupportElement_Type
        R_BEAM
    End Enum
End Module
Partial Module MOD_DesignSections
    Public Enum enmRetainingType
        CP
        DW
        RTW
        SOE
    End Enum
    Public Enum WFsectionType
        DoubleChannel
        Rectangular
    End Enum
    Public Enum AnalysisTypeEnum
        FiniteElement
    End Enum
End Module
End Namespace
