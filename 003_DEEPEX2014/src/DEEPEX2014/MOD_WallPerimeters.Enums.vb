' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WallPerimeters
    Public Enum ArchingModeTYPE
        LinearArchAlongWall
        ParabolaArchAlongWall
        LinearArchAlongWall_Center
        LinearArchAlongWall_Corner
    End Enum
End Module
Partial Module MOD_WallPerimeters
    Public Enum TOE_BOT_PT
        BOT1TOE2
    End Enum
End Module
End Namespace
