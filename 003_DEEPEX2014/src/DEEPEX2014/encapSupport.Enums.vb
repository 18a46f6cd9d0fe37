' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' SteelBeam.Type: 3 channel.
Public Enum TBeamType
    Channel = 3
End Enum
End Namespace
