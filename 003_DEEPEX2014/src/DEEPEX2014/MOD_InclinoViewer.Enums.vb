' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_InclinoViewer
    Partial Class Inclino
        Public Enum GeotechType
            Esp
            US
        End Enum
    End Class
End Module
Partial Module MOD_InclinoViewer
    Public Enum sensor_type_general
        SF_TILTMETER_1D
        SF_CRACKMETER_1D
    End Enum
    Public Enum Tg_Type
        Cumulative_Deviation_A
        Cumulative_Deviation_B
        Rotation_A
        Rotation_B
    End Enum
    Public Enum Defined_Units
        Units_mm_m
        Units_Feet_in
    End Enum
    ' Unit codes of MySite.UnitsDx/UnitsDepth, the indices of UnitDescribeString (0 m, 1 ft, 2 mm, 3 in).
    Public Enum UnitD
        inches = 3
    End Enum
    Public Enum UnitsLength
        Thousands
        Millimiters
    End Enum
    Public Enum ReportDateType
        SystemDef
    End Enum
    Public Enum GraphType
        Horzintal_Displacement
    End Enum
End Module
End Namespace
