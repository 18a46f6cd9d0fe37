' Names that callers give to indices of DrawMyResults and DrawResultsSettings, which no file held.
' The values are the indices the numbered callers use for the same result: 8 moments, 9 shear,
' 10 displacements (DrawResultsSettings in the tunnel, waler and support drawings), 11/12/14-17
' the flow-net plots (MODwater.DrawGroundWaterGrid), 13 the heel blocks' base resistance
' (FormMainNew), 28 axial, 30-32 the stress ratios, 35 hoop (circular shafts), 49/50 waves/flood.
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    ' Index 3 of DrawResultsSettings: the net wall line load ("net hor. WL", ResetResultDataSeriesSettings).
    Public Const ResultsR_NETLINELOAD As Integer = 3
    ' Draw type handed to Draw_NewSinglePointGraph for that graph: 1, the filled series the other
    ' pressure graphs pass (the routine then sets it from the series' FillSeries/UseLine).
    Public Const FontDimensionGlobalGraph As Integer = 1
    Public Enum ResultsSystem
        Deflections = 10
    End Enum
    Public Enum eResults
        Moment = 8
        GlobalShear = 9
        Force = 28
        StressCombinedRatio = 30
        StressMomentRatio = 31
        StressShearRatio = 32
        HoopStress = 35
    End Enum
    Public Enum ResultEnum
        Mom_Condensed = 8
        DISPLACEMENT = 10
        Pore_Water_Pressure = 11
        Shear_Velocity = 12
        Base_Resistance = 13
        GroundWaterTraces = 14
        EffectiveStress = 15
        TotalStress = 16
        STRENGTH_RATIO = 17
        WaveResult = 49
        FloodResults = 50
    End Enum
End Module
End Namespace
