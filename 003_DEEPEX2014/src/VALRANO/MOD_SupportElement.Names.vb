' Connection kinds of support elements named and held by no file; numbered in order of use.
Namespace DEEPEX2014
Public Enum CONNECTION_ELEMENT_SLAB
    SUP_Elem
    SupportID
    None = 0
    SLAB
End Enum
End Namespace
