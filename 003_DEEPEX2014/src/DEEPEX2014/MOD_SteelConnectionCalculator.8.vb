' Checks and sizes bolted end plates that join a strut to its support. The eight-bolt version uses
' allowable stress (ASD) and the four-bolt version uses LRFD. Each check converts the strut
' moments, shears and uplift into per-bolt tension and shear stresses and compares them with
' shear-reduced tension allowables. It then derives a required plate thickness from a
' plate-bending model and checks weld size, plate shear and bolt bearing. Results go into
' RES.BasePlateRes and RES.TextWarnings, and pass/fail goes into C.BasePlate.OK and ShearOK. The
' LRFD auto-design calls its check repeatedly with trial bolt diameters and thicknesses, reading
' those flags and stored stresses back to decide when to stop.
Imports System.Math
Imports DeepEx2014.SteelDesignStandards.Truss.Trusses
Imports GeometryLibNet
Imports DeepEx2014.MOD_SteelConnectionData
Imports netDxf
Imports System.Text.Json
Imports netDxf.Entities
Imports Newtonsoft.Json
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator

    Partial Public Class SteelConnectionCalculator
        ''' <summary>
        ''' The factor 12 converts the moments to the inch units of the lever arms. Forces are in
        ''' kips and stresses in ksi, as the message texts show.
        ''' </summary>
        Public Sub Check8TensionBasePlateBoltsASD(ByRef C As SteelConnection, ByVal MyBoltD As Double, ByVal MyBoltType As Integer, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyT As Double, ByVal MyPlateFy As Double, ByVal MyBlimit As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal MyBf1 As Double, ByVal MyTw1 As Double, ByVal MyTweld As Double, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVxx As Double, ByVal MyVyy As Double, ByVal MyP As Double, ByRef RES As SteelConnectionResults)
            Dim A1 As Double = PI * MyBoltD ^ 2 / 4 ' area of bolt
            Dim DD As Double
            Dim fb1 As Double
            Dim fbt As Double
            Dim fva As Double
            Dim B3 As Double
            ' Strong-axis moment over the distance between flange centroids gives the flange
            ' couple force. For example, Mxx=50, D1=12 and Tf1=0.5 give 600/11.5 = 52.17.
            DD = Abs(MyMxx) * 12 / (MyD1 - MyTf1) 'max bolt force for 4 bolts
            B3 = MyBBoff / 2
            ' Weak-axis lever arm is half the bolt gage plus a third of the narrower of flange
            ' width and limit. For example, Bf1=8, Blimit=10 and BBoff=4 give 8/3+2 = 4.67.
            B3 = Min(MyBlimit, MyBf1) / 3 + B3 'distance from center of bolts to web
            ' Half the flange force is added to half the weak-axis couple. In the example with
            ' Myy=0, DD = 26.09.
            DD = DD / 2 + Abs(MyMyy) * 12 / B3 / 2

            ' Only uplift (negative P) adds bolt tension; compression leaves DD unchanged. With
            ' P=-10 the example becomes 31.09.
            If MyP < 0 Then
                DD += Abs(MyP) / 2 'bolt load due to gravity force if uplift
            End If

            ' Three bolts share the flange-side force here, giving 10.36 k in the example. fb1
            ' also feeds the plate demand Qf below before it is reused for bearing force.
            fb1 = DD / 3
            ' Resultant shear is spread equally over eight bolts.
            fva = ((MyVxx) ^ 2 + (MyVyy) ^ 2) ^ 0.5 / 8
            fbt = fb1 / A1
            fva = fva / A1
            Dim FtbbAlloc As Double
            Dim FvbbAlloc As Double
            FvbbAlloc = FShearBoltASD(MyBoltType)
            RES.BasePlateRes.BoltShearStress = fva
            RES.BasePlateRes.BoltShearStressMax = FvbbAlloc
            RES.BasePlateRes.BoltTensionStress = fbt
            ' This is reset to zero so that, when shear fails and the tension allowable is never
            ' computed, any later test of tension stress against this maximum also fails.
            RES.BasePlateRes.BoltTensionStressMax = 0
            ' The tension allowable depends on the shear stress, so it is evaluated only after
            ' shear passes.
            If fva <= FvbbAlloc Then
                C.BasePlate.OK = True
                FtbbAlloc = FTensionBoltASD(MyBoltType, fva)
                RES.BasePlateRes.BoltTensionStressMax = FtbbAlloc
                If FtbbAlloc >= fbt Then
                    C.BasePlate.OK = True
                    RES.TextWarnings.Add("NOTE: Base Plate Bolts Adequate. Bolt Tension= " & Math.Round(fbt, 2) & " ksi < Allowable Tension=" & Math.Round(FtbbAlloc, 2) & " ksi, Shear= " & Math.Round(fva, 2) & " ksi < Allowable Shear= " & Math.Round(FvbbAlloc, 2) & " ksi.")

                Else
                    C.BasePlate.OK = False
                    RES.TextWarnings.Add("WARNING: Base Plate Bolts NOT Adequate. Bolt Tension= " & Math.Round(fbt, 2) & " ksi > Allowable Tension=" & Math.Round(FtbbAlloc, 2) & " ksi, Shear= " & Math.Round(fva, 2) & " ksi < Allowable Shear= " & Math.Round(FvbbAlloc, 2) & " ksi.")
                End If

            Else
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: Base Plate Bolts are NOT Adequate. Bolt Shear= " & Math.Round(fva, 2) & " ksi> Allowable Shear= " & Math.Round(FvbbAlloc, 2) & " ksi.")
            End If


            'End Plate
            Dim B2 As Double
            ' Effective plate width is the smallest of plate width, flange width plus one inch,
            ' and the landing limit.
            B2 = Min(MyB, MyBf1 + 1)
            B2 = Min(B2, MyBlimit)
            Dim Cb As Double
            If MyPlateFy < 50 Then
                Cb = 1.13
            Else
                Cb = 1.1
            End If
            Dim fa As Double
            ' Width ratio term; it equals 1 when the narrower flange/limit width is what sets B2.
            fa = (Min(MyBlimit, MyBf1) / B2) ^ 0.5
            Dim fr As Double
            ' Ratio of flange area to the web area between flanges.
            fr = Min(MyBf1, MyBlimit) * MyTf1 / ((MyD1 - 2 * MyTf1) * MyTw1)
            Dim a As Double
            Dim B As Double
            Dim WBoffx As Double = MyWBoff
            If WBoffx > 2.5 Then
                RES.TextWarnings.Add("WARNING: Distance from strut tension flange to first row of bolts is greater than 2.5 in as Required at ASD Pg 4-122.")
            End If
            ' Effective lever from bolt line to weld is the flange offset less a quarter bolt
            ' diameter and 0.707 times the weld size.
            B = WBoffx - MyBoltD / 4 - 0.707 * MyTweld
            a = Cb * fa * fr ^ (1 / 3) * (B / MyBoltD) ^ 0.25
            Dim Qf As Double
            ' This reduces to a*fb1*B, the bending demand per bolt on the plate.
            Qf = a * fb1 * 4 * B / 4
            Dim tprime As Double
            ' Required thickness comes from solving Qf = 0.75*Fy*B2*t^2/6 for t.
            tprime = (6 * Qf / (0.75 * MyPlateFy * B2)) ^ 0.5
            Dim LC As Double
            ' The scale factor is the square root of (bolt-pattern diagonal / 5). For example,
            ' Blimit=10, BBoff=4 and WBoff=1.5 give a diagonal of 2.5, so the factor is sqrt(0.5)
            ' = 0.707.
            LC = ((MyBlimit - 2 * MyBBoff) ^ 2 + WBoffx ^ 2) ^ 0.5 / 5
            LC = LC ^ 0.5
            tprime = LC * tprime
            ' Thickness never drops below 0.5 in. Struts deeper than 14 in get a further 10%
            ' increase.
            tprime = Max(tprime, 0.5)
            If MyD1 > 14 Then
                tprime = 1.1 * tprime
            End If
            ' This replaces the OK flag set by the bolt check above, so after the call
            ' C.BasePlate.OK reflects plate thickness only. The bolt outcome remains in
            ' RES.BasePlateRes.
            If tprime <= MyT Then
                C.BasePlate.OK = True
                RES.TextWarnings.Add("NOTE: End Plate Adequate, Thickness= " & Math.Round(MyT, 3) & " in >= Required Thickness= " & Math.Round(tprime, 3) & "in.")
            Else
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: End Plate NOT Adequate, Thickness= " & Math.Round(MyT, 3) & " in < Required Thickness= " & Math.Round(tprime, 3) & "in.")
            End If

            RES.BasePlateRes.Trequired = tprime

            Dim TweldsH As Double
            ' Web strength at 0.6 Fy is shared by two welds and divided by the weld strength, then
            ' by 16, before comparison with C.tWelds.
            TweldsH = 0.6 * C.Strut.Fy * MyTw1 / (2 * RES.WeldStrength.faWelds)
            TweldsH = TweldsH / 16
            If (C.tWelds < TweldsH) Then
                RES.TextWarnings.Add("WARNING: Existing Welds: " & Math.Round(C.tWelds, 4) & " in from Strut to End Plate must develop at least 60% of Web Strength. Min weld size= " & TweldsH & " in.")
            End If
            ' TweldsMin keeps the largest requirement written by any check, so it is never lowered
            ' here.
            RES.TweldsMin = Max(RES.TweldsMin, TweldsH)

            Dim V2 As Double
            Dim Rfwd As Double
            V2 = ((MyVxx) ^ 2 + (MyVyy) ^ 2) ^ 0.5
            ' Vxx goes into the function's Ry parameter and Vyy into Rx. 0.0625 in is added to the
            ' bolt diameter as a hole allowance, and Bolt8TSpace serves as the gage between bolt
            ' rows.
            Rfwd = RshearEndPlate8TBoltASD(MyB, MyW, MyT, MyBoltD, 0.0625, MyWBoff, MyBBoff, MyPlateFy, C.BasePlate.Fu, MyD1, MyTf1, MyVxx, MyVyy, C.BasePlate.Bolt8TSpace)
            If (Rfwd >= V2) Then
                RES.TextWarnings.Add("NOTE: Existing End Plate shear capacity = " & Math.Round(Rfwd, 2) & " k >= Required plate shear = " & Math.Round(V2, 2) & " k.")
                C.BasePlate.ShearOK = True
            Else
                RES.TextWarnings.Add("WARNING: Existing End Plate NOT ADEQUATE. Shear capacity = " & Math.Round(Rfwd, 2) & " k < Required Plate Shear = " & Math.Round(V2, 2) & " k.")
                C.BasePlate.ShearOK = False
            End If
            RES.BasePlateRes.Shear = V2
            RES.BasePlateRes.ShearMax = Rfwd

            'check bearing of 8 Bolts
            Dim A2 As Double
            ' Bearing distance is the smallest of: the outer edge beyond the outer bolt row, twice
            ' the flange offset, the row spacing, and the clear span between inner rows.
            Dim L1 As Double = (MyW - MyD1) / 2 - MyWBoff - C.BasePlate.Bolt8TSpace
            L1 = Min(L1, 2 * MyWBoff)
            L1 = Min(L1, C.BasePlate.Bolt8TSpace)
            L1 = Min(L1, Abs(MyD1 - 2 * (MyWBoff + C.BasePlate.Bolt8TSpace)))
            Dim L2 As Double = MyB - MyBBoff

            ' Per-bolt shear components here use 16 as the divisor, while the bolt shear stress
            ' above uses 8.
            A2 = RBearingBoltASD(L1, L2, MyT, MyBoltD, MyPlateFy, C.BasePlate.Fu, MyVxx / 16, MyVyy / 16)
            fb1 = ((MyVxx) ^ 2 + (MyVyy) ^ 2) ^ 0.5 / 16
            RES.BasePlateRes.BoltBearing = fb1
            RES.BasePlateRes.BoltBearingMax = A2

            ' A bearing failure clears ShearOK from the plate shear check above, so the final
            ' ShearOK reflects both checks.
            If A2 < fb1 Then
                RES.TextWarnings.Add("WARNING: End Plate Not Good. Extreme Bearing Force from Bolts= " & Math.Round(fb1, 2) & " k/ Bolt > Allowable Bear = " & Math.Round(A2, 2) & " k/ Bolt.")
                C.BasePlate.ShearOK = False
            Else
                RES.TextWarnings.Add("NOTE: Extreme Bearing Force at End Plate from Bolts= " & Math.Round(fb1, 2) & " k/ Bolt <= Allowable Bear = " & Math.Round(A2, 2) & " k/ Bolt.")
            End If


        End Sub

        ''' <summary>
        ''' Returns plate shear capacity in kips. It takes the smallest of 16 tributary net-section
        ''' strengths, optionally caps it with gross-net limits, and multiplies by 16.
        ''' </summary>
        Public Function RshearEndPlate8TBoltASD(ByVal MyB As Double, ByVal MyW As Double, ByVal MyT As Double, ByVal MyBoltD As Double, ByVal MyBoltDH As Double, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyPlateFy As Double, ByVal MyPlateFu As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal Ry As Double, ByVal Rx As Double, ByVal MyGv As Double) As Double
            'reference 16Feb24 thick wall tube web plate.XMCD page 30
            Dim aplate(8, 2) As Double
            Dim aweb(8, 2) As Double
            Dim j As Integer, k As Integer
            Dim netshearp As Double
            Dim nt As Integer = 16 'number of tributary areas
            Dim L4 As Double, L5 As Double, L6 As Double
            Dim Mxyy As Double, Mxxx As Double
            Dim Rsy As Double, Rnp As Double
            Dim AnetT As Double

            ' MyBoltDH is added to give the hole diameter used in every net length below.
            MyBoltD = MyBoltD + MyBoltDH
            Rx = Abs(Rx)
            Ry = Abs(Ry)
            L4 = Rx / nt
            L5 = Ry / nt
            ' These are direction weights. A single active direction gets 0.5 on one axis and 0.3
            ' on the other, and both active gives 0.3 each. With both shears zero, this first
            ' branch applies.
            If Rx >= 0 And Ry = 0 Then
                Mxyy = 0.3
                Mxxx = 0.5
            End If
            If Rx = 0 And Ry > 0 Then
                Mxyy = 0.5
                Mxxx = 0.3
            End If
            If Rx > 0 And Ry > 0 Then
                Mxyy = 0.3
                Mxxx = 0.3
            End If

            ' From here on, MyD1 is the distance between flange centroids.
            MyD1 = MyD1 - MyTf1

            ' Bolt row positions across W, four around each flange, stepping by offset, gage,
            ' twice the flange offset and gage. For example, W=24, D1=12, WBoff=1.5 and Gv=3 give
            ' 1.5, 4.5, 7.5, 10.5, then 13.5, 16.5, 19.5, 22.5.
            aplate(1, 1) = (MyW - MyD1) / 2 - MyWBoff - MyGv
            aplate(2, 1) = aplate(1, 1) + MyGv
            aplate(3, 1) = aplate(2, 1) + 2 * MyWBoff
            aplate(4, 1) = aplate(3, 1) + MyGv
            aplate(5, 1) = (MyW - MyD1) / 2 + MyD1 - MyWBoff - MyGv
            aplate(6, 1) = aplate(5, 1) + MyGv
            aplate(7, 1) = aplate(6, 1) + 2 * MyWBoff
            aplate(8, 1) = aplate(7, 1) + MyGv

            ' Both columns hold the same row positions; only the web-direction distances differ by
            ' column.
            For j = 1 To 8
                aplate(j, 2) = aplate(j, 1)
            Next

            ' With bolt columns BBoff apart and centred on B, L6 is the distance from a plate edge
            ' to the nearer column. Column 2 adds the gage.
            L6 = (MyB - MyBBoff) / 2
            For j = 1 To 8
                aweb(j, 1) = L6 'plate edge  dist
                aweb(j, 2) = (L6 + MyBBoff)  'plate bolt edge dist
            Next

            ' Net-section limits per tributary area: across B with two holes and across W with
            ' four holes, each at 0.5 Fu.
            Rnp = 0.5 * MyPlateFu * MyT * (MyB - 2 * MyBoltD) / nt
            Rsy = 0.5 * MyPlateFu * MyT * (MyW - 4 * MyBoltD) / nt
            ' The large starting value ensures the first computed path strength replaces it.
            netshearp = 1000000000.0
            For j = 1 To 8
                For k = 1 To 2
                    ' Path (j,k) deducts j holes along W and k along B. Its weighted net length
                    ' times t*Fu is divided among j*k tributary areas, and the weakest path is
                    ' kept.
                    AnetT = MyT * MyPlateFu * (Mxyy * (aplate(j, k) - MyBoltD * j + MyBoltD / 2 + Mxxx) + Mxxx * (aweb(j, k) - MyBoltD * k + MyBoltD / 2)) / (j * k)
                    If AnetT < netshearp Then
                        netshearp = AnetT
                    End If
                Next
            Next
            ' The gross-net caps apply only for the active shear directions. With no shear at all,
            ' the loop minimum stands alone.
            If Rx > 0 And Ry = 0 Then netshearp = Min(netshearp, Rnp)
            If Rx = 0 And Ry > 0 Then netshearp = Min(Rsy, netshearp)
            If Rx > 0 And Ry > 0 Then
                netshearp = Min(netshearp, Rsy)
                netshearp = Min(netshearp, Rnp)
            End If
            ' The per-area minimum is scaled back up to all 16 areas.
            RshearEndPlate8TBoltASD = netshearp * nt
            Return RshearEndPlate8TBoltASD

        End Function

        ''' <summary>
        ''' Sizes bolts first, then thickness, then weld, then thickness again for shear. Each step
        ''' walks fixed trial values and re-runs the four-bolt LRFD check, and every trial call adds
        ''' its own notes to RES.TextWarnings.
        ''' </summary>
        Public Sub AutoDesign4TensionBasePlateBoltslRFD(ByRef C As SteelConnection, ByVal MyBoltType As Integer, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyPlateFy As Double, ByVal MyBlimit As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal MyBf1 As Double, ByVal MyTw1 As Double, ByVal MyTweld As Double, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVxx As Double, ByVal MyVyy As Double, ByVal MyP As Double, ByVal MyStrutFy As Double, ByRef RES As SteelConnectionResults)
            Dim MyBoltDi As Double
            Dim i As Integer
            Dim MyT As Double

            Dim T As String = ""
            Dim TT As String = ""
            Dim TKT As String = ""
            Dim TKS As String = ""

            ' Used only as a message label; types outside 1 to 4 leave it empty.
            Select Case MyBoltType
                Case 1
                    TKS = "A325X"
                Case 2
                    TKS = "A490X"
                Case 3
                    TKS = "A325N"
                Case 4
                    TKS = "A490N"
            End Select


            MyT = 0.5 'init
            ' Tries 0.75 to 1.5 in diameters in 1/8 in steps with a 0.5 in plate. Setting i to 7
            ' ends the loop at the first passing diameter; if none passes, MyBoltDi stays at 1.5.
            For i = 0 To 6
                MyBoltDi = 0.75 + i * 0.125
                Check4TensionBasePlateBoltsLRFD(C, MyBoltDi, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, MyStrutFy, RES)
                ' Reads the stresses the check stored. A shear failure leaves the tension maximum
                ' at zero, so this test fails too.
                If RES.BasePlateRes.BoltShearStress <= RES.BasePlateRes.BoltShearStressMax AndAlso RES.BasePlateRes.BoltTensionStress <= RES.BasePlateRes.BoltTensionStressMax Then
                    TT = "NOTE: Autodesign for Base Plate Bolts converged. Bolts " & TKS & ",Diameter= " & MyBoltDi & " in. "
                    TT += vbCrLf
                    i = 7
                Else
                    TT = "WARNING: Autodesign for Baseplate Bolts did not find solution because allowable bolt stresses are exceeded. Bolts " & TKS & ",Diameter= " & MyBoltDi & " in. "
                    TT += vbCrLf
                End If
            Next

            ' Tries 0.5 to 2.5 in thickness in 0.25 in steps with the chosen bolt. C.BasePlate.OK
            ' is last set by the thickness test, so the loop stops at the first adequate plate or
            ' ends at 2.5.
            For i = 0 To 8
                MyT = 0.5 + 0.25 * i
                Check4TensionBasePlateBoltsLRFD(C, MyBoltDi, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, MyStrutFy, RES)
                If C.BasePlate.OK Then
                    TKT = "NOTE: Autodesign for Baseplate Thickness Converged. Plate Thickness=" & MyT & " in."
                    TKT += vbCrLf
                    i = 9
                Else
                    TKT = "WARNING: Autodesign for Baseplate Thickness did not find solution because allowable plate stresses are exceeded. Plate Thickness=" & MyT & " in."
                    TKT += vbCrLf
                End If
            Next

            Dim Tweldsa As Double
            ' Required weld is 0.9 Fy of the web over two welds divided by faWeldsL, then by 16.
            Tweldsa = 0.9 * C.Strut.Fy * MyTw1 / (2 * RES.WeldStrengthStrut.faWeldsL)
            Tweldsa = Tweldsa / 16
            If C.tWelds < Tweldsa Then
                ' Rounds to sixteenths after adding half a step. For example, 0.27 in gives
                ' 4.32+0.5 = 4.82, which rounds to 5/16 = 0.3125. Math.Round sends halves to even,
                ' so an exact 5/16 becomes 6/16 while an exact 4/16 stays 4/16.
                C.tWelds = Math.Round(Tweldsa * 16 + 0.5, 0) / 16
                ' The weld note is appended after the bolt-type label already held in TKS.
                TKS = TKS & "NOTE: Strut to End-Plate Weld Size Determined by 60% of Strut Web Strength : " & Math.Round(Tweldsa, 4) & " in, Selected Welds= " & C.tWelds & " in."
                TKS += vbCrLf
            End If
            RES.TweldsMin = Max(RES.TweldsMin, Tweldsa)
            Dim TB As String = ""
            ' Runs only if the last check failed plate shear or bearing. It thickens from the
            ' thickness found above in 0.25 in steps for up to nine more trials, stopping at the
            ' first pass.
            If Not C.BasePlate.ShearOK Then
                For i = 0 To 8
                    MyT += 0.25
                    Check4TensionBasePlateBoltsLRFD(C, MyBoltDi, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, MyStrutFy, RES)
                    If C.BasePlate.ShearOK Then
                        TB = ""
                        i = 9
                    Else
                        TB = "WARNING: End Plate Autodesign did not find a reasonable plate thickness for shear capacity."
                    End If
                Next
            End If
            C.BasePlate.T = MyT
            C.BasePlate.BoltD = MyBoltDi
            ' All autodesign notes are added as a single entry.
            T += TT + TKT + TKS + TB
            RES.TextWarnings.Add(T)
            ' re-run to right values
            Check4TensionBasePlateBoltsLRFD(C, MyBoltDi, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, MyStrutFy, RES)
            ' Bearing length is flange thickness plus final plate thickness.
            RES.Nbear = MyTf1 + MyT

        End Sub

        ''' <summary>
        ''' Four-bolt LRFD counterpart of the eight-bolt ASD check with the same flow. Here two
        ''' bolts share each flange force, bolts use phi 0.75, the plate coefficient comes from
        ''' CaBasePlateBoltsLRFD, and thickness uses plastic bending with phi 0.9.
        ''' </summary>
        Public Sub Check4TensionBasePlateBoltsLRFD(ByRef C As SteelConnection, ByVal MyBoltD As Double, ByVal MyBoltType As Integer, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyT As Double, ByVal MyPlateFy As Double, ByVal MyBlimit As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal MyBf1 As Double, ByVal MyTw1 As Double, ByVal MyTweld As Double, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVxx As Double, ByVal MyVyy As Double, ByVal MyP As Double, ByVal MyStrutFy As Double, ByRef RES As SteelConnectionResults)

            WeldStrength(C, RES)
            Dim A1 As Double
            Dim EE As Double
            Dim DD As Double
            Dim fa As Double
            Dim B_Renamed As Double
            Dim B2 As Double
            Dim Cb As Double
            Dim fr As Double
            Dim a As Double
            Dim B As Double
            Dim Qf As Double

            Dim tprime As Double
            Dim Tweldsa As Double
            Dim fb1 As Double 'tension bolt force
            Dim fbt As Double 'tension bolt
            Dim FtabDesign As Double
            Dim fva As Double 'shear bolt
            Dim FvbbDesign As Double
            Dim V2 As Double
            Dim Rfwd As Double
            Dim DBolt As Double = MyBoltD
            'warnings check

            If DBolt < 0.75 Or DBolt > 1.5 Then
                RES.TextWarnings.Add("WARNING: Bolt Diameter= " & DBolt & " in must be from 0.75 in to 1.50 in.")
            End If

            A1 = PI * MyBoltD ^ 2 / 4 ' area of bolt
            DD = Abs(MyMxx) * 12 / (MyD1 - MyTf1) 'max bolt force for 4 bolts
            EE = MyBBoff / 2
            B_Renamed = Min(MyBlimit, MyBf1) / 3 'distance from center of bolts to web
            EE = B_Renamed + EE
            ' Warns when the bolt gage centre lies beyond the usable flange width; the check
            ' continues regardless.
            If EE > Min(MyBf1, MyBlimit) Then
                RES.TextWarnings.Add("WARNING: Center Of Base Plate Bolts (gage)= " & Math.Round(EE, 2) & " in is greater than Strut flange landing width = " & Min(MyBf1, MyBlimit) & " in.")
            End If
            DD = DD / 2 + Abs(MyMyy) * 12 / EE / 2
            If MyP < 0 Then
                DD += Abs(MyP) / 2
            End If

            ' Two bolts share the flange-side force here, compared with three in the ASD check.
            fb1 = DD / 2
            fva = ((MyVxx) ^ 2 + (MyVyy) ^ 2) ^ 0.5 / 8

            fbt = fb1 / A1 'tension bolt
            fva = fva / A1
            FvbbDesign = FShearBoltLRFD(MyBoltType, 0.75)
            RES.BasePlateRes.BoltShearStress = fva
            RES.BasePlateRes.BoltShearStressMax = FvbbDesign
            RES.BasePlateRes.BoltTensionStress = fbt
            RES.BasePlateRes.BoltTensionStressMax = 0

            If fva <= FvbbDesign Then 'check base plate bolts
                'check tension
                C.BasePlate.OK = True
                ' phi=0.75 is passed in and applied to both the shear and the shear-reduced
                ' tension allowables.
                FtabDesign = FTensionBoltLRFD(MyBoltType, fva, 0.75)
                RES.BasePlateRes.BoltTensionStressMax = FtabDesign
                If FtabDesign >= fbt Then
                    C.BasePlate.OK = True
                    RES.TextWarnings.Add("NOTE: Base Plate Bolts Adequate. Bolt Tension= " & Math.Round(fbt, 2) & " ksi < Allowable Tension=" & Math.Round(FtabDesign, 2) & " ksi, Shear= " & Math.Round(fva, 2) & " ksi < Allowable Shear= " & Math.Round(FvbbDesign, 2) & " ksi.")
                Else
                    C.BasePlate.OK = False
                    RES.TextWarnings.Add("WARNING: Base Plate Bolts NOT Adequate. Bolt Tension= " & Math.Round(fbt, 2) & " ksi > Allowable Tension=" & Math.Round(FtabDesign, 2) & " ksi, Shear= " & Math.Round(fva, 2) & " ksi < Allowable Shear= " & Math.Round(FvbbDesign, 2) & " ksi.")
                End If
            Else
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: Base Plate Bolts are NOT Adequate. Bolt Shear= " & Math.Round(fva, 2) & " ksi> Allowable Shear= " & Math.Round(FvbbDesign, 2) & " ksi.")
            End If

            'end plate
            B2 = Min(MyB, MyBf1 + 1)
            B2 = Min(B2, MyBlimit)
            Cb = CaBasePlateBoltsLRFD(MyBoltType, MyStrutFy, MyPlateFy)
            fa = (Min(MyBlimit, MyBf1) / B2) ^ 0.5
            fr = Min(MyBf1, MyBlimit) * MyTf1 / ((MyD1 - 2 * MyTf1) * MyTw1)
            Dim WBoffx As Double = MyWBoff
            'P4-291 LRFD
            B = WBoffx - MyBoltD / 4 - 0.707 * MyTweld
            a = Cb * fa * fr ^ (1 / 3) * (B / MyBoltD) ^ 0.25
            Qf = a * fb1 * 4 * B / 4
            ' Required thickness comes from solving Qf = 0.9*Fy*B2*t^2/4 for t.
            tprime = (4 * Qf / (0.9 * MyPlateFy * B2)) ^ 0.5 'pg 11-85 dg 29
            tprime = Max(tprime, 0.5)
            If MyD1 > 14 Then
                tprime = 1.1 * tprime
            End If

            If tprime <= MyT Then
                C.BasePlate.OK = True
                RES.TextWarnings.Add("NOTE: End Plate Adequate, Thickness= " & Math.Round(MyT, 3) & " in >= Required Thickness= " & Math.Round(tprime, 3) & "in.")
            Else
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: End Plate NOT Adequate, Thickness= " & Math.Round(MyT, 3) & " in < Required Thickness= " & Math.Round(tprime, 3) & "in.")
            End If

            RES.BasePlateRes.Trequired = tprime
            'based on strut
            Tweldsa = 0.9 * C.Strut.Fy * MyTw1 / (2 * RES.WeldStrengthStrut.fyWeldsL)
            Tweldsa = Tweldsa / 16
            If (C.tWelds < Tweldsa) Then
                RES.TextWarnings.Add("WARNING: Existing Welds: " & Math.Round(C.tWelds, 4) & " in from Strut to End Plate must develop at least 60% of Web Strength. Min weld size= " & Tweldsa & " in.")
            End If
            RES.TweldsMin = Max(RES.TweldsMin, Tweldsa)

            V2 = ((MyVxx) ^ 2 + (MyVyy) ^ 2) ^ 0.5
            ' Passes a hole allowance of 0.0625 in, with shear components in the same order as the
            ' eight-bolt call.
            Rfwd = RshearEndPlate4TBoltLRFD(MyB, MyW, MyT, MyBoltD, 0.0625, MyWBoff, MyBBoff, MyPlateFy, C.BasePlate.Fu, MyD1, MyTf1, MyVxx, MyVyy)
            If (Rfwd >= V2) Then
                RES.TextWarnings.Add("NOTE: Existing End Plate shear capacity = " & Math.Round(Rfwd, 2) & " k >= Required plate shear = " & Math.Round(V2, 2) & " k.")
                C.BasePlate.ShearOK = True
            Else
                RES.TextWarnings.Add("WARNING: Existing End Plate NOT ADEQUATE. Shear capacity = " & Math.Round(Rfwd, 2) & " k < Required Plate Shear = " & Math.Round(V2, 2) & " k.")
                C.BasePlate.ShearOK = False
            End If
            RES.BasePlateRes.Shear = V2
            RES.BasePlateRes.ShearMax = Rfwd

            'check bearing of 4 Bolts
            Dim A2 As Double
            ' Bearing distance is the smallest of the outer edge beyond the bolt row, twice the
            ' flange offset, and the clear span between the two rows.
            Dim L1 As Double = (MyW - MyD1) / 2 - MyWBoff
            L1 = Min(L1, 2 * MyWBoff)
            L1 = Min(L1, Abs(MyD1 - 2 * MyWBoff))
            Dim L2 As Double = MyB - MyBBoff
            ' Bearing uses the resultant shear over 8 as the per-bolt force, both in the capacity
            ' call and in the demand below.
            A2 = RBearingBoltLRFD(L1, L2, MyT, MyBoltD, MyPlateFy, C.BasePlate.Fu, MyVxx / 8, MyVyy / 8)
            fb1 = ((MyVxx) ^ 2 + (MyVyy) ^ 2) ^ 0.5 / 8
            RES.BasePlateRes.BoltBearing = fb1
            RES.BasePlateRes.BoltBearingMax = A2

            ' A bearing failure also clears ShearOK set by the plate shear check, so the final
            ' flag covers both checks.
            If A2 < fb1 Then
                RES.TextWarnings.Add("WARNING: End Plate Not Good. Extreme Bearing Force from Bolts= " & Math.Round(fb1, 2) & " k/ Bolt < Allowable Bear = " & Math.Round(A2, 2) & " k/ Bolt.")
                C.BasePlate.ShearOK = False
            Else
                RES.TextWarnings.Add("NOTE: Extreme Bearing Force at End Plate from Bolts= " & Math.Round(fb1, 2) & " k/ Bolt >= Allowable Bear = " & Math.Round(A2, 2) & " k/ Bolt.")
            End If


        End Sub

        ''' <summary>
        ''' Types 1 and 3 share constants, as do types 2 and 4; any other type leaves both at zero.
        ''' For example, type 1 with both Fy=50 gives 1.548*(50/93)^0.4*sqrt(44/37.5) =
        ''' 1.548*0.780*1.083 ≈ 1.31.
        ''' </summary>
        Public Function CaBasePlateBoltsLRFD(ByVal MyType As Integer, ByVal MyStrutFy As Double, ByVal MyPlateFy As Double) As Double
            'pg 11-85 dg 29
            Dim Cf, Cp As Double
            Select Case MyType
                Case 1
                    Cf = 93
                    Cp = 44
                Case 2
                    Cf = 115
                    Cp = 54
                Case 3
                    Cf = 93
                    Cp = 44
                Case 4
                    Cf = 115
                    Cp = 54
            End Select

            CaBasePlateBoltsLRFD = 1.548 * (((MyStrutFy + MyPlateFy) * 0.5) / Cf) ^ 0.4 * (Cp / (0.75 * MyPlateFy)) ^ 0.5
        End Function

        ''' <summary>
        ''' Nominal tension is reduced by shear through sqrt(F^2 - k*fv^2), clamped to zero when
        ''' shear is too high, then multiplied by the reduction factor. For example, A325N with
        ''' fv=30 gives sqrt(8100-2925) = 71.94, times 0.75 = 53.95 ksi. An unmatched type returns
        ''' 0.
        ''' </summary>
        Public Function FTensionBoltLRFD(ByVal MyType As Integer, ByVal MyShearStress As Double, ByVal MyFreduction As Double) As Double
            'pg 11-83
            Dim T As Double
            Select Case MyType
                Case MOD_Bolts.Bolt.Type_A325X
                    T = Math.Pow(90, 2) - 2.25 * Math.Pow(MyShearStress, 2)
                    If T >= 0 Then
                        T = T ^ 0.5
                    Else
                        T = 0
                    End If
                Case MOD_Bolts.Bolt.Type_A490X
                    T = Math.Pow(113, 2) - 2.27 * Math.Pow(MyShearStress, 2)
                    If T >= 0 Then
                        T = T ^ 0.5
                    Else
                        T = 0
                    End If
                Case MOD_Bolts.Bolt.Type_A325N
                    T = Math.Pow(90, 2) - 3.25 * Math.Pow(MyShearStress, 2)
                    If T >= 0 Then
                        T = T ^ 0.5
                    Else
                        T = 0
                    End If
                Case MOD_Bolts.Bolt.Type_A490N
                    T = Math.Pow(113, 2) - 3.54 * Math.Pow(MyShearStress, 2)
                    If T >= 0 Then
                        T = T ^ 0.5
                    Else
                        T = 0
                    End If
            End Select
            FTensionBoltLRFD = T * MyFreduction 'phi = 0.75
        End Function

        ''' <summary>
        ''' Returns nominal shear for the bolt type times the reduction factor; A325N gives 48*0.75
        ''' = 36 ksi. MyType is a Double but is matched against the same type constants, and an
        ''' unmatched type returns 0.
        ''' </summary>
        Public Function FShearBoltLRFD(ByVal MyType As Double, ByVal MyFreduction As Double) As Double
            'pg 11-84
            Dim T As Double
            Select Case MyType
                Case MOD_Bolts.Bolt.Type_A325X
                    T = 60
                Case MOD_Bolts.Bolt.Type_A490X
                    T = 75
                Case MOD_Bolts.Bolt.Type_A325N
                    T = 48
                Case MOD_Bolts.Bolt.Type_A490N
                    T = 60
            End Select
            FShearBoltLRFD = T * MyFreduction 'Phi = 0.75
        End Function
    End Class
End Module
End Namespace
