' Wall/slab kinds the concrete calculations name and no file held; numbered in order of use.
Namespace DEEPEX2014
Public Enum WallTypeConstants
    _LeftCantilever
    _RightCantilever
    _DoubleCantilever
    _DoubleFixed
    _RCfootings
    AASHTO_SLAB
    SecantSoldierPile
End Enum
End Namespace
