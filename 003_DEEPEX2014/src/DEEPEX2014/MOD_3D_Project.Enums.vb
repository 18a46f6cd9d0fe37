' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Class Project3D_Deep
        ''' <summary>
        ''' ELEMENT has no explicit value, so it is 0, which is also what an unassigned field of
        ''' this type holds.
        ''' </summary>
        Public Enum enumSupportType
            ELEMENT
        End Enum
        Public Enum enumConnectionAtEndType
            ATBRACINGLINE
        End Enum
        ' The reading an inclinometer's moments are fitted to (InclinometerMomentResult
        ' .TYPE_INPUT_GRAPH): cumulative A (the default), cumulative B, rotation A.
        Public Enum enumTYPE_GRAPH_INPUT_Incl
            ''' <summary>
            ''' Values are explicit rather than positional: the two cumulative readings are 100 and
            ''' 101, while RotOrCumB is 1.
            ''' </summary>
            Cumulative_A_Axis = 100
            Cumulative_B_Axis = 101
            RotOrCumB = 1
        End Enum

    End Class
End Module
Partial Module MOD_3D_Project
    ''' <summary>
    ''' The names alias just two values, 1 and 2, so for example English, US and kSI compare equal.
    ''' Turning a value back into text gives one of its aliases, not necessarily the name that was
    ''' assigned.
    ''' </summary>
    Public Enum enumUnitSystem
        English = 1
        Metric = 2
        kSI = 1
        KPA_metres = 1
        TSF_feet = 1
        PSI_feet = 1
        KSF_feet = 1
        KPA_feet = 1
        US = 1
        Englishfeet_kips_sec = 1
        SI_kN_m = 2
    End Enum
    Public Enum e3DUnitSystem
        uS_English = 1
    End Enum
    Public Enum ENUM_3D_UnitSystem
        SI = 2
    End Enum
    Public Enum EnuInputUnitsSystem
        FPS = 1
    End Enum
End Module
Partial Module MOD_3D_Project
    ''' <summary>
    ''' As in enumUnitSystem, every name is 1 or 2, with English as 1 and Metric/SI as 2 in both, so
    ''' a numeric cast between the two keeps that choice.
    ''' </summary>
    Public Enum UnitSystem
        SI_KN = 2
        Metric = 2
        English = 1
        Orthogonal = 1
        US_FEET = 1
        SI = 2
        Imperial = 1
        British = 1
        MSUS = 1
        _ft_inch_pound__Feet__Pounds__Fahrenheit1_ = 1
        US = 1
        US_Customary = 1
        US_Metric = 2
    End Enum
End Module
Partial Module MOD_3D_Project
    ''' <summary>
    ''' Members with no explicit values count from 0 in declaration order (TiebackAnchor 0 to
    ''' WallItems 4), so inserting or reordering names changes any stored numbers.
    ''' </summary>
    Public Enum ConstructionEventsModes
        TiebackAnchor
        Strut
        DiaphragmElements
        WallPolygons
        WallItems
    End Enum
    Public Enum eConnectionType
        WALER
        NODE
    End Enum
    Public Enum eStrutDirection
        SHORESTRUT
        STRUTPLUN
        TIERBACK
    End Enum
    Public Enum eMode
        TAG_WaleSeg
    End Enum
    Public Enum UnitSystemEnu
        METRIC_KN_m_degC
    End Enum
    Public Enum StructuralConnectTypes3D
        DDiaphragmWallOpening
    End Enum
    Public Enum Excav3DType
        Perimeter
    End Enum
End Module
End Namespace
