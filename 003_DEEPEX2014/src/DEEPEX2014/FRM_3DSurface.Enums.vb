' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum enumS3_Type
    Stage_Temp
    Natural_Topography
End Enum
End Namespace
