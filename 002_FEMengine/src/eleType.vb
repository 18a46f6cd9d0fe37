''' <summary>
''' Element type tags for the elements that set elementType from a name rather than from the
''' constants of Element.
''' </summary>
Public Enum eleType
    groundforceHinge2D = 11
    multilinearSpring2D = 12
End Enum
