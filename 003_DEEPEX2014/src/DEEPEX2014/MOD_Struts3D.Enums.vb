' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Struts3D
    Public Enum StrutConnectionType
        BracketStrut
    End Enum
    Public Enum StrutProfile
        Circular
    End Enum
End Module
Partial Module MOD_Struts3D
    Partial Class Strut3DD
        Public Enum enumGeneralType
            Waler
        End Enum
    End Class
End Module
End Namespace
