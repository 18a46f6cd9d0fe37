' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_InclinoViewer
    Partial Class Inclino
        Public Enum GeotechType
            Esp
            US
        End Enum
    End Class
End Module
End Namespace
