' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014.CalnotoCad
Partial Class sTextType
    Public Enum alignConst
        Bottom_Middle = 7
        CenterRight = 5
    End Enum
End Class
End Namespace
