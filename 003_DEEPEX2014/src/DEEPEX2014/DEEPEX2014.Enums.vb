' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' Stage.UndrainedAnalysis: 1 every clay undrained, 2 the soils marked undrained.
Public Enum UndrainedAnalysisDefinition
    Percentage = 1
    Automatic = 2
End Enum
' WaveSettings.DesignMethod 13, the run-up method.
Public Enum eWaveSettings
    WaveRunUp = 13
End Enum
' Water.Mode 3, the full 2D flow net.
Public Enum WaterModeTypes
    STEADYSTATEFLOWNET = 3
End Enum
End Namespace
