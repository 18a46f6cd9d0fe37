' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum WALL_CONDITION
    GENERAL
    TEMPORARY
    PERMANENT
End Enum
Public Enum GroupsToShow
    brackets
    columns
End Enum
Public Enum DsAnalysisType
    FEM_Full_Time_Dependent
    FEM_Pseudostatic
End Enum
Public Enum AutoTiebackType
    Italian
    Canadian
    TOROCK
    TOEL
End Enum
Public Enum MSE_WALL_SUP_MOMENTS
    [NONE]
    APPLY
    K0andKa
End Enum
Public Enum MOD_EXC_GSS_TYPE
    DO_NOT_EXPORT_EXCAVATION
    EXPORT_AS_GSS
End Enum
Public Enum MapSources
    NoMap
End Enum
Public Enum EQ_ANALYSIS_TYPE
    PSEUDOSTATIC
End Enum
Public Enum ChangeCode
    FrameChange
End Enum
Public Enum DRIVE_TYP_BELOW_EXC
    ACTIVE
    NORMAL
    NYC_DEP
    USER_SLOPEandPRES
    ZERO
End Enum
Public Enum BEAM_ANALYSIS_TYPE
    BEAM_ON_ELASTIC_SP
    BEAM_ON_ELASTIC_SP_fhwa
    CONT_SPAN_NEG
    SIMPLE_SPAN_NEG
End Enum
End Namespace
