' Computes the active earth pressure that a sloped ground surface puts on one side of a wall for
' one stage, and writes it into the Sa values of the wall's springs. For each node below the
' surface it tries a range of wedge positions with Rx_Active and keeps the largest horizontal
' force, which gives a cumulative wedge-force profile PA_Wedge. Separately it builds a cumulative
' Rankine force profile Ys from vertical stresses computed as if the ground were level. The two
' profiles are then reconciled in one of three ways: by scaling the Rankine spring pressures by
' PA_Wedge/Ys, by handing over to ActiveWedgePressureDeltaForceAdjust, or by back-calculating
' spring pressures segment by segment from the wedge force increments and then smoothing them
' within each soil band. If the narrowed, optimized search gives a bottom wedge force below 70
' percent of the Rankine force, the whole calculation runs again without optimization, and the
' ByRef flag stays off for the caller.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' DR_Side picks the side: 1 runs the right-side wedge search and -1 runs the left. In the
    ''' Rankine part, any value up to 0 is handled as the left side. MyN is the stage index into
    ''' every per-stage spring array (Fr, c, Sa, SoilIndex) and into WpresL/WpresR. The results are
    ''' written into the Sa values of myW's springs for stage MyN.
    ''' </summary>
    Public Sub Calculate_ActiveP_Slope_Wall(
                                            ByVal MyN As Integer,
                                            ByVal DR_Side As Integer,
                                          ByRef myW As WallResults,
                                          ByRef GWT As GroundWaterStageData,
                                          ByRef MyST As Stage,
                                          ByRef MySTF As Stage,
                                          ByRef MyB As Boring,
                                          ByVal PlaceInArray As Boolean,
                                          ByRef PA() As Double, ByRef MyU As Integer,
                                          ByRef MySoils As List(Of Soil),
                                            ByRef tempUserCode As General_SoilCode,
                                            ByRef DS As DesignSection,
                                          ByRef UseOptimizationB As Boolean,
                                          ByRef TXT_Up As System.Windows.Forms.TextBox,
                                          ByRef UseCustomLineMode As Boolean, ByRef MyWinst As WallInstance,
                                          ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        ' This loop normally runs once. A second pass happens only when the optimized search is
        ' rejected at the bottom of the loop; UseOptimizationB is False by then, so the second
        ' pass does a full search.
        Do
            Dim i As Integer, nNodes As Integer
            Dim GateDelta As Double, PIC0 As Double, t0 As Double
            Dim iEL_SUR As Integer
            Dim WL As Double, WR As Double
            Dim ActiveP_Left As Double, ActiveP_Right As Double
            Dim ELsurf As Double
            Dim We As Double = 1
            Dim t As Integer
            Dim XX As Double

            Dim ZR, ZR2, ZL, ZL2 As Double

            ' The trial step is 2 percent of the depth below the surface node, capped at 0.25. For
            ' example, a node 10 below the surface steps by 0.2, and one 20 below steps by 0.25.
            Dim GateFactor As Double = 0.02
            Dim Xmn As Integer = 0
            ' With optimization on, the scan stops once this many trials have come out below the
            ' running maximum. The counter adds up over the whole scan and is not reset when a new
            ' maximum is found.
            Dim MaxCount As Integer = 10

            nNodes = myW.Nd
            ' These arrays are indexed 0..Nd. PA_Wedge(i) holds the largest wedge force found for
            ' node i, which is treated later as a cumulative force from the surface down to that
            ' node. Xop_Array(i) holds the horizontal offset of the wedge that gave that force.
            Dim SpringTributaryLength(nNodes) As Double, PA_Wedge(nNodes) As Double, Xop_Array(nNodes) As Double

            Dim PA_SEGMENT_Array() As Double
            Dim ZR_Array() As Double

            Dim nOloop As Integer

            Const InitialLeftSidem_Limit As Double = 0.75
            Const InitialRightSidem_Limit As Double = 1.25

            Dim mL1 As Double = InitialLeftSidem_Limit
            Dim mL2 As Double = InitialRightSidem_Limit
            ' The constants above only seed mL1 and mL2; the stage's wedge settings replace them.
            ' A minimum of 0 is put back to 0.75, and the maximum is raised to at least the
            ' minimum, so an unset maximum collapses the window to a single trial position.
            mL1 = myST.WedgeSettings.Wedge_ACTmin
            mL2 = myST.WedgeSettings.Wedge_ACTmax
            If mL1 = 0 Then mL1 = 0.75
            mL2 = Max(mL2, mL1)
            Dim i_iELsur As Integer, i_iEL_Xsptr As Integer

            Dim ordinaryWallIndex As Integer

            Dim rC() As Double, rPHIjl() As Double
            Dim rGAMMAF As Double, rGamma As Double, Sincrement As Double
            Dim IEL_PTRS As List(Of Integer)
            Dim WallPGT As List(Of Double)
            Dim smallTrib As Double
            Dim ddxx As Double
            Dim Fi_a As Double
            Dim ReverseSoilPressureToRatio As Boolean
            Dim wsovs As Double, rCOR As Double, EL_w As Double, PIC_0 As Double
            Dim iLfirstSpringPres As Integer, iStart As Integer, iEnd As Integer
            Dim jE2 As Integer
            Dim titler, Mys As String

            If MyScratch IsNot Nothing Then
                MyScratch.WriteMSG("        ACTIVE PRESSURES DUE TO SOIL BASED ON A SLICE INTERGRATION METHOD")
            End If
            ' WL and WR are filled by reference with the left and right water elevations at the
            ' wall x. They feed the level-ground force and the hydrostatic pore pressure further
            ' down.
            myST.GetLeftRightWaterElev(WL, WR, myW.RES.x)
            ' The starting limits are kept here because the widening loop raises mL1 and mL2;
            ' without optimization, each node restarts from these saved values.
            Dim InitialLeftSidemLimit As Double = mL1
            Dim mOLD_L2 As Double = mL2

            If DR_Side = 1 Then
                ' Nodes down to the one at the right surface's first-point elevation get no wedge
                ' force. The search starts at the next node, and the index is floored at 0.
                iEL_SUR = Find_iAtEL(myW, myST.SurfaceR(0).Y) ' STAGE ELEV controls
                'if surcharge right side within Wall Elevs
                iEL_SUR = Max(iEL_SUR, 0)

                For i = 0 To iEL_SUR
                    PA_Wedge(i) = 0
                Next i

                ' When the surface node is already the last node, there is nothing to search.
                If iEL_SUR < myW.Nd Then
                    For i = iEL_SUR + 1 To myW.Nd
                        If UseOptimizationB = False Then
                            mL1 = InitialLeftSidemLimit
                            mL2 = mOLD_L2 'starting secant dimension for search opportunity limit
                        End If
                        t = -1
                        ZR_Array = Nothing
                        PA_SEGMENT_Array = Nothing
                        Do
                            jE2 = 0
                            PA_Wedge(i) = 0
                            PIC0 = 0
                            ' GateDelta is 0 only when the node has the same elevation as the
                            ' surface node; a node below it gives a positive step.
                            GateDelta = Min(0.25, GateFactor * (myW.RES.EL(iEL_SUR) - myW.RES.EL(i)))
                            'Values correct only for vertical active pressure equations

                            ZR = (myW.RES.EL(iEL_SUR) - myW.RES.EL(i)) * mL1 * Tan(PI / 4 - myW.SpRJ(i).Fr(MyN) / 2)
                            ' ZR and ZR2 are the nearest and farthest trial offsets from the
                            ' surface's first point. Each is the depth times its limit times
                            ' tan(45° − φ/2), the Rankine failure-plane spread, with Fr used in
                            ' radians. Example: depth 10, φ = 30°, limits 0.75 and 1.25 give about
                            ' 4.33 and 7.22.
                            ZR2 = (myW.RES.EL(iEL_SUR) - myW.RES.EL(i)) * mL2 * Tan(PI / 4 - myW.SpRJ(i).Fr(MyN) / 2)
                            ' Below the sixth node, the far limit grows to at least 1.4 times the
                            ' best offset t0 from the node above. This keeps a wedge that widens
                            ' with depth inside the window.
                            If i > 5 Then ZR2 = Max(ZR2, t0 * 1.4)

                            'Optimization is not used for points of high interest
                            If UseOptimizationB = True And i > iEL_SUR + 10 Then
                                ' With optimization on, and more than ten nodes below the surface,
                                ' the window narrows around the node above's best offset. It runs
                                ' from t0 minus 2.5 percent of the depth (floored at 2.5 percent
                                ' of the depth) to t0 plus 10 percent. Example: t0 = 5 and depth
                                ' 20 give 4.5 to 7.
                                ZR = Max((t0 - 0.025 * (myW.RES.EL(iEL_SUR) - myW.RES.EL(i))), 0.025 * (myW.RES.EL(iEL_SUR) - myW.RES.EL(i)))
                                ZR2 = t0 + 0.1 * (myW.RES.EL(iEL_SUR) - myW.RES.EL(i))
                            End If

                            ' A For loop with Step 0 would not advance, so at zero depth a step
                            ' based on the wall-instance length is used instead. Coinciding limits
                            ' are also pulled apart here.
                            If GateDelta = 0 Then
                                GateDelta = 0.025 * MyWinst.L
                                If ZR2 = ZR Then
                                    If ZR2 = myW.RES.x Then ZR2 = myST.SurfaceR(0).X + 0.01
                                    If ZR = myW.RES.x Then ZR2 = myST.SurfaceR(0).X + 0.05 * MyWinst.L
                                End If
                            End If
                            jE2 = 0

                            ' The scan runs from the farthest trial toward the nearest, using a
                            ' negative step. If ZR ends up beyond ZR2, the loop body never runs.
                            ' Rx_Active is evaluated at this node's elevation for each trial
                            ' position XX, and the largest force is kept as the node's active
                            ' thrust.
                            For XX = myST.SurfaceR(0).X + ZR2 To myST.SurfaceR(0).X + ZR Step -GateDelta
                                PIC0 = Rx_Active(MyN, myW, GWT, DR_Side, myW.RES.EL(i), myST.SurfaceR(0).X, XX, myST, MySTF, MyB, 0, 1, 0, Xmn, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, MyWinst, P3)
                                ' Only a new maximum is reported and stored. t0 keeps the winning
                                ' offset from the surface's first point and carries over into the
                                ' next node's window.
                                If PIC0 > PA_Wedge(i) Then
                                    Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (right side) at El. " & myW.RES.EL(i) & ", with X= " & Math.Round(XX, 4) & " total Fx= " & PIC0 & vbCrLf
                                    Update_TXTbox(TXT_Up, Calc_Message)
                                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                                    PA_Wedge(i) = PIC0 : t0 = XX - myST.SurfaceR(0).X : Xop_Array(i) = t0
                                End If
                                ' This early stop assumes that once enough trials fall below the
                                ' peak, the force will not rise again within the window.
                                If UseOptimizationB Then
                                    If PIC0 < PA_Wedge(i) Then jE2 = jE2 + 1
                                    If jE2 = MaxCount Then Exit For
                                End If
                            Next XX
                            ' Without limit adjustment, the first scan is final.
                            If myST.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS = False Then Exit Do
                            ' If the best offset is not the farthest trial (compared at 6
                            ' decimals), the peak lies inside the window and the node is finished.
                            ' If the peak sits at the far limit, the true maximum may lie farther
                            ' out, so both limits grow and the scan repeats.
                            If Math.Round(t0, 6) <> Math.Abs(Math.Round(ZR2, 6)) Then Exit Do
                            mL1 = mL1 + 0.25
                            mL2 = mL2 + 0.5
                            ' Once mL2 reaches 5, the node keeps its current maximum and the outer
                            ' For moves to the next node. This skips the text-box clear after the
                            ' loop.
                            If mL2 >= 5 Then Continue For
                            Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (left side) at El. " & myW.RES.EL(i) & ", solution with initial limits did not converge Xop1= left limit " & Math.Round(t0, 4) & " total Fx= " & PIC0 & vbCrLf
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                            Calc_Message = "Active search limits changed with mL1= " & Math.Round(mL1, 3) & ", mL2= " & Math.Round(mL2, 3)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                        Loop
                        ' The progress text is cleared after each node so the box does not keep
                        ' growing.
                        If TXT_Up IsNot Nothing Then TXT_Up.Text = ""
                    Next i
                End If
            End If


            'Water stage for Sa was determined by major surcharge, use to Find 
            'Find all Pressures to minor loads on wall segment and zero to active wedge. It is possible that the active pressure wedge will end as steep line 
            'between major surcharge and ending somewhere in the middle of a wall segment.  To examine this, we will 
            'Probe each segment in the W.RES list() inside the SurfaceL().X boundary, and compare with the adjacent inside segment. If found active S, then
            'purpose is to Find soil profile line intercepts in SurfaceL.X and R.X
            ZL = 0.25
            ' The left-side search mirrors the right side, but it is measured leftward from the
            ' wall x, myW.RES.x, instead of from a surface point.
            If DR_Side = -1 Then

                ' The left surface elevation comes from the last point of SurfaceL.
                iEL_SUR = Find_iAtEL(myW, myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).Y)
                iEL_SUR = Max(iEL_SUR, 0)

                For i = 0 To iEL_SUR
                    PA_Wedge(i) = 0
                Next i

                If iEL_SUR < myW.Nd Then
                    For i = iEL_SUR + 1 To myW.Nd
                        If UseOptimizationB = False Then
                            mL1 = InitialLeftSidemLimit
                            mL2 = mOLD_L2
                        End If
                        t = -1
                        ZR_Array = Nothing
                        PA_SEGMENT_Array = Nothing
                        Do
                            PA_Wedge(i) = 0
                            PIC0 = 0
                            GateDelta = Min(0.25, GateFactor * (myW.RES.EL(iEL_SUR) - myW.RES.EL(i)))

                            ' Values correct only for vertical active pressure equations using slope
                            ZL = (myW.RES.EL(iEL_SUR) - myW.RES.EL(i)) * mL1 * Tan(PI / 4 - myW.SpLJ(i).Fr(MyN) / 2)
                            ZL2 = (myW.RES.EL(iEL_SUR) - myW.RES.EL(i)) * mL2 * Tan(PI / 4 - myW.SpLJ(i).Fr(MyN) / 2)
                            ' On this side, the 1.4·t0 widening is applied only when optimization
                            ' is on.
                            If i > 5 Then If UseOptimizationB Then ZL2 = Max(ZL2, t0 * 1.4)
                            jE2 = 0
                            'Optimization is not used for points of high interest
                            If UseOptimizationB = True And i > iEL_SUR + 10 Then
                                ' Same narrowing as on the right side, except that the floor here
                                ' is 0.25 percent of the depth.
                                ZL = Max((t0 - 0.025 * (myW.RES.EL(iEL_SUR) - myW.RES.EL(i))), 0.0025 * (myW.RES.EL(iEL_SUR) - myW.RES.EL(i)))
                                ZL2 = t0 + 0.1 * (myW.RES.EL(iEL_SUR) - myW.RES.EL(i))
                            End If

                            ' The zero-step substitute here uses the wall's own length, myW.RES.L.
                            If GateDelta = 0 Then GateDelta = 0.025 * myW.RES.L
                            If ZL2 = ZL And ZL2 = myW.RES.x Then
                                If ZL2 = myW.RES.x Then ZL2 = myW.RES.x - 0.01
                                If ZL = myW.RES.x Then ZL2 = myW.RES.x - 0.05 * myW.RES.L
                            End If

                            ' t0 starts at the window midpoint. It keeps that value when no trial
                            ' gives a positive force, and in that case the PA_Wedge(i) <= 0 test
                            ' below ends the search.
                            t0 = (ZL2 + ZL) / 2

                            ' The scan runs from the farthest position (wall x minus ZL2) toward
                            ' the wall with a positive step, so t0 is the distance from the wall x
                            ' to the best trial.
                            For XX = myW.RES.x - ZL2 To myW.RES.x - ZL Step GateDelta
                                PIC0 = Rx_Active(MyN, myW, GWT, DR_Side, myW.RES.EL(i), myW.RES.x, XX, myST, MySTF, MyB, 0, 1, 0, Xmn, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, MyWinst, P3)
                                If PIC0 > PA_Wedge(i) Then
                                    Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (left side) at El. " & myW.RES.EL(i) & ", with X= " & Math.Round(XX, 4) & " total Fx= " & PIC0 & vbCrLf
                                    Update_TXTbox(TXT_Up, Calc_Message)
                                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                                    PA_Wedge(i) = PIC0 : t0 = myW.RES.x - XX : Xop_Array(i) = t0
                                End If

                                If UseOptimizationB Then
                                    If PIC0 < PA_Wedge(i) Then jE2 = jE2 + 1
                                    If jE2 = MaxCount Then Exit For
                                End If

                                ' On this side, the progress text is cleared after every trial,
                                ' not after every node.
                                If TXT_Up IsNot Nothing Then TXT_Up.Text = ""
                            Next XX
                            If myST.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS = False Then Exit Do
                            ' The widening stops when the peak is inside the window or when no
                            ' trial produced a positive force.
                            If Math.Round(t0, 6) <> Math.Abs(Math.Round(ZL2, 6)) Or PA_Wedge(i) <= 0 Then Exit Do
                            ' Here, reaching mL2 = 5 only stops the widening for this node, and
                            ' this test comes before the increment rather than after it.
                            If mL2 >= 5 Then Exit Do
                            mL1 = mL1 + 0.25
                            mL2 = mL2 + 0.5
                            Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (left side) at El. " & myW.RES.EL(i) & ", solution with initial limits did not converge Xop1= left limit " & Math.Round(t0, 4) & " total Fx= " & PIC0 & vbCrLf
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                            Calc_Message = "Active search limits changed with mL1= " & Math.Round(mL1, 3) & ", mL2= " & Math.Round(mL2, 3)
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                        Loop

                    Next i
                End If
            End If
            ' Large walls from stage 3 onward only post a notice to the progress box.
            If UseOptimizationB = False Then
                If myW.Nd > 50 And MyN >= 3 Then
                    Calc_Message = "Reset text to speed up performance" & vbCrLf : Update_TXTbox(TXT_Up, Calc_Message)
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                End If
            End If

            'make the active pressure strait
            For i = 1 To myW.Nd - 1
                ' This removes dips in the cumulative wedge force. A node lower than the one above
                ' it is replaced by the mean of its neighbours, and the node above already holds
                ' its corrected value. Example: 10, 8, 14 becomes 10, 12, 14. The last node is
                ' never changed.
                If PA_Wedge(i) < PA_Wedge(i - 1) Then PA_Wedge(i) = (PA_Wedge(i - 1) + PA_Wedge(i + 1)) / 2
            Next i
            '*********************************************************************
            'Calculation Of soil Pressures for JSOIL uses Ko when above Sor, while Rankine Sa is used
            'below Sor for each spring.

            Call Drive_Ka(MyN, myW, DR_Side)
            'Sa is set to ka on the surcharge side, use ko on opposite side to account that is not developed

            Dim Ys() As Double, SpringActivePressureLeft() As Double, SvLL() As Double
            Dim SpringActivePressureRight() As Double, SpringPressuretoOriginalLeft() As Double, SpringPressuretoOriginalRight() As Double
            ReDim Ys(myW.Nd), SpringActivePressureLeft(myW.Nd), SpringActivePressureRight(myW.Nd), SpringPressuretoOriginalLeft(myW.Nd), SpringPressuretoOriginalRight(myW.Nd)

            ' The stage copy has both surfaces flattened to two-point horizontal lines. The left
            ' line is at the elevation of SurfaceL's last point and the right at SurfaceR's first
            ' point, each spanning its original x range. SVE on this copy gives level-ground
            ' vertical stresses, so Ys is a Rankine reference to compare against the sloped-wedge
            ' forces.
            Dim ST_COPY As New Stage
            ReDim rC(myW.Nd), rPHIjl(myW.Nd), SvLL(myW.Nd)

            ' DR_Side 0 takes this branch together with -1.
            If DR_Side <= 0 Then
                ELsurf = myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).Y
                ' When WallTopActive lies below the left surface, ActiveP_LevelGround supplies a
                ' force that is added to Ys from the surcharge index down.
                If myST.WallTopActive < ELsurf Then ActiveP_Left = ActiveP_LevelGround(MyN, myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).X, ELsurf, myST.WallTopActive, 0.25, DS, 0, 0, MyWinst, WL, MyB, MySoils, tempUserCode, UseCustomLineMode, myST, P3)

                ST_COPY.SurfaceL = New Dpoint(1) {}
                ST_COPY.SurfaceL(0).X = myST.SurfaceL(0).X
                ST_COPY.SurfaceL(0).Y = myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).Y
                ST_COPY.SurfaceL(1).X = myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).X
                ST_COPY.SurfaceL(1).Y = myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).Y
                ST_COPY.SurfaceR = New Dpoint(1) {}
                ST_COPY.SurfaceR(0).X = myST.SurfaceR(0).X
                ST_COPY.SurfaceR(0).Y = myST.SurfaceR(0).Y
                ST_COPY.SurfaceR(1).X = myST.SurfaceR(myST.SurfaceR.GetUpperBound(0)).X
                ST_COPY.SurfaceR(1).Y = myST.SurfaceR(0).Y

                ' Water modes 0, 1 and 3 use the stored pore pressures WpresL for both profiles,
                ' so the active and "original" pressures are the same here.
                If myST.Water.Mode <= 1 Or myST.WATER.Mode = 3 Then 'Ver 1 || applies Drained Water Elev.
                    For i = 0 To myW.Nd
                        ' Rankine Ka = (1 − sin φ)/(1 + sin φ) for the I-spring soil, and Sa =
                        ' σv·Ka − 2c√Ka, floored at 0 so cohesion never gives a negative pressure.
                        ' Example: φ = 30° gives Ka = 1/3; with σv = 60 and c = 5, Sa = 20 − 5.77
                        ' = 14.23.
                        rC(i) = (1 - Sin(myW.SpLI(i).Fr(MyN))) / (1 + Sin(myW.SpLI(i).Fr(MyN)))
                        SvLL(i) = SVE(P3.Slabs, MyN, myW.RES.x, myW.RES.EL(i), WL, myW.WpresL(i, MyN), ST_COPY, myB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        SpringActivePressureLeft(i) = Max(SvLL(i) * rC(i) - 2 * myW.SpLI(i).c(MyN) * Sqrt(rC(i)), 0) 'Soil Rankine based on Rcts
                        rPHIjl(i) = (1 - Sin(myW.SpLJ(i).Fr(MyN))) / (1 + Sin(myW.SpLJ(i).Fr(MyN)))
                        SpringActivePressureRight(i) = Max(SvLL(i) * rPHIjl(i) - 2 * myW.SpLJ(i).c(MyN) * Sqrt(rPHIjl(i)), 0) 'Soil Rankine based on Rcts
                        SpringPressuretoOriginalLeft(i) = SpringActivePressureLeft(i)
                        SpringPressuretoOriginalRight(i) = SpringActivePressureRight(i)
                    Next i
                Else
                    ' In the other water modes, the active profile uses hydrostatic pore pressure
                    ' below WL with unit weight DS.Water(0).g·ConvG; for example, 5 below WL with
                    ' 9.81 gives 49.05. The "original" pressures are then recomputed from the
                    ' stored WpresL.
                    rGAMMAF = DS.Water(0).g * DS.ProjectInfo.ConvG
                    For i = 0 To myW.Nd
                        rC(i) = (1 - Sin(myW.SpLI(i).Fr(MyN))) / (1 + Sin(myW.SpLI(i).Fr(MyN)))
                        rGamma = Max(WL - myW.RES.EL(i), 0) * rGAMMAF
                        SvLL(i) = SVE(P3.Slabs, MyN, myW.RES.x, myW.RES.EL(i), WL, rGamma, ST_COPY, myB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        SpringActivePressureLeft(i) = Max(SvLL(i) * rC(i) - 2 * myW.SpLI(i).c(MyN) * Sqrt(rC(i)), 0) 'Soil Rankine based on Rcts
                        rPHIjl(i) = (1 - Sin(myW.SpLJ(i).Fr(MyN))) / (1 + Sin(myW.SpLJ(i).Fr(MyN)))
                        SpringActivePressureRight(i) = Max(SvLL(i) * rPHIjl(i) - 2 * myW.SpLJ(i).c(MyN) * Sqrt(rPHIjl(i)), 0) 'Soil Rankine based on Rcts
                        rC(i) = (1 - Sin(myW.SpLI(i).Fr(MyN))) / (1 + Sin(myW.SpLI(i).Fr(MyN)))
                        SvLL(i) = SVE(P3.Slabs, MyN, myW.RES.x, myW.RES.EL(i), WL, myW.WpresL(i, MyN), ST_COPY, myB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        SpringPressuretoOriginalLeft(i) = Max(SvLL(i) * rC(i) - 2 * myW.SpLI(i).c(MyN) * Sqrt(rC(i)), 0) 'Soil Rankine based on Rcts
                        rPHIjl(i) = (1 - Sin(myW.SpLJ(i).Fr(MyN))) / (1 + Sin(myW.SpLJ(i).Fr(MyN)))
                        SpringPressuretoOriginalRight(i) = Max(SvLL(i) * rPHIjl(i) - 2 * myW.SpLJ(i).c(MyN) * Sqrt(rPHIjl(i)), 0) 'Soil Rankine based on Rcts
                    Next i
                End If
                Ys(0) = 0
                For i = 1 To myW.Nd
                    Sincrement = (myW.RES.EL(i - 1) - myW.RES.EL(i)) * (SpringActivePressureRight(i - 1) + SpringActivePressureLeft(i)) / 2
                    Ys(i) = Ys(i - 1) + Sincrement
                Next i
                'add surcharge load
                If ActiveP_Left > 0 Then
                    ' The level-ground force is added as a constant from the surcharge node down,
                    ' and iSUR is floored at 0.
                    For i = Max(myW.RES.iSUR(MyN), 0) To myW.Nd
                        Ys(i) += ActiveP_Left
                    Next i
                End If
            Else
                ELsurf = myST.SurfaceR(0).Y
                For i = 1 To myST.SurfaceR.GetUpperBound(0)
                    ELsurf = Max(ELsurf, myST.SurfaceR(i).Y)
                Next i
                ' The right-side level-ground force is computed only when WallTopActive is below
                ' SurfaceR's first point.
                If myST.WallTopActive < myST.SurfaceR(0).Y Then ActiveP_Right = ActiveP_LevelGround(MyN, myST.SurfaceR(0).X, myST.SurfaceR(0).Y, myST.WallTopActive, 0.25, DS, 0, 0, MyWinst, WR, MyB, MySoils, tempUserCode, UseCustomLineMode, myST, P3)

                ST_COPY.SurfaceL = New Dpoint(1) {}
                ST_COPY.SurfaceL(0).X = myST.SurfaceL(0).X
                ST_COPY.SurfaceL(0).Y = myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).Y
                ST_COPY.SurfaceL(1).X = myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).X
                ST_COPY.SurfaceL(1).Y = myST.SurfaceL(myST.SurfaceL.GetUpperBound(0)).Y
                ST_COPY.SurfaceR = New Dpoint(1) {}
                ST_COPY.SurfaceR(0).X = myST.SurfaceR(0).X
                ST_COPY.SurfaceR(0).Y = myST.SurfaceR(0).Y
                ST_COPY.SurfaceR(1).X = myST.SurfaceR(myST.SurfaceR.GetUpperBound(0)).X
                ST_COPY.SurfaceR(1).Y = myST.SurfaceR(0).Y

                If myST.Water.Mode <= 1 Or myST.WATER.Mode = 3 Then 'Ver 1 || applies Drained Water Elev.
                    For i = 0 To myW.Nd

                        rC(i) = (1 - Sin(myW.SpRI(i).Fr(MyN))) / (1 + Sin(myW.SpRI(i).Fr(MyN)))
                        ' Vertical stress on this side is taken at the wall's right face,
                        ' MyWinst.X + MyWinst.W.
                        SvLL(i) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W, myW.RES.EL(i), WR, myW.WpresR(i, MyN), ST_COPY, myB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        SpringActivePressureLeft(i) = Max(SvLL(i) * rC(i) - 2 * myW.SpRI(i).c(MyN) * Sqrt(rC(i)), 0) 'Soil Rankine based on Rcts
                        rPHIjl(i) = (1 - Sin(myW.SpRJ(i).Fr(MyN))) / (1 + Sin(myW.SpRJ(i).Fr(MyN)))
                        SpringActivePressureRight(i) = Max(SvLL(i) * rPHIjl(i) - 2 * myW.SpRJ(i).c(MyN) * Sqrt(rPHIjl(i)), 0) 'Soil Rankine based on Rcts
                        SpringPressuretoOriginalLeft(i) = SpringActivePressureLeft(i)
                        SpringPressuretoOriginalRight(i) = SpringActivePressureRight(i)
                    Next i
                Else
                    rGAMMAF = DS.Water(0).g * DS.ProjectInfo.ConvG
                    For i = 0 To myW.Nd
                        rC(i) = (1 - Sin(myW.SpRI(i).Fr(MyN))) / (1 + Sin(myW.SpRI(i).Fr(MyN)))
                        ' The hydrostatic pore pressure here uses the right water level WR.
                        rGamma = Max(WR - myW.RES.EL(i), 0) * rGAMMAF
                        SvLL(i) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W, myW.RES.EL(i), WR, rGamma, ST_COPY, myB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        SpringActivePressureLeft(i) = Max(SvLL(i) * rC(i) - 2 * myW.SpRI(i).c(MyN) * Sqrt(rC(i)), 0) 'Soil Rankine based on Rcts
                        rPHIjl(i) = (1 - Sin(myW.SpRJ(i).Fr(MyN))) / (1 + Sin(myW.SpRJ(i).Fr(MyN)))
                        SpringActivePressureRight(i) = Max(SvLL(i) * rPHIjl(i) - 2 * myW.SpRJ(i).c(MyN) * Sqrt(rPHIjl(i)), 0) 'Soil Rankine based on Rcts
                        rC(i) = (1 - Sin(myW.SpRI(i).Fr(MyN))) / (1 + Sin(myW.SpRI(i).Fr(MyN)))
                        SvLL(i) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W, myW.RES.EL(i), WR, myW.WpresR(i, MyN), ST_COPY, myB, MyWinst, True, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        SpringPressuretoOriginalLeft(i) = Max(SvLL(i) * rC(i) - 2 * myW.SpRI(i).c(MyN) * Sqrt(rC(i)), 0) 'Soil Rankine based on Rcts
                        rPHIjl(i) = (1 - Sin(myW.SpRJ(i).Fr(MyN))) / (1 + Sin(myW.SpRJ(i).Fr(MyN)))
                        SpringPressuretoOriginalRight(i) = Max(SvLL(i) * rPHIjl(i) - 2 * myW.SpRJ(i).c(MyN) * Sqrt(rPHIjl(i)), 0) 'Soil Rankine based on Rcts
                    Next i
                End If
                ' Same trapezoid integration as on the left side, using the right-side springs.
                Ys(0) = 0
                For i = 1 To myW.Nd
                    Sincrement = (myW.RES.EL(i - 1) - myW.RES.EL(i)) * (SpringActivePressureRight(i - 1) + SpringActivePressureLeft(i)) / 2
                    Ys(i) = Ys(i - 1) + Sincrement
                Next i
                If ActiveP_Right > 0 Then
                    For i = Max(myW.RES.iSUR(MyN), 0) To myW.Nd
                        Ys(i) += ActiveP_Right
                    Next i
                End If
            End If

            IEL_PTRS = New List(Of Integer)
            WallPGT = New List(Of Double)

            For i = 1 To myW.Nd
                ' This handles segments with zero Rankine pressure at both ends where the wedge
                ' still has force. The pressure at node i is back-calculated so that the trapezoid
                ' over the segment carries the wedge force increment. Example: an increment of 3
                ' over a 0.5 segment with 0 above gives 2·3/0.5 − 0 = 12.
                If SpringPressuretoOriginalLeft(i) = 0 And SpringPressuretoOriginalRight(i - 1) = 0 Then
                    If PA_Wedge(i) > 0 Then
                        smallTrib = Max(PA_Wedge(i) - PA_Wedge(i - 1), 0)
                        ddxx = myW.RES.EL(i - 1) - myW.RES.EL(i)
                        If ddxx <> 0 Then SpringPressuretoOriginalLeft(i) = Max(smallTrib * 2 / ddxx - SpringPressuretoOriginalRight(i - 1), 0)
                        If DR_Side <= 0 Then
                            If myW.SpLI(i).SoilIndex(MyN) = myW.SpLJ(i).SoilIndex(MyN) Then
                                SpringPressuretoOriginalRight(i) = SpringPressuretoOriginalLeft(i)
                            Else
                                Fi_a = (SpringPressuretoOriginalLeft(i) + 2 * myW.SpLI(i).c(MyN) * Sqrt(rC(i))) / rC(i)
                                SpringPressuretoOriginalRight(i) = Max(rPHIjl(i) * Fi_a - 2 * myW.SpLJ(i).c(MyN) * Sqrt(rPHIjl(i)), 0)
                            End If
                        Else
                            If myW.SpRI(i).SoilIndex(MyN) = myW.SpRJ(i).SoilIndex(MyN) Then
                                SpringPressuretoOriginalRight(i) = SpringPressuretoOriginalLeft(i)
                            Else
                                Fi_a = (SpringPressuretoOriginalLeft(i) + 2 * myW.SpRI(i).c(MyN) * Sqrt(rC(i))) / rC(i)
                                SpringPressuretoOriginalRight(i) = Max(rPHIjl(i) * Fi_a - 2 * myW.SpRJ(i).c(MyN) * Sqrt(rPHIjl(i)), 0)
                            End If
                        End If
                        ' The node and its increment are recorded; the ratio methods need these
                        ' nodes later.
                        WallPGT.Add(smallTrib)
                        IEL_PTRS.Add(i)
                    End If
                End If
            Next i


            'APPLY PWUD OF SOIL ACTIVE PRESSURE TO GET TOTAL PRESSURE OF NEXT SEGMENT FOR SPRING TRIBUTARY LENGTH

            If WallPGT.Count > 0 Then
                For i = 0 To IEL_PTRS.Count - 1
                    ordinaryWallIndex = IEL_PTRS(i)
                    ' At these nodes Ys becomes the wedge force itself, so the ratio scaling below
                    ' gives 1 there. The Ys values of later nodes are left unchanged.
                    Ys(ordinaryWallIndex) = PA_Wedge(ordinaryWallIndex)
                Next i
            End If
            'PA() is the total design pressure acting on the wall segment. Does it take Spring Trib into account or
            'Is PA simply trapezoidal area of total environmental forces having equivalent resultant on wall segment?
            ReverseSoilPressureToRatio = myST.WedgeSettings.UseActivePressureSmoothing
            'Find out how much the surcharge changes will develop different Sa pressure
            wsovs = 3

            '***************** Rewrite PA based on PW applied to Sa
            If ReverseSoilPressureToRatio = False Then
                ' With smoothing off, the pressures are either scaled by ratio here or passed to
                ' ActiveWedgePressureDeltaForceAdjust together with both Ka arrays and the
                ' vertical stresses.
                If myST.WedgeSettings.UsePressureRatingMethod Then
                    If DR_Side = -1 Then
                        For i = 0 To myW.Nd
                            If Ys(i) > 0 Then
                                ' Each node is scaled by its own cumulative ratio, so Sa keeps the
                                ' Rankine shape while following the wedge totals. Example: a wedge
                                ' force of 60 against a Ys of 50 gives 1.2, so a pressure of 20
                                ' becomes 24.
                                rCOR = PA_Wedge(i) / Ys(i)
                                myW.SpLI(i).Sa(MyN) = SpringPressuretoOriginalLeft(i) * rCOR
                                myW.SpLJ(i).Sa(MyN) = SpringPressuretoOriginalRight(i) * rCOR
                            Else
                                myW.SpLI(i).Sa(MyN) = 0
                                myW.SpLJ(i).Sa(MyN) = 0
                            End If
                        Next i
                    Else
                        ' This branch handles every DR_Side other than -1, and where Ys ≤ 0 it
                        ' leaves the existing Sa unchanged instead of zeroing it.
                        For i = 0 To myW.Nd
                            If Ys(i) > 0 Then
                                rCOR = PA_Wedge(i) / Ys(i)
                                myW.SpRI(i).Sa(MyN) = SpringPressuretoOriginalLeft(i) * rCOR
                                myW.SpRJ(i).Sa(MyN) = SpringPressuretoOriginalRight(i) * rCOR
                            End If

                        Next i

                    End If
                Else
                    Call ActiveWedgePressureDeltaForceAdjust(MyN, myW, DR_Side, SpringPressuretoOriginalLeft, SpringPressuretoOriginalRight, rC, rPHIjl, SvLL, PA_Wedge)
                End If

            Else
                'REVERSE SOILPRESSURE TO ACTIVE PRESSURE RATIO START HERE
                If DR_Side = -1 Then
                    EL_w = myST.GetSurfaceELleft
                    i_iELsur = Find_iAtEL(myW.RES.EL, EL_w)
                    i_iELsur = Max(i_iELsur, 0)
                    iLfirstSpringPres = Mod_Math.ArrayFind1stPositiveIndex(PA_Wedge)
                    nOloop = 1
                    ' When the first positive wedge force appears more than 3 nodes below the
                    ' surface, putting it all on one segment as a triangle (2F/Δz) may give a
                    ' pressure above wsovs = 3 times the vertical stress. In that case the force
                    ' is instead ramped linearly from zero at the midpoint node up to the
                    ' first-force node. Example: F = 6 over Δz = 0.5 gives 24, which exceeds 15
                    ' when SvL = 5.
                    If iLfirstSpringPres > i_iELsur + 3 Then
                        i_iEL_Xsptr = CInt(0.5 * (iLfirstSpringPres + i_iELsur))
                        PIC_0 = (2 * PA_Wedge(iLfirstSpringPres)) / (myW.RES.EL(iLfirstSpringPres - 1) - myW.RES.EL(iLfirstSpringPres))
                        If PIC_0 > myW.SvL(iLfirstSpringPres, MyN) * wsovs Then
                            PIC_0 = PA_Wedge(iLfirstSpringPres) / (myW.RES.EL(i_iEL_Xsptr) - myW.RES.EL(iLfirstSpringPres - 1))
                            For i = i_iEL_Xsptr To iLfirstSpringPres
                                myW.SpLI(i).Sa(MyN) = PIC_0 * (myW.RES.EL(i_iEL_Xsptr) - myW.RES.EL(i)) / (myW.RES.EL(i_iEL_Xsptr) - myW.RES.EL(iLfirstSpringPres))
                                AdjustJsoilSpringActivePressureFromI(myW.SpLI(i), MyN, myW.SpLJ(i), rC(i), rPHIjl(i))
                            Next i
                        End If
                        ' The back-calculation then resumes below the first-force node; otherwise
                        ' it starts at node 1.
                        nOloop = (iLfirstSpringPres + 1)
                    End If

                    For i = nOloop To myW.Nd 'Transfer pressure from SpI to SpJ
                        PIC_0 = (2 * (PA_Wedge(i) - PA_Wedge(i - 1))) / (myW.RES.EL(i - 1) - myW.RES.EL(i)) - myW.SpLJ(i - 1).Sa(MyN)
                        If Math.Round(myW.RES.EL(i - 1), 5) <> Math.Round(myW.RES.EL(i), 5) Then 'Spring not defined
                            If PIC_0 > 0 Then
                                myW.SpLI(i).Sa(MyN) = PIC_0  'Ver 13
                                AdjustJsoilSpringActivePressureFromI(myW.SpLI(i), MyN, myW.SpLJ(i), rC(i), rPHIjl(i))
                            End If
                        End If
                    Next i

                    Dim SpL_b As Integer
                    Dim SpL_t As Integer
                    Dim SpLsec As Integer

                    ' The loop walks down from the surface node. A band closes whenever the
                    ' I-spring soil differs from the J-spring soil at the band start, or when the
                    ' last node is reached. Smooth_SPLI_l is then applied over SpL_t..i, and the
                    ' next band starts at i.
                    SpL_t = i_iELsur
                    SpLsec = myW.Nd
                    SpL_b = myW.Nd
                    'establish endpoints of color connectors of surcharge and secondary wall/soil profile
                    iStart = Max(i_iELsur, 0)
                    iEnd = myW.Nd
                    For i = iStart To iEnd
                        If (myW.SpLI(i).SoilIndex(MyN) <> myW.SpLJ(SpL_t).SoilIndex(MyN)) Or (i = SpL_b) Then
                            Call myW.Smooth_SPLI_l(MyN, SpL_t, i, True, 10)
                            SpL_t = i
                        End If
                    Next i
                Else  '************************** Repeat for right side ******************************************
                    ' This mirrors the left side using the right springs and SvR, except that the
                    ' ramp starts at the surface node itself rather than at a midpoint.
                    EL_w = myST.GetSurfaceELright
                    i_iELsur = Find_iAtEL(myW.RES.EL, EL_w)
                    i_iELsur = Max(i_iELsur, 0)
                    iLfirstSpringPres = Mod_Math.ArrayFind1stPositiveIndex(PA_Wedge)
                    nOloop = 1
                    If iLfirstSpringPres > i_iELsur + 3 Then
                        i_iEL_Xsptr = i_iELsur
                        PIC_0 = (2 * PA_Wedge(iLfirstSpringPres)) / (myW.RES.EL(iLfirstSpringPres - 1) - myW.RES.EL(iLfirstSpringPres))
                        If PIC_0 > myW.SvR(iLfirstSpringPres, MyN) * wsovs Then
                            PIC_0 = PA_Wedge(iLfirstSpringPres) / (myW.RES.EL(i_iEL_Xsptr) - myW.RES.EL(iLfirstSpringPres - 1))
                            For i = i_iEL_Xsptr To iLfirstSpringPres
                                myW.SpRI(i).Sa(MyN) = PIC_0 * (myW.RES.EL(i_iEL_Xsptr) - myW.RES.EL(i)) / (myW.RES.EL(i_iEL_Xsptr) - myW.RES.EL(iLfirstSpringPres))
                                AdjustJsoilSpringActivePressureFromI(myW.SpRI(i), MyN, myW.SpRJ(i), rC(i), rPHIjl(i))
                            Next i
                        End If
                        nOloop = (iLfirstSpringPres + 1)
                    End If
                    For i = nOloop To myW.Nd  'Transfer pressure from SpI to SpJ
                        PIC_0 = (2 * (PA_Wedge(i) - PA_Wedge(i - 1))) / (myW.RES.EL(i - 1) - myW.RES.EL(i)) - myW.SpRJ(i - 1).Sa(MyN)
                        ' Here the positive test comes before the elevation test; both must pass
                        ' before Sa is set.
                        If PIC_0 > 0 Then
                            If Math.Round(myW.RES.EL(i - 1), 5) <> Math.Round(myW.RES.EL(i), 5) Then 'Spring not defined
                                myW.SpRI(i).Sa(MyN) = PIC_0  'Ver 13
                                AdjustJsoilSpringActivePressureFromI(myW.SpRI(i), MyN, myW.SpRJ(i), rC(i), rPHIjl(i))
                            End If
                        End If
                    Next i
                    Dim SpR_b As Integer
                    Dim SpR_t As Integer
                    Dim SpRsec As Integer
                    SpR_t = i_iELsur
                    SpRsec = myW.Nd
                    SpR_b = myW.Nd
                    'establish endpoints of color connectors of surcharge and secondary wall/soil profile
                    iStart = Max(i_iELsur, 0)
                    iEnd = myW.Nd
                    For i = iStart To iEnd
                        ' The band closing for the right side works as on the left, using
                        ' Smooth_SPRI_R.
                        If (myW.SpRI(i).SoilIndex(MyN) <> myW.SpRJ(SpR_t).SoilIndex(MyN)) Or (i = SpR_b) Then
                            Call myW.Smooth_SPRI_R(MyN, SpR_t, i, True, 10)
                            SpR_t = i
                        End If
                    Next i

                End If
            End If
            If UseOptimizationB = True Then
                ' The optimized result is accepted only if the bottom wedge force is at least 70
                ' percent of the bottom Rankine force; for example, Ys = 100 needs PA_Wedge ≥ 70.
                If PA_Wedge(PA_Wedge.GetUpperBound(0)) >= 0.7 * Ys(Ys.GetUpperBound(0)) Then
                    Exit Do
                Else
                    Mys = Reports.lstr(5278) & vbCrLf
                    titler = Mys & Reports.lstr(5277)
                    ' The message box is suppressed in silent mode, but the note is still written
                    ' to the scratch log.
                    If Not RunInSilentMode Then MsgBox(titler, 0, Reports.lstr(5276))
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & titler)
                    ' Clearing the flag makes the outer loop repeat the entire calculation with a
                    ' full search, and because the flag is ByRef the caller also sees it off.
                    UseOptimizationB = False
                End If
            Else
                ' Without optimization, a single pass is final.
                Exit Do
            End If
        Loop

    End Sub



End Module
End Namespace
