' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum UndrainedAnalysisDefinition
    Percentage
    Automatic
End Enum
Public Enum eWaveSettings
    WaveRunUp
End Enum
Public Enum WaterModeTypes
    STEADYSTATEFLOWNET
End Enum
End Namespace
