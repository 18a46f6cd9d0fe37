' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum ConsequenceType
    Ns
    ExternalLoadOnly
    LoadAndDriving
End Enum
End Namespace
