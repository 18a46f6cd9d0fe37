' The project unit-system codes under the names callers use: 1 US/imperial, 2 SI (metric), 3 metric
' in millimetres (ProjectInformation.UnitSystem, MOD_3D_Project.UnitSystem). UnitSystemENUM's names are
' in UnitSystem.Enums.
Namespace DEEPEX2014
Partial Module ModMain
    Public Enum UnitSystemType
        UNIT_SYSTEM_US = 1
        Imperial = 1
        SI = 2
        IMPERIAL_units = 1
        BritishUnits = 1
        SI_MetricUnits = 2
        metric_mm = 3
    End Enum
End Module
End Namespace
