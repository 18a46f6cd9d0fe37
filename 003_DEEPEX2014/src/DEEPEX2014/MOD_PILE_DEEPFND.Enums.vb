' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_PILE_DEEPFND
    Public Enum HELICAL_ACTIONS
        LateralPYcsharp
        LateralNGI_PY
        GeoComp
        GeoUplift
    End Enum
End Module
Partial Module MOD_PILE_DEEPFND
    Public Enum POSS
        PilE
        ShaT_Steel
        PileElemenTFloorSlaB
        WallElemenT
    End Enum
End Module
End Namespace
