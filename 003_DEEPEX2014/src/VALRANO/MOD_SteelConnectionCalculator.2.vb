' Runs LRFD base plate checks for a strut end plate bolted with two gauges of bolts at each
' flange: bolt shear and tension stress, required plate thickness, block shear of the plate, and
' bolt bearing. It also holds helpers for resistance factors and weld and plate strength.
' AutoDesign8TensionBasePlateBoltsLRFD calls Check8TensionBasePlateBoltsLRFD many times. It first
' steps the bolt diameter, then the plate thickness, then thickens further while shear fails, and
' ends with one last check. Each check overwrites RES.BasePlateRes, C.BasePlate.OK and
' C.BasePlate.ShearOK, and appends to RES.TextWarnings, so the flags reflect only the latest call.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports DeepEx

Namespace DEEPEX2014

Partial Module MOD_SteelConnectionCalculator


    '========================================================================
    '                BASE PLATE  or columns to pedestal
    '==========================================================================

    Partial Public Class SteelConnectionCalculator


        ''' <summary>
        ''' Returns the plate shear capacity for a pattern of N = 8 bolts laid out in a 4 x 2 grid.
        ''' For each bolt it builds the gross leg as thickness times the distance to the plate edge,
        ''' and the net leg by deducting hole diameters. It divides the resistance by I*J, the
        ''' number of bolts enclosed up to that bolt, which gives a per-bolt share. The least share
        ''' is capped by a bearing limit and multiplied by N.
        ''' </summary>
        Public Function RshearEndPlate4TBoltLRFD(ByVal MyB As Double, ByVal MyW As Double, ByVal MyT As Double, ByVal MyBoltD As Double, ByVal MyBoltDH As Double, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyPlateFy As Double, ByVal MyPlateFu As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal Ry As Double, ByVal Rx As Double) As Double
            'rsl = .9*(.6)*Fp*Tp * 2.5* d3, Fp= Yeild Stress of Plate, Tp is plate thickness, d3 is min distance to plate edge.
            'Book Equation is for One inch wide bolt group. Multiply by As to get bolt shear for given plate area
            'disregard effects of compression from bending stresses and assume bolt shear is small
            Dim I As Integer, J As Integer, K As Integer
            Dim D As Double, E As Double
            Dim MyLoc(4, 2) As Double
            Dim MyDist(4, 2) As Double
            Dim H As Double
            Dim N As Integer = 8 'number of bolts
            Dim MyBearA As Double, MyBearB As Double, Rcalc As Double
            Dim Rtot As Double = 0.0#
            ' From here MyBoltD is the hole size, so every net deduction below uses it. For
            ' example, a 0.75 in bolt with a 0.0625 allowance gives 0.8125.
            MyBoltD = MyBoltD + MyBoltDH
            ' Signs are dropped, so only magnitudes pick the load case. With Rx and Ry both
            ' non-negative, exactly one of the three loops below runs.
            Rx = Math.Abs(Rx)
            Ry = Math.Abs(Ry)
            D = Rx / N
            E = Ry / N
            ' The depth less one flange thickness is the flange centre-to-centre spacing, which is
            ' used as the distance between the two bolt groups.
            MyD1 = MyD1 - MyTf1
            'Set bolt distances in the tension flange direction
            MyLoc(1, 1) = (MyW - MyD1) / 2 - MyWBoff : MyLoc(2, 1) = MyLoc(1, 1) + 2 * MyWBoff 'First  row
            ' The second gauge shares the positions along W, so only the first column needs
            ' computing.
            MyLoc(1, 2) = MyLoc(1, 1) : MyLoc(2, 2) = MyLoc(2, 1) 'Second row
            ' Worked case: W = 20, D1 = 12 after the subtraction, and WBoff = 2. This gives
            ' positions 2 and 6 about the first flange and 14 and 18 about the second.
            MyLoc(3, 1) = MyLoc(1, 1) + MyD1 : MyLoc(4, 1) = MyLoc(2, 2) + MyD1 'First  row
            MyLoc(3, 2) = MyLoc(3, 1) : MyLoc(4, 2) = MyLoc(4, 1) 'Second row
            'Set bolt distances perpendicular to tension flange direction
            H = (MyB - MyBBoff) / 2
            ' The two gauges sit BBoff apart, centred across B. With B = 12 and BBoff = 6, the
            ' distances are 3 and 9.
            For I = 1 To 4
                MyDist(I, 1) = H
                MyDist(I, 2) = H + MyBBoff
            Next I
            ' This is a per-bolt limit of 0.9 Fy t times a reduced width. Across B it removes two
            ' holes, and along W (next line) it removes four. Each is taken as the smaller of that
            ' and 85% of the width.
            MyBearB = 0.9 * MyPlateFy * MyT * Math.Min(0.85 * MyB, MyB - 2 * MyBoltD) / N
            MyBearA = 0.9 * MyPlateFy * MyT * Math.Min(0.85 * MyW, MyW - 4 * MyBoltD) / N
            ' Starting at 1e9 lets the first bolt's result replace it.
            Rtot = 1.0E+09
            Dim MyTension, MyAvailT, MyBminusT, MyWminusT, PhiVn, PhiVnRN As Double
            ' After Abs, Rx >= 0 always holds, so this loop runs whenever Ry is zero, including
            ' when both loads are zero.
            If Rx >= 0 And Ry = 0 Then
                For I = 1 To 4
                    For J = 1 To 2
                        'For 2 gauges in the B direction(vertical)
                        MyBminusT = MyT * MyDist(I, J)
                        ' For bolt (I,J), MyT times the distance has (J - 1/2) holes deducted
                        ' across B and (I - 1/2) holes along W. For example, J = 2 deducts 1.5
                        ' hole diameters.
                        MyWminusT = MyT * MyLoc(I, J)
                        MyTension = MyBminusT - (MyBoltD * J - MyBoltD / 2) 'Tension plane length
                        MyAvailT = MyWminusT - (MyBoltD * I - MyBoltD / 2) 'Shear Plane length
                        ' When the net tension leg is at least 0.6 times the net shear leg, the
                        ' code adds gross shear yield to net tension rupture. Otherwise it adds
                        ' net shear rupture to gross tension yield. Both are scaled by 0.75 and
                        ' divided by I*J, so bolt (2,2) divides by 4.
                        If (MyTension >= 0.6 * MyAvailT) Then
                            Rcalc = 0.75 * (0.6 * MyPlateFy * MyWminusT + MyPlateFu * MyTension) / (I * J)
                        Else
                            Rcalc = 0.75 * (0.6 * MyPlateFu * MyAvailT + MyPlateFy * MyBminusT) / (I * J)
                        End If
                        If (Rcalc < Rtot) Then Rtot = Rcalc
                    Next J
                Next I
            End If

            If Rx = 0 And Ry > 0 Then
                For I = 1 To 4
                    For J = 1 To 2
                        MyBminusT = MyT * MyLoc(I, J)
                        MyWminusT = MyT * MyDist(I, J)
                        MyTension = MyBminusT - (MyBoltD * I - MyBoltD / 2) 'Tension plane length
                        MyAvailT = MyWminusT - (MyBoltD * J - MyBoltD / 2)   '2 Shear Planes
                        '--Determine tension area  --'
                        If (MyTension >= 0.6 * MyAvailT) Then
                            Rcalc = 0.75 * (0.6 * MyPlateFy * MyWminusT + MyPlateFu * MyTension) / (I * J)
                        Else
                            Rcalc = 0.75 * (0.6 * MyPlateFu * MyAvailT + MyPlateFy * MyBminusT) / (I * J)
                        End If
                        If (Rcalc < Rtot) Then Rtot = Rcalc
                    Next J
                Next
            End If
            ' With both loads present there is no case choice. The result is the smaller of a
            ' gross-yield sum factored by 0.75*0.6 and a net-rupture sum factored by 0.6375, each
            ' per I*J.
            If Rx > 0 And Ry > 0 Then
                For I = 1 To 4
                    For J = 1 To 2
                        MyBminusT = MyT * MyDist(I, J)
                        MyWminusT = MyT * MyLoc(I, J)
                        MyTension = MyBminusT - (MyBoltD * J - MyBoltD / 2)
                        MyAvailT = MyWminusT - (MyBoltD * I - MyBoltD / 2)
                        PhiVn = 0.75 * 0.6 * MyPlateFy * (MyWminusT + MyBminusT) / (I * J)
                        PhiVnRN = 0.6375 * MyPlateFu * (MyAvailT + MyTension) / (I * J)
                        Rcalc = Math.Min(PhiVn, PhiVnRN)
                        If (Rcalc < Rtot) Then Rtot = Rcalc
                    Next J
                Next
            End If
            ' Each load direction gets its own bearing cap, and combined load gets both. When both
            ' loads are zero, the loop result stands uncapped.
            If (Rx > 0 And Ry = 0) Then Rtot = Math.Min(Rtot, MyBearB)
            If (Rx = 0 And Ry > 0) Then Rtot = Math.Min(MyBearA, Rtot)
            If (Rx > 0 And Ry > 0) Then Rtot = Math.Min(Rtot, MyBearA) : Rtot = Math.Min(Rtot, MyBearB)
            ' Converts the governing per-bolt value back to a total for all N bolts.
            RshearEndPlate4TBoltLRFD = Rtot * N
        End Function
        ''' <summary>
        ''' Gives the bearing resistance per bolt from the clear distance to the plate edge along
        ''' the direction of the resultant load. The distance is capped at MyL1, limited to 2 Fu per
        ''' unit, and multiplied by t and d.
        ''' </summary>
        Public Function RBearingBoltLRFD(ByVal MyL1 As Double, ByVal MyL2 As Double, ByVal MyT As Double, ByVal MyBoltD As Double, ByVal MyFy As Double, ByVal MyFu As Double, ByVal Rx As Double, ByVal Ry As Double) As Double
            'psi=Min (Fu,2.0*Fup)
            'AIS 9th Ed P 5-27
            Dim Ang As Double, R As Double, L1 As Double
            R = ((Rx ^ 2 + Ry ^ 2) ^ 0.5)
            ' Acos gives an angle from 0 to pi. If Rx and Ry are both zero, Rx/R is 0/0 = NaN, so
            ' Ang is NaN, the test below is false, and MyL1 is used.
            Ang = System.Math.Acos(Rx / R)
            If Ang > 0 Then
                ' This is the distance to the edge at MyL2 measured along the load line. For Rx =
                ' Ry (45 degrees) and MyL2 = 3, the result is 3/0.707 = 4.24, and the next line
                ' caps it at MyL1.
                L1 = MyL2 / Math.Abs(Math.Sin(Ang))
            Else
                L1 = MyL1
            End If
            If L1 > MyL1 Then L1 = MyL1
            ' Measures clear distance from the hole edge. For example, MyL1 = 1.5 and d = 0.75
            ' give 1.125, so R = min(1.125 Fu, 2 Fu) * t * d.
            L1 = L1 - MyBoltD / 2.0#
            R = L1 * MyFu
            R = Math.Min(R, 2 * MyFu)
            R = R * MyT * MyBoltD
            RBearingBoltLRFD = R
        End Function

        ''' <summary>
        ''' Sizes bolts, then plate thickness, then adds thickness for shear, by repeated calls to
        ''' the check routine. It writes the chosen diameter and thickness to C.BasePlate and adds a
        ''' summary to RES.TextWarnings ahead of the final check's notes.
        ''' </summary>
        Sub AutoDesign8TensionBasePlateBoltsLRFD(ByRef C As SteelConnection, ByVal MyBoltType As Integer, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyPlateFy As Double, ByVal MyBlimit As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal MyBf1 As Double, ByVal MyTw1 As Double, ByVal MyTweld As Double, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVxx As Double, ByVal MyVyy As Double, ByVal MyP As Double, ByVal MyStrutFy As Double, ByRef RES As SteelConnectionResults)
            'Need Equation from Tom Murray Page CCM-5
            Dim I As Integer, MyBoltD As Double
            Dim MyBoltDx As Double, MyPlateT As Double
            Dim WRNG1 As String = ""
            Dim WRNG2 As String = ""
            Dim WRNG3 As String = ""
            Dim WRNG5 As String = ""
            ' WRNG5 starts as the bolt type label and later collects the weld note. Types 2 and 4
            ' only change this text; the search still runs with that type. Any other type leaves
            ' it empty.
            Select Case MyBoltType
                Case 1 : WRNG5 = "A325X"
                Case 2 : WRNG5 = "A490X ARE NOT PERMITTED"
                Case 3 : WRNG5 = "A325N"
                Case 4 : WRNG5 = "A490N ARE NOT PERMITTED"
            End Select

            ' During the diameter search the plate thickness is held at a trial 0.5 in.
            MyBoltDx = 0.5
            ' Tries diameters from 0.75 to 1.5 in in 1/8 in steps. If none passes, MyBoltD is left
            ' at 1.5.
            For I = 0 To 6
                MyBoltD = 0.75 + I * 0.125
                ' MyBoltDx is the trial plate thickness and goes in as MyT.
                Check8TensionBasePlateBoltsLRFD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyBoltDx, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx:=MyMxx, MyMyy:=MyMyy, MyVxx:=MyVxx, MyVyy:=MyVyy, MyP:=MyP, MyStrutFy:=MyStrutFy, RES:=RES)
                ' Reads the stresses from RES instead of C.BasePlate.OK, because the check leaves
                ' OK holding the thickness result. A failed shear check leaves the tension maximum
                ' at 0, so this test fails too.
                If RES.BasePlateRes.BoltShearStress <= RES.BasePlateRes.BoltShearStressMax AndAlso RES.BasePlateRes.BoltTensionStress <= RES.BasePlateRes.BoltTensionStressMax Then
                    WRNG2 = "NOTE: Autodesign for Base Plate Bolts converged. Bolts " & WRNG5 & ",Diameter= " & CStr(MyBoltD) & " in. "
                    WRNG2 = WRNG2 & vbCrLf
                    ' Setting the counter past the end ends the For loop after this pass.
                    I = 7
                Else
                    WRNG2 = "WARNING: Autodesign for Baseplate Bolts did not find solution because allowable bolt stresses are exceeded. Bolts " & WRNG5 & ",Diameter= " & CStr(MyBoltD) & " in. "
                    WRNG2 = WRNG2 & vbCrLf
                End If
            Next I

            ' Steps the thickness from 0.5 to 3.0 in by 0.25 with the chosen diameter. If none
            ' passes, the thickness stays at 3.0.
            For I = 0 To 10
                MyBoltDx = 0.5 + 0.25 * I
                Check8TensionBasePlateBoltsLRFD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyBoltDx, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx:=MyMxx, MyMyy:=MyMyy, MyVxx:=MyVxx, MyVyy:=MyVyy, MyP:=MyP, MyStrutFy:=MyStrutFy, RES:=RES)
                If C.BasePlate.OK Then
                    WRNG3 = "NOTE: Autodesign for Baseplate Thickness Converged. Plate Thickness=" & CStr(MyBoltDx) & " in."
                    WRNG3 = WRNG3 & vbCrLf
                    I = 11
                Else
                    WRNG3 = "WARNING: Autodesign for Baseplate Thickness did not find solution because allowable plate stresses are exceeded. Plate Thickness=" & CStr(MyBoltDx) & " in."
                    WRNG3 = WRNG3 & vbCrLf
                End If
            Next I

            'AT THIS STAGE CHECK THAT TWELDS ARE AT LEAST 60% OF WEB YIELD STRENGTH.
            Dim Rweld4 As Double = (0.9 * C.Strut.Fy * MyTw1) / (2 * RES.WeldStrengthStrut.faWeldsL)
            ' The weld size comes from 0.9 Fy tw over twice RES.WeldStrengthStrut.faWeldsL, as set
            ' by the last check's WeldStrength call, and is then scaled by 1/16.
            Rweld4 = Rweld4 / 16
            If C.tWelds < Rweld4 Then
                ' Rounds up to the next sixteenth. For example, 0.27 gives 4.32 + 0.5 = 4.82,
                ' which rounds to 5, so 5/16. Math.Round defaults to banker's rounding, so an
                ' exact whole count n gives n + 0.5, which rounds to the even neighbour.
                C.tWelds = (Math.Round(Rweld4 * 16 + 0.5, 0)) / 16
                WRNG5 = WRNG5 & "NOTE: Strut to End-Plate Weld Size Determined by 60% of Strut Web Strength : " & CStr(Math.Round(Rweld4, 4)) & " in, Selected Welds= " & CStr(C.tWelds) & " in."
                WRNG5 = WRNG5 & vbCrLf
            End If
            ' RES.TweldsMin only ever grows, so it keeps the largest requirement seen across
            ' checks.
            RES.TweldsMin = Math.Max(RES.TweldsMin, Rweld4)
            Dim SHRWRN As String = ""
            ' Continues from the thickness the previous loop ended on, adding 0.25 up to nine
            ' times, so the plate can reach that value plus 2.25 in.
            If C.BasePlate.ShearOK = False Then
                For I = 0 To 8
                    MyBoltDx = MyBoltDx + 0.25
                    Check8TensionBasePlateBoltsLRFD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyBoltDx, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx:=MyMxx, MyMyy:=MyMyy, MyVxx:=MyVxx, MyVyy:=MyVyy, MyP:=MyP, MyStrutFy:=MyStrutFy, RES:=RES)
                    If C.BasePlate.ShearOK = True Then
                        SHRWRN = ""
                        I = 9
                    Else
                        SHRWRN = "WARNING: End Plate Autodesign did not find a reasonable plate thickness for shear capacity."
                    End If
                Next
            End If
            ' WRNG1 is empty, so the summary is simply the bolt, thickness, weld and shear texts
            ' in that order.
            WRNG1 = WRNG1 & WRNG2 & WRNG3 & WRNG5 & SHRWRN
            RES.TextWarnings.Add(WRNG1)
            C.BasePlate.T = MyBoltDx
            C.BasePlate.BoltD = MyBoltD
            ' The final check runs after the summary warning, so its notes follow it.
            Check8TensionBasePlateBoltsLRFD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyBoltDx, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx:=MyMxx, MyMyy:=MyMyy, MyVxx:=MyVxx, MyVyy:=MyVyy, MyP:=MyP, MyStrutFy:=MyStrutFy, RES:=RES)
            ' Bearing length is taken as flange thickness plus the chosen plate thickness.
            RES.Nbear = MyTf1 + MyBoltDx
        End Sub

        ''' <summary>
        ''' Checks one trial diameter and thickness. In order it runs the bolt stress check, the
        ''' required plate thickness, the weld size against web strength, the plate block shear, and
        ''' bolt bearing. Each stage writes to RES and TextWarnings, and sets C.BasePlate.OK or
        ''' ShearOK.
        ''' </summary>
        Sub Check8TensionBasePlateBoltsLRFD(ByRef C As SteelConnection, ByVal MyBoltD As Double, ByVal MyBoltType As Integer,
                             ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyT As Double, ByVal MyPlateFy As Double, ByVal MyBlimit As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal MyBf1 As Double, ByVal MyTw1 As Double, ByVal MyTweld As Double, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVxx As Double, ByVal MyVyy As Double, ByVal MyP As Double, ByVal MyStrutFy As Double, ByRef RES As SteelConnectionResults)
            'Need Equation from Tom Murray Page CCM-5
            WeldStrength(C, RES)
            ' WeldStrength runs first so that RES.WeldStrengthStrut is current for the weld check
            ' further down.
            Dim MyBoltA As Double, MyFt As Double, MyFvm As Double, MyFvt As Double
            Dim MyWf As Double, MyAvailFt As Double, MyAvailFv As Double
            ' Area uses the nominal diameter with no hole allowance. A 0.75 in bolt gives 0.4418.
            MyBoltA = Math.PI * MyBoltD ^ 2 / 4

            'Straight out horizontal tension
            MyFt = Math.Abs(MyMxx) * 12 / (MyD1 - MyTf1)
            ' MyFt starts as the flange force 12|Mxx|/(d - tf). The Myy lever arm is BBoff plus a
            ' third of the narrower of Blimit and Bf1.
            Dim A1 As Double = MyBBoff
            Dim A2 As Double
            A2 = Math.Min(MyBlimit, MyBf1) / 3
            A1 = A2 + A1
            ' Half of each moment force is taken. A negative MyP adds half its magnitude, and the
            ' sum is split over 3. Worked case: Mxx = 100, d = 13, tf = 1, Myy = 0, P = 0 gives
            ' 1200/12 = 100, then 50, then 16.67. Over 0.4418 that is 37.7 ksi of bolt tension.
            MyFt = MyFt / 2 + Math.Abs(MyMyy) * 12 / A1 / 2
            If MyP < 0 Then MyFt = MyFt + Math.Abs(MyP) / 2
            MyFt = MyFt / 3
            MyWf = MyFt
            ' The shear resultant is shared by 8 bolts here. Plate bearing further down divides by
            ' 16.
            MyFvm = (MyVxx ^ 2 + MyVyy ^ 2) ^ 0.5 / 8
            MyWf = MyWf / MyBoltA
            MyFvt = MyFvm / MyBoltA
            Dim RTCALC As Double
            RTCALC = FShearBoltLRFD(MyBoltType, 0.75)
            RES.BasePlateRes.BoltShearStress = MyFvt
            RES.BasePlateRes.BoltShearStressMax = RTCALC
            RES.BasePlateRes.BoltTensionStress = MyWf
            ' The tension maximum is reset to 0 and only filled when shear passes, so a shear
            ' failure also reads as a tension failure in the autodesign loop.
            RES.BasePlateRes.BoltTensionStressMax = 0
            If MyFvt <= RTCALC Then
                C.BasePlate.OK = True
                ' The allowable tension is requested with the computed shear stress passed in, so
                ' it is found only after shear is known.
                MyAvailFt = FTensionBoltLRFD(MyBoltType, MyFvt, 0.75)
                RES.BasePlateRes.BoltTensionStressMax = MyAvailFt
                If MyAvailFt >= MyWf Then
                    C.BasePlate.OK = True
                    RES.TextWarnings.Add("NOTE: Base Plate Bolts Adequate. Bolt Tension= " & CStr(Math.Round(MyWf, 2)) & " ksi < Allowable Tension=" & CStr(Math.Round(MyAvailFt, 2)) & " ksi, Shear= " & CStr(Math.Round(MyFvt, 2)) & " ksi < Allowable Shear= " & CStr(Math.Round(RTCALC, 2)) & " ksi.")
                Else
                    C.BasePlate.OK = False
                    RES.TextWarnings.Add("WARNING: Base Plate Bolts NOT Adequate. Bolt Tension= " & CStr(Math.Round(MyWf, 2)) & " ksi > Allowable Tension=" & CStr(Math.Round(MyAvailFt, 2)) & " ksi, Shear= " & CStr(Math.Round(MyFvt, 2)) & " ksi < Allowable Shear= " & CStr(Math.Round(RTCALC, 2)) & " ksi.")
                End If
            Else
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: Base Plate Bolts are NOT Adequate. Bolt Shear= " & CStr(Math.Round(MyFvt, 2)) & " ksi> Allowable Shear= " & CStr(Math.Round(RTCALC, 2)) & " ksi.")
            End If

            'CHECK BASEPLATE THICKNESS
            Dim t As Double, N As Double
            Dim A As Double
            Dim m As Double
            Dim b As Double
            Dim Ca As Double

            Dim MyFpLimit As Double
            Dim MyEdgeDist As Double

            Dim Rn As Double

            ' The effective plate width is the smallest of the plate width B, the flange width
            ' plus one, and Blimit.
            b = Math.Min(MyB, (MyBf1 + 1))
            b = Math.Min(b, MyBlimit)
            Ca = CaBasePlateBoltsLRFD(MyBoltType, MyStrutFy, MyPlateFy)
            ' A is the square root of the flange-to-plate width ratio. m is flange area over web
            ' area, with the web depth taken as d - 2tf.
            A = (Math.Min(MyBlimit, MyBf1) / b) ^ 0.5
            m = Math.Min(MyBf1, MyBlimit) * MyTf1 / ((MyD1 - 2 * MyTf1) * MyTw1)
            N = MyWBoff
            ' N is the distance from flange to bolt row, and a value above 2.5 in only adds a
            ' warning.
            If N > 2.5 Then RES.TextWarnings.Add("WARNING: Distance from strut tension flange to first row of bolts is greater than 2.5 in as Required at LRFD Vol II Pg 10-31.")

            ' The effective edge distance subtracts a quarter bolt diameter and 0.707 times the
            ' weld size from the row distance.
            MyEdgeDist = N - MyBoltD / 4 - 0.707 * MyTweld
            MyFpLimit = Ca * A * (m ^ (1 / 3)) * (MyEdgeDist / MyBoltD) ^ 0.25
            ' The 4 and /4 cancel, so Rn is the stress factor times the per-bolt-group tension
            ' force times the effective edge distance.
            Rn = MyFpLimit * MyFt * 4 * MyEdgeDist / 4

            Dim BmBack As Double
            ' The lever arm is the diagonal from the gauge line to the bolt row, divided by 4.17.
            BmBack = ((MyBlimit - 2 * MyBBoff) ^ 2 + N ^ 2) ^ 0.5 / 4.17
            ' Required thickness is the square root of 4 Rn times the lever arm over 0.9 Fy b.
            t = (4 * Rn * BmBack / (0.9 * MyPlateFy * b)) ^ 0.5

            t = Math.Max(t, 0.5)
            ' The thickness has a floor of 0.5 in and gets a 10% increase for members deeper than
            ' 14.
            If MyD1 > 14 Then t = 1.1 * t
            ' This overwrites the OK flag set by the bolt checks above, so after this sub
            ' C.BasePlate.OK holds only the plate thickness result, and the autodesign thickness
            ' loop stops on that; the bolt loop reads the bolt stresses in RES instead.
            If t <= MyT Then
                C.BasePlate.OK = True
                RES.TextWarnings.Add("NOTE: End Plate Adequate, Thickness= " & CStr(Math.Round(MyT, 3)) & " in >= Required Thickness= " & CStr(Math.Round(t, 3)) & "in.")
            Else
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: End Plate NOT Adequate, Thickness= " & CStr(Math.Round(MyT, 3)) & " in < Required Thickness= " & CStr(Math.Round(t, 3)) & "in.")
            End If
            RES.BasePlateRes.Trequired = t
            'AT THIS STAGE CHECK THAT TWELDS ARE AT LEAST 60% OF WEB YIELD STRENGTH.
            Dim Rweld4 As Double = (0.9 * C.Strut.Fy * MyTw1) / (2 * RES.WeldStrengthStrut.fyWeldsL)
            Rweld4 = Rweld4 / 16
            ' Here an undersized weld only adds a warning; C.tWelds is changed only in the
            ' autodesign routine.
            If C.tWelds < Rweld4 Then
                RES.TextWarnings.Add("WARNING: Existing Welds: " & CStr(Math.Round(C.tWelds, 4)) & " in from Strut to End Plate must develop at least 60% of Web Strength. Min weld size= " & CStr(Rweld4) & " in.")
            End If
            RES.TweldsMin = Math.Max(RES.TweldsMin, Rweld4)
            Dim MySHEAR As Double
            MySHEAR = (MyVxx ^ 2 + MyVyy ^ 2) ^ 0.5
            Dim Rs As Double
            ' MyVxx goes in as Ry and MyVyy as Rx, the hole allowance is 0.0625, and Bolt8TSpace
            ' is the spacing between paired bolts along W.
            Rs = RshearEndPlate8TBoltLRFD(MyB, MyW, MyT, MyBoltD, 0.0625, MyWBoff, MyBBoff, MyPlateFy, C.BasePlate.Fu, MyD1, MyTf1, MyVxx, MyVyy, C.BasePlate.Bolt8TSpace)
            If Rs >= MySHEAR Then
                RES.TextWarnings.Add("NOTE: Existing End Plate shear capacity = " & CStr(Math.Round(Rs, 2)) & " k >= Required plate shear = " & CStr(Math.Round(MySHEAR, 2)) & " k.")
                C.BasePlate.ShearOK = True
            Else
                RES.TextWarnings.Add("WARNING: Existing End Plate NOT ADEQUATE. Shear capacity = " & CStr(Math.Round(Rs, 2)) & " k < Required Plate Shear = " & CStr(Math.Round(MySHEAR, 2)) & " k.")
                C.BasePlate.ShearOK = False
            End If
            RES.BasePlateRes.Shear = MySHEAR
            RES.BasePlateRes.ShearMax = Rs

            'check bearing of plate on bolts
            Dim Rba As Double

            Dim BearA1 As Double, BearA2 As Double

            'Length for bearing where Addtional stresses reduce shear/bearing resistance
            BearA1 = (MyW - MyD1) / 2 - MyWBoff - C.BasePlate.Bolt8TSpace
            ' BearA1 is the bearing length along W. It is capped by twice the row distance, by the
            ' bolt pair spacing, and by the gap between the inner rows, so that bearing regions of
            ' neighbouring bolts do not overlap.
            BearA1 = Math.Min(BearA1, 2 * MyWBoff)
            BearA1 = Math.Min(BearA1, C.BasePlate.Bolt8TSpace) ' to avoid overlapping bearing check
            BearA1 = Math.Min(BearA1, Math.Abs(MyD1 - 2 * (MyWBoff + C.BasePlate.Bolt8TSpace))) ' to avoid overlapping bearing check
            BearA2 = MyB - MyBBoff 'corner cut

            ' Loads go in per bolt over 16 bolts. Plate Fy fills the MyFy argument and
            ' C.BasePlate.Fu supplies Fu.
            Rba = RBearingBoltLRFD(BearA1, BearA2, MyT, MyBoltD, MyPlateFy, C.BasePlate.Fu, MyVxx / 16, MyVyy / 16)

            MySHEAR = (MyVxx ^ 2 + MyVyy ^ 2) ^ 0.5 / 16

            RES.BasePlateRes.BoltBearing = MySHEAR
            RES.BasePlateRes.BoltBearingMax = Rba
            ' A bearing failure clears ShearOK from the plate shear check above, so ShearOK
            ' ends as the result of both checks.
            If Rba < MySHEAR Then
                RES.TextWarnings.Add("WARNING: End Plate Not Good. Extreme Bearing Force from Bolts= " & CStr(Math.Round(MySHEAR, 2)) & " k/ Bolt < Allowable Bear = " & CStr(Math.Round(Rba, 2)) & " k/ Bolt.")
                C.BasePlate.ShearOK = False
            Else
                RES.TextWarnings.Add("NOTE: Extreme Bearing Force at End Plate from Bolts= " & CStr(Math.Round(MySHEAR, 2)) & " k/ Bolt >= Allowable Bear = " & CStr(Math.Round(Rba, 2)) & " k/ Bolt.")
            End If
        End Sub
        ''' <summary>
        ''' Works like the 4-bolt version but with four bolts per flange along W and N = 16. Worked
        ''' case: W = 24, D1 = 12 after the subtraction, WBoff = 2 and MyGv = 3. This gives
        ''' positions 1, 4, 8 and 11 about the first flange and 13, 16, 20 and 23 about the second.
        ''' </summary>
        Public Function RshearEndPlate8TBoltLRFD(ByVal MyB As Double, ByVal MyW As Double, ByVal MyT As Double, ByVal MyBoltD As Double, ByVal MyBoltDH As Double, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyPlateFy As Double, ByVal MyPlateFu As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal Ry As Double, ByVal Rx As Double, ByVal MyGv As Double) As Double
            'rsl = .9*(.6)*Fp*Tp * 2.5* d3, Fp= Yeild Stress of Plate, Tp is plate thickness, d3 is min distance to plate edge.
            'Book Equation is for One inch wide bolt group. Multiply by As to get bolt shear for given plate area
            'disregard effects of compression from bending stresses and assume bolt shear is small
            Dim I As Integer, J As Integer, K As Integer
            Dim D As Double, E As Double
            Dim MyLoc(8, 2) As Double
            Dim MyDist(8, 2) As Double
            Dim H As Double
            Dim N As Integer = 16 'number of bolts
            Dim MyBearA As Double, MyBearB As Double, Rcalc As Double
            Dim Rtot As Double = 0.0#
            MyBoltD = MyBoltD + MyBoltDH
            Rx = Math.Abs(Rx)
            Ry = Math.Abs(Ry)
            D = Rx / N
            E = Ry / N
            MyD1 = MyD1 - MyTf1
            'Set bolt distances in the tension flange direction
            MyLoc(1, 1) = (MyW - MyD1) / 2 - MyWBoff - MyGv : MyLoc(2, 1) = MyLoc(1, 1) + MyGv : MyLoc(3, 1) = MyLoc(2, 1) + 2 * MyWBoff : MyLoc(4, 1) = MyLoc(3, 1) + MyGv 'First  row
            MyLoc(5, 1) = (MyW - MyD1) / 2 + MyD1 - MyWBoff - MyGv : MyLoc(6, 1) = MyLoc(5, 1) + MyGv : MyLoc(7, 1) = MyLoc(6, 1) + 2 * MyWBoff : MyLoc(8, 1) = MyLoc(7, 1) + MyGv 'First  row
            For I = 1 To 8 : MyLoc(I, 2) = MyLoc(I, 1) : Next I
            'Set bolt distances perpendicular to tension flange direction
            H = (MyB - MyBBoff) / 2
            For I = 1 To 8
                MyDist(I, 1) = H
                MyDist(I, 2) = H + MyBBoff
            Next I
            MyBearB = 0.9 * MyPlateFy * MyT * Math.Min(0.85 * MyB, MyB - 2 * MyBoltD) / N
            MyBearA = 0.9 * MyPlateFy * MyT * Math.Min(0.85 * MyW, MyW - 4 * MyBoltD) / N
            Rtot = 1.0E+09
            Dim MyTension, MyAvailT, MyBminusT, MyWminusT, PhiVn, PhiVnRN As Double
            ' As in the 4-bolt version, Abs leaves exactly one of the three loops to run, and Ry =
            ' 0 selects this one.
            If Rx >= 0 And Ry = 0 Then
                For I = 1 To 8
                    For J = 1 To 2
                        'For 2 gauges in the B direction(vertical)
                        MyBminusT = MyT * MyDist(I, J)
                        MyWminusT = MyT * MyLoc(I, J)
                        MyTension = MyBminusT - (MyBoltD * J - MyBoltD / 2) 'Tension plane length
                        MyAvailT = MyWminusT - (MyBoltD * I - MyBoltD / 2) 'Shear Plane length
                        If (MyTension >= 0.6 * MyAvailT) Then
                            Rcalc = 0.75 * (0.6 * MyPlateFy * MyWminusT + MyPlateFu * MyTension) / (I * J)
                        Else
                            Rcalc = 0.75 * (0.6 * MyPlateFu * MyAvailT + MyPlateFy * MyBminusT) / (I * J)
                        End If
                        If (Rcalc < Rtot) Then Rtot = Rcalc
                    Next J
                Next I
            End If

            If Rx = 0 And Ry > 0 Then
                For I = 1 To 8
                    For J = 1 To 2
                        MyBminusT = MyT * MyLoc(I, J)
                        MyWminusT = MyT * MyDist(I, J)
                        MyTension = MyBminusT - (MyBoltD * I - MyBoltD / 2) 'Tension plane length
                        MyAvailT = MyWminusT - (MyBoltD * J - MyBoltD / 2)   '2 Shear Planes
                        '--Determine tension area  --'
                        If (MyTension >= 0.6 * MyAvailT) Then
                            Rcalc = 0.75 * (0.6 * MyPlateFy * MyWminusT + MyPlateFu * MyTension) / (I * J)
                        Else
                            Rcalc = 0.75 * (0.6 * MyPlateFu * MyAvailT + MyPlateFy * MyBminusT) / (I * J)
                        End If
                        If (Rcalc < Rtot) Then Rtot = Rcalc
                    Next J
                Next
            End If
            If Rx > 0 And Ry > 0 Then
                For I = 1 To 8
                    For J = 1 To 2
                        MyBminusT = MyT * MyDist(I, J)
                        MyWminusT = MyT * MyLoc(I, J)
                        MyTension = MyBminusT - (MyBoltD * J - MyBoltD / 2)
                        MyAvailT = MyWminusT - (MyBoltD * I - MyBoltD / 2)
                        PhiVn = 0.75 * 0.6 * MyPlateFy * (MyWminusT + MyBminusT) / (I * J)
                        PhiVnRN = 0.6375 * MyPlateFu * (MyAvailT + MyTension) / (I * J)
                        Rcalc = Math.Min(PhiVn, PhiVnRN)
                        If (Rcalc < Rtot) Then Rtot = Rcalc
                    Next J
                Next
            End If
            If (Rx > 0 And Ry = 0) Then Rtot = Math.Min(Rtot, MyBearB)
            If (Rx = 0 And Ry > 0) Then Rtot = Math.Min(MyBearA, Rtot)
            ' Combined load is capped by both bearing limits. Zero load in both directions keeps
            ' the loop result alone.
            If (Rx > 0 And Ry > 0) Then
                Rtot = Math.Min(Rtot, MyBearA)
                Rtot = Math.Min(Rtot, MyBearB)
            End If
            RshearEndPlate8TBoltLRFD = Rtot * N
        End Function

        ''' <summary>
        ''' Codes 1 to 4 map to labels with a trailing space, and any other code gives "N/A ".
        ''' </summary>
        Function BoltDesignation(ByVal MyType As Integer) As String
            BoltDesignation = "N/A "
            Select Case MyType
                Case 1 : BoltDesignation = "A325X "
                Case 2 : BoltDesignation = "A490X "
                Case 3 : BoltDesignation = "A325N "
                Case 4 : BoltDesignation = "A490N "
            End Select
        End Function


        Sub DesignDoubleWebAngles(ByRef C As SteelConnection)


        End Sub

        ''' <summary>
        ''' Design codes 0 and 3 use phi = 0.5, and codes 1, 2 and 4 use 0.75. Any other code leaves
        ''' PHI at 0, so the strength returned is 0.
        ''' </summary>
        Public Shared Function WeldStrengthDesignAxialOrShear(ByRef L As Double, ByRef tWeld As Double, ByRef WeldDesignation As Integer, ByRef MyI As ProjectInformation, ByRef MyDesignCode As Integer) As Double
            Dim PHI As Double
            Select Case MyDesignCode
                Case 0 : PHI = 0.5
                Case 1 : PHI = 0.75
                Case 2 : PHI = 0.75
                Case 3 : PHI = 0.5
                Case 4 : PHI = 0.75
            End Select
            WeldStrengthDesignAxialOrShear = WeldStrengthUltimateAxialOrShear(L, tWeld, WeldDesignation, MyI, PHI)
        End Function
        ''' <summary>
        ''' Returns True for codes 0, 3 and 4 and False for 1 and 2. With no declared return type,
        ''' any other code returns Nothing.
        ''' </summary>
        Public Shared Function IsASD(ByRef MyDesignCode As Integer)
            Select Case MyDesignCode
                Case 0 : IsASD = True
                Case 1 : IsASD = False
                Case 2 : IsASD = False
                Case 3 : IsASD = True
                Case 4 : IsASD = True
            End Select
        End Function
        ''' <summary>
        ''' The unit stress is PHI times 0.6 times 70 or 80 for designations 0 and 1, and zero
        ''' otherwise. It is multiplied by weld size and length. Worked case: 0.75*0.6*70 = 31.5,
        ''' and with t = 0.25 and L = 10 the result is 78.75.
        ''' </summary>
        Public Shared Function WeldStrengthUltimateAxialOrShear(ByRef L As Double, ByRef tWeld As Double, ByRef WeldDesignation As Integer, ByRef MyI As ProjectInformation, ByRef PHI As Double) As Double
            ' Value in Kips per linear metric inch, supporting parralel or tangential line.stress per inch, N/L
            's = N/L
            '  t= s/(.707*Fexx)  gives weld size for Fexx = 70 Ksi
            'use SIMPLE Stresses at  N/L,P/(wa) = t*Fexx
            ' N = axial load, P/wa
            Select Case WeldDesignation
                Case 0
                    WeldStrengthUltimateAxialOrShear = PHI * 0.6 * 70
                Case 1
                    WeldStrengthUltimateAxialOrShear = PHI * 0.6 * 80
            End Select
            Dim MyT As Double, ML As Double
            ' For unit systems above 1, size and length are scaled by Dx and the result is divided
            ' by F, which keeps the stress constant in its original units.
            If (MyI.UnitSystem > 1) Then
                Dim myUnitConv As ModMain.UnitConversion = DetermineUnitConvertor(MyI.UnitSystem, 1)
                MyT = tWeld * (myUnitConv.Dx)
                ML = L * (myUnitConv.Dx)
                WeldStrengthUltimateAxialOrShear = MyT * WeldStrengthUltimateAxialOrShear * ML
                WeldStrengthUltimateAxialOrShear = WeldStrengthUltimateAxialOrShear * (1 / myUnitConv.F)
            Else
                WeldStrengthUltimateAxialOrShear = tWeld * WeldStrengthUltimateAxialOrShear * L
            End If
        End Function

        ''' <summary>
        ''' Phi is 0.6 for codes 0 and 3 and 0.9 for codes 1, 2 and 4, times 0.6 L T Fy. With ConvFY
        ''' of 1, an example of L = 10, T = 0.5, Fy = 36 gives 0.9*0.6*10*0.5*36 = 97.2. Any other
        ''' code leaves phi at 0, giving 0.
        ''' </summary>
        Public Shared Function PlateShearStrength(ByRef L As Double, ByRef T As Double, ByRef Fy As Double, ByRef MyI As ProjectInformation, ByRef MyDesignCode As Integer)
            Dim MyPhiV As Double
            Select Case MyDesignCode
                Case 0 : MyPhiV = 0.6
                Case 1 : MyPhiV = 0.9
                Case 2 : MyPhiV = 0.9
                Case 3 : MyPhiV = 0.6
                Case 4 : MyPhiV = 0.9
            End Select
            PlateShearStrength = (MyPhiV * 0.6 * L * T * Fy * MyI.ConvFY)
        End Function

    End Class

End Module
End Namespace
