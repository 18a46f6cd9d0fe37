' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Helical
    Partial Class Helical_Anchor
        Public Enum Anchor_Types
            Pipe
            Grouted
            Pole
        End Enum
        Public Enum SectionTypes
            Circle
            PipePile
            SolidSquare
            HollowSquare
        End Enum
    End Class
End Module
End Namespace
