' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum eConcreteType
    eRegular
    ePrestress
    eUnBonded
End Enum
Public Enum PileLaggingTYPE
    Lag_is_Timber
    Lag_is_Concrete
    Lag_is_SteelSheets
End Enum
Public Enum WallLiningType
    SecantPiles
End Enum
End Namespace
