' Concrete section kinds and standards the RC solver names and no file held. ConcreteSectionType
' holds ConcreteSection.Type codes (Section_Type_ constants: 0 rectangular, 1 T beam, 2 reversed
' T, 3 G beam, 4 circular, 6 reversed G); RCJacket_Rect, Rectangle_HOLLOW and Diaphragm_Wall,
' which no caller gives a code, keep their former numbers.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Public Enum ConcreteSectionType
        CCircle = 4
        Rectangular = 0
        RCJacket_Rect = 2
        RC_T_beam = 1
        RCcircular = 4
        Rectangle = 0
        Rectangle_HOLLOW = 6
        I_Section = 3
        Circular = 4
        RoundColumn = 4
        Diaphragm_Wall = 10
    End Enum
    Public Enum E_Standards
        UNDEFINED = 0
        Both
    End Enum
End Module
End Namespace
