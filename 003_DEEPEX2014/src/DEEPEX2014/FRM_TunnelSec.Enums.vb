' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' TunnelSection.SHAPE_TYPE, the shape list's index: Circular, Rectangular, Horse shoe, Oval, User
Public Enum TunnelSectionShape
    GenericShape = 4
    circularSection = 0
    boxsection = 1
    horseshoeSection = 2
    ovoidSection = 3
End Enum
End Namespace
