' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum ColumnShape
    Rect
    Hsteel
    Tube
    HsteelCased
    Circular
End Enum
' ConcreteSection.Type: 0 rectangular, 1 T beam, 4 circular (Section_Type_ constants)
Public Enum SecType
    Rectangular = 0
    Channel = 1
    IBeam = 2
    T = 1
    Circular = 4
End Enum
Public Enum eTabs
    Rebars
    UserReinforcement
End Enum
Public Enum EnumRCSolverMode
    FRAME2D
End Enum
End Namespace
