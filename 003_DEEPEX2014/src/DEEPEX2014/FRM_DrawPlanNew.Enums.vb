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
Public Enum ModelTypes3D
    PinPile
    Slab3D
    BasementWall
End Enum
Public Enum ENM_3D_Line_Type
    Utility
    Subway
End Enum
End Namespace
