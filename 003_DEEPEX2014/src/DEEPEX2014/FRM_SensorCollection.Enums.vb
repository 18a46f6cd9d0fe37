' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum CONNECTION_TYPE
    [None]
    AGD3000
    LOCAL_FILE
    Yieldpoint
End Enum
End Namespace
