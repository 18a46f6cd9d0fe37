' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WallPerimeters
    ' Wall segment ArchMode as the arching box lists it: 0 arching ignored, 1 and 2 the two EAB corner
    ' modes, 3 user reduction at the corners, 4 user reduction at the center (the panels the box shows).
    Public Enum ArchingModeTYPE
        LinearArchAlongWall = 1
        ParabolaArchAlongWall = 2
        LinearArchAlongWall_Center = 4
        LinearArchAlongWall_Corner = 3
    End Enum
End Module
Partial Module MOD_WallPerimeters
    Public Enum TOE_BOT_PT
        BOT1TOE2
    End Enum
End Module
End Namespace
