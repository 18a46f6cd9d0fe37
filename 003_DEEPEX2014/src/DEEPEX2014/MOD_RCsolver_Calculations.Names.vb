' Concrete section kinds and standards the RC solver names and no file held; numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Public Enum ConcreteSectionType
        CCircle
        Rectangular
        RCJacket_Rect
        RC_T_beam
        RCcircular
        Rectangle
        Rectangle_HOLLOW
        I_Section
        Circular
        RoundColumn
        Diaphragm_Wall
    End Enum
    Public Enum E_Standards
        UNDEFINED = 0
        Both
    End Enum
End Module
End Namespace
