' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ConcreteElements
    Partial Class ConcreteElement
        Public Enum enumType
            Beam
            Column
        End Enum
    End Class
End Module
End Namespace
