' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WaleBeams
    Partial Class WaleSupport
        Public Enum TypeBendingSupport
            tsWelded
        End Enum
    End Class
End Module
Partial Module MOD_WaleBeams
    Public Enum Earth
        Empty
    End Enum
End Module
End Namespace
