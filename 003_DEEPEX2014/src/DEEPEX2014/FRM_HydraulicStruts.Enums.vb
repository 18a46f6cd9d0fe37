' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum enumStructureType
    ' SteelBeam.Type 1, the pipe (circular hollow) section
    CHSHollow = 1
End Enum
End Namespace
