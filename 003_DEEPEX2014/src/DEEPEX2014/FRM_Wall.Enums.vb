' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum ctConcreteType
    Rectangular
End Enum
Public Enum Profile_Types
    SPTCG
End Enum
Public Enum Diaphragm_Types
    RC_Rectangular
End Enum
End Namespace
