' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MODprojectInfo
    Public Enum UnitType
        U_MIPH = 3
        English = 1
        Metric = 2
    End Enum
    Public Enum UnitSystemConstant
        US_IP = 1
    End Enum
    ''' <summary>
    ''' Members take implicit values 0 to 5 in declaration order, so inserting one shifts every
    ''' later value.
    ''' </summary>
    Public Enum Coordinate
        Total
        Y
        X
        Z
        Total_Ignore
        Total_Ignore_Proj
    End Enum
    ''' <summary>
    ''' Implicit values put feet at 1 and MilliMetre at 0, unlike the unit system codes.
    ''' </summary>
    Public Enum Unit
        MilliMetre
        feet
    End Enum
    Public Enum UNITS
        US = 1
        MKS = 2
        NewtonMM = 2
        SI = 2
        English = 1
        METRIC = 2
    End Enum
End Module
Partial Module MODprojectInfo
    Partial Structure ProjectInformation
        Public Enum EN_UNIT_SYSTEM
            SI_kN_m_Pa = 2
        End Enum
        ' True in the English (US) unit system, code 1 (UnitConvert(0)).
        Public ReadOnly Property UseEnglish As Boolean
            Get
                Return UnitSystem = MODprojectInfo.eUnitSystem.English
            End Get
        End Property
    End Structure
End Module
Partial Module MODprojectInfo
    ''' <summary>
    ''' Every member is 1 or 2, so any name with value 1 (US, FEET, Imperial) equals English and
    ''' passes the UseEnglish test. Enum.ToString on such a value may return any of its aliases.
    ''' </summary>
    Public Enum eUnitSystem
        English = 1
        Engish = 1
        S_I = 2
        mkS = 2
        Metric = 2
        EnglishUnits = 1
        SIUnits = 2
        SI = 2
        US = 1
        IS_MKS = 2
        I_IP = 1
        SI_Metric = 2
        MetricSI = 2
        mm = 2
        Imperial = 1
        FEET = 1
        SI_kN_m = 2
        International = 2
    End Enum
End Module
End Namespace
