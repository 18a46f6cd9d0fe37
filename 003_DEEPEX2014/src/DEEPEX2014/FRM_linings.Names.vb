' Concrete section kinds the lining form names and no file held; numbered in order of use.
Namespace DEEPEX2014
Public Enum ConcSecType
    Tee
    Double_Tee
    Rectangular
    Circular
End Enum
End Namespace
