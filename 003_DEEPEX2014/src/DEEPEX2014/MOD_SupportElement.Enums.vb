' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SupportElement
    Partial Class SupportElement
        Public Enum SupportType
            BRACING_LINE
        End Enum
        Public Enum SupportElementTypes
            Pile = 4 ' SupportElement.Type of a pile (4, as SupportElementGroup counts piles and MOD_3D_Project sets them)
            pilecap = 4 ' the same pile type, whose elements get their pile capacity
        End Enum
        Public Enum enumSupportElementType
            HelicalPile
        End Enum
    End Class
End Module
Partial Module MOD_SupportElement
    Public Enum enumSupportElementType
        STEELPLATE
        ANCHOR
        STRUT
    End Enum
    Public Enum SupportElemType
        HelicalPile
    End Enum
    ' SupportElement.Type codes as the 3D project sets them: 1 the column taken as a strut, 4 the pile;
    ' nailing and rock bolts build nothing and have no code here (numbers of their own).
    Public Enum SElemType
        Tieback = 0
        Nailing = 20
        Piles = 4
        Rockbolts = 21
        Struts = 1
    End Enum
End Module
Partial Module MOD_SupportElement
    Public Enum CONNECTION_ELEMENT_3D
        Strut3D
        Slab3D
        Wale3D
    End Enum
End Module
End Namespace
