' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum MyBackUpActions
    DeleteStruts3D
    DeleteAnchor3D
    DeleteWale3D
    DeleteWall
    DeleteNode3D
    DeleteTunnel
    DeleteCrossSection
    DeleteAreaSuharge
    DeleteSteelConnection
End Enum
' ConnectionItemType codes: 35 a slab, 42 a basement wall
Public Enum ModelTypes3D
    PinPile
    Slab3D = 35
    BasementWall = 42
End Enum
Public Enum ENM_3D_Line_Type
    Utility
    Subway
End Enum
End Namespace
