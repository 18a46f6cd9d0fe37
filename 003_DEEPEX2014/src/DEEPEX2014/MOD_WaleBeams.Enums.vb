' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WaleBeams
    Partial Class WaleSupport
        ' Wale support BendingType as its box lists it: 1 fixed ends (the report's -w L^2/12).
        Public Enum TypeBendingSupport
            tsWelded = 1
        End Enum
    End Class
End Module
Partial Module MOD_WaleBeams
    Public Enum Earth
        Empty
    End Enum
End Module
End Namespace
