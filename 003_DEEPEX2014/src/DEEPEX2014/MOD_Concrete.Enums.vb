' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Concrete
    Public Enum ElementType
        Beam
        Column
        MemberPipe
        H
        I
        U
        Circular
    End Enum
End Module
End Namespace
