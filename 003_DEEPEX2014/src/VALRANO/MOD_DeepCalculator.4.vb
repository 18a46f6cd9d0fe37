' Adjusts the driving (active-side) earth pressures stored on a wall's springs for one stage, on
' either the left or the right side. One routine rescales each spring's existing pressure Sa and
' load R from a Rankine basis to a Coulomb basis that accounts for wall inclination, wall friction
' and cohesion. It gets the friction angle from a helper that reads the wall template. A second
' routine instead overwrites R with a two-step rectangular diagram split at the water table. Both
' routines write in place into the spring arrays of MyW for stage MyN and append a readable trace
' to the shared tempECHO text.
Namespace DEEPEX2014
Module MOD_DeepCalculator

    ' Recalculates active earth pressures of the springs for wall inclination and wall friction
    Public Sub Drive_ReCALC_WallFriction_With_Bwall(ByVal MyN As Integer, ByVal DR_Side As Integer,
                                                    ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage,
                                                    ByRef SetBtoVertical As Boolean, ByRef GetToHorizontal As Boolean,
                                                    ByRef tempECHO As String, ByRef MySpaceS As String,
                                                    ByRef Winst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil))

        ' Rescales Sa and R of every active frictional spring on one side by the ratio of a
        ' Coulomb horizontal coefficient to the Rankine coefficient, then adds a cohesion
        ' correction. It reads the Sa and R already stored for stage MyN, so those must be filled
        ' before the call. Running it twice would compound the scaling. DR_Side = -1 handles the
        ' left I/J springs and 1 the right ones; any other value changes nothing. Angles are in
        ' radians throughout.
        Dim i As Integer
        Dim kRank As Double
        Dim kCoulNoBeta As Double
        Dim kCoul As Double
        Dim kaH As Double
        Dim rOld As Double
        Dim saOld As Double
        Dim hFactor As Double
        Dim delta As Double
        Dim fr As Double
        Dim bWall As Double
        Dim cohesionCorr As Double
        ' Tracks the soil index of the last spring echoed, across all nodes and both spring sets.
        ' A soil block is written to tempECHO only when the index changes between consecutively
        ' processed springs.
        Dim lastSoil As Integer = -1

        If DR_Side = -1 Then
            For i = 0 To MyW.Nd
                ' The wall inclination is taken per node. A vertical wall is PI/2, not zero.
                bWall = MyW.BL(i)
                hFactor = 1.0#
                ' Forcing a vertical wall makes Sin(bWall) = 1. With delta = 0, Coulomb then
                ' reduces to Rankine, so Sa is left unchanged.
                If SetBtoVertical Then bWall = Math.PI / 2
                ' Without wall friction, this is the only way hFactor differs from 1. When
                ' UseWallFRA is on, hFactor is replaced with Sin(bWall - delta) for each spring.
                If GetToHorizontal Then hFactor = Math.Sin(bWall)

                ' Springs that are inactive in this stage, or that have zero friction angle, are
                ' left untouched.
                If MyW.SpLI(i).IsActive(MyN) Then
                    If MyW.SpLI(i).Fr(MyN) > 0 Then
                        fr = MyW.SpLI(i).Fr(MyN)
                        ' The old values are kept so that R can be scaled by the same ratio that
                        ' Sa receives.
                        rOld = MyW.SpLI(i).R(MyN)
                        saOld = MyW.SpLI(i).Sa(MyN)
                        If MyST.UseWallFRA Then
                            ' Delta depends on the wall template and, for percentage mode, on this
                            ' spring's friction angle. It can therefore differ from spring to
                            ' spring.
                            delta = Return_ActiveWallFrictionDeltaRAD(Winst, fr)
                            hFactor = Math.Sin(bWall - delta)
                        Else
                            delta = 0.0#
                        End If
                        ' Worked example: fr = 30 deg (0.5236 rad) gives Sin = 0.5, so kRank = 0.5
                        ' / 1.5 = 0.333.
                        kRank = (1 - Math.Sin(fr)) / (1 + Math.Sin(fr))
                        ' This is the Coulomb coefficient for a vertical wall with friction delta
                        ' and level ground. It is written to the echo and also serves as the base
                        ' of the small-angle fallback below.
                        kCoulNoBeta = (Math.Cos(fr) * Math.Cos(fr)) / (Math.Cos(delta) * (1 + Math.Sqrt(Math.Sin(delta + fr) * Math.Sin(fr) / Math.Cos(delta))) ^ 2)
                        ' The arguments are the friction angle, the inclination, a surface angle
                        ' of 0 and the wall friction.
                        kCoul = MODsoils.Coulomb_Ka(fr, bWall, 0, delta, True, False)
                        ' For inclinations within 0.2 rad, a NaN result is replaced by the
                        ' vertical-wall coefficient scaled by Sin(|bWall|). hFactor is set to 1
                        ' because that scaling already stands in for the horizontal projection.
                        If Math.Abs(bWall) <= 0.2 And Math.Round(bWall, 3) <> 0 Then
                            If Double.IsNaN(kCoul) Then
                                kCoul = kCoulNoBeta * Math.Sin(Math.Abs(bWall))
                                hFactor = 1.0#
                            End If
                        ElseIf Math.Round(bWall, 3) = 0 Then
                            ' An inclination that rounds to zero (|bWall| < 0.0005 rad) gives
                            ' kCoul = 0. Then kaH = 0 and the cohesion term is 2c*(0 - 0) = 0, so
                            ' Sa and R both become 0.
                            kCoul = 0.0#
                        End If
                        ' kaH is the horizontal component that replaces kRank in the ratio below.
                        kaH = kCoul * hFactor
                        ' The term vanishes when kaH equals kRank, since kRank/Sqrt(kRank) =
                        ' Sqrt(kRank). Example: kaH = 0.3, kRank = 0.333, c = 10 gives 20 *
                        ' (0.5196 - 0.5477) = -0.562.
                        cohesionCorr = 2 * MyW.SpLI(i).c(MyN) * (kaH / Math.Sqrt(kRank) - Math.Sqrt(kaH))
                        ' This is a ratio rescale floored at zero, so strong cohesion cannot
                        ' produce tension. Example: saOld = 30, kaH = 0.3, kRank = 0.333 gives 27
                        ' - 0.562 = 26.44.
                        MyW.SpLI(i).Sa(MyN) = Math.Max(saOld * kaH / kRank + cohesionCorr, 0)
                        ' If there was no old pressure, the Sa ratio is undefined. R is then
                        ' scaled by the coefficient ratio alone.
                        If saOld = 0 Then
                            MyW.SpLI(i).R(MyN) = rOld * kaH / kRank
                        Else
                            ' R follows Sa proportionally. Example: rOld = 15 with Sa going from
                            ' 30 to 26.44 gives R = 13.22.
                            MyW.SpLI(i).R(MyN) = rOld * MyW.SpLI(i).Sa(MyN) / saOld
                        End If
                        ' The echo lists the soil, angles in degrees, each coefficient rounded to
                        ' 3 places and the cohesion term.
                        If lastSoil <> MyW.SpLI(i).SoilIndex(MyN) Then
                            tempECHO = tempECHO & vbCrLf
                            tempECHO = tempECHO & MySpaceS & "Soil type for left springs: " & Soils(MyW.SpLI(i).SoilIndex(MyN)).Name & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Soil Friction: FR = " & Math.Round(fr * 180 / Math.PI, 2) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Wall Friction: DFR = " & Math.Round(delta * 180 / Math.PI, 2) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Rankine Method: Ka= (1 - Sin(FR)) / (1 + Sin(FR)) = " & Math.Round(kRank, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Coulomb Method with no wall inclination: Ka= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 + Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Math.Round(kCoulNoBeta, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Coulomb Method with wall inclination, wall friction and no surface inclination: Ka= (Sin(Bwall + FR) * Sin(Bwall + FR)) / (Sin(Bwall) * Sin(Bwall) * Sin(Bwall - DFR) * (1 + Sqrt(Sin(FR + DFR) * Sin(FR - aSUR) / (Sin(Bwall - DFR) * Sin(Bwall + aSUR)))) = " & Math.Round(kCoul, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Wall inclintion Angle B = " & Math.Round(180 * bWall / Math.PI, 3) & " deg" & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Horizontal component: Ka = kCoul * Sin(B - DFR) = " & Math.Round(kaH, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Correction of cohesion: C = 2 * C * (kCoul / Sqrt(kRank) - Sqrt(kCoul))= " & Math.Round(cohesionCorr, 3) & vbCrLf
                            lastSoil = MyW.SpLI(i).SoilIndex(MyN)
                        End If
                    End If
                End If

                If MyW.SpLJ(i).IsActive(MyN) Then
                    If MyW.SpLJ(i).Fr(MyN) > 0 Then
                        fr = MyW.SpLJ(i).Fr(MyN)
                        rOld = MyW.SpLJ(i).R(MyN)
                        saOld = MyW.SpLJ(i).Sa(MyN)
                        If MyST.UseWallFRA Then
                            delta = Return_ActiveWallFrictionDeltaRAD(Winst, fr)
                            hFactor = Math.Sin(bWall - delta)
                        Else
                            delta = 0.0#
                        End If
                        kRank = (1 - Math.Sin(fr)) / (1 + Math.Sin(fr))
                        kCoulNoBeta = (Math.Cos(fr) * Math.Cos(fr)) / (Math.Cos(delta) * (1 + Math.Sqrt(Math.Sin(delta + fr) * Math.Sin(fr) / Math.Cos(delta))) ^ 2)
                        kCoul = MODsoils.Coulomb_Ka(fr, bWall, 0, delta, True, False)
                        If Math.Abs(bWall) <= 0.2 And Math.Round(bWall, 3) <> 0 Then
                            If Double.IsNaN(kCoul) Then
                                kCoul = kCoulNoBeta * Math.Sin(Math.Abs(bWall))
                                hFactor = 1.0#
                            End If
                        ElseIf Math.Round(bWall, 3) = 0 Then
                            kCoul = 0.0#
                        End If
                        kaH = kCoul * hFactor
                        cohesionCorr = 2 * MyW.SpLJ(i).c(MyN) * (kaH / Math.Sqrt(kRank) - Math.Sqrt(kaH))
                        MyW.SpLJ(i).Sa(MyN) = Math.Max(saOld * kaH / kRank + cohesionCorr, 0)
                        If saOld = 0 Then
                            MyW.SpLJ(i).R(MyN) = rOld * kaH / kRank
                        Else
                            MyW.SpLJ(i).R(MyN) = rOld * MyW.SpLJ(i).Sa(MyN) / saOld
                        End If
                        If lastSoil <> MyW.SpLJ(i).SoilIndex(MyN) Then
                            tempECHO = tempECHO & vbCrLf
                            tempECHO = tempECHO & MySpaceS & "Soil type for left springs: " & Soils(MyW.SpLJ(i).SoilIndex(MyN)).Name & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Soil Friction: FR = " & Math.Round(fr * 180 / Math.PI, 2) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Wall Friction: DFR = " & Math.Round(delta * 180 / Math.PI, 2) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Rankine Method: Ka= (1 - Sin(FR)) / (1 + Sin(FR)) = " & Math.Round(kRank, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Coulomb Method with no wall inclination: Ka= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 + Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Math.Round(kCoulNoBeta, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Coulomb Method with wall inclination, wall friction and no surface inclination: Ka= (Sin(Bwall + FR) * Sin(Bwall + FR)) / (Sin(Bwall) * Sin(Bwall) * Sin(Bwall - DFR) * (1 + Sqrt(Sin(FR + DFR) * Sin(FR - aSUR) / (Sin(Bwall - DFR) * Sin(Bwall + aSUR)))) = " & Math.Round(kCoul, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Wall inclintion Angle B = " & Math.Round(180 * bWall / Math.PI, 3) & " deg" & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Horizontal component: Ka = kCoul * Sin(B - DFR) = " & Math.Round(kaH, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Correction of cohesion: C = 2 * C * (kCoul / Sqrt(kRank) - Sqrt(kCoul))= " & Math.Round(cohesionCorr, 3) & vbCrLf
                            lastSoil = MyW.SpLJ(i).SoilIndex(MyN)
                        End If
                    End If
                End If
            Next
        End If

        ' The right side mirrors the left, reading inclinations from BR and updating the SpRI/SpRJ
        ' springs.
        If DR_Side = 1 Then
            For i = 0 To MyW.Nd
                bWall = MyW.BR(i)
                hFactor = 1.0#
                If SetBtoVertical Then bWall = Math.PI / 2
                If GetToHorizontal Then hFactor = Math.Sin(bWall)

                If MyW.SpRI(i).IsActive(MyN) Then
                    If MyW.SpRI(i).Fr(MyN) > 0 Then
                        fr = MyW.SpRI(i).Fr(MyN)
                        rOld = MyW.SpRI(i).R(MyN)
                        saOld = MyW.SpRI(i).Sa(MyN)
                        If MyST.UseWallFRA Then
                            delta = Return_ActiveWallFrictionDeltaRAD(Winst, fr)
                            hFactor = Math.Sin(bWall - delta)
                        Else
                            delta = 0.0#
                        End If
                        kRank = (1 - Math.Sin(fr)) / (1 + Math.Sin(fr))
                        kCoulNoBeta = (Math.Cos(fr) * Math.Cos(fr)) / (Math.Cos(delta) * (1 + Math.Sqrt(Math.Sin(delta + fr) * Math.Sin(fr) / Math.Cos(delta))) ^ 2)
                        kCoul = MODsoils.Coulomb_Ka(fr, bWall, 0, delta, True, False)
                        If Math.Abs(bWall) <= 0.2 And Math.Round(bWall, 3) <> 0 Then
                            If Double.IsNaN(kCoul) Then
                                kCoul = kCoulNoBeta * Math.Sin(Math.Abs(bWall))
                                hFactor = 1.0#
                            End If
                        ElseIf Math.Round(bWall, 3) = 0 Then
                            kCoul = 0.0#
                        End If
                        kaH = kCoul * hFactor
                        cohesionCorr = 2 * MyW.SpRI(i).c(MyN) * (kaH / Math.Sqrt(kRank) - Math.Sqrt(kaH))
                        MyW.SpRI(i).Sa(MyN) = Math.Max(saOld * kaH / kRank + cohesionCorr, 0)
                        If saOld = 0 Then
                            MyW.SpRI(i).R(MyN) = rOld * kaH / kRank
                        Else
                            MyW.SpRI(i).R(MyN) = rOld * MyW.SpRI(i).Sa(MyN) / saOld
                        End If
                        If lastSoil <> MyW.SpRI(i).SoilIndex(MyN) Then
                            tempECHO = tempECHO & vbCrLf
                            tempECHO = tempECHO & MySpaceS & "Soil type for left springs: " & Soils(MyW.SpRI(i).SoilIndex(MyN)).Name & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Soil Friction: FR = " & Math.Round(fr * 180 / Math.PI, 2) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Wall Friction: DFR = " & Math.Round(delta * 180 / Math.PI, 2) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Rankine Method: Ka= (1 - Sin(FR)) / (1 + Sin(FR)) = " & Math.Round(kRank, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Coulomb Method with no wall inclination: Ka= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 + Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Math.Round(kCoulNoBeta, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Coulomb Method with wall inclination, wall friction and no surface inclination: Ka= (Sin(Bwall + FR) * Sin(Bwall + FR)) / (Sin(Bwall) * Sin(Bwall) * Sin(Bwall - DFR) * (1 + Sqrt(Sin(FR + DFR) * Sin(FR - aSUR) / (Sin(Bwall - DFR) * Sin(Bwall + aSUR)))) = " & Math.Round(kCoul, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Wall inclintion Angle B = " & Math.Round(180 * bWall / Math.PI, 3) & " deg" & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Horizontal component: Ka = kCoul * Sin(B - DFR) = " & Math.Round(kaH, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Correction of cohesion: C = 2 * C * (kCoul / Sqrt(kRank) - Sqrt(kCoul))= " & Math.Round(cohesionCorr, 3) & vbCrLf
                            lastSoil = MyW.SpRI(i).SoilIndex(MyN)
                        End If
                    End If
                End If

                If MyW.SpRJ(i).IsActive(MyN) Then
                    If MyW.SpRJ(i).Fr(MyN) > 0 Then
                        fr = MyW.SpRJ(i).Fr(MyN)
                        rOld = MyW.SpRJ(i).R(MyN)
                        saOld = MyW.SpRJ(i).Sa(MyN)
                        If MyST.UseWallFRA Then
                            delta = Return_ActiveWallFrictionDeltaRAD(Winst, fr)
                            hFactor = Math.Sin(bWall - delta)
                        Else
                            delta = 0.0#
                        End If
                        kRank = (1 - Math.Sin(fr)) / (1 + Math.Sin(fr))
                        kCoulNoBeta = (Math.Cos(fr) * Math.Cos(fr)) / (Math.Cos(delta) * (1 + Math.Sqrt(Math.Sin(delta + fr) * Math.Sin(fr) / Math.Cos(delta))) ^ 2)
                        ' This is the echoed Coulomb expression with the surface angle at zero,
                        ' evaluated inline. A negative product under Math.Sqrt yields NaN, which
                        ' the small-angle check below catches when |bWall| <= 0.2.
                        kCoul = (Math.Sin(bWall + fr) * Math.Sin(bWall + fr)) / (Math.Sin(bWall) * Math.Sin(bWall) * Math.Sin(bWall - delta) * (1 + Math.Sqrt(Math.Sin(fr + delta) * Math.Sin(fr) / (Math.Sin(bWall - delta) * Math.Sin(bWall)))) ^ 2)
                        If Math.Abs(bWall) <= 0.2 And Math.Round(bWall, 3) <> 0 Then
                            If Double.IsNaN(kCoul) Then
                                kCoul = kCoulNoBeta * Math.Sin(Math.Abs(bWall))
                                hFactor = 1.0#
                            End If
                        ElseIf Math.Round(bWall, 3) = 0 Then
                            kCoul = 0.0#
                        End If
                        kaH = kCoul * hFactor
                        cohesionCorr = 2 * MyW.SpRJ(i).c(MyN) * (kaH / Math.Sqrt(kRank) - Math.Sqrt(kaH))
                        MyW.SpRJ(i).Sa(MyN) = Math.Max(saOld * kaH / kRank + cohesionCorr, 0)
                        If saOld = 0 Then
                            MyW.SpRJ(i).R(MyN) = rOld * kaH / kRank
                        Else
                            MyW.SpRJ(i).R(MyN) = rOld * MyW.SpRJ(i).Sa(MyN) / saOld
                        End If
                        If lastSoil <> MyW.SpRJ(i).SoilIndex(MyN) Then
                            tempECHO = tempECHO & vbCrLf
                            tempECHO = tempECHO & MySpaceS & "Soil type for left springs: " & Soils(MyW.SpRJ(i).SoilIndex(MyN)).Name & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Soil Friction: FR = " & Math.Round(fr * 180 / Math.PI, 2) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Wall Friction: DFR = " & Math.Round(delta * 180 / Math.PI, 2) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Rankine Method: Ka= (1 - Sin(FR)) / (1 + Sin(FR)) = " & Math.Round(kRank, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Coulomb Method with no wall inclination: Ka= (Cos(FR) * Cos(FR)) / (Cos(DFR) * (1 + Sqrt(Sin(DFR + FR) * Sin(FR) / Cos(DFR))) ^ 2) = " & Math.Round(kCoulNoBeta, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Coulomb Method with wall inclination,  wall friction and no surface inclination: Ka= (Sin(Bwall + FR) * Sin(Bwall + FR)) / (Sin(Bwall) * Sin(Bwall) * Sin(Bwall - DFR) * (1 + Sqrt(Sin(FR + DFR) * Sin(FR - aSUR) / (Sin(Bwall - DFR) * Sin(Bwall + aSUR))))= " & Math.Round(kCoul, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Wall inclination Angle B = " & Math.Round(180 * bWall / Math.PI, 3) & " deg" & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Horizontal component: Ka = kCoul * Sin(B - DFR) = " & Math.Round(kaH, 3) & vbCrLf
                            tempECHO = tempECHO & MySpaceS & vbTab & " Correction of cohesion: C = 2 * C * (kCoul / Sqrt(kRank) - Sqrt(kCoul))= " & Math.Round(cohesionCorr, 3) & vbCrLf
                            lastSoil = MyW.SpRJ(i).SoilIndex(MyN)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ' Active wall friction angle in radians
    Public Function Return_ActiveWallFrictionDeltaRAD(ByRef MyW As MOD_WallTemplate.WallInstance, ByRef FR As Double) As Double
        ' Returns the wall friction angle in radians. Mode 0 gives 0, mode 1 gives a percentage of
        ' FR, and mode 2 converts a value in degrees. Any other DFrictionType leaves delta at its
        ' default of 0.
        Dim delta As Double
        ' When the option is set, the active-specific parameters DFR_AP / DFR_A are used.
        ' Otherwise the general DFRP / DFR are used.
        If MyW.OptUseDifferentActiveDelta Then
            Select Case MyW.DFrictionType
                Case 0
                    delta = 0.0#
                Case 1
                    ' Example: DFR_AP = 50 with FR = 0.5236 rad gives delta = 0.2618 rad.
                    delta = MyW.DFR_AP * FR / 100
                Case 2
                    ' Example: DFR_A = 20 gives 20 * PI / 180 = 0.349 rad.
                    delta = MyW.DFR_A * Math.PI / 180
            End Select
        Else
            Select Case MyW.DFrictionType
                Case 0
                    delta = 0.0#
                Case 1
                    delta = MyW.DFRP * FR / 100
                Case 2
                    delta = MyW.DFR * Math.PI / 180
            End Select
        End If
        Return delta
    End Function

    ' Two-step earth pressure on left or right sides of wall and for stage MyN
    Public Sub Drive_TwoStep(ByVal MyN As Integer, ByVal DR_Side As Integer,
                             ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage,
                             ByRef GWT As MODwater.GroundWaterStageData, ByRef H As Double,
                             ByRef tempECHO As String, ByRef MySpaceS As String,
                             ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation)

        ' Replaces R on one side's springs with a two-step rectangular pressure: sigma1 above the
        ' water table and sigma2 below it. Existing R values from the top down to node iSUR are
        ' zeroed. Unlike the recalculation routine, Sa is not touched. DR_Side = -1 selects the
        ' left side, and any other value selects the right side.
        Dim sigma1 As Double
        Dim sigma2 As Double
        ' Both levels are multipliers of the excavation depth H. Example: RM1 = 0.2 and H = 10
        ' gives sigma1 = 2.
        sigma1 = ST.Drive_TwoStep_RM1 * H
        sigma2 = ST.Drive_TwoStep_RM2 * H

        ' The same values are written both to the plain-text echo and to the structured XML
        ' result.
        tempECHO += MySpaceS + "* Driving earth pressures calculated with Two step rectangular apparent earth pressure diagram." & vbCrLf
        tempECHO += MySpaceS + "*     Earth pressures above water set to s1 = RM1 x H = " & Math.Round(ST.Drive_TwoStep_RM1, 5) & " x " & Math.Round(H, 4) & " = " & Math.Round(sigma1, 4) & vbCrLf
        tempECHO += MySpaceS + "*     Earth pressures below water set to s1 = RM2 x H = " & Math.Round(ST.Drive_TwoStep_RM2, 5) & " x " & Math.Round(H, 4) & " = " & Math.Round(sigma2, 4) & vbCrLf

        With MyXML
            .Add_SimpleText("Driving earth pressures calculated with Two step rectangular apparent earth pressure diagram.")
            .Add_SimpleEqual("Excavation depth H", "excavation", Math.Round(H, 3), MyI.UnitL)
            .Add_TwoParameterMultiply("Earth pressure above water table " & GREEK_Sigma, "h.1", Math.Round(ST.Drive_TwoStep_RM1, 5), "", "H", "excavation", Math.Round(sigma1, 4), MyI.UnitS)
            .Add_TwoParameterMultiply("Earth pressure below water table " & GREEK_Sigma, "h.2", Math.Round(ST.Drive_TwoStep_RM2, 5), "", "H", "excavation", Math.Round(sigma2, 4), MyI.UnitS)

        End With


        Dim awtleft As Double
        Dim awtright As Double
        Dim i As Integer

        Dim wtLeft As Double
        Dim wtRight As Double


        ' This fills the left and right water elevations that split the diagram into its two
        ' steps.
        ST.GetLeftRightWaterElev(wtLeft, wtRight, MyW.RES.x)
        If DR_Side = -1 Then
            awtleft = wtLeft

            ' Nodes at and above iSUR carry no driving pressure. The loop is inclusive, so node
            ' iSUR is zeroed here and then revisited by the next loop.
            For i = 0 To (MyW.RES.iSUR(MyN))
                MyW.SpLI(i).R(MyN) = 0.0#
                MyW.SpLJ(i).R(MyN) = 0.0#
            Next

            For i = (MyW.RES.iSUR(MyN)) To MyW.Nd
                If (MyW.RES.EL(i) > awtleft) Then
                    ' above water
                    MyW.SpLI(i).R(MyN) = sigma1
                    MyW.SpLJ(i).R(MyN) = sigma1
                End If
                If (MyW.RES.EL(i) = awtleft) Then
                    MyW.SpLI(i).R(MyN) = sigma1
                    MyW.SpLJ(i).R(MyN) = sigma2
                End If
                If (MyW.RES.EL(i) < awtleft) Then
                    ' below water
                    MyW.SpLI(i).R(MyN) = sigma2
                    MyW.SpLJ(i).R(MyN) = sigma2
                End If

            Next

            ' first spring na
            MyW.SpLI(MyW.RES.iSUR(MyN)).R(MyN) = 0.0#
            ' last spring
            MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#

        Else


            ' The right-side branch repeats the left-side logic using the right water elevation
            ' and the SpRI/SpRJ springs.
            awtright = wtRight

            For i = 0 To (MyW.RES.iSUR(MyN))
                MyW.SpRI(i).R(MyN) = 0.0#
                MyW.SpRJ(i).R(MyN) = 0.0#
            Next


            ' The same elevation classification as on the left applies, including the split at a
            ' node lying exactly on the water table.
            For i = (MyW.RES.iSUR(MyN)) To MyW.Nd
                ' above water
                If (MyW.RES.EL(i) > awtright) Then
                    MyW.SpRI(i).R(MyN) = sigma1
                    MyW.SpRJ(i).R(MyN) = sigma1
                End If
                If (MyW.RES.EL(i) = awtright) Then
                    MyW.SpRI(i).R(MyN) = sigma1
                    MyW.SpRJ(i).R(MyN) = sigma2
                End If
                If (MyW.RES.EL(i) < awtright) Then
                    ' below water
                    MyW.SpRI(i).R(MyN) = sigma2
                    MyW.SpRJ(i).R(MyN) = sigma2
                End If

            Next

            ' first spring na
            MyW.SpRI(MyW.RES.iSUR(MyN)).R(MyN) = 0.0#
            ' last spring
            MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#


        End If
    End Sub

End Module

End Namespace
