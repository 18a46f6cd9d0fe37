' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_3DCalculator
    Public Enum DrawType
        SUPPORT_ELEMENT
        STRUT3D
        dz
        PressureAbsolute
    End Enum
    Public Enum StrutTypes
        General6DOF
        END1VERT_END2VERT
        END1HORZ_END2VERT
    End Enum
End Module
End Namespace
