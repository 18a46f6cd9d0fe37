' The unit systems that index the triaxial unit-conversion table (SetUnitConversions fills
' IP, SI, IP2 and SI2, in that order).
Namespace DEEPEX2014
Public Enum GeoTechnicalUnitSystems
    IP = 0
    SI = 1
    IP2 = 2
    SI2 = 3
End Enum
End Namespace
