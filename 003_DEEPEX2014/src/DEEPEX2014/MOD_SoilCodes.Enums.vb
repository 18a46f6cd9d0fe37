' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    Public Enum DRAIN_OPTIONS
        Drained
        Undrained
        Use_soil_Tab
        c_phi_TOTAL_STRESS
    End Enum
    ' ConsequenceFactorType as the code tables list it and the consequence form reads it: 0 none, 1 external
    ' loads only, 2 loads and driving earth pressures.
    Public Enum CodeConsequenceFactorType
        NONE = 0
        SCALESCOUREARTH = 2
        SCALELOADONLY = 1
    End Enum
    Public Enum eCalculationType
        RetainingWall
    End Enum
    Public Enum Determine_SLSCODE_Mode
        GEneral
    End Enum
    Public Enum SoilCodeDefinitions
        PENDOT
    End Enum
    ' BasalFS_equation codes as Calculate_BasalFSIndex reads them: 0 basic, 1 Chinese code Prandtl,
    ' 2 circular slope, 3 Prandtl.
    Public Enum BasalFSeq
        Standard = 0
        Prandtl = 3
        PrandtlCN = 1
        Circular = 2
    End Enum
    Public Enum SUPCON
        SLTIE
        PILEH
        HINGE
        STRUT
        SLAB
    End Enum
    Public Enum ConsequenceMode
        None
    End Enum
End Module
Partial Module MOD_SoilCodes
    Public Enum EC7Rfactors
        [None]
        R1R2
        R2R3
    End Enum
    Public Enum esCombination
        ExtremeValue
        Added
    End Enum
    Public Enum RcombinationPiles
        Santoyo
    End Enum
    Public Enum RcombinationHelical
        BrownQUICK
    End Enum
    Public Enum Pilecasestr
        DrivenRotDrilledCFA
    End Enum
    Public Enum HelCaseConst
        UseDavisson
    End Enum
    Public Enum SoilCodeGeneralMode
        USA_AASHTO_LRFD_8th_ed_2017
    End Enum
    Public Enum ReinforcementMode
        LRFD
    End Enum
    Public Enum PileCodeEC7
        AASHTO_LRFD_8th_edition_USA
    End Enum
    Public Enum PileCapacityMode
        LRFD
    End Enum
    Public Enum EngUnitenum
        UnitF
    End Enum
    Public Enum EN_Code_Type
        BS_6349_1
    End Enum
    Public Enum AASHTO_GENERAL_CODE_MODES
        Caltrans_LRFD_8th_2019_ABUTMENTS
    End Enum
End Module
Partial Module MOD_SoilCodes
    Public Enum enumGeneralCodeMode
        GEN_CALTRANS_2012_MULTIPLIER
    End Enum
    Public Enum GeneralDesignMode_enum
        LRFD_2020
    End Enum
    Public Enum PileResultCombination
        General
    End Enum
End Module
End Namespace
