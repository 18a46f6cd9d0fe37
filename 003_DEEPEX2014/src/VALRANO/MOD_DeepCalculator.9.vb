' Computes horizontal earth forces and reinforcement loads for MSE wall design, all as shared
' members that pass results back through return values and ByRef arguments rather than stored
' state. Fhorizontal_VSliceSoilMSE integrates lateral pressure down a vertical slice node by node.
' If that cannot run, it uses an equivalent wedge solution instead. Either way it adds surcharge
' and water forces and reports where the resultant acts. The smaller helpers pick the stresses and
' Ko for a support and find a support's share of a line load. Others compute Tmax with optional
' resistance factors and the global stiffness factor φg.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Returns the horizontal force on a vertical slice at xs from ys (bottom) to yt (top).
        ''' Through ByRef it also returns the resultant elevation (Ycenter), the vertical friction
        ''' (FZfriction) and the water force from Water_between_two_points, and adds soil force into
        ''' FDRx_soil. The slice is cut into VER_Ndiv equal parts. Node integration runs only when
        ''' custom line mode is off, the section has no soil zones and SingleStageSurfaceAlpha
        ''' succeeds. Otherwise the wedge path handles it.
        ''' </summary>
        Public Shared Function Fhorizontal_VSliceSoilMSE(ByRef TYPP As Integer,
                                            ByRef ST As Stage,
                                            ByVal MyN As Integer,
                                            ByRef xs As Double,
                                            ByRef ys As Double,
                                            ByRef yt As Double,
                                            ByRef VER_Ndiv As Integer,
                                            ByRef GWT As GroundWaterStageData,
                                            ByVal MyB As Boring,
                                            ByRef MyW As WallInstance,
                                            ByRef MyU As Integer,
                                            ByRef MySoils As List(Of Soil),
                                            ByRef tempUserCode As General_SoilCode,
                                            ByRef DS As DesignSection,
                                            ByVal AddWaterB As Boolean,
                                            ByRef Ycenter As Double,
                                            ByVal DR_Side As Integer,
                                            ByRef FZfriction As Double,
                                            ByRef THETArad As Double,
                                            ByRef SoilCase1 As Integer,
                                            ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseCustomLineMode As Boolean, ByRef FwaterX As Double, ByRef ZwaterX As Double, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep, ByVal UseGeneralStaging As Boolean, ByRef FDRx_soil As Double) As Double

            Dim DRZsign As Integer
            Dim AreaM2 As Double = 0.0R
            Dim FZtotal As Double
            Dim SurchargeFoundB As Boolean
            Dim DS_Walls_X As Double
            Dim SumMomentY As Double
            Dim WedgeForce As Double
            Dim EchoS As String
            Dim SigmaArr() As Double
            Dim ForceArr() As Double
            Dim ElevArr() As Double
            Dim FxMoment As Double

            ' In custom line mode the equivalent boring is built before any soil lookup, and
            ' control then always reaches the wedge path because the matching branch below is
            ' empty.
            If UseCustomLineMode Then
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xs, DS, MyB, MySoils, P3)
            End If

            Dim vs(VER_Ndiv) As Double
            Dim DeltaARads(VER_Ndiv) As Double
            Dim FAik(VER_Ndiv) As Double
            Dim ver_avg(VER_Ndiv) As Double
            Dim i As Integer
            Dim ip As Integer
            Dim delZ As Double          'vertical difference between slices top to bottom
            Dim av As Double
            Dim CC As Double
            Dim SoilArea As Double
            Dim Kaik(VER_Ndiv) As Double
            Dim Xangle(VER_Ndiv) As Double
            Dim Vn(VER_Ndiv) As Double   'pore pressure at (Z)
            Dim V(VER_Ndiv) As Double
            Dim S1, S2 As Double        'horizontal pressures at the top and bottom of the slice
            Dim DR_As_Sov_ave As Double = 0.0R
            Dim UnitCorrect As Double = 1000
            Dim ActualSoil As Soil
            Dim Ytemp As Double
            Dim Dsur As Double
            Dim Dsur_btm As Double
            Dim SurArea As Double
            Dim SliceF As Double
            Dim CFS_ExRet As Boolean
            Dim True_Ka As Double
            Dim SurForce As Double
            Dim SurMoment As Double
            Dim DsurArr() As Double
            Dim YcSur As Double
            Dim ELeq As Double
            Dim FWD1 As Double
            Dim FWD2 As Double
            Dim WtW As Double
            Dim WaterEL As Double

            ' MyU of 1 divides cohesion by 1000, and 2 or more divides by the reciprocal of ConvC,
            ' which multiplies it by ConvC. Any other value keeps the initial 1000.
            Select Case MyU
                Case 1
                    UnitCorrect = 1000
                Case Is >= 2
                    UnitCorrect = 1.0 / DS.ProjectInfo.ConvC
            End Select

            delZ = (yt - ys) / VER_Ndiv

            'water calculations
            WaterEL = Water_EL(MyN, GWT, xs, MyW.X, DS.Staging(0).S(MyN))
            ' av is the water elevation handed to SVE at every node.
            av = WaterEL

            vs(0) = yt
            ' Nodes run from yt down to ys: yt = 10, ys = 4 and VER_Ndiv = 3 give delZ = 2 and vs
            ' = 10, 8, 6, 4, so vs(VER_Ndiv) equals ys.
            For i = 0 To VER_Ndiv : vs(i) = yt - delZ * i : Next
            ' UseAnyKaRt is a sign switch. At -1 the cohesion term 2c√K is subtracted and only
            ' positive surcharge counts. At +1, set only by TYPP 2, cohesion is added and negated
            ' surcharge counts. Nothing resets it within a call.
            Dim UseAnyKaRt As Integer = -1
            Dim Skam As Double = 1.0
            Dim SKP As Double = 1.0

            ' Skam scales only the soil part of each slice force; the custom driving factor
            ' replaces F_DriveEarth when enabled.
            Skam = tempUserCode.S(0).F_DriveEarth
            SKP = tempUserCode.S(0).F_LPfavor
            If tempUserCode.S(0).UseCustomFS_DriveActive = True Then Skam = tempUserCode.S(0).FS_DriveActive
            If UseCustomLineMode Then

            Else

                ' When the section has soil zones, or SingleStageSurfaceAlpha returns False for
                ' the side given by DR_Side, control jumps to the wedge path. UseAnyKaRt is then
                ' still -1, and Kaik, V and Xangle are still all zero.
                If DS.SoilZones.Count <= 0 Then
                    If DR_Side <= 0 Then
                        If Not SingleStageSurfaceAlpha(DS_Walls_X, ST, True, xs) Then GoTo UseCustomLineM
                    Else
                        If Not SingleStageSurfaceAlpha(DS_Walls_X, ST, False, xs) Then GoTo UseCustomLineM
                    End If
                    Dim Xanglelist As New List(Of Double)
                    ' The two loops differ only in the SoilAt_XYZ overload used to find each
                    ' node's soil. Both fill the per-node arrays for all VER_Ndiv + 1 nodes.
                    If UseGeneralStaging Then
                        For i = 0 To VER_Ndiv
                            ActualSoil = SoilAt_XYZ(MyN, xs, vs(i), DS, MyB, MySoils, tempUserCode, False, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0.0R)

                            'Mohr Coulomb friction solutions
                            DeltaARads(i) = (ActualSoil.FR * Math.PI / (180.0R))
                            ' Cohesion is put in the pressure units through UnitCorrect; TYPP 0
                            ' zeroes it again below.
                            FAik(i) = (ActualSoil.C / UnitCorrect)
                            V(i) = ActualSoil.V
                            ' Vn holds the node's pore pressure; it reaches the result only
                            ' through FWD1 and FWD2 when AddWaterB is True.
                            Vn(i) = Water_UatXYZ(MyN, GWT, MyW, ST, ST, xs, vs(i), 0, MyU, DS.ProjectInfo, DS, Wres, P3)

                            ver_avg(i) = SVE(P3.Slabs, MyN, xs, vs(i), av, Vn(i), ST, MyB, MyW, True, MyU, MySoils, DS, False, DS.UseCustomLineMode, tempUserCode, False, P3)

                            DR_As_Sov_ave = 0.0
                            ' The wall friction angle stays zero unless the stage enables it. Then
                            ' tan(Xangle) is zero and the node adds nothing to FZtotal.
                            If ST.UseWallFRA Then DR_As_Sov_ave = Return_ActiveWallFrictionDeltaRAD(MyW, DeltaARads(i))
                            Xangle(i) = DR_As_Sov_ave

                            DS_Walls_X = 0.0
                            If DR_Side <= 0 Then
                                ' The surface angle is sampled at a horizontal offset of one third
                                ' of the node's depth below yt. For yt = 10 and vs(i) = 4 the
                                ' offset is 2, so ELeq is xs - 2 when DR_Side <= 0 and xs + 2
                                ' otherwise. DRZsign records the same side for the surcharge
                                ' calls.
                                ELeq = xs - ((yt - vs(i)) / 3.0R)
                                DS_Walls_X = SurfaceAngle_X1X2(MyN, xs, ELeq, ST, MyW, P3)
                                DRZsign = 1
                            Else
                                ELeq = xs + ((yt - vs(i)) / 3.0R)
                                DS_Walls_X = SurfaceAngle_X1X2(MyN, xs, ELeq, ST, MyW, P3)
                                DRZsign = -1
                            End If

                            ' An infinite or NaN slope is treated as a level surface, so Math.Sin
                            ' and Coulomb_Ka get finite input.
                            If Double.IsNegativeInfinity(DS_Walls_X) Or Double.IsPositiveInfinity(DS_Walls_X) Then
                                DS_Walls_X = 0.0
                            End If
                            If Double.IsNaN(DS_Walls_X) Then
                                DS_Walls_X = 0.0
                            End If

                            Xanglelist.Add(DS_Walls_X)

                            Select Case TYPP
                                Case 0 'at rest
                                    ' Ko is raised by 1 + sin(surface angle). If LayerAt_XYZ
                                    ' returns 0 or less, Kaik(i) keeps its default zero and the
                                    ' node adds no soil pressure.
                                    Dim nLayer As Integer = LayerAt_XYZ(MyN, xs, vs(i), ST, MyB, MyW, DS, False, P3.Soils, P3)
                                    If nLayer > 0 Then Kaik(i) = MyB.MyLayers(nLayer).Ko * (1.0R + Math.Sin(DS_Walls_X))
                                    FAik(i) = 0.0
                                Case 1 'Coulomb
                                    ' Coulomb_Ka gets the soil friction angle, a vertical wall
                                    ' back (π/2), the surface angle and the wall friction angle,
                                    ' all in radians.
                                    Kaik(i) = Coulomb_Ka(DeltaARads(i), Math.PI / 2.0R, DS_Walls_X, DR_As_Sov_ave, True, True)
                                    i = i
                                Case 2 'Rankine
                                    ' For a friction angle of 30°, sin is 0.5 and the coefficient
                                    ' is 1.5 / 0.5 = 3.
                                    Kaik(i) = (1.0R + Math.Sin(DeltaARads(i))) / (1.0R - Math.Sin(DeltaARads(i)))
                                    UseAnyKaRt = 1
                            End Select
                        Next

                    Else

                        For i = 0 To VER_Ndiv
                            Dim AS1 As Soil = SoilAt_XYZ(MyN, xs, vs(i), ST, MyB, MyW, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0.0R)

                            'Mohr Coulomb friction solutions
                            DeltaARads(i) = (AS1.FR * Math.PI / (180.0R))

                            FAik(i) = (AS1.C / UnitCorrect)
                            V(i) = AS1.V

                            Vn(i) = Water_UatXYZ(MyN, GWT, MyW, ST, ST, xs, vs(i), 0, MyU, DS.ProjectInfo, DS, Wres, P3)

                            ver_avg(i) = SVE(P3.Slabs, MyN, xs, vs(i), av, Vn(i), ST, MyB, MyW, True, MyU, MySoils, DS, False, DS.UseCustomLineMode, tempUserCode, False, P3)

                            DR_As_Sov_ave = 0.0
                            If ST.UseWallFRA Then DR_As_Sov_ave = Return_ActiveWallFrictionDeltaRAD(MyW, DeltaARads(i))
                            Xangle(i) = DR_As_Sov_ave

                            DS_Walls_X = 0.0
                            If DR_Side <= 0 Then
                                ELeq = xs - ((yt - vs(i)) / 3.0R)
                                DS_Walls_X = SurfaceAngle_X1X2(MyN, xs, ELeq, ST, MyW, P3)
                                DRZsign = 1
                            Else
                                ELeq = xs + ((yt - vs(i)) / 3.0R)
                                DS_Walls_X = SurfaceAngle_X1X2(MyN, xs, ELeq, ST, MyW, P3)
                                DRZsign = -1
                            End If

                            If Double.IsNegativeInfinity(DS_Walls_X) Or Double.IsPositiveInfinity(DS_Walls_X) Then
                                DS_Walls_X = 0.0
                            End If
                            If Double.IsNaN(DS_Walls_X) Then
                                DS_Walls_X = 0.0
                            End If

                            Xanglelist.Add(DS_Walls_X)

                            Select Case TYPP
                                Case 0 'at rest
                                    Dim nLayer As Integer = LayerAt_XYZ(MyN, xs, vs(i), ST, MyB, MyW, DS, False, P3.Soils, P3)
                                    If nLayer > 0 Then Kaik(i) = MyB.MyLayers(nLayer).Ko * (1.0R + Math.Sin(DS_Walls_X))
                                    FAik(i) = 0.0
                                Case 1 'Coulomb
                                    Kaik(i) = Coulomb_Ka(DeltaARads(i), Math.PI / 2.0R, DS_Walls_X, DR_As_Sov_ave, True, True)
                                    i = i
                                Case 2 'Rankine
                                    Kaik(i) = (1.0R + Math.Sin(DeltaARads(i))) / (1.0R - Math.Sin(DeltaARads(i)))
                                    UseAnyKaRt = 1
                            End Select
                        Next

                    End If

                    CC = 0.0R

                    ' surcharge at the top of the first slice
                    i = 0
                    ' Surcharge lateral values come from buildings, footings, line loads and area
                    ' surcharges at the wall's Y position, on the side chosen by DRZsign.
                    Dsur = Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, xs, MyW.Y, vs(i), V(i), ST, MyW, DS, DRZsign, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, SurchargeFoundB, P3, 0)
                    ' With UseAnyKaRt = -1, a value of 5 stays 5 and -5 becomes 0. With +1, -5
                    ' becomes 5 and 5 becomes 0.
                    Dsur = Math.Max(-Dsur * UseAnyKaRt, 0.0)

                    ' Each pass treats the part between node i (top) and ip (bottom) as a
                    ' trapezoid. delZ is recomputed from the node elevations and equals the equal
                    ' split.
                    For i = 0 To VER_Ndiv - 1

                        ip = i + 1
                        delZ = Math.Abs(vs(i) - vs(i + 1))

                        ' The node pressure is K·σv + UseAnyKaRt·2c√K, floored at zero so cohesion
                        ' never produces tension. For K = 0.3, σv = 20 and c = 5 this is 6 − 5.48
                        ' ≈ 0.52.
                        S1 = Math.Max(Kaik(i) * ver_avg(i) + UseAnyKaRt * 2 * FAik(i) * Math.Sqrt(Kaik(i)), 0.0)
                        S2 = Math.Max(Kaik(ip) * ver_avg(ip) + UseAnyKaRt * 2 * FAik(ip) * Math.Sqrt(Kaik(ip)), 0.0)

                        ' FDRx_soil is added to and not reset, so it carries the caller's running
                        ' total of unfactored soil force across calls.
                        FDRx_soil = FDRx_soil + delZ * (S1 + S2) / 2.0R
                        SoilArea = delZ * (S1 + S2) / 2.0R

                        FWD1 = 0.0R
                        FWD2 = 0.0R
                        WtW = 0.0R
                        ' Without AddWaterB the pore pressures are ignored and FWD1 and FWD2 stay
                        ' zero.
                        If AddWaterB Then
                            FWD1 = Vn(i)
                            FWD2 = Vn(ip)
                            WtW = delZ * (FWD1 + FWD2) * tempUserCode.S(0).F_WaterDR / 2.0R
                        End If

                        ' surcharge at the bottom of the slice
                        Dsur_btm = Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, xs, MyW.Y, vs(i + 1), V(i + 1), ST, MyW, DS, DRZsign, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, SurchargeFoundB, P3, 0)
                        Dsur_btm = Math.Max(-Dsur_btm * UseAnyKaRt, 0.0)

                        ' Friction uses the floored soil pressures before surcharge and water are
                        ' added, so only soil pressure produces vertical friction.
                        FZtotal += (Math.Sin(Xanglelist(i)) * S1 * Math.Tan(Xangle(i)) + Math.Sin(Xanglelist(ip)) * S2 * Math.Tan(Xangle(ip))) * delZ / 2.0R

                        SurArea = delZ * (Dsur + Dsur_btm) / 2.0R
                        ' For delZ = 2, S1 = 3, S2 = 5, Skam = 1.5 and both surcharges 1, SliceF =
                        ' 8·1.5 + 2 = 14. Surcharge is not scaled by Skam.
                        SliceF = SoilArea * Skam + SurArea

                        ' Surcharge and water are added after SliceF is fixed. Water therefore
                        ' only moves the trapezoid centroid used for the moment and does not
                        ' change the returned force.
                        S1 += Dsur + FWD1
                        S2 += Dsur_btm + FWD2

                        Ytemp = 0.0R
                        ' The moment arm is vs(i) minus the TrapezoidRight_Center value. A part
                        ' whose soil area is zero adds its surcharge to AreaM2 but no moment.
                        If SoilArea <> 0.0R Then
                            Ytemp = TrapezoidRight_Center(delZ, S1, S2)
                            SumMomentY += SliceF * (vs(i) - Ytemp)
                        End If
                        AreaM2 += SliceF
                        ' The bottom surcharge becomes the next part's top value, so each node's
                        ' surcharge is computed once.
                        Dsur = Dsur_btm
                    Next

                    ' Ycenter is the force-weighted mean of the part moments. With no force it
                    ' falls back to mid-height, so ys = 4 and yt = 10 give 7.
                    If AreaM2 <> 0.0R Then
                        Ycenter = SumMomentY / AreaM2
                    Else
                        Ycenter = ys + (yt - ys) / 2.0R
                    End If

                    ' On this path FZfriction comes from the node integration; on the wedge path
                    ' GenerateEquivalentKa_wedge sets it instead.
                    FZfriction = FZtotal
                    GoTo RET
                End If
            End If

UseCustomLineM:
            ' equivalent wedge solution
            CFS_ExRet = True
            True_Ka = 0.0R
            Try
                ' The wedge call returns the force and fills ForceArr and ElevArr, from which
                ' RT_FxCalculateMoments gives a moment about ys. Ycenter stays at ys unless both
                ' moment and force are positive.
                WedgeForce = MOD_RT_WALL.GenerateEquivalentKa_wedge(MyN, DS, True_Ka, SigmaArr, ForceArr, ElevArr, xs, ys, VER_Ndiv, MyB, MySoils, tempUserCode, DR_Side, FZfriction, SoilCase1, UseStandardFactorB, StandardFactor, UseCustomLineMode, FwaterX, ZwaterX, CFS_ExRet, EchoS, vbTab, P3)
                FxMoment = MOD_RT_WALL.RT_FxCalculateMoments(ys, ForceArr, ElevArr)
                Ycenter = ys
                If FxMoment > 0.0R And WedgeForce > 0.0R Then Ycenter = ys + FxMoment / WedgeForce
            Catch ex1 As Exception
                i = i
            End Try

            AreaM2 = WedgeForce
            SurForce = 0.0R
            SurMoment = 0.0R
            ReDim DsurArr(VER_Ndiv)

            ' surcharge at the top of the first slice
            i = 0
            Dsur = Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, xs, MyW.Y, vs(i), V(i), ST, MyW, DS, DRZsign, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, SurchargeFoundB, P3, 0)
            ' Slice integration never ran on this path, so UseAnyKaRt is -1 and only positive
            ' surcharge values count.
            Dsur = Math.Max(-Dsur * UseAnyKaRt, 0.0)

            For i = 0 To VER_Ndiv - 1
                ip = i + 1
                Dsur_btm = Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, xs, MyW.Y, vs(i + 1), V(i + 1), ST, MyW, DS, DRZsign, THETArad, tempUserCode, DR_Side, SoilCase1, UseStandardFactorB, StandardFactor, False, SurchargeFoundB, P3, 0)
                Dsur_btm = Math.Max(-Dsur_btm * UseAnyKaRt, 0.0)
                DsurArr(ip) = Dsur_btm

                ' These parts use delZ from the equal split of yt − ys. Their moments are taken
                ' about ys so they add directly to FxMoment.
                SurArea = delZ * (Dsur + Dsur_btm) / 2.0R
                SliceF = SurArea
                Ytemp = 0.0R
                If SurArea <> 0.0R Then
                    Ytemp = TrapezoidRight_Center(delZ, Dsur, Dsur_btm)
                    SurMoment += SliceF * (vs(i) - Ytemp - ys)
                End If
                SurForce += SliceF
                Dsur = Dsur_btm
            Next

            If SurForce <> 0.0R Then
                YcSur = SurMoment / SurForce + ys
                ' With FxMoment = 30, WedgeForce = 10, SurMoment = 12 and SurForce = 4, Ycenter =
                ' 42 / 14 + ys = ys + 3. With no surcharge force the wedge-only Ycenter stands.
                Ycenter = (FxMoment + SurMoment) / (AreaM2 + SurForce) + ys
                AreaM2 += SurForce
            End If

RET:
            Dim zvalue As Double = yt
            ' Both paths end here. FwaterX is recomputed for the full height from ys to yt and
            ' replaces any value set earlier in the call.
            FwaterX = Water_between_two_points(DS, MyN, xs, ys, zvalue, ZwaterX, P3)
            Fhorizontal_VSliceSoilMSE = AreaM2
            Return Fhorizontal_VSliceSoilMSE
        End Function

        ''' <summary>
        ''' Chooses left or right side values for support iL at stage MyN from the sign of
        ''' cos(SP.Angle). A positive cosine uses SvL and SpLJ; a zero or negative cosine uses SvR
        ''' and SpRJ.
        ''' </summary>
        Public Shared Sub MSE_SetSupportKoV1svb(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef SP As Support, ByRef iL As Integer, ByRef v1 As Double, ByRef svb As Double, ByRef Ko As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result)
            If Math.Cos(RAD(SP.Angle)) > 0.0R Then
                ' v1 = σvb·(Lfix + Lfree)·|cos|; σvb = 50, lengths 4 and 6 and a cosine of 0.8
                ' give 400.
                v1 = MyW.SvL(iL, MyN) * (SP.Lfix + SP.Lfree) * Math.Abs(Math.Cos(RAD(SP.Angle)))
                svb = MyW.SvL(iL, MyN)
                ' Fr goes straight into Math.Sin, so it is taken as radians. For 0.5236 rad (30°),
                ' Ko = 0.5.
                Ko = (1.0R - Math.Sin(MyW.SpLJ(iL).Fr(MyN)))
            Else
                v1 = MyW.SvR(iL, MyN) * (SP.Lfix + SP.Lfree) * Math.Abs(Math.Cos(RAD(SP.Angle)))
                svb = MyW.SvR(iL, MyN)
                Ko = (1.0R - Math.Sin(MyW.SpRJ(iL).Fr(MyN)))
            End If

            ' Report lines are written only when MyXML is given, and rounding affects only the
            ' report.
            If Not MyXML Is Nothing Then
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vb.sup", Math.Round(svb, MyI.RoundF + 1), " effective vertical stress")
                MyXML.Add_TwoParameterMultiply("v", "1", GREEK_Sigma, "vb.sup", "Ltotal *cos(" & GREEK_ALPHA & ")", "", Math.Round(v1, 3), MyI.UnitWL)
                MyXML.Add_TwoParameterSubtract("K", "o", "1", "", "sin(" & GREEK_PHI & ")", "", Math.Round(Ko, 3), " (Jacky 1948)")
            End If
        End Sub

        ''' <summary>
        ''' Returns the part of factored line load MyL carried by the support at ELSUP. Loads
        ''' between two supports are split linearly with distance. The Object result is Integer 0 on
        ''' the early exits and Double otherwise.
        ''' </summary>
        Public Shared Function DetermineLineLoadOnMSEreinf(ByRef MyN As Integer, _
                                      ByRef MyL As LineLoad, _
                                      ByRef MyLindex As Integer, _
                                      ByRef MyST As Stage, _
                                      ByRef DS As DesignSection, _
                                      ByRef DR_Side As Integer, _
                                      ByRef tempUserCode As General_SoilCode, _
                                      ByRef SoilCase1 As Integer, _
                                      ByRef UseStandardFactorB As Boolean, _
                                      ByRef StandardFactor As Double, _
                                      ByRef EchoString As String, _
                                      ByRef MySpaceS As String, ByRef MyW As WallResults, ByRef iTOP As Integer, ByRef iBOT As Integer, ByRef ELSUP As Double, PrevSupExists As Boolean, ELprevSUP As Double, NextSupExists As Boolean, ELnextSUP As Double) As Object

            ' A load exactly at the top support elevation is also excluded, since the test is >=.
            If MyL.Z(MyN) >= MyW.RES.EL(iTOP) Then Return 0          'the line load is above the top support
            If MyL.Z(MyN) < MyW.RES.EL(iBOT) Then Return 0           'the line load is below the lowest support
            If MyL.Px(MyN) = 0.0R Then Return 0

            Dim Py As Double = MyL.Z(MyN)
            Dim LoadFactor As Double = LoadFactor_LineLoad(MyN, MyL, MyLindex, DS, MyST, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, MySpaceS)
            ' Px is factored before any sharing, so each share is a fraction of the factored load.
            Dim LineLoadOnWall As Double = MyL.Px(MyN) * LoadFactor

            Dim ELtop As Double = MyW.RES.EL(iTOP)
            ' With a previous support at 10, ELSUP at 6 and the load at 9, the share is (10 − 9) /
            ' (10 − 6) = 0.25. A load exactly at ELSUP gets its full value from the first test it
            ' meets.
            Dim ELbot As Double = MyW.RES.EL(iBOT)

            'IF PREVIOUS SUPPORT EXISTS:
            If Not PrevSupExists Then
                ' line load is between the wall top and the support of analysis
                If Py <= ELtop And Py >= ELSUP Then
                    Return LineLoadOnWall
                End If

            Else
                'there *is* a previous support
                If Py <= ELprevSUP And Py >= ELSUP Then Return LineLoadOnWall * (ELprevSUP - Py) / (ELprevSUP - ELSUP)

            End If

            'IF NEXT SUPPORT EXISTS:
            If Not NextSupExists Then
                'line load is between the support and the bottom of the wall
                If Py <= ELSUP And Py >= ELbot Then Return LineLoadOnWall

            Else
                'next support exists
                If Py <= ELSUP And Py >= ELnextSUP Then Return LineLoadOnWall * (Py - ELnextSUP) / (ELSUP - ELnextSUP)

            End If

            ' With supports ordered top to bottom, a load above the previous support or below the
            ' next one falls through to here and gets no share.
            Return 0

        End Function

        ''' <summary>
        ''' For Sv = 0.5, σvbase = 100, Dtmax = 0.8, σv.above_ave = 60, Href = 6, H = 12, Kavh = 0.3
        ''' and factors of 1, Tmax = 0.5·(80 + 30)·0.3 = 16.5. H is a divisor, so H = 0 yields an
        ''' infinite or NaN result instead of an error.
        ''' </summary>
        Public Shared Function MSE_Tmax_StiffnessSimple(ByRef sve_Base As Double, ByRef sv_above_ave As Double, ByRef Dtmax As Double, ByRef Kavh As Double, ByRef Sv As Double, ByRef PHI_NOT_FRICTION As Double, ByRef Href As Double, ByRef H As Double, ByRef MyXML As MyXML_Result, Optional PHI_BATTER As Double = 1.0R) As Double

            ' T max = Sv (sve_Base Dtmax + sv_above_ave Href / H) * Kavh * PHI_NOT_FRICTION * PHI_BATTER
            Dim Tmax As Double = Sv * (sve_Base * Dtmax + sv_above_ave * Href / H) * Kavh * PHI_NOT_FRICTION * PHI_BATTER

            If Not MyXML Is Nothing Then
                MyXML.Add_SimpleEqual("T", "max1", "Sv (" & GREEK_Sigma & ".vbase Dtmax + " & GREEK_Sigma & "v.above_ave Href/H) Kavh " & GREEK_PHI & " " & GREEK_PHI & ".fb = " & Math.Round(Tmax, 3), " AASHTO eq. 11.10.6.2.1.e-1")
            End If

            Return Tmax

        End Function

        ''' <summary>
        ''' Same as MSE_Tmax_StiffnessSimple with two more multipliers, PHI_C and PHI_FS. With every
        ''' optional factor left at 1 both functions return the same value.
        ''' </summary>
        Public Shared Function MSE_Tmax_StiffnessSimpleExtended(ByRef sve_Base As Double, ByRef sv_above_ave As Double, ByRef Dtmax As Double, ByRef Kavh As Double, ByRef Sv As Double, ByRef PHI_NOT_FRICTION As Double, ByRef Href As Double, ByRef H As Double, ByRef MyXML As MyXML_Result, Optional PHI_BATTER As Double = 1.0R, Optional PHI_C As Double = 1.0R, Optional PHI_FS As Double = 1.0R) As Double

            ' T max = Sv (sve_Base Dtmax + sv_above_ave Href / H) * Kavh * PHI_NOT_FRICTION * PHI_BATTER * PHI_C * PHI_FS
            Dim Tmax As Double = Sv * (sve_Base * Dtmax + sv_above_ave * Href / H) * Kavh * PHI_NOT_FRICTION * PHI_BATTER * PHI_C * PHI_FS

            If Not MyXML Is Nothing Then
                MyXML.Add_SimpleEqual("T", "max1", "Sv (" & GREEK_Sigma & ".vbase Dtmax + " & GREEK_Sigma & "v.above_ave Href/H) Kavh " & GREEK_PHI & ".global " & GREEK_PHI & ".fb " & GREEK_PHI & ".fs " & GREEK_PHI & ".c= " & Math.Round(Tmax, 3), " Allen 2015.18 expanded equation")
            End If

            Return Tmax

        End Function

        ''' <summary>
        ''' Turns the average global reinforcement stiffness from MSE_returnAverageRstiffnessGlobal
        ''' into the global stiffness factor φg. That call may also write to MyXML.
        ''' </summary>
        Public Shared Function MSE_PHIg(ByRef iSP As List(Of Integer), ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef H As Double, ByRef MyXML As MyXML_Result, ByRef MyN As Integer) As Double
            Dim Ravg_kip1per3m As Double = MSE_returnAverageRstiffnessGlobal(iSP, DS, H, P3, MyXML, MyN)

            Dim AAHTO_PhiG_Factor As Double = 2.11
            ' For unit systems above 1, the constant is rescaled by the ratio of UnitConvert(0).S
            ' to that system's entry; system 1 uses 2.11 unchanged.
            If DS.ProjectInfo.UnitSystem > 1 Then AAHTO_PhiG_Factor = AAHTO_PhiG_Factor * UnitConvert(0).S / UnitConvert(DS.ProjectInfo.UnitSystem - 1).S

            ' A stiffness equal to the factor gives 0.16, and 16 times it gives 0.16·16^0.26 ≈
            ' 0.33. A negative ratio yields NaN, since a fractional power of a negative Double is
            ' NaN.
            Dim PHI_bearing = 0.16R * ((Ravg_kip1per3m / AAHTO_PhiG_Factor) ^ 0.26R)

            If Not MyXML Is Nothing Then MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_PHI, "g", "0.16", "", "", "s", "global.ave", "P", "atm", Math.Round(PHI_bearing, 3), " eq. 11.10.6.2.1e-5", "0.26")

            Return PHI_bearing

        End Function

    End Class

End Module
End Namespace
