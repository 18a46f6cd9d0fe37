' Solves one construction stage of a retaining wall treated as a continuous beam over its
' supports. It collects the active supports that are neither piles nor tiedowns and sorts them by
' node index. It then finds a bottom fixed point from the sign change of the net pressure and
' balances the span end moments by iterative moment distribution. Span statics give the support
' reactions, which drive shear, moment, slope and deflection along the wall. Toe rotation and
' passive safety factors go into the stage, and the results are copied into the wall's per-stage
' result arrays.
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MODwater
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' MyW, MyST and MySP are updated in place: the wall's result arrays for stage MyN, the stage's
    ''' toe safety fields and the support reactions. DR_Side is 1 or -1 and sets which sign of net
    ''' pressure counts as resisting.
    ''' </summary>
    Public Sub FEM_Solution_Fixed_RT_wall(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef MySP As List(Of Support), ByRef MyGWT As GroundWaterStageData, ByRef MyB As Boring, ByVal DR_Side As Integer, ByVal RS_Side As Integer, ByVal iStem As Integer, ByRef MyU As Integer, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByVal FSeffectActions As Double, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)
        Dim Fdr As Double
        Dim Fres As Double

        ' i_ToeSprt holds the wall node index of each fixed point and i_Sprt holds the matching
        ' index into MySP. The two arrays are grown, sorted and trimmed together so the entries
        ' stay paired.
        Dim n As Integer, i_ToeSprt() As Integer = Nothing, i_Sprt() As Integer = Nothing
        'find the end supports
        Dim UseNetWater As Boolean
        With MyST
            ' UseNetWater is computed once here and passed both to the pressure placement and to
            ' the two toe safety routines.
            UseNetWater = UseNetWaterMethod(MyST, TempUserCode.S(SoilCase1))
        End With

        ' -1 means no support has been found yet, so after the loop nToeSprt is the last valid
        ' index rather than a count.
        Dim nToeSprt As Integer = -1
        Dim i As Integer
        For i = 0 To MySP.Count - 1
            ' Piles and tiedowns are skipped, so they never act as fixed points of the continuous
            ' beam.
            If SupportIsPile(MyN, DS.Staging(Windex).RT_Wal, Windex, MySP(i), False) Then Continue For
            If SupportIsTiedown(MyN, DS.Staging(Windex).RT_Wal, Windex, MySP(i), False) Then Continue For
            If MySP(i).IsActive(MyN) Then
                ' A support counts if either its start or its end lies on this wall index.
                If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                    nToeSprt = nToeSprt + 1
                    ReDim Preserve i_ToeSprt(nToeSprt)
                    ReDim Preserve i_Sprt(nToeSprt)
                    i_ToeSprt(nToeSprt) = Find_iAtEL(MyW, MySP(i).Z)
                    i_Sprt(nToeSprt) = i
                End If
            End If
        Next i


        ' The number of supports found, stored before any are trimmed below the fixed bottom
        ' point.
        MyST.ToeFS_CALC_TYPE = nToeSprt + 1
        ' Paired selection-style sort into ascending node index, so entry 0 is the top support;
        ' i_Sprt is swapped alongside to keep each node tied to its support.
        For n = 0 To nToeSprt
            For i = n To nToeSprt
                If i_ToeSprt(n) > i_ToeSprt(i) Then
                    Dim i_DUMMY As Integer = i_ToeSprt(n)
                    Dim j_DUMMY As Integer = i_Sprt(n)
                    i_ToeSprt(n) = i_ToeSprt(i)
                    i_Sprt(n) = i_Sprt(i)
                    i_ToeSprt(i) = i_DUMMY
                    i_Sprt(i) = j_DUMMY
                End If
            Next i
        Next n


        Dim ELpass As Double
        ' ELpass is the lower of the last SurfaceL point and the first SurfaceR point. It is
        ' lowered further by the instance's own value when UseElPass is set.
        i = MyST.SurfaceL.GetUpperBound(0)
        ELpass = Math.Min(MyST.SurfaceL(i).Y, MyST.SurfaceR(0).Y)

        If MyWi.UseElPass = True Then
            ELpass = Math.Min(ELpass, MyWi.ELpass)
        End If

        ' Working arrays hold one value per node, 0 to Nd: i and j end shears, total pressures,
        ' line loads, soil reaction, moment, rotation and deflection.
        Dim ND As Integer = MyW.Nd
        Dim vi(ND) As Double, vj(ND) As Double
        Dim tvi(ND) As Double, tvj(ND) As Double, lvi(ND) As Double, soil_react(ND) As Double
        Dim mz(ND) As Double, dxRot(ND) As Double, dx(ND) As Double, dxTemp(ND) As Double
        Dim UseOtherCode As Boolean = False

        ' Line loads are built into lvi, then copied into column MyN of MyW.QL.
        Place_LineLoadQ(MyN, lvi, MyW, MyST, MyGWT, MyB, ELpass, DR_Side, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
        Mod_Math.Array_TransferSingleRowToDoubleArray(lvi, MyW.QL, MyN)
        Dim bOppositeDirection As Boolean = False
        ' In undrained analysis the pressure routine is told to use the opposite direction.
        If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then bOppositeDirection = True
        Dim WaveFactorUnfavorable As Double
        Dim FloodWallFactorUnfavorable As Double
        Dim FloodWallFactorResistive As Double = 1
        Dim WaveFactorResistive As Double = 1
        WaveFactorUnfavorable = TempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MyST.Water.WavesAreFloodLoads, MyST.FloodSettings.IsCoastal())
        FloodWallFactorUnfavorable = TempUserCode.S(SoilCase1).ReturnFloodWallFactor(MyST.FloodSettings.IsCoastal(), MyST.Water.WaterFlowAreFloodLoads)
        ' The resistive wave factor is capped at 1 and never exceeds the unfavorable one; an
        ' unfavorable factor of 1.5 gives 1, while 0.9 gives 0.9.
        WaveFactorResistive = Math.Min(WaveFactorUnfavorable, WaveFactorResistive)
        FloodWallFactorResistive = TempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MyST.FloodSettings.IsCoastal(), MyST.Water.WaterFlowAreFloodLoads)
        'place total pressures
        Dim ignoreIndex As Integer = ReturnIgnorePointForFHWAwater(MyST, MyW, MyN)

        ' Fills tvi and tvj with the factored total pressures at each element's i and j ends;
        ' every later resultant and moment is integrated from these two arrays.
        Place_TotalPres(MyN, MyW, tvi, tvj, ELpass, DR_Side, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWater, bOppositeDirection, WaveFactorUnfavorable, WaveFactorResistive, FloodWallFactorUnfavorable, FloodWallFactorResistive, ignoreIndex)


        Pass_WL_ToWall(MyW, MyN, tvi, tvj)

        Dim EL_Ex As Double  '<= find the EL_Ex
        Dim i_Ex As Integer
        If DR_Side = -1 Then
            ' Scans down from the excavation node for the first node whose net pressure has
            ' switched to the resisting sign, stopping short of the last node.
            For i = MyW.RES.iExc(MyN) To ND
                If tvj(i) <= 0 And i < ND Then
                    ' This picks whichever of the two neighbouring nodes is nearer the zero
                    ' crossing. With tvj(i) = -2 and tvi(i-1) = 5, node i is kept; with tvj(i) =
                    ' -6 and tvi(i-1) = 1, node i-1 is kept.
                    If Math.Abs(tvj(i)) <= Math.Abs(tvi(i - 1)) Then
                        i_Ex = i
                        EL_Ex = MyW.RES.EL(i_Ex)
                        GoTo DONE_iex
                    Else
                        i_Ex = i - 1
                        EL_Ex = MyW.RES.EL(i_Ex)
                        GoTo DONE_iex
                    End If
                End If
            Next i
        End If
        ' Mirror of the scan above for the other driving side, where a non-negative pressure marks
        ' the switch.
        If DR_Side = 1 Then
            For i = MyW.RES.iExc(MyN) To ND
                If tvj(i) >= 0 And i < ND Then
                    If Math.Abs(tvj(i)) <= Math.Abs(tvi(i - 1)) Then
                        i_Ex = i
                        GoTo DONE_iex
                    Else
                        i_Ex = i - 1
                        GoTo DONE_iex
                    End If

                End If
            Next i
        End If
        ' When no sign change is found, control falls through here and the bottom point defaults
        ' to the last node.
        UseOtherCode = True
        i_Ex = MyW.Nd
DONE_iex:
        ' The bottom fixed point is never placed below the stem index iStem.
        i_Ex = Math.Min(iStem, i_Ex)
        UseOtherCode = False
        ' A tied diaphragm wall always takes its bottom fixed point one node above the last.
        If DS.Staging(Windex).RT_Wal.Type = EnumWallType.E_Tied_Diaphragm Then
            i_Ex = MyW.Nd - 1
        End If

        ' Supports lying below the bottom fixed point are dropped, cutting both paired arrays at
        ' the first such support.
        For i = 0 To nToeSprt
            If i_ToeSprt(i) > i_Ex Then
                'found that i_Ex is LESS then either Toe or deflection exceeds toe!
                nToeSprt = i - 1
                ReDim Preserve i_ToeSprt(nToeSprt)
                ReDim Preserve i_Sprt(nToeSprt)
                Exit For
            End If

        Next

        Dim ibot As Integer
        ' If the lowest support already sits on the fixed point, it becomes the bottom joint.
        ' Otherwise an extra joint at i_Ex is appended with i_Sprt = -1, meaning it has no support
        ' object.
        If i_ToeSprt(nToeSprt) = i_Ex Then
            ibot = nToeSprt
        ElseIf i_ToeSprt(nToeSprt) < i_Ex And UseOtherCode = False Then  'good to go
            ibot = nToeSprt + 1
            ReDim Preserve i_ToeSprt(nToeSprt + 1)
            ReDim Preserve i_Sprt(nToeSprt + 1)
            i_ToeSprt(nToeSprt + 1) = i_Ex
            i_Sprt(nToeSprt + 1) = -1
        End If
        If UseOtherCode = True Then ibot = nToeSprt

        ' de(k) is the length of span k, between joints k and k+1. Elevations fall with node
        ' index, so each length is positive.
        Dim de(nToeSprt) As Double
        Dim XB1(ibot) As Double, XB2(ibot) As Double, M2(ibot) As Double, M1(ibot) As Double, EL(ibot) As Double
        Dim H1(ibot) As Double, H2(ibot) As Double, DM1(ibot) As Double, DM2(ibot) As Double
        Dim R0(ibot) As Double, R1(ibot) As Double, RDT2(ibot) As Double, RDT(ibot) As Double, R(ibot) As Double
        Dim P As Double, FM1 As Double, FM2 As Double, AREA As Double
        For i = 0 To ibot
            EL(i) = MyW.RES.EL(i_ToeSprt(i))
        Next i
        For i = 1 To ibot
            de(i - 1) = EL(i - 1) - EL(i)
        Next
        ' The top joint passes all of its unbalanced moment into the span below it.
        XB1(0) = 0d
        XB2(0) = 1d
        For i = 0 To nToeSprt
            If i > 0 Then
                ' Interior distribution factors are proportional to 1/length. For spans of 2 and 4
                ' the factors are 0.667 up and 0.333 down.
                XB1(i) = 1d / de(i - 1) / (1d / de(i - 1) + 1d / de(i))
                XB2(i) = 1d / de(i) / (1d / de(i - 1) + 1d / de(i))
            End If
        Next i
        If UseOtherCode = True Then
            XB1(nToeSprt) = 0d
            XB2(nToeSprt) = 0d
        Else
            ' A zero factor at the bottom joint holds it fixed, so none of its unbalanced moment
            ' is released.
            XB1(ibot) = 0d
            XB2(ibot) = 0d
        End If

        Try
            ' The starting moment at the top joint comes from the loads above the first support;
            ' it falls back to zero if that calculation throws.
            M2(0) = Mtop_about_i(i_ToeSprt(0), 0, MyW, lvi, tvi, tvj, 0d, DR_Side, MyWi)
        Catch ex As Exception
            M2(0) = 0
        End Try
        If UseOtherCode = False Then
            For i = 0 To ibot - 1
                Dim EL0 As Double, EL1 As Double, V0 As Double, V1 As Double
                EL0 = MyW.RES.EL(i_ToeSprt(i))
                EL1 = MyW.RES.EL(i_ToeSprt(i + 1))

                V0 = tvj(i_ToeSprt(i))
                V1 = tvi(i_ToeSprt(i + 1))
                ' M1(k) is the fixed-end moment at the top of span k; M2(k+1) is the one at its
                ' lower end. FM1 and FM2 are assigned but not read in this method.
                M1(i) = FX_M1N(MyN, tvi, tvj, lvi, i_ToeSprt(i), i_ToeSprt(i + 1), MyW)
                FM1 = FX_M1(MyN, tvi, tvj, lvi, i_ToeSprt(i), i_ToeSprt(i + 1), MyW, MyWi)
            Next i
        Else
            For i = 0 To nToeSprt - 1
                M1(i) = FX_M1N(MyN, tvi, tvj, lvi, i_ToeSprt(i), i_ToeSprt(i + 1), MyW)
                FM1 = FX_M1(MyN, tvi, tvj, lvi, i_ToeSprt(i), i_ToeSprt(i + 1), MyW, MyWi)
            Next
        End If

        If UseOtherCode = False Then
            ' There is no span below the bottom joint, so it has no upper-end moment from below.
            M1(ibot) = 0d
        Else
            Try
                M1(ibot) = Mbot_about_i(i_ToeSprt(ibot), MyW.Nd, MyW, lvi, tvi, tvj, 0d, DR_Side, MyWi)
                FM1 = Mbot_about_i(i_ToeSprt(ibot), MyW.Nd, MyW, lvi, tvi, tvj, 0d, DR_Side, MyWi)
            Catch ex As Exception
            End Try
        End If
        For i = 1 To ibot
            M2(i) = FX_M2N(MyN, tvi, tvj, lvi, i_ToeSprt(i - 1), i_ToeSprt(i), MyW)
            FM2 = FX_M2(MyN, tvi, tvj, lvi, i_ToeSprt(i - 1), i_ToeSprt(i), MyW)

        Next i
        ' First balancing step: each joint's unbalanced moment P is split by the distribution
        ' factors and added back with the opposite sign.
        For i = 0 To ibot
            P = M2(i) + M1(i)
            H1(i) = -XB1(i) * P
            H2(i) = -XB2(i) * P
            M2(i) = M2(i) + H1(i)
            M1(i) = M1(i) + H2(i)
        Next i
        Dim ITER As Integer

        If UseOtherCode = False Then
            ' Runs a fixed 80 rounds of carry-over and rebalancing, with no convergence test.
            For ITER = 1 To 80
                For i = 0 To ibot - 1
                    ' Half of each balancing moment carries to the far end of its span, downward
                    ' from H2 and upward from H1.
                    DM1(i + 1) = H2(i) / 2
                    DM2(i) = H1(i + 1) / 2
                    M2(i + 1) = M2(i + 1) + DM1(i + 1)
                    M1(i) = M1(i) + DM2(i)
                Next i
                For i = 0 To ibot
                    P = DM1(i) + DM2(i)
                    H1(i) = -XB1(i) * P
                    H2(i) = -XB2(i) * P
                    M2(i) = M2(i) + H1(i)
                    M1(i) = M1(i) + H2(i)
                Next i
            Next ITER
        End If

        If UseOtherCode = True Then
            For ITER = 1 To 50
                For i = 0 To nToeSprt - 1
                    DM1(i + 1) = H2(i) / 2
                    DM2(i) = H1(i + 1) / 2
                    M2(i + 1) = M2(i + 1) + DM1(i + 1)
                    M1(i) = M1(i) + DM2(i)
                Next i
                For i = 0 To nToeSprt
                    P = DM1(i) + DM2(i)
                    H1(i) = -XB1(i) * P
                    H2(i) = -XB2(i) * P
                    M2(i) = M2(i) + H1(i)
                    M1(i) = M1(i) + H2(i)
                Next i
            Next
        End If
        Try
            ' Resultant above the top support: a trapezoid for each element plus the element's
            ' line load, then the line load at the support node itself.
            For i = 0 To i_ToeSprt(0) - 1
                R0(0) = R0(0) + (tvj(i) + tvi(i + 1)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) / 2 + lvi(i)
            Next i
            R0(0) = R0(0) + lvi(i_ToeSprt(0))
        Catch ex As Exception
            R0(0) = 0d
        End Try


        If UseOtherCode = True Then
            Try
                For i = i_ToeSprt(nToeSprt) To MyW.Nd - 1
                    R1(nToeSprt) = R1(nToeSprt) + (tvj(i) + tvi(i + 1)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) / 2 + lvi(i)
                Next i
                R1(0) = R1(0) + lvi(i_ToeSprt(nToeSprt))
            Catch ex As Exception

            End Try
        End If
        ' The simply supported reaction of each span: the load total SumF and its moment AREA
        ' about the lower joint.
        For i = 1 To ibot
            AREA = 0d
            Dim SumF As Double = 0d
            ' ND is reused here as the element counter; its earlier node-count value is not needed
            ' after this point.
            For ND = i_ToeSprt(i - 1) To i_ToeSprt(i) - 1
                'summing moments about element iiUUELow(i-1)
                SumF = SumF + (tvj(ND) + tvi(ND + 1)) * (MyW.RES.EL(ND) - MyW.RES.EL(ND + 1)) / 2 + lvi(ND)
                ' Pressure varies linearly across the element from tvi(ND+1) at distance D2 to
                ' tvj(ND) at distance D1 from the lower joint.
                Dim slope As Double = (tvj(ND) - tvi(ND + 1)) / (MyW.RES.EL(ND) - MyW.RES.EL(ND + 1))
                Dim D1 As Double = MyW.RES.EL(ND) - MyW.RES.EL(i_ToeSprt(i))
                Dim D2 As Double = MyW.RES.EL(ND + 1) - MyW.RES.EL(i_ToeSprt(i))
                ' The integral of p(d)*d from D2 to D1 for that linear pressure, plus the line
                ' load times its lever arm D1.
                AREA = AREA + tvi(ND + 1) * ((D1 ^ 2) / 2 - (D2 ^ 2) / 2) + slope * ((D1 ^ 3) / 3 - (D2 ^ 3) / 3) - slope * (D2 * (D1 ^ 2) / 2 - D2 * (D2 ^ 2) / 2)
                AREA = AREA + lvi(ND) * D1
            Next ND
            ' Moment about the lower joint divided by the span gives the upper reaction; the
            ' remainder of the load goes to the lower joint.
            R1(i - 1) = AREA / de(i - 1)
            R0(i) = SumF - R1(i - 1)
        Next i

        If UseOtherCode = False Then
            For i = 0 To ibot - 1
                ' The continuity end moments add an equal and opposite reaction pair of size
                ' (M1+M2)/length at the two ends of each span.
                AREA = M1(i) + M2(i + 1)
                RDT(i) = -AREA / de(i)
                RDT2(i + 1) = AREA / de(i)
            Next i

        Else
            For i = 0 To nToeSprt - 1
                AREA = M1(i) + M2(i + 1)
                RDT(i) = -AREA / de(i)
                RDT2(i + 1) = AREA / de(i)
            Next i

        End If
        For i = 0 To ibot
            ' Each joint's reaction sums four parts: the lower-end share of the span above, the
            ' upper-end share of the span below, and the two moment corrections.
            R(i) = R0(i) + R1(i) + RDT(i) + RDT2(i)
        Next i


        For i = 0 To ibot
            ' Reactions go into the soil reaction array at the joint nodes with the opposite sign.
            ' This includes the appended bottom joint, which has no support.
            soil_react(i_ToeSprt(i)) = -R(i)
        Next
        RedistributeSharedReactions(i_Sprt, MySP, R)
        ' Only joints up to nToeSprt carry a real support; the appended bottom joint at nToeSprt+1
        ' is left out.
        For i = 0 To nToeSprt
            Place_SupportReaction(MyN, MySP(i_Sprt(i)), MyW.S, R(i), DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, MyWi, DS.ProjectInfo)
        Next i


        ' Shear is built first because the moment placement uses the vi and vj arrays it fills.
        Place_Shear(MyN, MyW, vi, vj, tvi, tvj, lvi, soil_react, MyWi)
        Place_Moment(MyN, MyW, mz, vi, vj, tvi, tvj, lvi, MyWi)

        ' Wall stiffness is set up from the moments just placed, before slopes and deflections are
        ' integrated.
        SetUpWallEI(MyW, MyN, mz, MyU, DS, DS.GetWallSection(Windex, P3), DS.UseRT_Wall(Windex), Windex, P3)


        If UseOtherCode = False Then
            ' Below the bottom fixed point all loads, shears and moments are zeroed, so the
            ' deflection pass sees an unloaded wall there.
            If i_Ex + 1 < MyW.Nd Then
                tvj(i_Ex) = 0d
                vj(i_Ex) = 0d
                For i = i_Ex + 1 To MyW.Nd
                    tvi(i) = 0d
                    tvj(i) = 0d
                    vi(i) = 0d
                    vj(i) = 0d
                    lvi(i) = 0d
                    mz(i) = 0d
                Next i
            End If
            ' Slope is integrated first, and the deflection routine uses it through dxRot.
            Place_CantSlope(MyN, MyW, dxRot, mz, vi, vj, tvi, tvj, lvi, DS.ProjectInfo, MyWi)
            Place_CantDeflections(MyN, MyW, dx, dxTemp, dxRot, mz, vi, vj, tvi, tvj, lvi, DS.ProjectInfo, MyWi)
            ' Deflections are realigned span by span: first from the bottom fixed point to the
            ' lowest support, then upward through each pair of adjacent supports.
            Reallign_DX(MyN, MyW, i_Ex, i_ToeSprt(nToeSprt), dx, 0d, 0d, False, True, False)
            For i = nToeSprt To 1 Step -1
                Reallign_DX(MyN, MyW, i_ToeSprt(i), i_ToeSprt(i - 1), dx, 0d, 0d, False, True, False)
            Next i
        Else
            'LOWER THAN TOP OF SOIL.  MAYBE WE HAVE ALONG SLOPE AND IT IS FLIP FLOPPED OR WHATEVER
            Place_CantSlope(MyN, MyW, dxRot, mz, vi, vj, tvi, tvj, lvi, DS.ProjectInfo, MyWi)
            Place_CantDeflections(MyN, MyW, dx, dxTemp, dxRot, mz, vi, vj, tvi, tvj, lvi, DS.ProjectInfo, MyWi)

            Reallign_DX(MyN, MyW, i_ToeSprt(ibot), i_ToeSprt(nToeSprt - 1), dx, 0d, 0d, False, True, True)
            If nToeSprt - 1 > 1 Then
                For i = nToeSprt - 1 To 1 Step -1
                    Try
                        Reallign_DX(MyN, MyW, i_ToeSprt(i), i_ToeSprt(i - 1), dx, 0d, 0d, False, True, False)
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try


                Next
            End If
        End If


        Try
            ' The concrete unit weight is converted by ConvG when MyU is 2 or more. Any error in
            ' this block marks the stage as failed, with ToeFS set to 1.
            Dim UnitG As Double = P3.Concrete(DS.Staging(Windex).RT_Wal.ConcMatIndex).g
            Dim UNITw As Double
            If MyU = 1 Then
                'LRFD
                UNITw = UnitG

            ElseIf MyU >= 2 Then
                'ASD
                UNITw = (UnitG * DS.ProjectInfo.ConvG)

            End If

            Dim STL As Double, STM As Double, STR As Double
            ' Self-weight parts come back through STL, STM and STR; only STL is used below, as the
            ' normal force for base friction.
            Calc_RT_Wall_SelfW(DS.Staging(Windex).RT_Wal, STL, STM, STR, UNITw, P3.GeneralInfo, DS.Staging(Windex).MyWall.X)

            Dim mySoil As Soil = SoilAt_XYZ(MyN, MyW.RES.x, MyST.WallBottomActive, DS, MyB, P3.Soils, TempUserCode, True, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0d)
            ' Base friction is STL times the tangent of the soil's FR scaled by BaseDeltaPercent.
            Dim WallC As Double = STL * Math.Tan(MyWi.BaseDeltaPercent * mySoil.FR / 100d)
            Dim adhPer As Double = (MyWi.adhesionPer / 100d) * mySoil.c
            ' Base resistance is friction plus an adhesion term: the adhesionPer fraction of c
            ' times the wall base width at BetaWall, scaled by ConvC.
            Dim AREA_ROT As Double = WallC + adhPer * DS.Staging(Windex).RT_Wal.ReturnWallBase(Mod_Math.RAD(MyWi.BetaWall)) * DS.ProjectInfo.ConvC

            Dim OverturningM As Double

            If MyST.Use_FS_ROT = True Then
                ' The base resistance acts about the lowest support, with the lever arm running
                ' down to the active wall bottom.
                OverturningM = AREA_ROT * (MyW.RES.EL(i_ToeSprt(nToeSprt)) - MyST.WallBottomActive)
                MyST.ToeFSrot = FS_Toe_MULTI(MyN, MyW, MyST, DR_Side, i_ToeSprt(nToeSprt), lvi, MyW.RES.EL(MyW.RES.iExc(MyN)), Fres, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWater, MyST.ToeFSrot_Mdr, MyST.ToeFSrot_Mres, 0d, EchoString, MySpaceS, OptRecordXML, MyXML, bOppositeDirection, MyWi, DS.ProjectInfo, OverturningM)
            End If


            If UseOtherCode = False Then
                If MyST.Use_FS_PAS = True Then
                    ' The passive check receives the bottom joint's reaction R(ibot) and node,
                    ' along with the base resistance.
                    MyST.ToeFSpas = FS_Toe_MULTI_PAS(MyN, MyW, MyST, DR_Side, i_ToeSprt(nToeSprt), lvi, MyW.RES.EL(MyW.RES.iExc(MyN)), R(ibot), i_ToeSprt(ibot), Fdr, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWater, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, MyXML, bOppositeDirection, AREA_ROT, MyWi, DS.ProjectInfo, 0d)
                End If

            Else
                If MyST.Use_FS_PAS = True Then
                    Dim iTempI As Integer
                    iTempI = Int(i_ToeSprt(nToeSprt) + MyW.RES.iExc(MyN)) / 2
                    MyST.ToeFSpas = FS_Toe_MULTI_PAS(MyN, MyW, MyST, DR_Side, i_ToeSprt(nToeSprt), lvi, MyW.RES.EL(MyW.RES.iExc(MyN)), 0d, iTempI, Fdr, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWater, MyST.ToeFSpas_Fdr, (MyST.ToeFSpas_Fres + AREA_ROT), EchoString, MySpaceS, OptRecordXML, MyXML, bOppositeDirection, AREA_ROT, MyWi, DS.ProjectInfo, 0d)
                End If

            End If

            If MyST.Use_FS_PAS = True And MyST.Use_FS_ROT = True Then
                ' When both checks are on, the governing factor is the smaller one. The required
                ' value is the larger of Fdr and Fres, which the two checks return through their
                ' parameters.
                MyST.ToeFS = Math.Min(MyST.ToeFSpas, MyST.ToeFSrot)
                MyST.ReqToe = Math.Max(Fdr, Fres)
            End If
            If MyST.Use_FS_PAS = True And MyST.Use_FS_ROT = False Then
                MyST.ToeFS = MyST.ToeFSpas
                MyST.ReqToe = Fdr
            End If
            If MyST.Use_FS_PAS = False And MyST.Use_FS_ROT = True Then
                MyST.ToeFS = MyST.ToeFSrot
                MyST.ReqToe = Fres
            End If
            ' If neither check is enabled, ToeFS keeps its earlier value, and that value alone
            ' decides HasFailed.
            If MyST.ToeFS < 1 Then
                MyST.HasFailed = True
            Else
                MyST.HasFailed = False
            End If
        Catch ex As Exception
            ' Any error in the self-weight or safety-factor block counts as a failure, with a
            ' factor of exactly 1.
            MyST.ToeFS = 1d
            MyST.HasFailed = True

        End Try
        If UseOtherCode = False Then
            ' Moment and j-end shear are cleared from the bottom joint down, and i-end shear from
            ' the node below it.
            Set_Value(0d, i_ToeSprt(ibot), MyW.Nd, mz)
            Set_Value(0d, i_ToeSprt(ibot), MyW.Nd, vj)
            Try
                Set_Value(0d, i_ToeSprt(ibot) + 1, MyW.Nd, vi)
            Catch ex As Exception

            End Try

        End If
        ' The finished shear, moment and deflection for every node are stored in column MyN of the
        ' wall results.
        For i = 0 To MyW.Nd
            MyW.RES.VI(i, MyN) = vi(i)
            MyW.RES.VJ(i, MyN) = vj(i)
            MyW.RES.M(i, MyN) = mz(i)
            MyW.dx(i, MyN) = dx(i)
        Next i
    End Sub

End Module
End Namespace
