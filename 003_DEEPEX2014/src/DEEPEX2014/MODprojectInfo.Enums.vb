' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MODprojectInfo
    Public Enum eUnitSystem
        Engish = 1
        S_I = 0
    End Enum
    Public Enum UnitType
        U_MIPH
    End Enum
    Public Enum UnitSystemConstant
        US_IP = 1
    End Enum
    Public Enum Coordinate
        Total
        Y
        X
        Z
        Total_Ignore
        Total_Ignore_Proj
    End Enum
    Public Enum Unit
        MilliMetre
    End Enum
    Public Enum UNITS
        US = 1
        MKS = 0
    End Enum
End Module
Partial Module MODprojectInfo
    Partial Structure ProjectInformation
        Public Enum EN_UNIT_SYSTEM
            SI_kN_m_Pa = 0
        End Enum
    End Structure
End Module
End Namespace
