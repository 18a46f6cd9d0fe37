' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum EnumDriveTypeBelowGrade
    ' Stage.DriveType_PressuresBelowGrade: 3 user slopes, 0 the normal (none below grade)
    Al_Che5p15_UserSlope = 3
    NoDriveBelowGrade = 0
End Enum
End Namespace
