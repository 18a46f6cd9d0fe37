' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_SteelWorld
    Public Enum WallTypesND
        Bored
        Sheet
        Soldier
        UserDefined
        FlexDwall
        Shoring
        CSM
        TjetExpanD
    End Enum
    Public Enum WallTypes_TjetExpanD
        Concrete
    End Enum
End Module
End Namespace
