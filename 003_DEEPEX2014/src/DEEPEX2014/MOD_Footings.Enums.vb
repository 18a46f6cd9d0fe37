' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_Footings
    Public Enum PileCapReinforcementStrategy
        UseHelicalAnchorDiameterOutsideFromWall
        UseHelicalAnchorDiameter
        UseFootingThickness
        UseUserDefinedDistance
    End Enum
End Module
Partial Module MOD_Footings
    Public Enum UNIT_SYSTEM_TYPE
        MKS
        IMPERIAL
    End Enum
    Public Enum UNIT_CODE_TYPE
        m
    End Enum
    ' Item code of a footing in the drawing (FormMainNew's item types: FOOTING = 11).
    Public Enum idtag
        footing = 11
    End Enum
End Module
End Namespace
