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
    ' Stage.RESIST_KP_EQUATION_DFR: 0 Coulomb (any code not listed), 1 Caquot, 2 DM7.2 charts,
    ' 3 Lancellotta, 4 EC7 analytical, 5 EC7 Orr; dasKp, which no caller gives a code, takes 6.
    Public Enum Kp_Equations_DFR
        Lancellotta = 3
        ButteeTable = 2
        CaquotKerisel = 1
        EC7 = 4
        EC7_Orr = 5
        dasKp = 6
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
    ' RT_Wall.GeneralType 2, the pile supported wall
    Public Enum Retaining_Type
        SOLIDER_PILE_WALL_PASSIVE = 2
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
    ' Wall.WallType: 4 diaphragm, 7 retaining wall; CP and SOE keep their former numbers
    Public Enum enmRetainingType
        CP = 0
        DW = 4
        RTW = 7
        SOE = 3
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
