' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum eWallBeamAnalysisType
    ' Stage.WallBeamAnalysisType 3, the California trench manual method these options set
    ModifiedKranz = 3
End Enum
End Namespace
