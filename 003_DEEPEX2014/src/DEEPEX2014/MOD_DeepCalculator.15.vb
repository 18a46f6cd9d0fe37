Imports DEEPEX2014.DEEPEXLICENSE

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' DR_Side 1 works on the right side and -1 on the left. The results land in myW spring Sa
    ''' values for stage MyN. UseOptimizationB is ByRef and can come back False after the fallback
    ''' restart at the end.
    ''' </summary>
    Public Sub Calculate_ActiveP_Slope_Wall_WithActiveCFS(ByVal MyN As Integer, ByVal DR_Side As Integer, ByRef myW As MOD_WallResults.WallResults, ByRef GWT As MODwater.GroundWaterStageData,
                                                          ByRef MyST As MOD_StageClass.Stage, ByRef MySTF As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring,
                                                          ByVal PlaceInArray As Boolean, ByRef PA() As Double, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil),
                                                          ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                          ByRef UseOptimizationB As Boolean, ByRef TXT_Up As TextBox, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As MOD_WallTemplate.WallInstance,
                                                          ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef UserSoilCase1 As Integer,
                                                          Optional IncludeSurchargeY As Boolean = False, Optional IncludeSurchargeX As Boolean = False)

        ' Horizontal distance from the wall to the best wedge exit point found so far. It is
        ' carried to the next node to narrow or extend that node's search band, and it is declared
        ' above the restart label.
        Dim Xop1 As Double
        ' Water elevations beyond the left and right wall sides, filled by GetLeftRightWaterElev
        ' and used for hydrostatic pressure and level-ground active force.
        Dim APbeyondL, APbeyondR As Double
        ' Ground surface point arrays built once by SetGroundSurfaceArray and passed unchanged to
        ' every trial wedge analysis.
        Dim ASx(), AsY() As Double
        ' Level-ground active force from soil above the active wall top, later added to the
        ' cumulative coefficient force dB from node iSUR downward.
        Dim dProp, dACP As Double

' Target of the GoTo at the end, reached when the optimized wedge result is rejected and the work
' is redone without optimization.
RestartCalculation:
        Dim a, N As Integer
        Dim dP, dAd, dE, sw As Double
        Dim i1 As Integer
        Dim S1 As Double = 0.02
        Dim dC1, dALL, dx1 As Double
        Dim chPoints As Integer = 0
        N = myW.Nd()
        ' dA(a) holds the largest wedge force found at node a, from 0 to Nd, and dxWedge(a) holds
        ' its exit distance from the wall side.
        Dim dA(N) As Double
        Dim dxWedge(N) As Double
        ' With optimization on, a sweep stops once this many trial points have come out below the
        ' current maximum.
        Dim j1T As Integer = 10
        Dim erL() As Double
        Dim SaL() As Double
        Dim IsTopToe As Integer
        Dim mL1 As Double = 0.75 'ratio of left and right limit depending on surface probe mode
        Dim mL2 As Double = 1.25
        ' Search-band multipliers come from the stage wedge settings. A zero minimum falls back to
        ' 0.75, and the maximum is raised to at least the minimum; for example, settings 0 and 0.5
        ' become 0.75 and 0.75.
        mL1 = MyST.WedgeSettings.Wedge_ACTmin
        mL2 = MyST.WedgeSettings.Wedge_ACTmax
        If mL1 = 0 Then mL1 = 0.75
        mL2 = Math.Max(mL2, mL1)
        Dim am1, am2 As Double
        Dim bX As Boolean
        Dim ActiveSurface As MOD_SlopeStabl.SlopeSearch
        Dim YlimMIN, YlimMAX As Double
        Dim SlidingParams As MOD_SlopeActivePassive.CriticalFailureSearch
        Dim dB(), dSi(), Spas(), SpL(), Sa25sp(), ddELA() As Double
        Dim mST As MOD_StageClass.Stage
        Dim dArg As List(Of Integer)
        Dim dAF As List(Of Double)
        Dim UpdateWallSp As Boolean
        Dim LeftRightLimits As Double
        Dim sTitl As String
        Dim WedgeLine As ModBorings.SurfaceLine
        Dim SlidingTemp As MOD_SlopeStabl.SlidingSurface
        Dim mSet As MOD_SlopeActivePassive.ActivePassivePressureCalculator
        Dim dX2 As Double
        Dim dSaj As Double
        Dim h1 As Double
        Dim WedgeX As Double
        Dim iTarget, I3, i2, iArg As Integer

        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        ACTIVE PRESSURES DUE TO SOIL BASED ON A SLICE INTERGRATION METHOD")

        MyST.GetLeftRightWaterElev(APbeyondL, APbeyondR, myW.RES.X)

        bX = False
        ' The original multipliers are kept so each node can restart from them after an earlier
        ' node has widened mL1 and mL2.
        am1 = mL1
        am2 = mL2
        ActiveSurface = Nothing

        ' Both branches zero the four automatic X limits, so the trial line alone fixes the wedge
        ' geometry.
        If DR_Side > 0 Then
            ActiveSurface.AUTO_XLmax = 0
            ActiveSurface.AUTO_XLmin = 0
            ActiveSurface.AUTO_XRmin = 0
            ActiveSurface.AUTO_XRmax = 0
        Else
            ActiveSurface.AUTO_XLmin = 0
            ActiveSurface.AUTO_XLmax = 0
            ActiveSurface.AUTO_XRmax = 0
            ActiveSurface.AUTO_XRmin = 0
        End If
        MOD_SlopeStabl.SlidingSurface.SetGroundSurfaceArray(MyN, DS, ASx, AsY, True)
        SlidingParams = New MOD_SlopeActivePassive.CriticalFailureSearch
        ' Out-of-plane limits are derived from the first staging wall and the 3D project, then
        ' copied to YlimMIN and YlimMAX for every trial.
        SlidingParams.SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, ActiveSurface, P3)
        YlimMIN = SlidingParams.YlimMIN
        YlimMAX = SlidingParams.YlimMax

        ' Automatic search of type 1 is the active mode used by the trial analyses below.
        ActiveSurface.AUTO_Use = True
        ActiveSurface.Type = 1

        If DR_Side = 1 Then 'this is for active pressure on right wall side for fixed wall and NON FS3D Walls

            ' i1 is the node at the elevation of the first right surface point. Nodes at or above
            ' it carry no wedge force, and a negative index is clamped to 0.
            i1 = MOD_Walls.Find_iAtEL(myW, MyST.SurfaceR(0).Y)

            i1 = Math.Max(i1, 0)

            For a = 0 To i1
                dA(a) = 0

            Next

            ' The sweep runs only if there are nodes below the surface node.
            If i1 < myW.Nd() Then
                For a = i1 + 1 To myW.Nd()

                    ' Without optimization each node starts from the configured multipliers; with
                    ' it, widened multipliers carry on to later nodes.
                    If Not UseOptimizationB Then
                        mL1 = am1
                        mL2 = am2
                    End If

                    IsTopToe = -1
                    erL = Nothing
                    SaL = Nothing

                    ' Each pass sweeps the band once. The loop repeats with wider limits only
                    ' while the best exit sits on the outer limit.
                    Do

                        chPoints = 0
                        dA(a) = 0

                        dE = 0

                        ' The step is 2% of the depth below the surface node, capped at 0.25. A
                        ' depth of 10 gives 0.2, and a depth of 20 gives 0.25.
                        sw = Math.Min(0.25, 0.02 * (myW.RES.EL(i1) - myW.RES.EL(a)))
                        ' Band limits are depth × multiplier × tan(45° − φ/2), using the J spring
                        ' friction angle in radians. With depth 10, φ = 30° and tan = 0.577,
                        ' multipliers 0.75 and 1.25 give dC1 = 4.33 and dALL = 7.22.
                        dC1 = (myW.RES.EL(i1) - myW.RES.EL(a)) * mL1 * Math.Tan(Math.PI / 4 - myW.SpRJ(a).Fr(MyN) / 2)
                        dALL = (myW.RES.EL(i1) - myW.RES.EL(a)) * mL2 * Math.Tan(Math.PI / 4 - myW.SpRJ(a).Fr(MyN) / 2)


                        ' Below the fifth node, the outer limit is never less than 1.4 times the
                        ' previous node's best distance.
                        If a > 5 Then dALL = Math.Max(dALL, Xop1 * 1.4)

                        ' With optimization, more than ten nodes below the surface the band shifts
                        ' around the previous best. For Xop1 = 6 and depth 20, dC1 = max(5.5, 0.5)
                        ' = 5.5 and dALL = 6 + 2 = 8.
                        If UseOptimizationB And a > i1 + 10 Then
                            dC1 = Math.Max(Xop1 - 0.025 * (myW.RES.EL(i1) - myW.RES.EL(a)), 0.025 * (myW.RES.EL(i1) - myW.RES.EL(a)))
                            dALL = Xop1 + 0.1 * (myW.RES.EL(i1) - myW.RES.EL(a))

                        End If

                        ' A zero step only occurs at zero depth. It then becomes 2.5% of the wall
                        ' instance length, and coinciding limits are pushed apart so the sweep has
                        ' a range.
                        If sw = 0 Then
                            sw = 0.025 * MyWinst.L
                            If (dALL = dC1) Then
                                If dALL = myW.RES.X Then dALL = MyST.SurfaceR(0).X + 0.01
                                If dC1 = myW.RES.X Then dALL = MyST.SurfaceR(0).X + 0.05 * MyWinst.L
                            End If
                        End If


                        chPoints = 0

                        ' The sweep goes from the far limit toward the near one with a negative
                        ' step, so distant exits are tried first. If dALL is below dC1, the body
                        ' does not run and dA(a) stays 0.
                        For dx1 = MyST.SurfaceR(0).X + dALL To MyST.SurfaceR(0).X + dC1 Step -sw

                            WedgeLine = New ModBorings.SurfaceLine
                            ' The trial line runs from the wall-side surface X at the node
                            ' elevation to the ground surface at dx1.
                            WedgeLine.PT = New ModMain.Dpoint() {New ModMain.Dpoint() With {.X = MyST.SurfaceR(0).X, .Y = myW.RES.EL(a)}, New ModMain.Dpoint() With {.X = dx1, .Y = Y_Surface(MyN, dx1, DS, P3)}}
                            SlidingTemp = New MOD_SlopeStabl.SlidingSurface

                            ' A four-point calculator loads the critical search settings for side
                            ' 1, using the line's base elevation and the right surface origin.
                            mSet = New MOD_SlopeActivePassive.ActivePassivePressureCalculator With {.nP = 4}

                            mSet.SetCriticalSearchSettings(SlidingParams, WedgeLine.PT(0).Y, MyST.SurfaceR(0).Y, 1, MyST.SurfaceR(0).X, DS.ProjectInfo)

                            SlidingParams.AnalyzeActiveSurfaceAutoIterationFull(MyN, DS, tempUserCode, 1, MyB, MySoils,
                                                                                MOD_DrawDeepEX2D.nWINDEX, SlidingTemp, TXT_Up, UserSoilCase1,
                                                                                UseCustomLineMode, ASx, AsY, False,
                                                                                YlimMIN, YlimMAX, Nothing, False, False, bX, True,
                                                                                WedgeLine, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX)

                            ' FX is the horizontal force for this trial line, read back after the
                            ' analysis.
                            dE = SlidingParams.FX


                            ' Only a new maximum is kept, and its exit distance is measured from
                            ' the first right surface point.
                            If dE > dA(a) Then
                                Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (right side) at El. " & myW.RES.EL(a) & ", with X= " & Math.Round(dx1, 4) & " total Fx= " & dE & vbCrLf
                                Update_TXTbox(TXT_Up, Calc_Message)
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)

                                dA(a) = dE
                                Xop1 = dx1 - MyST.SurfaceR(0).X
                                dxWedge(a) = Xop1


                            End If


                            ' The count of trials below the maximum is not reset on a new maximum,
                            ' so the sweep ends after ten poorer points in total.
                            If UseOptimizationB Then
                                If dE < dA(a) Then chPoints = chPoints + 1
                                If chPoints = j1T Then Exit For
                            End If

                        Next
                        ' With limit adjustment off, the single sweep is final.
                        If Not MyST.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS Then Exit Do
                        ' The result is accepted unless the best distance equals the outer limit
                        ' to six decimals, which means the maximum may lie beyond the band.
                        If Math.Round(Xop1, 6) <> Math.Abs(Math.Round(dALL, 6)) Then Exit Do

                        ' Each widening adds 0.25 and 0.5. From 1.25 the maximum passes 5.0 after
                        ' eight widenings (5.25), so at most seven wider sweeps run.
                        mL1 = mL1 + 0.25
                        mL2 = mL2 + 0.5

                        ' At the cap the node keeps the dA from the last completed sweep and skips
                        ' the text box clearing.
                        If mL2 >= 5.0 Then GoTo NextElevationR

                        Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (left side) at El. " & myW.RES.EL(a) & ", solution with initial limits did not converge Xop1= left limit " & Math.Round(Xop1, 4) & " total Fx= " & dE & vbCrLf
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)

                        Calc_Message = "Active search limits changed with mL1= " & Math.Round(mL1, 3) & ", mL2= " & Math.Round(mL2, 3)

                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)

                    Loop
                    ' Progress text is cleared once per node on this side.
                    If TXT_Up IsNot Nothing Then TXT_Up.Text = ""
NextElevationR:
                Next a
            End If

        End If


        'iNDEX LEFT WALL SIDE
        If DR_Side = -1 Then

            ' On the left, the surface node is the last left surface point, the one next to the
            ' wall.
            i1 = MOD_Walls.Find_iAtEL(myW, MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y)

            i1 = Math.Max(i1, 0)

            For a = 0 To i1
                dA(a) = 0
            Next
            If i1 < myW.Nd Then

                For a = i1 + 1 To myW.Nd

                    If Not UseOptimizationB Then
                        mL1 = am1
                        mL2 = am2
                    End If

                    IsTopToe = -1
                    erL = Nothing
                    SaL = Nothing

                    Do

                        dA(a) = 0

                        dE = 0

                        sw = Math.Min(0.25, 0.02 * (myW.RES.EL(i1) - myW.RES.EL(a)))
                        ' Left band limits use the left J spring friction angle in the same depth
                        ' × multiplier × tan(45° − φ/2) form.
                        dC1 = (myW.RES.EL(i1) - myW.RES.EL(a)) * mL1 * Math.Tan(Math.PI / 4 - myW.SpLJ(a).Fr(MyN) / 2)
                        dALL = (myW.RES.EL(i1) - myW.RES.EL(a)) * mL2 * Math.Tan(Math.PI / 4 - myW.SpLJ(a).Fr(MyN) / 2)
                        ' On this side the 1.4 × previous distance floor applies only with
                        ' optimization on.
                        If a > 5 Then
                            If UseOptimizationB Then dALL = Math.Max(dALL, Xop1 * 1.4)
                        End If
                        chPoints = 0

                        If UseOptimizationB And a > i1 + 10 Then
                            ' The optimized lower limit here is floored at 0.25% of depth, where
                            ' the right side uses 2.5%.
                            dC1 = Math.Max(Xop1 - 0.025 * (myW.RES.EL(i1) - myW.RES.EL(a)), 0.0025 * (myW.RES.EL(i1) - myW.RES.EL(a)))
                            dALL = Xop1 + 0.1 * (myW.RES.EL(i1) - myW.RES.EL(a))

                        End If
                        ' At zero depth the step is 2.5% of the wall result length.
                        If sw = 0 Then sw = 0.025 * myW.RES.L
                        If dALL = dC1 And dALL = myW.RES.X Then
                            If dALL = myW.RES.X Then dALL = myW.RES.X - 0.01
                            If dC1 = myW.RES.X Then dALL = myW.RES.X - 0.05 * myW.RES.L
                        End If
                        ' A midpoint start means a sweep with no positive force leaves Xop1 off
                        ' the outer limit, so widening is not triggered.
                        Xop1 = (dALL + dC1) / 2

                        ' The left sweep rises from wall X − dALL to wall X − dC1 with a positive
                        ' step, so it also starts at the farthest exit.
                        For dx1 = myW.RES.X - dALL To myW.RES.X - dC1 Step sw
                            WedgeLine = New ModBorings.SurfaceLine

                            WedgeLine.PT = New ModMain.Dpoint() {New ModMain.Dpoint() With {.X = dx1,
                                                                            .Y = Y_Surface(MyN, dx1, DS, P3)}, New ModMain.Dpoint() With {.X = myW.RES.X, .Y = myW.RES.EL(a)}}

                            SlidingTemp = New MOD_SlopeStabl.SlidingSurface
                            Dim mSet2 As MOD_SlopeActivePassive.ActivePassivePressureCalculator
                            mSet2 = New MOD_SlopeActivePassive.ActivePassivePressureCalculator With {.nP = 4}
                            ' Side −1 and the wall-side left surface point define the search for
                            ' this left wedge.
                            mSet2.SetCriticalSearchSettings(SlidingParams, WedgeLine.PT(0).Y, MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y, -1, MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X, DS.ProjectInfo)
                            SlidingParams.AnalyzeActiveSurfaceAutoIterationFull(MyN, DS, tempUserCode, -1, MyB, MySoils,
                                                                                MOD_DrawDeepEX2D.nWINDEX, SlidingTemp, TXT_Up, UserSoilCase1,
                                                                                UseCustomLineMode, ASx, AsY,
                                                                                False, YlimMIN, YlimMAX,
                                                                                Nothing, False, False, bX, True, WedgeLine, MyScratch, False, P3, IncludeSurchargeY, IncludeSurchargeX)
                            dE = SlidingParams.FX

                            If dE > dA(a) Then

                                Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (left side) at El. " & myW.RES.EL(a) & ", with X= " & Math.Round(dx1, 4) & " total Fx= " & dE & vbCrLf
                                Update_TXTbox(TXT_Up, Calc_Message)
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                                dA(a) = dE
                                ' The distance is measured from the wall X, not from a surface
                                ' point as on the right.
                                Xop1 = myW.RES.X - dx1
                                dxWedge(a) = Xop1

                            End If

                            If UseOptimizationB Then
                                If dE < dA(a) Then chPoints = chPoints + 1
                                If chPoints = j1T Then Exit For
                            End If
                            ' Here the text box is cleared after every trial rather than once per
                            ' node.
                            If TXT_Up IsNot Nothing Then TXT_Up.Text = ""

                        Next

                        If Not MyST.WedgeSettings.WEDGE_ADJUST_FOR_LIMITS Then Exit Do
                        ' Widening happens only when the best exit lies on the outer limit and a
                        ' positive force was found.
                        If Not (Math.Round(Xop1, 6) = Math.Abs(Math.Round(dALL, 6)) And dA(a) > 0) Then Exit Do

                        ' The cap is checked before widening, so the last sweep's dA stands once
                        ' mL2 reaches 5.
                        If mL2 >= 5.0 Then Exit Do
                        mL1 = mL1 + 0.25
                        mL2 = mL2 + 0.5
                        Calc_Message = "Iteration Stage " & MyN & ": Active Wedge (left side) at El. " & myW.RES.EL(a) & ", solution with initial limits did not converge Xop1= left limit " & Math.Round(Xop1, 4) & " total Fx= " & dE & vbCrLf
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
                        Calc_Message = "Active search limits changed with mL1= " & Math.Round(mL1, 3) & ", mL2= " & Math.Round(mL2, 3)
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)

                    Loop
                Next a 'myW.Nd



            End If


        End If

        If Not UseOptimizationB Then
            If myW.Nd > 50 And MyN >= 3 Then
                Calc_Message = "Reset text to speed up performance" & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & Calc_Message)
            End If
        End If


        ' Any node whose force drops below the node above is replaced by the mean of its
        ' neighbours; for example, 10, 8, 14 becomes 10, 12, 14. The loop stops at Nd − 1 so a + 1
        ' stays valid. It runs in order, so a corrected value feeds the next comparison.
        For a = 1 To myW.Nd - 1
            If dA(a) < dA(a - 1) Then dA(a) = (dA(a - 1) + dA(a + 1)) / 2
        Next
        Drive_Ka(MyN, myW, DR_Side)


        ReDim dB(myW.Nd) 'colB
        ReDim dSi(myW.Nd) 'colD
        ReDim Spas(myW.Nd) 'colJ
        ReDim SpL(myW.Nd) 'colH
        ReDim SaL(myW.Nd) 'colF

        ' A simplified stage with flat two-point surfaces at the wall-side elevations is passed to
        ' SVE, so vertical stresses are taken as for level ground.
        mST = New MOD_StageClass.Stage
        ReDim ddELA(myW.Nd) 'colC
        ReDim Sa25sp(myW.Nd) 'colI
        ReDim erL(myW.Nd) 'colE

        If DR_Side <= 0 Then  'WALL JOB DESIGING THE LEFT WALL

            ' dAd is the left surface elevation at the wall.
            dAd = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y

            ' When the active wall top lies below the surface, the soil above it is represented by
            ' a level-ground active force.
            If MyST.WallTopActive < dAd Then

                dProp = ActiveP_LevelGround(MyN, MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X, dAd, MyST.WallTopActive, 0.25, DS, 0, 0, MyWinst, APbeyondL, MyB, MySoils,
                                            tempUserCode, UseCustomLineMode, MyST, P3) 'COLH = AP
            End If

            mST.SurfaceL = New ModMain.Dpoint(1) {}

            mST.SurfaceL(0).X = MyST.SurfaceL(0).X
            mST.SurfaceL(0).Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
            mST.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
            mST.SurfaceL(1).Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
            mST.SurfaceR = New ModMain.Dpoint(1) {}
            mST.SurfaceR(0).X = MyST.SurfaceR(0).X
            mST.SurfaceR(0).Y = MyST.SurfaceR(0).Y
            mST.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
            mST.SurfaceR(1).Y = MyST.SurfaceR(0).Y

            ' Water modes up to 1, and mode 3, use the wall's stored water pressure WpresL for
            ' both profiles.
            If MyST.Water.Mode <= 1 Or MyST.Water.Mode = 3 Then
                For a = 0 To myW.Nd
                    ' Rankine active coefficient (1 − sinφ)/(1 + sinφ); φ = 30° gives 0.333.
                    ddELA(a) = (1 - Math.Sin(myW.SpLI(a).Fr(MyN))) / (1 + Math.Sin(myW.SpLI(a).Fr(MyN)))

                    erL(a) = SVE(P3.Slabs, MyN, myW.RES.X, myW.RES.EL(a), APbeyondL, myW.WpresL(a, MyN), mST, MyB, MyWinst, True, MyU,
                                 MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

                    ' Active pressure is σv·Ka − 2c√Ka, floored at zero. With σv = 100, Ka = 0.333
                    ' and c = 10, this gives 33.3 − 11.5 = 21.8.
                    dSi(a) = Math.Max(erL(a) * ddELA(a) - 2 * myW.SpLI(a).C(MyN) * Math.Sqrt(ddELA(a)), 0) 'modified for c=0 in Sept 2018, active pressure cannot be negative

                    Sa25sp(a) = (1 - Math.Sin(myW.SpLJ(a).Fr(MyN))) / (1 + Math.Sin(myW.SpLJ(a).Fr(MyN)))
                    Spas(a) = Math.Max(erL(a) * Sa25sp(a) - 2 * myW.SpLJ(a).C(MyN) * Math.Sqrt(Sa25sp(a)), 0) 'modified for c=0 in Sept 2018
                    SpL(a) = dSi(a)
                    SaL(a) = Spas(a)
                Next a
            Else

                ' In other water modes a first pass uses hydrostatic pressure below APbeyondL for
                ' dSi and Spas, which feed dB. A second pass with WpresL gives SpL and SaL, which
                ' become spring pressures.
                Dim VIGS, dPix As Double
                ' Unit weight of water is taken from the first water entry, times the project unit
                ' conversion.
                VIGS = DS.Water(0).g * DS.ProjectInfo.ConvG

                For a = 0 To myW.Nd
                    ddELA(a) = (1 - Math.Sin(myW.SpLI(a).Fr(MyN))) / (1 + Math.Sin(myW.SpLI(a).Fr(MyN)))

                    dPix = Math.Max(APbeyondL - myW.RES.EL(a), 0) * VIGS
                    erL(a) = SVE(P3.Slabs, MyN, myW.RES.X, myW.RES.EL(a), APbeyondL, dPix, mST, MyB, MyWinst, True, MyU,
                                 MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

                    dSi(a) = Math.Max(erL(a) * ddELA(a) - 2 * myW.SpLI(a).C(MyN) * Math.Sqrt(ddELA(a)), 0) 'modified for c=0 in Sept 2018, active pressure cannot be negative

                    Sa25sp(a) = (1 - Math.Sin(myW.SpLJ(a).Fr(MyN))) / (1 + Math.Sin(myW.SpLJ(a).Fr(MyN)))
                    Spas(a) = Math.Max(erL(a) * Sa25sp(a) - 2 * myW.SpLJ(a).C(MyN) * Math.Sqrt(Sa25sp(a)), 0) 'modified for c=0 in Sept 2018
                    ddELA(a) = (1 - Math.Sin(myW.SpLI(a).Fr(MyN))) / (1 + Math.Sin(myW.SpLI(a).Fr(MyN)))
                    erL(a) = SVE(P3.Slabs, MyN, myW.RES.X, myW.RES.EL(a), APbeyondL, myW.WpresL(a, MyN), mST, MyB, MyWinst, True, MyU,
                                 MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

                    SpL(a) = Math.Max(erL(a) * ddELA(a) - 2 * myW.SpLI(a).C(MyN) * Math.Sqrt(ddELA(a)), 0) 'modified for c=0 in Sept 2018
                    Sa25sp(a) = (1 - Math.Sin(myW.SpLJ(a).Fr(MyN))) / (1 + Math.Sin(myW.SpLJ(a).Fr(MyN)))
                    SaL(a) = Math.Max(erL(a) * Sa25sp(a) - 2 * myW.SpLJ(a).C(MyN) * Math.Sqrt(Sa25sp(a)), 0) 'modified for c=0 in Sept 2018

                Next a
            End If
            dB(0) = 0
            For a = 1 To myW.Nd
                dP = (myW.RES.EL(a - 1) - myW.RES.EL(a)) * (Spas(a - 1) + dSi(a)) / 2
                dB(a) = dB(a - 1) + dP
            Next

            ' The level-ground force above the wall top is added to every node from iSUR down.
            If dProp > 0 Then
                For a = Math.Max(myW.RES.iSUR(MyN), 0) To myW.Nd
                    dB(a) += dProp
                Next
            End If

        Else

            dAd = MyST.SurfaceR(0).Y
            For a = 1 To MyST.SurfaceR.GetUpperBound(0)
                dAd = Math.Max(dAd, MyST.SurfaceR(a).Y)

            Next
            ' On the right, the level-ground force is triggered when the wall top lies below the
            ' first right surface point.
            If MyST.WallTopActive < MyST.SurfaceR(0).Y Then

                dACP = ActiveP_LevelGround(MyN, MyST.SurfaceR(0).X, MyST.SurfaceR(0).Y, MyST.WallTopActive, 0.25, DS, 0, 0, MyWinst, APbeyondR, MyB, MySoils,
                                           tempUserCode, UseCustomLineMode, MyST, P3) 'COLH = AP
            End If
            mST.SurfaceL = New ModMain.Dpoint(1) {}

            mST.SurfaceL(0).X = MyST.SurfaceL(0).X
            mST.SurfaceL(0).Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
            mST.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
            mST.SurfaceL(1).Y = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y
            mST.SurfaceR = New ModMain.Dpoint(1) {}
            mST.SurfaceR(0).X = MyST.SurfaceR(0).X
            mST.SurfaceR(0).Y = MyST.SurfaceR(0).Y
            mST.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
            mST.SurfaceR(1).Y = MyST.SurfaceR(0).Y


            If MyST.Water.Mode <= 1 Or MyST.Water.Mode = 3 Then
                For a = 0 To myW.Nd
                    ddELA(a) = (1 - Math.Sin(myW.SpRI(a).Fr(MyN))) / (1 + Math.Sin(myW.SpRI(a).Fr(MyN)))
                    ' Right-side stresses are evaluated at the right face, MyWinst.X + MyWinst.W,
                    ' with the right water and right I/J springs.
                    erL(a) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W, myW.RES.EL(a), APbeyondR, myW.WpresR(a, MyN), mST, MyB, MyWinst, True, MyU,
                                 MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)


                    dSi(a) = Math.Max(erL(a) * ddELA(a) - 2 * myW.SpRI(a).C(MyN) * Math.Sqrt(ddELA(a)), 0) 'modified for c=0 in Sept 2018

                    Sa25sp(a) = (1 - Math.Sin(myW.SpRJ(a).Fr(MyN))) / (1 + Math.Sin(myW.SpRJ(a).Fr(MyN)))
                    Spas(a) = Math.Max(erL(a) * Sa25sp(a) - 2 * myW.SpRJ(a).C(MyN) * Math.Sqrt(Sa25sp(a)), 0)
                    SpL(a) = dSi(a)
                    SaL(a) = Spas(a)

                Next a
            Else
                Dim VIGS, dPix As Double
                VIGS = DS.Water(0).g * DS.ProjectInfo.ConvG

                For a = 0 To myW.Nd
                    ddELA(a) = (1 - Math.Sin(myW.SpRI(a).Fr(MyN))) / (1 + Math.Sin(myW.SpRI(a).Fr(MyN)))
                    dPix = Math.Max(APbeyondR - myW.RES.EL(a), 0) * VIGS
                    erL(a) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W, myW.RES.EL(a), APbeyondR, dPix, mST, MyB, MyWinst, True, MyU,
                                 MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)


                    dSi(a) = Math.Max(erL(a) * ddELA(a) - 2 * myW.SpRI(a).C(MyN) * Math.Sqrt(ddELA(a)), 0) 'modified for c=0 in Sept 2018

                    Sa25sp(a) = (1 - Math.Sin(myW.SpRJ(a).Fr(MyN))) / (1 + Math.Sin(myW.SpRJ(a).Fr(MyN)))
                    Spas(a) = Math.Max(erL(a) * Sa25sp(a) - 2 * myW.SpRJ(a).C(MyN) * Math.Sqrt(Sa25sp(a)), 0)
                    ddELA(a) = (1 - Math.Sin(myW.SpRI(a).Fr(MyN))) / (1 + Math.Sin(myW.SpRI(a).Fr(MyN)))
                    erL(a) = SVE(P3.Slabs, MyN, MyWinst.X + MyWinst.W, myW.RES.EL(a), APbeyondR, myW.WpresR(a, MyN), mST, MyB, MyWinst, True, MyU,
                                 MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

                    SpL(a) = Math.Max(erL(a) * ddELA(a) - 2 * myW.SpRI(a).C(MyN) * Math.Sqrt(ddELA(a)), 0) 'modified for c=0 in Sept 2018
                    Sa25sp(a) = (1 - Math.Sin(myW.SpRJ(a).Fr(MyN))) / (1 + Math.Sin(myW.SpRJ(a).Fr(MyN)))
                    SaL(a) = Math.Max(erL(a) * Sa25sp(a) - 2 * myW.SpRJ(a).C(MyN) * Math.Sqrt(Sa25sp(a)), 0) 'modified for c=0 in Sept 2018

                Next a
            End If

            dB(0) = 0
            For a = 1 To myW.Nd
                dP = (myW.RES.EL(a - 1) - myW.RES.EL(a)) * (Spas(a - 1) + dSi(a)) / 2
                dB(a) = dB(a - 1) + dP
            Next

            If dACP > 0 Then
                For a = Math.Max(myW.RES.iSUR(MyN), 0) To myW.Nd
                    dB(a) += dACP
                Next
            End If

        End If

        ' These lists collect nodes where the coefficient pressure is zero but the wedge still
        ' gives force.
        dArg = New List(Of Integer)
        dAF = New List(Of Double)

        For a = 1 To myW.Nd

            ' The pressure is back-calculated from the force gain: 2ΔF/Δh minus the J pressure
            ' above. With a gain of 5 over a height of 1 and a zero pressure above, this gives 10.
            If SpL(a) = 0 And SaL(a - 1) = 0 And dA(a) > 0 Then ' if no active pressure at this depth, use the active force difference from the wedge search
                dE = Math.Max(dA(a) - dA(a - 1), 0) 'calculate difference in force(dE) between this spring and spring 1 node above 
                dX2 = myW.RES.EL(a - 1) - myW.RES.EL(a) '(elev difference between springs)
                SpL(a) = Math.Max(dE * 2 / dX2 - SaL(a - 1), 0) 'dE/dh is average P and the difference between that and node 1 above divided by2 is P in 
                If DR_Side <= 0 Then 'left walls

                    If myW.SpLI(a).SoilIndex(MyN) <> myW.SpLJ(a).SoilIndex(MyN) Then 'determine Sa25 for a when the soils at node a are different

                        dSaj = (SpL(a) + 2 * myW.SpLI(a).C(MyN) * Math.Sqrt(ddELA(a))) / ddELA(a)
                        SaL(a) = Math.Max(Sa25sp(a) * dSaj - 2 * myW.SpLJ(a).C(MyN) * Math.Sqrt(Sa25sp(a)), 0)


                    Else 'if this is the stratified interchange then equate the 2 springs to the same value
                        SaL(a) = SpL(a)
                    End If
                Else ' Else is right wall

                    If myW.SpRI(a).SoilIndex(MyN) <> myW.SpRJ(a).SoilIndex(MyN) Then
                        dSaj = (SpL(a) + 2 * myW.SpRI(a).C(MyN) * Math.Sqrt(ddELA(a))) / ddELA(a)
                        SaL(a) = Math.Max(Sa25sp(a) * dSaj - 2 * myW.SpRJ(a).C(MyN) * Math.Sqrt(Sa25sp(a)), 0)


                    Else 'if this is the stratified interchange then equate the 2 springs to the same value
                        SaL(a) = SpL(a)
                    End If

                End If
                dAF.Add(dE)
                dArg.Add(a)

            End If
        Next


        ' At these nodes the cumulative coefficient force is replaced by the wedge force, so their
        ' dA/dB ratio is 1.
        If dAF.Count > 0 Then
            For a = 0 To dArg.Count - 1
                iArg = dArg(a)
                dB(iArg) = dA(iArg)
            Next

        End If

        UpdateWallSp = MyST.WedgeSettings.UseActivePressureSmoothing
        ' The implied wedge pressure may exceed the vertical stress by at most this factor before
        ' it is spread over more depth.
        LeftRightLimits = 3

        If Not UpdateWallSp Then '(WALLJOB) make sure that the USer scale factor is not exceeeded at the lower wall edge
            ' Pressure rating scales both springs at each node by dA/dB, so integrated pressure
            ' matches the wedge force; dA = 60 and dB = 50 give a factor of 1.2. Any DR_Side other
            ' than −1 writes the right springs.
            If MyST.WedgeSettings.UsePressureRatingMethod Then
                If DR_Side = -1 Then
                    For a = 0 To myW.Nd
                        If dB(a) > 0 Then
                            h1 = dA(a) / dB(a)
                            myW.SpLI(a).Sa(MyN) = SpL(a) * h1
                            myW.SpLJ(a).Sa(MyN) = SaL(a) * h1
                        Else
                            ' On the left a non-positive dB zeros the spring pressures; on the
                            ' right the existing values are left unchanged.
                            myW.SpLI(a).Sa(MyN) = 0
                            myW.SpLJ(a).Sa(MyN) = 0
                        End If
                    Next
                Else

                    For a = 0 To myW.Nd
                        If dB(a) > 0 Then
                            h1 = dA(a) / dB(a)
                            myW.SpRI(a).Sa(MyN) = SpL(a) * h1
                            myW.SpRJ(a).Sa(MyN) = SaL(a) * h1
                        End If
                    Next
                End If
            Else
                ActiveWedgePressureDeltaForceAdjust(MyN, myW, DR_Side, SpL, SaL, ddELA, Sa25sp, erL, dA) 'WALL JOB
            End If


        Else

            ' The smoothing path derives spring pressures directly from the wedge force
            ' increments.
            If DR_Side = -1 Then

                ' iTarget is the node at the left surface elevation, and i1 is the first node with
                ' positive wedge force.
                WedgeX = MyST.GetSurfaceELleft
                iTarget = MOD_Walls.Find_iAtEL(myW.RES.EL, WedgeX) 'find elev for left wedge
                i1 = Mod_Math.ArrayFind1stPositiveIndex(dA) ' find 1st positive value


                I3 = 1
                ' If wedge force first appears more than three nodes below the surface and its
                ' implied pressure exceeds 3 × SvL, that force is spread as a linear ramp from
                ' zero at the midpoint node i2 to h1 at i1.
                If i1 > iTarget + 3 Then 'try yo adjust the active wedge elevation downwards
                    i2 = CInt(0.5 * (i1 + iTarget))
                    h1 = 2 * dA(i1) / (myW.RES.EL(i1 - 1) - myW.RES.EL(i1))
                    If (h1 > myW.SvL(i1, MyN) * LeftRightLimits) Then '2 gives a safe setting 'h1 was = MyST.GetSurfaceELleft (test for negative dAF pressure ) but changed to active wall pressure
                        h1 = dA(i1) / (myW.RES.EL(i2) - myW.RES.EL(i1 - 1))

                        For a = i2 To i1
                            myW.SpLI(a).Sa(MyN) = h1 * (myW.RES.EL(i2) - myW.RES.EL(a)) / (myW.RES.EL(i2) - myW.RES.EL(i1)) 'CHANGE TO ZERO AT i2
                            AdjustJsoilSpringActivePressureFromI(myW.SpLI(a), MyN, myW.SpLJ(a), ddELA(a), Sa25sp(a)) 'WALL JOB
                        Next
                    End If
                    ' Differencing resumes below i1 whether or not the ramp was applied.
                    I3 = i1 + 1
                End If

                For a = I3 To myW.Nd

                    ' The force increment is inverted as a trapezoid, using the J pressure already
                    ' set at the node above. Only positive results overwrite, so a falling dA
                    ' keeps the earlier Sa.
                    h1 = 2 * (dA(a) - dA(a - 1)) / (myW.RES.EL(a - 1) - myW.RES.EL(a)) - myW.SpLJ(a - 1).Sa(MyN)
                    If h1 > 0 Then
                        myW.SpLI(a).Sa(MyN) = h1
                        AdjustJsoilSpringActivePressureFromI(myW.SpLI(a), MyN, myW.SpLJ(a), ddELA(a), Sa25sp(a)) 'WALL JOB
                    End If

                Next

                iTarget = Math.Max(iTarget, 0)

                ' I3 = Nd forces a final smoothing segment ending at the bottom node.
                i1 = myW.Nd
                I3 = myW.Nd

                ' Smoothing runs from iTarget to each node where the soil changes from that at
                ' iTarget, and to the last node. iTarget then moves up so the segments chain
                ' without overlap.
                For a = Math.Max(iTarget, 0) To myW.Nd
                    'REDISTRIBUTE WALL PRESSURES IF SOIL INTERFACE CHANGES BELOW ELEVATION OF MAX ACTIVE PRESSURE
                    If myW.SpLI(a).SoilIndex(MyN) <> myW.SpLJ(iTarget).SoilIndex(MyN) Or a = I3 Then
                        myW.Smooth_SPLI_l(MyN, iTarget, a, True, 10)
                        iTarget = a
                    End If
                Next

            Else
                WedgeX = MyST.GetSurfaceELright
                iTarget = MOD_Walls.Find_iAtEL(myW.RES.EL, WedgeX) 'find elev for right wedge
                i1 = Mod_Math.ArrayFind1stPositiveIndex(dA)
                I3 = 1
                ' On the right the ramp starts at iTarget itself rather than at a midpoint node.
                If i1 > iTarget + 3 Then
                    i2 = iTarget '(RIGHTS LOGIC HERE)
                    h1 = 2 * dA(i1) / (myW.RES.EL(i1 - 1) - myW.RES.EL(i1))
                    If (h1 > myW.SvR(i1, MyN) * LeftRightLimits) Then '2 gives a safe setting 'h1 was = MyST.GetSurfaceELleft (test for negative dAF pressure ) but changed to active wall pressure
                        h1 = dA(i1) / (myW.RES.EL(i2) - myW.RES.EL(i1 - 1))

                        For a = i2 To i1
                            myW.SpRI(a).Sa(MyN) = h1 * (myW.RES.EL(i2) - myW.RES.EL(a)) / (myW.RES.EL(i2) - myW.RES.EL(i1)) 'CHANGE TO ZERO AT i2 (RIGHTS LOGIC HERE)
                            AdjustJsoilSpringActivePressureFromI(myW.SpRI(a), MyN, myW.SpRJ(a), ddELA(a), Sa25sp(a)) 'WALL JOB
                        Next
                    End If
                    I3 = i1 + 1
                End If

                ' Same inversion as on the left, using right J pressures from the node above.
                For a = I3 To myW.Nd


                    h1 = 2 * (dA(a) - dA(a - 1)) / (myW.RES.EL(a - 1) - myW.RES.EL(a)) - myW.SpRJ(a - 1).Sa(MyN)
                    If h1 > 0 Then
                        myW.SpRI(a).Sa(MyN) = h1
                        AdjustJsoilSpringActivePressureFromI(myW.SpRI(a), MyN, myW.SpRJ(a), ddELA(a), Sa25sp(a)) 'WALL JOB
                    End If

                Next
                iTarget = Math.Max(iTarget, 0) '(RIGHTS LOGIC HERE)

                i1 = myW.Nd
                I3 = myW.Nd

                ' Same segment chaining as on the left, with Smooth_SPRI_R.
                For a = Math.Max(iTarget, 0) To myW.Nd
                    'REDISTRIBUTE WALL PRESSURES IF SOIL INTERFACE CHANGES BELOW ELEVATION OF MAX ACTIVE PRESSURE
                    If myW.SpRI(a).SoilIndex(MyN) <> myW.SpRJ(iTarget).SoilIndex(MyN) Or a = I3 Then
                        myW.Smooth_SPRI_R(MyN, iTarget, a, True, 10)
                        iTarget = a
                    End If
                Next

            End If

        End If


        ' An optimized result is kept when the bottom wedge force is at least 70% of the bottom
        ' coefficient force. Otherwise (for example, 60 against 100) a message is shown and the
        ' run restarts unoptimized. Because UseOptimizationB is then False, this check is skipped
        ' on the second pass, so at most one restart occurs.
        If UseOptimizationB Then
            If Not (dA(dA.GetUpperBound(0)) < 0.7 * dB(dB.GetUpperBound(0))) Then Exit Sub
            sTitl = Reports.lstr(5278) & vbCrLf
            sTitl = sTitl & Reports.lstr(5277)
            If Not DeepCalculator.IgnoreCalcMessages Then MsgBox(sTitl, , Reports.lstr(5276))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & sTitl)
            UseOptimizationB = False
            GoTo RestartCalculation
        End If


    End Sub


End Module
End Namespace
