' Finds where wave run-down reaches on the left or right slope of a stage surface, builds a
' chartable run-down profile, averages notional permeability along the wetted slope, gives wave
' reflection coefficients, and looks up Shields stability parameters. CalculateWaveRunDown settles
' the damage method and the number of waves, then hands off to CalculateWaveRunDownPointBase. That
' method intersects the still-water line with the surface, finds the toe and the permeability
' there, lowers the water level by WaveRunDownH and intersects the surface again.
' CreateWaveRunDownSurfaceProfile samples GetWaveRunDownElevation between the surface end and that
' point. ShieldsParameterCalculator is independent and interpolates fixed Shields curves on a
' log-log scale.
Option Strict Off
Option Explicit On
Imports System.Math
Imports MathNet.Numerics.Distributions
Imports Newtonsoft.Json
Imports ZedGraph

Namespace DEEPEX2014
Partial Module MOD_WavePressures

    Partial Class WaveAnalysisSettings


#Region "RUN UP"

        ''' <summary>
        ''' GET THE WITCH SIDE RUNUP POINT IS USE TO CALCULATE THE PRESSURE UP TO
        ''' </summary>
        ''' <param name="ST"></param>
        ''' <param name="runUPPT"></param>
        ''' <param name="DS"></param>
        ''' <param name="MyN"></param>
        ''' <param name="w"></param>
        ''' <param name="WaveSide"></param>
        ''' <param name="xi_m"></param>
        ''' <param name="xi_s1"></param>
        ''' <param name="P3"></param>
        ''' <returns></returns>
        Public Shared Function CalculateWaveRunDown(ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef runUPPT As Dpoint, ByRef w As WaveAnalysisSettings, ByRef WaveSide As Integer, ByRef xi_m As Double, ByRef xi_s1 As Double,
                                                       ByRef P3 As Project3D_Deep, ByRef MyB As Boring, ByRef MySoils As List(Of MODsoils.Soil),
                                                       ByRef tempUserCode As General_SoilCode, ByRef MyXML As MyXML_Result, ByRef alpha_rad_main As Double, ByRef HLINE As HydraulicDamageResultLine,
                                                       ByRef xi_p As Double, ByRef Som As Double) As NODE

            ' A WaveDamageAssesment of 0 is treated below as 1, the automatic choice, so any later
            ' method number comes either from the user or from the automatic selector.
            Dim N As Integer = w.WaveDamageAssesment
            ' 3000 waves is used when no mean period is set; otherwise the count is duration in
            ' hours times 3600 divided by Tavg, e.g. 6 h and Tavg 7.2 s give 21600 / 7.2 = 3000;
            ' CInt rounds half to even.
            Dim numPropagatedWaves As Integer = 3000
            If w.Tavg > 0 Then
                numPropagatedWaves = CInt(w.Duration * 3600 / (w.Tavg))
            End If

            ' The damage level is computed once from the acceptable percent and passed unchanged
            ' to both the automatic selector and the base calculation.
            Dim sd As Double = CalculateSd(w.WaveDamageAcceptablePercent)


            If N = 0 Then
                N = 1
            End If

            If N = 1 Then
                ' The automatic selector replaces 1 with a concrete method number; whatever it
                ' returns is used as is.
                N = GetWaveDamageMethod_Automatic(ST, w, MyN, DS, WaveSide, P3, xi_m, numPropagatedWaves, alpha_rad_main, sd)
            End If

            ' A method of zero or below, either from the selector or a negative user setting,
            ' yields no run-down point rather than an error.
            If Not N > 0 Then
                Return Nothing
            End If

            Dim newRunUpPoint As NODE = CalculateWaveRunDownPointBase(ST, runUPPT, DS, MyN, w, WaveSide, N, MyXML, MyB, MySoils, tempUserCode, P3, xi_m, numPropagatedWaves, sd, xi_s1, HLINE, alpha_rad_main, xi_p, Som)
            Return newRunUpPoint

        End Function

        Public Shared Function CalculateWaveRunDownPointBase(ByRef st As Stage, ByRef runUPPT As Dpoint, ByRef DS As DesignSection, ByRef MyN As Integer,
                                                             ByRef w As WaveAnalysisSettings, ByRef WaveSide As Integer, ByRef WaveDamageMethod As Integer,
                                                             ByRef MyXML As MyXML_Result, ByRef MyB As Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As General_SoilCode,
                                                             ByRef P3 As Project3D_Deep, ByRef xi_m As Double,
                                                             ByRef nWAVES As Integer, ByRef sd As Double,
                                                             ByRef xi_s1 As Double, ByRef HLINE As HydraulicDamageResultLine, ByRef alpha_main_rad As Double,
                                                             ByRef xi_p As Double, ByRef Som As Double) As NODE

            Dim Zlevel As Double
            Dim xToe As Double
            Dim IS_THIS_DETAIL_DESIGN_NOT_CONCEPT_DESIGN As Boolean = False
            If WaveDamageMethod >= 2 Then
                IS_THIS_DETAIL_DESIGN_NOT_CONCEPT_DESIGN = True
            End If


            Dim ELW1, ELW2 As Double


            ' Both water elevations are read at the left surface edge X; only the one for the wave
            ' side is used further.
            st.GetLeftRightWaterElev(ELW1, ELW2, st.GetSurfaceELleftX)

            'FIND Intersection
            Dim X_int As Double
            Dim calculatedElW As Double
            Dim XRUNUP As Double

            ' Any WaveSide of 0 or less is handled as the left side, matching WaveSide.FromLeft =
            ' -1; only positive values take the right surface.
            If WaveSide <= 0 Then

                ' If the water is not above the outer left surface point there is no submerged
                ' slope to run down, so Nothing is returned.
                If ELW1 <= st.SurfaceL(0).Y Then Return Nothing
                X_int = FindIntersectionFromLeft(st.SurfaceL, ELW1)
                xToe = FindBreakwaterToe(st.SurfaceL, X_int, True, ELW1, DS, MyN, P3)
                ' XRUNUP holds the still-water elevation, not an X coordinate; it is the level the
                ' run-down height is subtracted from.
                XRUNUP = ELW1
            Else

                ' On the right side the outer point is the last entry of SurfaceR, so the same
                ' dry-slope test uses the upper bound.
                If ELW2 <= st.SurfaceR(st.SurfaceR.GetUpperBound(0)).Y Then Return Nothing

                X_int = MOD_WavePressures.FindIntersectionFromRight(st.SurfaceR, ELW2)
                xToe = FindBreakwaterToe(st.SurfaceR, X_int, False, ELW2, DS, MyN, P3)
                XRUNUP = ELW2
            End If


            ' Zlevel is the surface elevation at the toe and is passed as the reference level for
            ' the permeability lookup.
            Zlevel = Y_SurfaceGeneral(MyN, xToe, DS, P3)


            ' Permeability is taken at the single still-water intersection X, not averaged along
            ' the slope as in CalculateAverageNotionalPermerability.
            Dim notionalperm As Double = GetNotionalPermeabilityAtX(MyN, X_int, st, WaveSide, DS, P3, MySoils, tempUserCode, Zlevel, MyB)

            ' Run-down level = still water minus run-down height, e.g. still water 5.0, Hmo 2.0,
            ' method 0 with xi_p 3 gives 0.99 × 2.0 = 1.98 and a level of 3.02.
            calculatedElW = XRUNUP - WaveRunDownH(w.WaveRunDownEquation, w.Hmo, xi_p, alpha_main_rad, notionalperm, Som)
            ' The lowered level is intersected with the same side's surface to get the X where
            ' run-down ends.
            If WaveSide <= 0 Then
                X_int = FindIntersectionFromLeft(st.SurfaceL, calculatedElW)
            Else
                X_int = MOD_WavePressures.FindIntersectionFromRight(st.SurfaceR, calculatedElW)

            End If

            ' A NaN intersection means the lowered level does not cut the surface, so no point is
            ' produced.
            If Double.IsNaN(X_int) Then
                Return Nothing
            Else

                Dim newPoint As New NODE(False) With {
                    .X = X_int,
                    .Y = calculatedElW
                }

                Return newPoint
            End If
        End Function

        ''' <summary>
        ''' Creates the wave run down surface profile for charting
        ''' </summary>
        Public Shared Function CreateWaveRunDownSurfaceProfile(ByVal runDownPoint As Dpoint,
                                                        ByRef ST As Stage,
                                                        ByVal waveSide As Integer,
                                                        ByVal Hwave As Double,
                                                        ByVal waveLength As Double,
                                                        ByRef DS As DesignSection, ByRef MyN As Integer,
                                                        Optional numPoints As Integer = 50) As Dpoint()

            Dim surf As Dpoint()
            Dim waterLevel As Double
            Dim wl_config As Integer = -1  'return small 

            If waveSide <= 0 Then
                surf = ST.SurfaceL
                ' The water level is read at the outer end of the chosen side: the first left X,
                ' or the stage's right X limit.
                waterLevel = Water_EL(MyN, ST.SurfaceL(0).X, DS, wl_config, Nothing)
            Else
                surf = ST.SurfaceR
                waterLevel = Water_EL(MyN, ST.GetRightXLimit, DS, wl_config, Nothing)
            End If

            ' Fewer than two surface points cannot define a slope, so an empty profile is
            ' returned.
            If surf Is Nothing OrElse surf.Length < 2 Then
                Return New Dpoint() {}
            End If

            Dim minX As Double
            Dim maxX As Double

            ' The profile always spans from the run-down point out to the outer end of the surface
            ' on the wave side.
            If waveSide <= 0 Then
                minX = surf(0).X
                maxX = runDownPoint.X
            Else
                minX = runDownPoint.X
                maxX = surf(surf.Length - 1).X
            End If

            ' The bounds are put in ascending order so the sampling loop below always steps
            ' forward in X.
            If minX > maxX Then
                Dim temp As Object = minX
                minX = maxX
                maxX = temp
            End If

            ' A span under 1 mm is treated as degenerate and gives an empty profile.
            If Math.Abs(maxX - minX) < 0.001 Then
                Return New Dpoint() {}
            End If

            Dim profilePoints As New List(Of Dpoint)()
            ' numPoints intervals give numPoints + 1 samples including both ends; the default 50
            ' over 10 m gives 51 points 0.2 m apart.
            Dim xStep As Double = (maxX - minX) / numPoints

            For i As Integer = 0 To numPoints
                Dim currentX As Double = minX + i * xStep


                Dim runDownElevation As Double = GetWaveRunDownElevation(
                currentX, waterLevel, runDownPoint, surf,
                Hwave, waveLength, waveSide)

                profilePoints.Add(New Dpoint() With {.X = currentX, .Y = runDownElevation})
            Next

            Dim intX As Double

            ' After the samples, surface vertices beyond the last sample but short of the
            ' waterline crossing are appended while they stay below water; the first dry vertex or
            ' a vertex at or past the crossing ends the scan.
            If waveSide <= 0 Then
                ' If the water line does not cut the surface, intX is NaN, every comparison with
                ' it is false, and no vertex or closing point is added.
                intX = FindIntersectionFromLeft(ST.SurfaceL, waterLevel)

                Dim lastPointX As Double = profilePoints(profilePoints.Count - 1).X
                For i As Integer = 0 To ST.SurfaceL.GetUpperBound(0)
                    If ST.SurfaceL(i).X > lastPointX And ST.SurfaceL(i).X < intX Then
                        If ST.SurfaceL(i).Y < waterLevel Then
                            profilePoints.Add(New Dpoint() With {.X = ST.SurfaceL(i).X, .Y = ST.SurfaceL(i).Y})
                        Else
                            Exit For
                        End If
                    ElseIf ST.SurfaceL(i).X >= intX Then
                        Exit For
                    End If
                Next

                Dim lastIdx As Integer = profilePoints.Count - 1
                ' The profile is closed on the still-water line at the crossing X unless it
                ' already reaches it.
                If profilePoints(lastIdx).X < intX Then
                    profilePoints.Add(New Dpoint() With {.X = intX, .Y = waterLevel})
                End If
            Else
                intX = MOD_WavePressures.FindIntersectionFromRight(ST.SurfaceR, waterLevel)

                Dim lastPointX As Double = profilePoints(profilePoints.Count - 1).X
                For i As Integer = 0 To ST.SurfaceR.GetUpperBound(0)
                    If ST.SurfaceR(i).X > lastPointX And ST.SurfaceR(i).X < intX Then
                        If ST.SurfaceR(i).Y < waterLevel Then
                            profilePoints.Add(New Dpoint() With {.X = ST.SurfaceR(i).X, .Y = ST.SurfaceR(i).Y})
                        Else
                            Exit For
                        End If
                    ElseIf ST.SurfaceR(i).X >= intX Then
                        Exit For
                    End If
                Next

                Dim lastIdx As Integer = profilePoints.Count - 1
                If profilePoints(lastIdx).X < intX Then
                    profilePoints.Add(New Dpoint() With {.X = intX, .Y = waterLevel})
                End If
            End If


            ' Ensures the returned points run from smaller to larger X when the last point ended
            ' up left of the first.
            If profilePoints.Count > 1 AndAlso profilePoints(0).X > profilePoints(profilePoints.Count - 1).X Then
                profilePoints.Reverse()
            End If

            Return profilePoints.ToArray()
        End Function

        Public Shared Function GetWaveRunDownElevation(ByVal currentX As Double,
                                                 ByVal ELW As Double,
                                                 ByVal runDownPoint As Dpoint,
                                                 ByVal surf() As Dpoint,
                                                 ByVal Hwave As Double,
                                                 ByVal waveLength As Double,
                                                 ByVal waveSide As Integer) As Double

            Dim lowestElev As Double = 0
            Dim segmentIndex As Integer = 0
            ' Find_VALatX supplies the ground elevation at currentX; if X is off the surface, the
            ' still-water level is returned unchanged.
            If Not Find_VALatX(surf, currentX, lowestElev, segmentIndex) Then
                Return ELW
            End If


            ' dx is the distance from the run-down point, totalDx the distance from it to the
            ' outer surface end on the wave side.
            Dim dx As Double = Math.Abs(currentX - runDownPoint.X)
            Dim totalDx As Double

            If waveSide <= 0 Then

                totalDx = Math.Abs(runDownPoint.X - surf(0).X)
            Else

                totalDx = Math.Abs(surf(surf.Length - 1).X - runDownPoint.X)
            End If

            ' Guards the division below when the run-down point sits at the outer end.
            If totalDx < 0.001 Then
                Return ELW
            End If

            Dim fraction As Double = dx / totalDx

            ' The fraction is clamped to 0..1 so X values beyond the span neither raise the level
            ' above still water nor push the drop past its maximum.
            fraction = Math.Max(0, Math.Min(1, fraction))

            ' The drop is 0.4·Hwave at the run-down point and tapers linearly to zero at the outer
            ' end, e.g. Hwave 2 and fraction 0.25 give 0.8 × 0.75 = 0.6 below still water.
            Dim relDepth As Double = 0.4 * Hwave
            Dim relativeDrop As Double = relDepth * (1 - fraction)

            Dim elev As Double = ELW - relativeDrop

            ' The result is never below the ground surface at that X.
            Return Math.Max(elev, lowestElev)
        End Function

        ''' <summary>
        ''' Returns a run-down height: a dimensionless factor chosen by RUNDOWN_EQUATION_METHOD
        ''' multiplied by Hs; any unlisted method leaves the factor 0, so the height is 0.
        ''' </summary>
        Public Shared Function WaveRunDownH(ByRef RUNDOWN_EQUATION_METHOD As Integer, ByRef Hs As Double, ByRef xi_p As Double, ByRef alpha_sur As Double, ByRef notionalPerm As Double, ByRef Som As Double) As Double

            Dim RunDownHs As Double = 0
            Select Case RUNDOWN_EQUATION_METHOD


                Case 0
                    'TODD ET AL
                    If xi_p < 4 Then
                        ' For xi_p of 4 or more the factor is fixed at 1.5 instead of following
                        ' 0.33·xi_p.
                        RunDownHs = 0.33 * xi_p
                    Else
                        RunDownHs = 1.5
                    End If
                Case 1
                    'TECHNICAL SURFACE
                    RunDownHs = Math.Max(0.34 * xi_p - 0.17, 0.0)
                Case 2
                    ' Combines slope angle, notional permeability and wave steepness Som; steeper,
                    ' less permeable slopes and flatter waves give a larger factor.
                    RunDownHs = 2.1 * Sqrt(Abs(Tan(alpha_sur))) - 1.2 * notionalPerm ^ 0.15 + 1.5 * Exp(-60 * Som)


            End Select

            Return RunDownHs * Hs
        End Function




#End Region

        ''' <summary>
        ''' Averages notional permeability over evenly spaced X positions between the still-water
        ''' intersection and a limit set by the run-up point; returns 0 when the water is not above
        ''' the outer surface end or the intersection is missing.
        ''' </summary>
        Public Shared Function CalculateAverageNotionalPermerability(ByRef st As Stage, ByRef runUPPT As Dpoint, ByRef DS As DesignSection, ByRef MyN As Integer,
                                                                     ByRef w As WaveAnalysisSettings, ByRef WaveSide As Integer, ByRef MyXML As MyXML_Result,
                                                                     ByRef MyB As Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep) As Double

            Dim ELw1 As Double
            Dim ELw2 As Double


            st.GetLeftRightWaterElev(ELw1, ELw2, st.GetSurfaceELleftX)

            Dim X_int, xToe As Double


            Dim ELW As Double
            Dim xtoe2 As Double

            If WaveSide <= 0 Then
                If ELw1 <= st.SurfaceL(0).Y Then Return 0
                X_int = FindIntersectionFromLeft(st.SurfaceL, ELw1)
                xToe = FindBreakwaterToe(st.SurfaceL, X_int, True, ELw1, DS, MyN, P3)
                ' On the left the sampling end is the smaller of the run-up X and the left surface
                ' edge X; on the right it is the larger of the run-up X and the first
                ' right-surface X.
                xtoe2 = Math.Min(runUPPT.X, st.GetSurfaceELleftX)
                ELW = ELw1

            Else
                If ELw2 <= st.SurfaceR(st.SurfaceR.GetUpperBound(0)).Y Then Return 0
                X_int = MOD_WavePressures.FindIntersectionFromRight(st.SurfaceR, ELw2)
                xToe = FindBreakwaterToe(st.SurfaceR, X_int, False, ELw2, DS, MyN, P3)
                ELW = ELw2
                xtoe2 = Math.Max(runUPPT.X, st.SurfaceR(0).X)

            End If

            Dim Zlevel As Double = Y_SurfaceGeneral(MyN, xToe, DS, P3)
            Dim sumnotionalPerm As Double
            Dim NumNotionalPerms As Integer = 4
            ' Four equal steps give up to five samples, e.g. from 10 to 30 the samples are 10, 15,
            ' 20, 25, 30; the step keeps its sign, so the loop walks toward xtoe2 in either
            ' direction.
            Dim deltaX As Double = (xtoe2 - X_int) / NumNotionalPerms
            ' A NaN step comes from a missing intersection, so no average is formed.
            If Double.IsNaN(deltaX) Then Return 0
            ' A zero span uses a step of 1 so the loop still runs once at X_int and NumSamples is
            ' at least 1.
            If deltaX = 0 Then deltaX = 1

            Dim NumSamples As Integer = 0
            For xSample As Double = X_int To xtoe2 Step deltaX
                Dim xAt As Double = xSample
                Dim notionalperm As Double = GetNotionalPermeabilityAtX(MyN, xAt, st, WaveSide, DS, P3, MySoils, tempUserCode, Zlevel, MyB)
                sumnotionalPerm += notionalperm
                NumSamples += 1
            Next

            Return sumnotionalPerm / NumSamples
        End Function

        ''' <summary>
        ''' Dispatches on WaveReflectionEquation: 1 is Postma, 2 is Seelig–Ahrens, and every other
        ''' value, including 0, uses Batjes; with no declared return type the result is returned as
        ''' Object.
        ''' </summary>
        Public Shared Function WaveReflection_Cr(ByRef w As WaveAnalysisSettings, ByRef alpha_rad As Double, ByRef Sop As Double, ByRef xi_m As Double, ByRef xi_p As Double, ByRef notional_perm As Double)
            Select Case w.WaveReflectionEquation
                Case 1
                    Return WaveReflection_Cr_Postma(notional_perm, alpha_rad, Sop)
                Case 2
                    Return WaveReflection_Cr_SeeligAhrens_1981(w, xi_m, xi_p)
                Case Else
                    Return WaveReflection_Cr_Batjes_1974(w, xi_p, xi_m)
            End Select
        End Function

        Public Shared Function WaveReflection_Cr_Postma(ByRef NotionalPerm As Double, ByRef alpha_Rad As Double, ByRef Sop As Double) As Double

            ' E.g. permeability 0.4, cot α 2 and Sop 0.02 give 0.081 / (0.880 × 1.717 × 0.179) ≈
            ' 0.30.
            Dim Cr As Double = 0.081 / (NotionalPerm ^ 0.14 * cot(alpha_Rad) ^ 0.78 * Sop ^ 0.44)

            Return Cr

        End Function

        Public Shared Function WaveReflection_Cr_SeeligAhrens_1981(ByRef w As WaveAnalysisSettings, ByRef xi_m As Double, ByRef xi_p As Double) As Double
            ' These defaults and xi_m stay in force when Surface_Rough_Describe is outside 1..6,
            ' or is 1 with an ArmorType outside 1..6.
            Dim C As Double = 0.96, D As Double = 4.8

            Dim xi As Double = xi_m

            ' Each roughness class, and for class 1 each armour type, picks the coefficients C and
            ' D and whether the peak-period or mean-period surf similarity is used.
            Select Case w.Surface_Rough_Describe
                Case 1
                    Select Case w.ArmorType
                        Case 1
                            C = 0.48
                            D = 8
                            xi = xi_p
                        Case 2
                            C = 0.48
                            D = 9.962
                            xi = xi_p
                        Case 3, 4, 5
                            C = 0.64
                            D = 7.22
                            xi = xi_m
                        Case 6
                            C = 0.48
                            D = 9.962
                            xi = xi_p
                    End Select

                Case 2
                    C = 0.64
                    D = 7.22
                    xi = xi_m
                Case 3
                    C = 0.64
                    D = 7.22
                    xi = xi_m
                Case 4
                    C = 0.64
                    D = 8.55
                    xi = xi_m
                Case 5
                    C = 0.64
                    D = 8.8
                    xi = xi_m
                Case 6
                    C = 0.64
                    D = 7.22
                    xi = xi_m
            End Select

            Return WaveReflection_Cr_SeeligAhrens_1981(C, D, xi)
        End Function

        Public Shared Function WaveReflection_Cr_SeeligAhrens_1981(ByRef c As Double, ByRef d As Double, ByRef xi As Double) As Double
            ' Cr rises with xi toward c as its limit, e.g. c 0.64, d 7.22, xi 3 give 0.64 × 9 /
            ' 16.22 ≈ 0.355.
            Dim Cr As Double = c * xi ^ 2 / (d + xi ^ 2)
            Return Cr
        End Function

        Public Shared Function WaveReflection_Cr_Batjes_1974(ByRef w As WaveAnalysisSettings, ByRef xi_p As Double, ByRef xi_m As Double) As Double

            Dim Cr As Double
            Dim A, B As Double
            ' A = 1 and B = 2 apply only when Surface_Rough_Describe is 0; any other value
            ' switches to 0.125·xi_m^0.73, e.g. xi_m 3 gives about 0.28.
            A = 1
            B = 2
            Select Case w.Surface_Rough_Describe
                Case Is <> 0
                    A = 0.125
                    B = 0.73
            End Select
            Cr = A * xi_m ^ B

            Return Cr

        End Function

        Public Structure BermResult
            Public B_eff As Double
            Public B_rel As Double
            Public z_berm As Double
            Public z_rel As Double
            Public ForeshoreSlopePct As Double
            Public AlphaMain As Double
            Public HasBerm As Boolean
        End Structure

        ''' <summary>
        ''' The run-down and permeability methods test only the sign, so any value of 0 or below
        ''' behaves like FromLeft.
        ''' </summary>
        Public Enum WaveSide
            FromLeft = -1
            FromRight = 1
        End Enum

    End Class

    ''' <summary>
    ''' PT is created with the instance so callers can add results without a null check.
    ''' </summary>
    Public Class HydraulicDamageResultLine
        Public PT As New List(Of HydraulicDamageResults)
    End Class

    ''' <summary>
    ''' Defaults give a multiplier of 1 and a kd of 4 until a calculation sets them.
    ''' </summary>
    Public Class HydraulicDamageResults
        Public Nstab As Double = 0
        Public Nstab_NotAdjusted As Double = 0
        Public mf As Double = 1
        Public kd As Double = 4
        Public alpha_sur As Double = 0
        Public PT As Dpoint = Nothing
        Public Dn50 As Double = 0                       ' used to assess as average block size
        Public nPOR As Double = 0                       ' porosity pf a rubble mound breakwater

    End Class


    ''' <summary>
    ''' Holds seven tabulated Shields curves and formulas for D*, shear-stress and velocity-based
    ''' Shields parameters.
    ''' </summary>
    Public Class ShieldsParameterCalculator

        ''' <summary>
        ''' [damage category, [points]
        ''' </summary>
        Private Shared ReadOnly DamageCurves As New Dictionary(Of Integer, List(Of ShieldsPoint)) From {
            {1, New List(Of ShieldsPoint) From {
                New ShieldsPoint(1, 0.048), New ShieldsPoint(2, 0.042), New ShieldsPoint(4, 0.038), New ShieldsPoint(6, 0.036), New ShieldsPoint(10, 0.034),
                New ShieldsPoint(20, 0.035), New ShieldsPoint(40, 0.037), New ShieldsPoint(60, 0.038), New ShieldsPoint(100, 0.04), New ShieldsPoint(200, 0.044)}},
            {2, New List(Of ShieldsPoint) From {
                New ShieldsPoint(1, 0.056), New ShieldsPoint(2, 0.048), New ShieldsPoint(4, 0.042), New ShieldsPoint(6, 0.039), New ShieldsPoint(10, 0.036),
                New ShieldsPoint(20, 0.037), New ShieldsPoint(40, 0.04), New ShieldsPoint(60, 0.042), New ShieldsPoint(100, 0.045), New ShieldsPoint(200, 0.05)}},
            {3, New List(Of ShieldsPoint) From {
                New ShieldsPoint(1, 0.064), New ShieldsPoint(2, 0.054), New ShieldsPoint(4, 0.046), New ShieldsPoint(6, 0.042), New ShieldsPoint(10, 0.038),
                New ShieldsPoint(20, 0.04), New ShieldsPoint(40, 0.043), New ShieldsPoint(60, 0.046), New ShieldsPoint(100, 0.05), New ShieldsPoint(200, 0.056)}},
            {4, New List(Of ShieldsPoint) From {
                New ShieldsPoint(1, 0.072), New ShieldsPoint(2, 0.06), New ShieldsPoint(4, 0.05), New ShieldsPoint(6, 0.045), New ShieldsPoint(10, 0.041),
                New ShieldsPoint(20, 0.042), New ShieldsPoint(40, 0.046), New ShieldsPoint(60, 0.049), New ShieldsPoint(100, 0.054), New ShieldsPoint(200, 0.061)}},
            {5, New List(Of ShieldsPoint) From {
                New ShieldsPoint(1, 0.081), New ShieldsPoint(2, 0.066), New ShieldsPoint(4, 0.055), New ShieldsPoint(6, 0.049), New ShieldsPoint(10, 0.044),
                New ShieldsPoint(20, 0.045), New ShieldsPoint(40, 0.049), New ShieldsPoint(60, 0.053), New ShieldsPoint(100, 0.058), New ShieldsPoint(200, 0.066)}},
           {6, New List(Of ShieldsPoint) From {
                New ShieldsPoint(1, 0.091), New ShieldsPoint(2, 0.073), New ShieldsPoint(4, 0.06), New ShieldsPoint(6, 0.053), New ShieldsPoint(10, 0.047),
                New ShieldsPoint(20, 0.048), New ShieldsPoint(40, 0.053), New ShieldsPoint(60, 0.057), New ShieldsPoint(100, 0.063), New ShieldsPoint(200, 0.072)}},
           {7, New List(Of ShieldsPoint) From {
                New ShieldsPoint(1, 0.102), New ShieldsPoint(2, 0.081), New ShieldsPoint(4, 0.066), New ShieldsPoint(6, 0.058), New ShieldsPoint(10, 0.051),
                New ShieldsPoint(20, 0.052), New ShieldsPoint(40, 0.057), New ShieldsPoint(60, 0.062), New ShieldsPoint(100, 0.069), New ShieldsPoint(200, 0.079)}}
        }

        ''' <summary>
        ''' One tabulated point: dimensionless grain size D* and its Shields value Psi.
        ''' </summary>
        Private Structure ShieldsPoint
            Dim Dstar As Double
            Dim Psi As Double

            Sub New(d As Double, p As Double)
                Me.Dstar = d
                Me.Psi = p
            End Sub
        End Structure

        ''' <summary>
        ''' Returns Psi for a D* on the chosen curve: an exact match within 0.0001 returns the table
        ''' value, otherwise it interpolates on log10 of both axes between the bracketing pair.
        ''' </summary>
        Public Shared Function GetShieldsParameter(Dstar As Double, damageCategory As Integer) As Double
            If damageCategory < 1 OrElse damageCategory > 7 Then
                Throw New ArgumentException("Damage category must be between 1 and 7", "damageCategory")
            End If

            If Dstar <= 0 Then
                Throw New ArgumentException("D* must be positive", "Dstar")
            End If

            ' Each curve lists ten D* values from 1 to 200 in ascending order; the bracket search
            ' below relies on that order.
            Dim points = DamageCurves(damageCategory)

            For Each pt In points
                If Math.Abs(pt.Dstar - Dstar) < 0.0001 Then
                    Return pt.Psi
                End If
            Next

            Dim below As ShieldsPoint = Nothing
            Dim above As ShieldsPoint = Nothing
            Dim foundBelow = False

            For i As Integer = 0 To points.Count - 2
                If points(i).Dstar <= Dstar AndAlso points(i + 1).Dstar >= Dstar Then
                    below = points(i)
                    above = points(i + 1)
                    foundBelow = True
                    Exit For
                End If
            Next

            ' Outside 1..200 the first or last pair is used, so the log-log line is extrapolated
            ' rather than clamped.
            If Not foundBelow Then

                If Dstar < points(0).Dstar Then
                    below = points(0)
                    above = points(1)
                Else
                    below = points(points.Count - 2)
                    above = points(points.Count - 1)
                End If
            End If


            Dim logDstar = Math.Log10(Dstar)
            Dim logBelow = Math.Log10(below.Dstar)
            Dim logAbove = Math.Log10(above.Dstar)
            Dim logPsiBelow = Math.Log10(below.Psi)
            Dim logPsiAbove = Math.Log10(above.Psi)

            ' E.g. category 1 at D* 3 lies between (2, 0.042) and (4, 0.038): the weight is 0.585,
            ' log Psi ≈ -1.402, Psi ≈ 0.0396.
            Dim logPsi = logPsiBelow + (logPsiAbove - logPsiBelow) * (logDstar - logBelow) / (logAbove - logBelow)

            Return 10 ^ logPsi
        End Function

        Public Shared Function GetDamageCategoryDescription(damageCategory As Integer) As String
            Select Case damageCategory
                Case 1 : Return "Occasional particle movement at some locations"
                Case 2 : Return "Frequent particle movement at some locations"
                Case 3 : Return "Frequent particle movement at many locations"
                Case 4 : Return "Frequent particle movement at nearly all locations"
                Case 5 : Return "Frequent particle movement at all locations"
                Case 6 : Return "Permanent particle movement at all locations"
                Case 7 : Return "General transport (initiation of ripples)"
                Case Else : Return "Unknown"
            End Select
        End Function

        ''' <summary>
        ''' D* = Dn50·(Δg/ν²)^(1/3) with defaults g 9.81 and ν 1e-6, e.g. Dn50 0.001 m and Δ 1.65
        ''' give about 25.3.
        ''' </summary>
        Public Shared Function CalculateDstar(Dn50 As Double, Delta As Double, Optional g As Double = 9.81, Optional nu As Double = 0.000001) As Double
            Return Dn50 * ((Delta * g) / (nu * nu)) ^ (1 / 3)
        End Function


        ''' <summary>
        ''' the limiting shear stress to assess the stability of the armour
        ''' </summary>
        ''' <param name="gammaAPPARENT"></param>
        ''' <param name="gammaW"></param>
        ''' <param name="D"></param>
        ''' <param name="t"></param>
        ''' <returns></returns>
        Public Shared Function ShieldsShearStressParameter_PSI(ByRef gammaAPPARENT As Double, ByRef gammaW As Double, ByRef D As Double, ByRef t As Double) As Double

            ' Shear stress divided by grain size times the difference between apparent and water
            ' unit weights; equal unit weights divide by zero.
            Dim PSIr As Double = t / (D * (gammaAPPARENT - gammaW))

            Return PSIr

        End Function


        ''' <summary>
        ''' the limiting shear stress to assess the stability of the armour
        ''' </summary>
        ''' <param name="uCrit"></param>
        ''' <param name="Boyant_densityStones"></param>
        ''' <param name="Dstones"></param>
        ''' <returns></returns>
        Public Shared Function ShieldsParameter_PSIcritical(ByVal uCrit As Double, ByRef Boyant_densityStones As Double, ByVal Dstones As Double) As Double

            ' Velocity squared divided by buoyant density times stone size, e.g. u 1 m/s, 1.65 and
            ' 0.1 m give about 6.06.
            Dim Result As Double = (uCrit ^ 2) / (Boyant_densityStones * Dstones)

            Return Result

        End Function

        ''' <summary>
        ''' the limiting shear stress to assess the stability of the armour
        ''' </summary>
        ''' <param name="uCrit"></param>
        ''' <param name="Boyant_densityStones"></param>
        ''' <param name="Dstones"></param>
        ''' <returns></returns>
        Public Shared Function ShieldsParameter_PSIcritical_Chezy(ByVal uCrit As Double, ByRef Boyant_densityStones As Double, ByVal Dstones As Double, ByRef g As Double, ByRef Cchezy As Double) As Double

            ' The Chezy form divides by C²·Δ·D/g, so it equals the plain form scaled by g/C².
            Dim PSI As Double = (uCrit ^ 2) / ((Cchezy ^ 2) * Boyant_densityStones * Dstones / g)

            Return PSI
        End Function
    End Class

End Module
End Namespace
