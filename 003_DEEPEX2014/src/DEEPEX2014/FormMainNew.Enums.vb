' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum UnitsType
    Imperial
    SI
    Feet_kips_klf
End Enum
Public Enum FixityTypes
    XZTypeFixed
    Spring
End Enum
Public Enum CSMethod
    ManualGrid
    ManualAccurate
End Enum
Public Enum CommandDict
    PushConnectSupportToOtherWall
End Enum
End Namespace
