' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' SensorCollection.CONNECTION_TYPE is the connection list's index less 1: -1 not defined,
' 0 general folder file, 1 sensor folder file, 2 website, 3 YieldPoint database.
Public Enum CONNECTION_TYPE
    [None] = -1
    AGD3000 = 2
    LOCAL_FILE = 0
    Yieldpoint = 3
End Enum
End Namespace
