' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_HoekBrown
    Partial Class HoekBrownConverter
        Public Enum RockStrengthModelEnum
            none
        End Enum
    End Class
End Module
End Namespace
