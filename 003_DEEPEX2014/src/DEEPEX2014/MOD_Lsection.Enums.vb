' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Lsection
    Partial Class Lsection
        Public Enum SectionTYPE
            Frozen
        End Enum
    End Class
End Module
End Namespace
