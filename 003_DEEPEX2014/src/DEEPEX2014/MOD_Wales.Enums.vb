' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Wales
    Partial Class WaleSection
        Public Enum WaleSectionType
            Beam
            Sllab
            eSteelBeam
            eSlab
        End Enum
        Public Enum WaleType
            Box
            Channel
        End Enum
    End Class
End Module
End Namespace
