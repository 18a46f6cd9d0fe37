' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum EnumDriveTypeBelowGrade
    Al_Che5p15_UserSlope
    NoDriveBelowGrade
End Enum
End Namespace
