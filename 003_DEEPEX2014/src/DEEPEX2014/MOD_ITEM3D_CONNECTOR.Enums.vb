' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ITEM3D_CONNECTOR
    Public Enum CONNECT3D_Item_Types
        ' ConnectionItemType 35, a connection to a slab's tag
        Slab = 35
    End Enum
End Module
End Namespace
