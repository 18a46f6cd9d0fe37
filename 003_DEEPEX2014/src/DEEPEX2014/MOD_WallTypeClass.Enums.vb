' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_WallTypeClass
    ' WallTypeClass.SteelBeamType codes (the IsSteel... constants): 1 steel beam, 2 pipe, 5 HSS.
    Public Enum SteelMemberType
        Wideflange = 1
        CircularHollow = 2
        Square_Hollow = 5
    End Enum
End Module
End Namespace
