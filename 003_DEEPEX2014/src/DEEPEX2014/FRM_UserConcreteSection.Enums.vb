' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum ColumnShape
    Rect
    Hsteel
    Tube
    HsteelCased
    Circular
End Enum
Public Enum SecType
    Rectangular
    Channel
    IBeam
    T
    Circular
End Enum
Public Enum eTabs
    Rebars
    UserReinforcement
End Enum
Public Enum EnumRCSolverMode
    FRAME2D
End Enum
End Namespace
