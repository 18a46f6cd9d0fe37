' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelWorld
    ' Wall.WallType codes (0 soldier pile, 1 sheets, 2 secant bored piles, 4 diaphragm, 5 SPTC with its
    ' beams, 6 custom); the soil-mix and jet walls have no wall code (numbers of their own).
    Public Enum WallTypesND
        Bored = 2
        Sheet = 1
        Soldier = 0
        UserDefined = 6
        FlexDwall = 4
        Shoring = 5
        CSM = 20
        TjetExpanD = 21
    End Enum
    Public Enum WallTypes_TjetExpanD
        Concrete
    End Enum
End Module
End Namespace
