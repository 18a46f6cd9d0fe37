' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Wizard2D
    ' Wall.WallType 4, the diaphragm wall.
    Public Enum TWallType
        EMDIAPHRAGM = 4
    End Enum
End Module
Partial Module MOD_Wizard2D
    Public Enum TSupportType
        TIEBACK
        STRUT
    End Enum
End Module
End Namespace
