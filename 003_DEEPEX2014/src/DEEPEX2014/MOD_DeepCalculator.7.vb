Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Finds passive resistance in front of the wall on sloping ground. R_Side is 1 for the right
    ''' side and -1 for the left. WedgeRX(j) receives the lowest wedge force found for a failure
    ''' plane based at node j, and xInt(j) receives the x where that wedge meets the surface.
    ''' </summary>
    Public Sub Calculate_PassiveP_Slope_Wall(ByVal MyN As Integer, ByVal R_Side As Integer, _
               ByRef myW As WallResults, ByRef GWT As GroundWaterStageData, ByRef MyST As Stage, ByRef MySTF As Stage, _
               ByRef MyB As Boring, ByVal PlaceInArray As Boolean, ByRef PP() As Double, ByRef MyU As Integer, _
               ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseOptimizationB As Boolean, _
               ByRef UseCustomLineMode As Boolean, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)

        'determine passive pressures using a single wedge that encompasses the entire slope failure
        'wedge so only ONE passive pressure is determined, at this stage it is the minimum passive pressure found on either side

        Dim i As Integer, myJmin As Double = 0.02, myJminRES As Double, myJ As Double, jstep As Double = 1
        Dim j As Double, ep As Double
        Dim MyFlag As Integer = 0
        Dim Nod As Double = myW.Nd
        Dim xInt() As Double = New Double(0 To Nod) {}
        Dim SelroraAverageTop() As Double = New Double(0 To Nod) {}
        Dim WedgeRX() As Double = New Double(0 To Nod) {}
        Dim aa As Double, bb As Double
        Dim temp As Double, temp1 As Double, temp2 As Double, tempJA As Double, bestJ As Double
        Dim upLevel As Double, htemp As Double
        Dim hb1Selrora As Double, hb2Selrora As Double
        Dim badj As Double
        Dim convU As Double = 1000 'set u to that in original function
        If MyU = 1 Then convU = 1 / DS.ProjectInfo.ConvC Else If MyU >= 2 Then convU = 1 / DS.ProjectInfo.ConvC
        Dim PassSlopeMin As Double = 0.75, PassSlopeMax As Double = 1.25
        PassSlopeMin = MyST.WedgeSettings.Wedge_PASmin
        PassSlopeMax = MyST.WedgeSettings.Wedge_PASmax
        ' A zero minimum falls back to 0.75. The maximum is then forced above the minimum so the
        ' trial range is never empty. For example, min 1.0 and max 0.8 becomes min 1.0 and max
        ' 1.1.
        If PassSlopeMin = 0 Then PassSlopeMin = 0.75
        PassSlopeMax = Math.Max(PassSlopeMax, PassSlopeMin)
        If PassSlopeMax = PassSlopeMin Then PassSlopeMax = PassSlopeMin + 0.1
        Dim WatLevLeft As Double, WatLevRight As Double
        MyST.GetLeftRightWaterElev(WatLevLeft, WatLevRight, myW.RES.x)

        If R_Side = 1 Then
            i = Find_iAtEL(myW, MyST.SurfaceR(0).Y)
            i = Math.Max(i, 0)
            Dim diff As Double
            ' When node i lies below the ground surface at the wall, diff adds the missing height
            ' so wedge heights are measured from the actual surface.
            If myW.RES.EL(i) < MyST.SurfaceR(0).Y Then diff = MyST.SurfaceR(0).Y - myW.RES.EL(i)

            ' Nodes at or above the surface have no soil in front of them, so they carry no wedge
            ' force.
            For j = 0 To i
                WedgeRX(j) = 0
            Next j

            If i < myW.Nd Then
                tempJA = 0.95 * (diff + myW.RES.EL(i) - myW.RES.EL(i + 1))
                temp2 = 5 * (diff + myW.RES.EL(i) - myW.RES.EL(j))
                For j = i + 1 To myW.Nd
                    '10102015 wedge angle method check described below:
                    'slope wedge angle is defined along the vertical line of the base of the wall (i.e.,
                    'not the design line. Consider a wedge whose base is defined by the top of a soil rank. 
                    'To maximize the wedge's tendency to slide, we want to increase the height of the failure
                    'wedge as much as possible. However, that doesn't apply to the density blocks - we really
                    'don't want to encompass substantially more dirt than that used at the soil rank in the 
                    'standard strength parameter check. This is the reason for adding the slope failure pattern 
                    'ranking based on soil density
                    tempJA = (diff + myW.RES.EL(i) - myW.RES.EL(j)) * PassSlopeMin * Math.Tan(Math.PI / 4# + myW.SpRJ(j).Fr(MyN) / 2) 'This statement Added 10102015
                    ' The trial range runs from the wall face out to wedge height times factor
                    ' times tan(45° + φ/2). For example, height 4 and φ = 30° gives tan 60° =
                    ' 1.732, so the range is 5.2 to 8.66 with the 0.75/1.25 defaults.
                    temp2 = (diff + myW.RES.EL(i) - myW.RES.EL(j)) * PassSlopeMax * Math.Tan(Math.PI / 4# + myW.SpRJ(j).Fr(MyN) / 2)   'This statement Added 10102015
                    ' More than 10 nodes down, the search narrows to ±0.1 of the height around the
                    ' previous best distance. The lower bound never drops below 0.7 of the height.
                    If UseOptimizationB And j > i + 10 Then
                        tempJA = Math.Max(bestJ - 0.1 * (diff + myW.RES.EL(i) - myW.RES.EL(j)), 0.7 * (diff + myW.RES.EL(i) - myW.RES.EL(j)))
                        temp2 = bestJ + 0.1 * (diff + myW.RES.EL(i) - myW.RES.EL(j))
                    End If
                    If myJminRES = 0 Then
                        myJminRES = 0.025 * myW.RES.L
                    End If
                    ' Large starting value so that the first accepted trial always replaces it.
                    WedgeRX(j) = 10000000000.0#
                    Dim tforceRes As Double = 0
                    ' The step is height / (1.5 × (nodes below + 20)), kept between 0.1 and 0.5.
                    ' It is also capped at a twentieth of the range, so each depth gets about 20
                    ' or more trials. For example, height 6 and 10 nodes gives 6/45 = 0.133.
                    myJminRES = Math.Max(0.1, (diff + myW.RES.EL(i) - myW.RES.EL(j)) / (1.5 * (j - i + 20)))
                    myJminRES = Math.Min(myJminRES, 0.5)
                    myJminRES = Math.Min(myJminRES, (Math.Abs(temp2 - tempJA) / 20))
                    ' Trial points are measured from the wall's back face, RES.x + W, on the right
                    ' side.
                    For myJ = myW.RES.x + Winst.W + tempJA To myW.RES.x + Winst.W + temp2 Step myJminRES
                        temp = Y_Surface(MyN, myJ, MyST, Winst, P3, False)
                        ' Rise over run of the line from the trial surface point down to the base
                        ' at node j.
                        temp1 = (temp - myW.RES.EL(j)) / (myJ - myW.RES.x - Winst.W)
                        tforceRes = Rx_Pass(MyN, Winst, MyST.Water, R_Side, myW.RES.EL(j), myW.RES.x + Winst.W, _
                                                          myJ, MyST, MySTF, MyB, 0, myJminRES, 0, MyFlag, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, myW, P3)
                        ' A trial counts only when MyFlag exceeds 1 after Rx_Pass. It is set back
                        ' to 1 here, so each later trial must raise it again.
                        If tforceRes < WedgeRX(j) And MyFlag > 1 Then
                            WedgeRX(j) = tforceRes
                            ' Negative wedge forces are treated as zero resistance.
                            WedgeRX(j) = Math.Max(WedgeRX(j), 0)
                            MyFlag = 1
                            xInt(j) = myJ
                            bestJ = myJ - myW.RES.x - Winst.W
                            hb1Selrora = 0.8 * (myJ - myW.RES.x - Winst.W)
                            hb2Selrora = 1.5 * (myJ - myW.RES.x - Winst.W)
                        End If
                        ' A line flatter than 1 in 4 ends the search for this depth.
                        If temp1 < 0.25 Then Exit For 'if pressures are that low, there will be no load surcharge effect
                        ' A zero run gives an infinite slope, and there is nothing further to try.
                        If Double.IsInfinity(temp1) Then Exit For
                    Next
                    tempJA = hb1Selrora
                    temp2 = hb2Selrora
                Next j
            End If
        End If

        If R_Side = -1 Then
            '**************************
            i = Find_iAtEL(myW, MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y)
            i = Math.Max(i, 0)
            Dim diff As Double
            If myW.RES.EL(i) < MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y Then diff = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y - myW.RES.EL(i)
            For j = 0 To i
                WedgeRX(j) = 0
            Next j

            If i < myW.Nd Then
                ' The left side mirrors the right: offsets are negative and x steps away from
                ' RES.x toward smaller values.
                tempJA = -0.95 * (diff + myW.RES.EL(i) - myW.RES.EL(i + 1))
                temp2 = -5 * (diff + myW.RES.EL(i) - myW.RES.EL(i + 1))
                For j = i + 1 To myW.Nd
                    WedgeRX(j) = 10000000000.0#
                    Dim tforceRes As Double = 0
                    '10102015 wedge angle method check described below:
                    'slope wedge angle is defined along the vertical line of the base of the wall (i.e.,
                    'not the design line. Consider a wedge whose base is defined by the top of a soil rank. 
                    'To maximize the wedge's tendency to slide, we want to increase the height of the failure
                    'wedge as much as possible. However, that doesn't apply to the density blocks - we really
                    'don't want to encompass substantially more dirt than that used at the soil rank in the 
                    'standard strength parameter check. This is the reason for adding the slope failure pattern 
                    'ranking based on soil density
                    tempJA = (diff + myW.RES.EL(i) - myW.RES.EL(j)) * PassSlopeMin * Math.Tan(Math.PI / 4# + myW.SpRJ(j).Fr(MyN) / 2) 'This statement Added 10102015
                    temp2 = (diff + myW.RES.EL(i) - myW.RES.EL(j)) * PassSlopeMax * Math.Tan(Math.PI / 4# + myW.SpRJ(j).Fr(MyN) / 2)   'This statement Added 10102015
                    If UseOptimizationB And j > i + 10 Then
                        tempJA = Math.Max(bestJ - 0.1 * (diff + myW.RES.EL(i) - myW.RES.EL(j)), 0.75 * (myW.RES.EL(i) - myW.RES.EL(j)))
                        temp2 = bestJ + 0.1 * (diff + myW.RES.EL(i) - myW.RES.EL(j))
                    End If
                    If myJminRES = 0 Then
                        myJminRES = 0.025 * myW.RES.L
                    End If

                    myJminRES = (diff + myW.RES.EL(i) - myW.RES.EL(j)) / (1.5 * (j - i + 30))
                    myJminRES = Math.Min(myJminRES, 0.5)
                    myJminRES = Math.Min(myJminRES, Math.Abs(temp2 - tempJA) / 20)
                    ' A zero step would make the For loop never end.
                    If myJminRES = 0 Then myJminRES = 0.1
                    For myJ = myW.RES.x - tempJA To myW.RES.x - temp2 Step -myJminRES
                        temp = Y_Surface(MyN, myJ, MyST, Winst, P3, False)
                        temp1 = (temp - myW.RES.EL(j)) / (myW.RES.x - myJ)
                        tforceRes = Rx_Pass(MyN, Winst, MyST.Water, R_Side, myW.RES.EL(j), myW.RES.x, myJ, _
                                                          MyST, MySTF, MyB, 0, myJminRES, 0, MyFlag, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, myW, P3)
                        If tforceRes < WedgeRX(j) And MyFlag > 1 Then
                            WedgeRX(j) = tforceRes
                            WedgeRX(j) = Math.Max(WedgeRX(j), 0)
                            MyFlag = 1
                            xInt(j) = myJ
                            bestJ = myW.RES.x - myJ
                            hb2Selrora = 1.5 * (myJ - myW.RES.x)
                            hb1Selrora = 0.8 * (myJ - myW.RES.x)
                        End If
                        If temp1 < 0.25 Then Exit For 'if pressures are that low, there will be no load surcharge effect
                        If Double.IsInfinity(temp1) Then Exit For
                    Next
                Next j
            End If
        End If

        '==============================
        Resist_Kp(MyN, myW, R_Side)
        '==============================
        Dim PPOINT() As Double
        ReDim PPOINT(myW.Nd)
        Dim PA() As Double
        ReDim PA(myW.Nd)
        Dim PP0() As Double
        ReDim PP0(myW.Nd)
        Dim PA2() As Double
        ReDim PA2(myW.Nd)
        Dim PP2() As Double
        ReDim PP2(myW.Nd)

        Dim MyS As New Stage
        Dim MyScopeGP As Double
        Dim LoadSurchargeLeft As Double, LoadSurchargeRight As Double

        ' Total soil force on this side before any wedge adjustment. It is compared at the end to
        ' decide whether limiting applies.
        Dim TESTINGFORCES As Object = MOD_PARATIE.SoilForceOnWallSide(myW, MyN, 0, myW.Nd, True, R_Side, False, 0) 'this is test only
        If R_Side = -1 Then
            Dim LoadSurcharge As Double
            ' aa is the surface elevation at the wall. htemp becomes the highest point anywhere on
            ' that surface.
            aa = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y 'STARTING SurfaceL elevation,event, dont change it for subsequent cals
            htemp = aa
            For j = 1 To MyST.SurfaceL.GetUpperBound(0)
                htemp = Math.Max(htemp, MyST.SurfaceL(j).Y)
            Next j
            ' Where ground at the wall stands above the active wall top, the soil above acts as a
            ' load. Its passive resistance is then added as a force from the excavation level
            ' down.
            If MyST.WallTopActive < aa Then 'then there is sloped ground above the active pressure and so far as 
                'any location on the wall below this point is concerned is actually just like a load 
                'this section adds the sloped stage temporarily to the load surcharge array so that it gets considered
                'in the remainder of the deep excavation; passive calcs are done ABOVE the wall top of
                'active, so we add the load at this location
                LoadSurcharge = PassiveP_LevelGround(MyN, MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X, aa, MyST.WallTopActive, _
                                    0.25, DS, LoadSurchargeLeft, LoadSurchargeRight, Winst, WatLevLeft, MyB, MySoils, tempUserCode, UseCustomLineMode, MyST, P3)
            End If
            ' A temporary stage with a flat surface at aa, so SVE gives vertical stress as if the
            ' ground were level at the wall.
            MyS.SurfaceL = New Dpoint(1) {}
            MyS.SurfaceL(0).X = MyST.SurfaceL(0).X
            MyS.SurfaceL(0).Y = aa
            MyS.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
            MyS.SurfaceL(1).Y = aa

            For j = 0 To myW.Nd
                If myW.RES.EL(j) <= aa Then
                    ' Rankine Kp = (1 + sin φ)/(1 − sin φ); φ = 30° gives 3. Pressure = σv·Kp +
                    ' 2c·√Kp. Nodes above aa stay zero.
                    Dim kP3 As Double = (1 + Math.Sin(myW.SpLI(j).Fr(MyN))) / (1 - Math.Sin(myW.SpLI(j).Fr(MyN)))
                    Dim wySVE As Double = SVE(P3.Slabs, MyN, myW.RES.x, myW.RES.EL(j), WatLevLeft, myW.WpresL(j, MyN), MyS, MyB, Winst, True, MyU, _
                                              MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                    PA(j) = wySVE * kP3 + 2 * myW.SpLI(j).c(MyN) * Math.Sqrt(kP3)
                    kP3 = (1 + Math.Sin(myW.SpLJ(j).Fr(MyN))) / (1 - Math.Sin(myW.SpLJ(j).Fr(MyN)))
                    PP0(j) = wySVE * kP3 + 2 * myW.SpLJ(j).c(MyN) * Math.Sqrt(kP3)
                End If
            Next j
            ' Second pass with the surface raised to its highest point. It fills PA2 and PP2,
            ' which are the bounds handed to PassiveP_Slope_LimitPressures.
            If htemp >= aa Then 'raise the surface to
                MyS.SurfaceL(0).X = MyST.SurfaceL(0).X
                MyS.SurfaceL(0).Y = htemp
                MyS.SurfaceL(1).X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                MyS.SurfaceL(1).Y = htemp
                For j = 0 To myW.Nd
                    If myW.RES.EL(j) <= htemp Then
                        Dim kP3 As Double = ReturnKP_LevelGround(myW.SpLI(j).Fr(MyN), Winst, MyST, LoadSurchargeLeft, LoadSurchargeRight)
                        Dim wySVE As Double = SVE(P3.Slabs, MyN, myW.RES.x, myW.RES.EL(j), WatLevLeft, myW.WpresL(j, MyN), MyS, MyB, Winst, True, MyU, _
                                  MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        PA2(j) = wySVE * kP3 + 2 * myW.SpLI(j).c(MyN) * Math.Sqrt(kP3)
                        kP3 = ReturnKP_LevelGround(myW.SpLJ(j).Fr(MyN), Winst, MyST, LoadSurchargeLeft, LoadSurchargeRight)
                        PP2(j) = wySVE * kP3 + 2 * myW.SpLJ(j).c(MyN) * Math.Sqrt(kP3)
                    End If
                Next j
            End If
            PPOINT(0) = 0
            For j = 1 To myW.Nd
                ' Trapezoid rule: layer thickness times the mean of PP0 at the upper node and PA
                ' at the lower node. For example, 0.5 × (20 + 30)/2 = 12.5 added to the running
                ' force.
                ep = (myW.RES.EL(j - 1) - myW.RES.EL(j)) * (PP0(j - 1) + PA(j)) / 2
                PPOINT(j) = PPOINT(j - 1) + ep
            Next j


            ' The slope surcharge is added equally to every cumulative force from the excavation
            ' node down.
            If LoadSurcharge > 0 Then
                For j = myW.RES.iExc(MyN) To myW.Nd
                    PPOINT(j) += LoadSurcharge
                Next j
            End If

        Else
            Dim LoadSurcharge As Double
            aa = MyST.SurfaceR(0).Y 'STARTING SURFACER elevation,event, dont change it for subsequent cals
            htemp = aa
            For j = 1 To MyST.SurfaceR.GetUpperBound(0)
                htemp = Math.Max(htemp, MyST.SurfaceR(j).Y)
            Next j
            If MyST.WallTopActive < MyST.SurfaceR(0).Y Then 'then there is sloped ground above the active pressure and so far as 
                'any location on the wall below this point is concerned is actually just like a load 
                'this section adds the sloped stage temporarily to the load surcharge array so that it gets considered
                'in the remainder of the deep excavation; passive calcs are done ABOVE the wall top of
                'active, so we add the load at this location
                LoadSurcharge = PassiveP_LevelGround(MyN, MyST.SurfaceR(0).X, MyST.SurfaceR(0).Y, MyST.WallTopActive, _
                                    0.25, DS, LoadSurchargeLeft, LoadSurchargeRight, Winst, WatLevRight, MyB, MySoils, tempUserCode, UseCustomLineMode, MyST, P3)
            End If
            MyS.SurfaceR = New Dpoint(1) {}
            MyS.SurfaceR(0).X = MyST.SurfaceR(0).X
            MyS.SurfaceR(0).Y = aa
            MyS.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
            MyS.SurfaceR(1).Y = aa

            For j = 0 To myW.Nd
                If myW.RES.EL(j) <= aa Then
                    Dim kP3 As Double = (1 + Math.Sin(myW.SpRI(j).Fr(MyN))) / (1 - Math.Sin(myW.SpRI(j).Fr(MyN)))
                    Dim wySVE As Double = SVE(P3.Slabs, MyN, Winst.X + Winst.W, myW.RES.EL(j), WatLevRight, myW.WpresR(j, MyN), MyS, MyB, Winst, True, MyU, _
                              MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                    PA(j) = wySVE * kP3 + 2 * myW.SpRI(j).c(MyN) * Math.Sqrt(kP3)
                    kP3 = (1 + Math.Sin(myW.SpRJ(j).Fr(MyN))) / (1 - Math.Sin(myW.SpRJ(j).Fr(MyN)))
                    PP0(j) = wySVE * kP3 + 2 * myW.SpRJ(j).c(MyN) * Math.Sqrt(kP3)
                End If
            Next j
            If htemp >= aa Then 'raise the surface to
                MyS.SurfaceR(0).X = MyST.SurfaceR(0).X
                MyS.SurfaceR(0).Y = htemp
                MyS.SurfaceR(1).X = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
                MyS.SurfaceR(1).Y = htemp
                For j = 0 To myW.Nd
                    If myW.RES.EL(j) <= htemp Then
                        Dim kP3 As Double = ReturnKP_LevelGround(myW.SpRI(j).Fr(MyN), Winst, MyST, LoadSurchargeLeft, LoadSurchargeRight)
                        Dim wySVE As Double = SVE(P3.Slabs, MyN, Winst.X + Winst.W, myW.RES.EL(j), WatLevRight, myW.WpresR(j, MyN), MyS, MyB, Winst, True, MyU, _
                            MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
                        PA2(j) = wySVE * kP3 + 2 * myW.SpRI(j).c(MyN) * Math.Sqrt(kP3)
                        kP3 = ReturnKP_LevelGround(myW.SpRJ(j).Fr(MyN), Winst, MyST, LoadSurchargeLeft, LoadSurchargeRight)
                        PP2(j) = wySVE * kP3 + 2 * myW.SpRJ(j).c(MyN) * Math.Sqrt(kP3)
                    End If
                Next j
            End If
            PPOINT(0) = 0
            ' Integration starts at the node at the surface elevation. Nodes above it keep the
            ' zero from ReDim.
            Dim startI As Integer = Find_iAtEL(myW, aa)
            startI = Math.Max(startI, 0)
            For j = startI + 1 To myW.Nd
                ep = (myW.RES.EL(j - 1) - myW.RES.EL(j)) * (PP0(j - 1) + PA(j)) / 2
                PPOINT(j) = PPOINT(j - 1) + ep
            Next j


            If LoadSurcharge > 0 Then
                For j = myW.RES.iExc(MyN) To myW.Nd
                    PPOINT(j) += LoadSurcharge
                Next j
            End If

        End If

        ' The pressure-rating method adjusts pressures using the wedge intersection points.
        ' Otherwise the net method is followed by scaling and smoothing.
        If MyST.WedgeSettings.UsePressureRatingMethod Then
            PassiveP_Slope_AdjustSoilPressures(MyN, myW, i, R_Side, WedgeRX, PPOINT, MyST, xInt, Winst, P3)

        Else
            Call PassiveP_Slope_AdjustSoilPressuresNetMethod(MyN, myW, R_Side, WedgeRX, PPOINT)
            'Mod for Strength Analysis Slope Lookup Failure
            Dim WAREA(myW.Nd) As Double
            Call Set_SoilForceArray(WAREA, myW, R_Side, MyN)
            ' If the wall's cumulative soil force at the bottom exceeds the wedge minimum, passive
            ' pressures are scaled down by their ratio. For example, 300 against 240 gives 0.8.
            ' Rounding to 3 decimals stops scaling over negligible differences.
            If Math.Round(WAREA(myW.Nd), 3) > Math.Round(WedgeRX(myW.Nd), 3) Then
                Dim rat As Double = WedgeRX(myW.Nd) / WAREA(myW.Nd)
                Call Multiply_PassPressures(myW, R_Side, MyN, rat)
            End If
            Call PassiveP_Slope_Wedge_SmoothSpikes(MyN, R_Side, 3, myW, WedgeRX)
            If MyST.WedgeSettings.SmoothPassivePressures Then
                PassiveP_NoiseAdaptiveSmoothing(MyN, R_Side, myW)
                'keep this below NoiseAdaptive Process as that process may result in stairsteps in the corrected hump
                PassiveP_AdaptiveLayerSmoothing(MyN, R_Side, myW)
                PassiveP_BottomUpNoiseFitting(myW, MyN, R_Side)
            End If
            '=============================

        End If
        ' Limits are applied only when the level-ground cumulative force matches the
        ' pre-adjustment total to 4 decimals.
        If Math.Round(TESTINGFORCES, 4) = Math.Round(PPOINT(myW.Nd), 4) Then

            Call PassiveP_Slope_LimitPressures(MyN, myW, R_Side, PA2, PP2)

        End If 'check that the full passive force has been mobilized


    End Sub


End Module
End Namespace
