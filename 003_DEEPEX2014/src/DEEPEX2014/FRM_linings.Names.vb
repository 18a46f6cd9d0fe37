' Concrete section kinds the lining form names and no file held: ConcreteSection.Type (0
' rectangular, 1 and 2 the T panels the form enables the panel box for, 4 circular).
Namespace DEEPEX2014
Public Enum ConcSecType
    Tee = 1
    Double_Tee = 2
    Rectangular = 0
    Circular = 4
End Enum
End Namespace
