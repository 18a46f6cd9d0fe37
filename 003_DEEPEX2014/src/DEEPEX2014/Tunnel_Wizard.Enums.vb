' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum Load_General_Categories
    TRAIN_LOAD
End Enum
End Namespace
