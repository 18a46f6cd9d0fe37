' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum MOD_BoredPileSectionTypes_ENUM
    CIRCULAR
    CIRCULAR_hole
    RECTANGULAR
    POLYGONAL
    STEEL
End Enum
Public Enum ENUM_TunnelSection_Type
    ExcavationProfile
    TunnelBaseSection
    TunnelLining_Finished
End Enum
Public Enum eSlabConnType
    slab3Dtoslab3Dsupport
End Enum
Public Enum ENUM_ACTIVE
    [ON]
    [OFF]
End Enum
Public Enum EnumConnectorItemLocation
    [None]
End Enum
Public Enum eCBload
    HorizontalBack
    HorizontalFront
    HorizontalQuLine
    PointForce
    VerticalDown
    VerticalUP
End Enum
Public Enum eSheetPileType
    FlatHot
End Enum
End Namespace
