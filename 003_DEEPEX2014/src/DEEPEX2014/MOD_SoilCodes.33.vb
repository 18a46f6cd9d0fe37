' Fills a SoilCodeCase with geotechnical resistance settings chosen by the integer
' DEG_UNDERSTANDING (0, 1 or 2), with an optional seismic adjustment. Slope, bearing, sliding and
' anchor entries are stored as reciprocals of a resistance factor, while reinforcement entries are
' stored as the factors themselves. The seismic step must run after the Select Case, because it
' reads back the reciprocals just written.
Imports System.Data.Odbc
Imports DEEPEX2014.MOD_SoilCodes
Imports GeometryLibNet
Imports LANTEVIO.Kalkulator
Namespace DEEPEX2014

Partial Module MOD_SoilCodes


    ''' <summary>
    ''' Both s and DEG_UNDERSTANDING are ByRef, but only s is written. Any DEG_UNDERSTANDING outside
    ''' 0 to 2 matches no case and leaves the existing values of s in place; the seismic step and
    ''' the F_BearingMSE copy still run on those values.
    ''' </summary>
    Public Sub SetCanadianCSA_S6_19_GeotechResistance(ByRef s As SoilCodeCase, ByRef DEG_UNDERSTANDING As Integer, Optional AddSeismic As Boolean = False)
        ' Each higher case raises every resistance factor or keeps it equal, so the stored
        ' reciprocals shrink. For example, F_Bearing goes from 1/0.45 ≈ 2.22 to 1/0.5 = 2.0 to
        ' 1/0.6 ≈ 1.67.
        Select Case DEG_UNDERSTANDING
            Case 0
                s.FS_SlopeMinRequired_0General = 1 / 0.6
                s.FS_SlopeMinRequired_1Excavate = 1 / 0.7
                s.FS_SlopeMinRequired_2Temporary = 1 / 0.7
                s.FS_SlopeMinRequired_3Permanent = 1 / 0.6
                s.FS_SlopeMinRequired_4ExtremeEQK = 1 / 0.8
                s.FS_SlopeMinRequired_5ExtremeWater = 1 / 0.8

                s.F_Bearing = 1 / 0.45
                s.F_Sliding = 1 / 0.7
                s.F_ANCH_P = 1 / 0.35
                s.F_ANCH_T = 1 / 0.35
                ' Steel and geosynthetic reinforcement values are stored directly, not inverted
                ' like the values above.
                s.FS_SteelStrip_Static = 0.65
                s.FS_SteelGrid_Static = 0.55
                s.FS_Geosynthetics_Static = 0.8
                ' The earthquake variants add 0.2 to the static value with no cap. Geosynthetics
                ' reach 0.8 + 0.2 = 1.0.
                s.FS_SteelStrip_Eq = s.FS_SteelStrip_Static + 0.2
                s.FS_SteelGrid_Eq = s.FS_SteelGrid_Static + 0.2
                s.FS_Geosynthetics_Eq = s.FS_Geosynthetics_Static + 0.2
                s.UseSoilReinf_FS_GEO = True
                s.FS_SoilReinforcementGeo = 0.8
                s.FS_SoilReinforcementGeo_EQ = 1.0
                s.F_RES = 1.0
            Case 1
                s.FS_SlopeMinRequired_0General = 1 / 0.65
                s.FS_SlopeMinRequired_1Excavate = 1 / 0.75
                s.FS_SlopeMinRequired_2Temporary = 1 / 0.75
                s.FS_SlopeMinRequired_3Permanent = 1 / 0.65
                s.FS_SlopeMinRequired_4ExtremeEQK = 1 / 0.85
                s.FS_SlopeMinRequired_5ExtremeWater = 1 / 0.85

                s.F_Bearing = 1 / 0.5
                s.F_Sliding = 1 / 0.8
                s.F_ANCH_P = 1 / 0.4
                s.F_ANCH_T = 1 / 0.4
                s.FS_SteelStrip_Static = 0.7
                s.FS_Geosynthetics_Static = 0.8
                s.FS_SteelGrid_Static = 0.6
                s.FS_SteelStrip_Eq = s.FS_SteelStrip_Static + 0.2
                s.FS_SteelGrid_Eq = s.FS_SteelGrid_Static + 0.2
                s.FS_Geosynthetics_Eq = s.FS_Geosynthetics_Static + 0.2
                s.UseSoilReinf_FS_GEO = True
                s.FS_SoilReinforcementGeo = 0.85
                s.FS_SoilReinforcementGeo_EQ = 1.0
                s.F_RES = 1.0

            Case 2
                s.FS_SlopeMinRequired_0General = 1 / 0.7
                s.FS_SlopeMinRequired_1Excavate = 1 / 0.8
                s.FS_SlopeMinRequired_2Temporary = 1 / 0.8
                s.FS_SlopeMinRequired_3Permanent = 1 / 0.7
                s.FS_SlopeMinRequired_4ExtremeEQK = 1 / 0.9
                s.FS_SlopeMinRequired_5ExtremeWater = 1 / 0.9

                s.F_Bearing = 1 / 0.6
                s.F_Sliding = 1 / 0.95
                s.F_ANCH_P = 1 / 0.5
                s.F_ANCH_T = 1 / 0.5
                s.FS_SteelStrip_Static = 0.75
                s.FS_Geosynthetics_Static = 0.8
                s.FS_SteelGrid_Static = 0.65
                s.FS_SteelStrip_Eq = s.FS_SteelStrip_Static + 0.2
                s.FS_SteelGrid_Eq = s.FS_SteelGrid_Static + 0.2
                s.FS_Geosynthetics_Eq = s.FS_Geosynthetics_Static + 0.2
                s.UseSoilReinf_FS_GEO = True
                s.FS_SoilReinforcementGeo = 0.9
                s.FS_SoilReinforcementGeo_EQ = 1.0
                s.F_RES = 1.0
        End Select
        If AddSeismic Then
            ' Recovers the factor as 1/F, adds 0.2, caps it at 1.0 and inverts again. In case 0,
            ' 1/0.45 becomes 1/0.65 ≈ 1.54. In case 2, sliding gives 0.95 + 0.2 = 1.15, which is
            ' capped, so F_Sliding = 1.0.
            s.F_Bearing = 1 / Math.Min(1 / s.F_Bearing + 0.2, 1.0)
            s.F_Sliding = 1 / Math.Min(1 / s.F_Sliding + 0.2, 1.0)
            s.F_ANCH_P = 1 / Math.Min(1 / s.F_ANCH_P + 0.2, 1.0)
            s.F_ANCH_T = 1 / Math.Min(1 / s.F_ANCH_T + 0.2, 1.0)
        End If
        ' Copied after the seismic step, so F_BearingMSE carries any seismic adjustment too.
        s.F_BearingMSE = s.F_Bearing
    End Sub

End Module
End Namespace
