' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' The project's UnitSystem: 1 US (feet, kips, klf), 2 SI (kN)
Public Enum UnitsType
    Imperial = 1
    SI = 2
    Feet_kips_klf = 1
End Enum
' Support.Type: 4 fixed, 5 spring (Support.TYPE_ constants)
Public Enum FixityTypes
    XZTypeFixed = 4
    Spring = 5
End Enum
Public Enum CSMethod
    ManualGrid
    ManualAccurate
End Enum
Public Enum CommandDict
    PushConnectSupportToOtherWall
End Enum
End Namespace
