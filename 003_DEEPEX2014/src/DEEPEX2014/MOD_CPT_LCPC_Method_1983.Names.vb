' The general soil types the LCPC curves are chosen by, as the CPT sample returns them
' (ReturnGeneralSoilType: 0 sand, 1 clay, 2 silt, 3 gravel, 4 intermediate geomaterial).
Namespace DEEPEX2014
Public Enum CPT_SoilGeneric
    SoilSand = 0
    SoilClay = 1
    SoilSilt = 2
    SoilGravel = 3
    Soilchalk = 4
End Enum
End Namespace
