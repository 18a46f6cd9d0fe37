' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum WaleEnum
    Box_section
End Enum
Public Enum ProblemEnum
    BtmsWalesWall
End Enum
End Namespace
