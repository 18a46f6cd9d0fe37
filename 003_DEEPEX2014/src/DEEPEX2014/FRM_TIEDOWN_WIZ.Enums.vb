' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum UpdateTypeFEM
    ONLYUPDATE
End Enum
Public Enum UndoRedoProcesses
    ADD3DTIEBACKANCHORS
End Enum
End Namespace
