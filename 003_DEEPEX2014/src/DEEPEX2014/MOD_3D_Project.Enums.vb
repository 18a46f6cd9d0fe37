' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Class Project3D_Deep
        Public Enum enumSupportType
            ELEMENT
        End Enum
        Public Enum enumConnectionAtEndType
            ATBRACINGLINE
        End Enum
    End Class
End Module
Partial Module MOD_3D_Project
    Public Enum enumUnitSystem
        English = 1
        Metric = 0
    End Enum
    Public Enum e3DUnitSystem
        uS_English = 1
    End Enum
    Public Enum UnitSystem
        Metric = 0
        English = 1
    End Enum
    Public Enum ENUM_3D_UnitSystem
        SI = 0
    End Enum
    Public Enum EnuInputUnitsSystem
        FPS = 1
    End Enum
End Module
End Namespace
