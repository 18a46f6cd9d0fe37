' Soil reinforcement section kinds, in the order CreateStructuralSections and the reinforcement
' type box list them: steel strips, geogrids, geotextiles.
Namespace DEEPEX2014
Partial Module MOD_SoilReinforcement
    Public Const STEEL_STRIP_SECTION As Integer = 0
    Public Const STR_GEOGRID_SECTION As Integer = 1
    Public Const GEOTEXTILE_SECTION As Integer = 2
End Module
End Namespace
