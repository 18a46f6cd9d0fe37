' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Structure SlopeSearch
        Public Enum SearchType
            BishopMinimum
        End Enum
    End Structure
End Module
End Namespace
