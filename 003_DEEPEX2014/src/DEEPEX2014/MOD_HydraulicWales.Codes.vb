' SteelBeam.Type codes that the hydraulic wale parts name: 2 is the hollow (tube) section that
' reads its wall thickness tP, 6 the solid rectangle (plate) drawn without web lines.
Namespace DEEPEX2014
Partial Module MOD_HydraulicWales
    Public Const STEELSECTIONTYPE_RECTANGULARTUBE As Integer = 2
    Public Const STEELSECTIONTYPE_PLATE As Integer = 6
    ' Unit system code of the US (imperial) units (ProjectInformation.UnitSystem 1).
    Public Const UNITS_US As Integer = 1
End Module
End Namespace
