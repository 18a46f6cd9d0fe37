' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum GLcommands
    loadtexture
    graphSetup
    Convert3Dto2Dnew
End Enum
End Namespace
