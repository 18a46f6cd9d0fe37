' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum RetainingStructureType
    ' RT_Wall.Type is the wall-type list's index: 13 "User defined points", 14 "Segmental wall (blocks)"
    USER = 13
    VEGETATEDCONC_BLOCK = 14
End Enum
End Namespace
