' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw
    Public Enum TiebackConnectionType
        ACTIVE
        STANDARD
    End Enum
    Public Enum Surface_Type
        Dewatering_Surface
    End Enum
End Module
End Namespace
