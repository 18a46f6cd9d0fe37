' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Concrete
    ' Beam and Column as the shear report reads them (0, 1); H, I, U and Circular are
    ' SteelBeam.Type codes (0 I or H section, 3 channel, 1 pipe); MemberPipe keeps its number.
    Public Enum ElementType
        Beam = 0
        Column = 1
        MemberPipe = 2
        H = 0
        I = 0
        U = 3
        Circular = 1
    End Enum
End Module
End Namespace
