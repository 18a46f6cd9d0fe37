' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SubwayOperationsCalculator
    Public Enum ENUM_SUBWAY_CONSTRUCTION_TYPE
        _TRENCH_
    End Enum
    Public Enum ENUM_SECTION_MEASUREMENT_TYPE
        _TYPE_ROUTE_STATIONS_
    End Enum
    Public Enum ENUM_SUBWAY_TYPE
        SUBWAY_LINE_
    End Enum
End Module
End Namespace
