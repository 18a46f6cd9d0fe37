' Lagging kinds and positions, and diagram kinds, that encapWall names and no file held; numbered in order.
Namespace DEEPEX2014.CalnotoCad
Public Enum LagType
    None = 0
    Concrete
    Timber
    Steel
End Enum
Public Enum LagPositionEnum
    OutAside
    InBack
    OutCenter
    InFront
    OutAlternate
End Enum
Public Enum enumDiagramType
    MatrOutSoilMPa
    SoilStressVerticalKnm
    VerticalEffectiveStress_eff
    NetPressureeffKpa
    WaterNetKpa
    WaterPressureSOIL_Kpa
    EarthquakeKpa
    SurchargeKpa
    MomentKNm
    TaglioKnm
    AxialKNm
    DeflectionCM
    WaterGradientAdimensional
    TotalApparentEnvelope
End Enum
Public Enum Accessories
    A_SEGMENT
    A_RECT
    A_SQUARE
    A_CENTER_RECT
    A_CIRCLE
    A_POLYLINE
    A_ARC3P
    A_ARCSEC
End Enum
End Namespace
