' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_EmbankmentTemplate
    Partial Class ArmorLayer
        Public Enum enumArmorSide
            LEFT
            FV
            CSL
            RIGHT
        End Enum
    End Class
End Module
End Namespace
