' ProjectInformation.UnitSystem codes under the names callers compare with: 1 is the US (imperial)
' system, 2 the SI (m, kN) system; callers take any code of 2 and above as metric.
Namespace DEEPEX2014
    Public Enum UnitSys
        English = 1
        SI = 2
    End Enum
    Public Enum UNIT_SYSTEM
        Graphic = 0 ' below every real unit system code: drawing (graphic) units
        UNIT_US = 1
        UNIT_SI = 2
        SI = 2
    End Enum
    Public Enum US
        USC = 1
        SI = 2
    End Enum
    Public Enum UnitSystemENUM
        US = 1
        SI = 2
        English = 1
        UST_English = 1
        imperial1 = 1
        Metric = 2
        metric_system = 2
        International = 2
        Millimetres = 3
    End Enum
End Namespace
