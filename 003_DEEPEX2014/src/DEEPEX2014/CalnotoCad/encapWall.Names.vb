' Lagging kinds and positions, and diagram kinds, that encapWall names and no file held; numbered as the codes they are compared with.
Namespace DEEPEX2014.CalnotoCad
' Wall.LagType: 0 timber, 1 concrete, 2 steel plate (the lagging form's buttons), -1 none.
Public Enum LagType
    None = -1
    Concrete = 1
    Timber = 0
    Steel = 2
End Enum
' Wall.LagPosition is the position list's index less 2: left outside, left inside flange,
' centre, right inside flange, right outside.
Public Enum LagPositionEnum
    OutAside = -2
    InBack = -1
    OutCenter = 0
    InFront = 1
    OutAlternate = 2
End Enum
' The index of the result series (DrawResultSettings) each diagram draws.
Public Enum enumDiagramType
    MatrOutSoilMPa = 0
    SoilStressVerticalKnm = 1
    VerticalEffectiveStress_eff = 2
    NetPressureeffKpa = 3
    WaterNetKpa = 4
    WaterPressureSOIL_Kpa = 6
    EarthquakeKpa = 23
    SurchargeKpa = 7
    MomentKNm = 8
    TaglioKnm = 9
    AxialKNm = 28
    DeflectionCM = 10
    WaterGradientAdimensional = 29
    TotalApparentEnvelope = 39
End Enum
' The viewport commands make accessory 3 for two corner points and 6 for a point and a size.
Public Enum Accessories
    A_SEGMENT
    A_RECT = 3
    A_SQUARE = 6
    A_CENTER_RECT
    A_CIRCLE
    A_POLYLINE
    A_ARC3P
    A_ARCSEC
End Enum
End Namespace
