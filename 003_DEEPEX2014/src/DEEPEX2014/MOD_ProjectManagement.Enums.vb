' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ProjectManagement
    Public Enum unitsSystem
        Imperial = 1
        AMERICAN = 1
        IMPERIAL_UNITS = 1
        Units_Imperial = 1
        Units_SI = 1
        UCS = 2
    End Enum
    ' Wall.WallType codes as the crew pricing names them (soldier piles, sheet shoring, secant CIP
    ' piles, tangent tremie piles, diaphragm and slurry trench walls), as Set_ACT_WallCrews maps them.
    Public Enum WTypes
        ANCLORED = 0
        SHORING = 1
        CIP = 2
        TIP = 3
        DIAPHRAGM = 4
        SW = 5
    End Enum
    ' General crew types of the construction team, in the order of the crews tree (1. Wall,
    ' 2. Excavation & Hauling, 3. Supports) and of T.Crews(0..2) in SetDefaultConstructionTeam.
    Public Enum CPT
        CPT_WALL = 0
        CPT_EXC = 1
        CPT_TB = 2
    End Enum
End Module
End Namespace
