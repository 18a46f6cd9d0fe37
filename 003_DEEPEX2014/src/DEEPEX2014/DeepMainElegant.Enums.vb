' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum WALL_CONDITION
    GENERAL
    TEMPORARY
    PERMANENT
End Enum
' The 3D tree's group index: brackets are struts (7), columns support element groups (12).
Public Enum GroupsToShow
    brackets = 7
    columns = 12
End Enum
' Stage.AnalysisType, the FEM analysis list's index: 0 plastic, 3 time history.
Public Enum DsAnalysisType
    FEM_Full_Time_Dependent = 3
    FEM_Pseudostatic = 0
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
' Stage.DriveType_PressuresBelowGrade (Stage.DriveType_ constants).
Public Enum DRIVE_TYP_BELOW_EXC
    ACTIVE = 2
    NORMAL = 0
    NYC_DEP = 4
    USER_SLOPEandPRES = 3
    ZERO = 1
End Enum
' Stage.WallBeamAnalysisType: 0 beam, 1 FHWA simple span, 2 simple spans with negative
' moments, 3 California trench manual.
Public Enum BEAM_ANALYSIS_TYPE
    BEAM_ON_ELASTIC_SP = 0
    BEAM_ON_ELASTIC_SP_fhwa = 1
    CONT_SPAN_NEG = 3
    SIMPLE_SPAN_NEG = 2
End Enum
End Namespace
