' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum relativeModelSelection
    Mohr_Coulomb
    Modified_MohrCoulomb
    HS
    HS_Small
    Hoek_Brown
    DruckerPrager
    Matsuoaka_Nakai
    Schanz_SH
    Norsand
    NorsandBolton
    NorsandNavayogarajah
End Enum
Public Enum DEEPEX_UNITS
    imperial_LbFt
    metric
End Enum
End Namespace
