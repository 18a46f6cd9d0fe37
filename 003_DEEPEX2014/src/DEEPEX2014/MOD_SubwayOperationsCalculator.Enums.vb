' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SubwayOperationsCalculator
    Public Enum ENUM_SUBWAY_CONSTRUCTION_TYPE
        _TRENCH_
    End Enum
    ' SubwayConstructionSection.STATION_DEF_SPECIFIED_PTS: the section runs from station 1 to 2.
    Public Enum ENUM_SECTION_MEASUREMENT_TYPE
        _TYPE_ROUTE_STATIONS_ = 1
    End Enum
    Public Enum ENUM_SUBWAY_TYPE
        SUBWAY_LINE_
    End Enum
End Module
End Namespace
