' Sizes and checks the bolts, plate thickness, welds and plate shear of a bolted base (end) plate
' by allowable stress design. The AutoDesign routines try bolt diameters, then plate thicknesses,
' then extra thickness for shear, calling the matching Check routine at each trial and reading the
' pass/fail values it leaves in C.BasePlate.OK, C.BasePlate.ShearOK and RES.BasePlateRes. The
' Check routine uses the bolt allowables, plate shear capacity and bolt bearing functions below.
' Every Check call appends messages to RES.TextWarnings, so trial runs add to the list. A final
' Check with the chosen sizes sets the reported values.
Imports System.Math
Imports DEEPEX2014.MOD_SteelConnectionData

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator

    Partial Public Class SteelConnectionCalculator


        ''' <summary>
        ''' Returns a bearing length from the strut angle and plate thickness MyT. Any
        ''' StrutAlignment other than 1 or 2, or any Connection other than 1 to 3, leaves the result
        ''' at 0.
        ''' </summary>
        Public Function NbearBasePlate(ByRef C As MOD_SteelConnectionData.SteelConnection, ByVal MyT As Double) As Double
            Dim MyNbear As Double
            ' Each of the three connection cases gives the same value: flange thickness over the
            ' cosine of the AA angle, plus twice MyT. For example, tf = 0.5, no angle and MyT =
            ' 0.75 gives 0.5 + 1.5 = 2.0.
            If C.StrutAlignment = 1 Then
                Select Case C.BasePlate.Connection
                    Case 1
                        ' CInt of a Boolean is 0 or -1, so the angle term is either zeroed or
                        ' negated. Since cosine is even, a negated angle gives the same result as
                        ' the positive angle.
                        MyNbear = C.Beam.tf / Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180)
                        MyNbear = MyNbear + 2 * MyT
                    Case 2
                        MyNbear = C.Beam.tf / Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180)
                        MyNbear = MyNbear + 2 * MyT
                    Case 3
                        MyNbear = C.Beam.tf / Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180)
                        MyNbear = MyNbear + 2 * MyT
                End Select
            End If
            If C.StrutAlignment = 2 Then
                Select Case C.BasePlate.Connection
                    Case 1
                        ' Along the BB alignment, one third of the flange width is stretched by
                        ' 1/cos of the BB angle, and only one MyT is added. For example, bf = 6,
                        ' no angle and MyT = 0.75 gives 2 + 0.75 = 2.75.
                        MyNbear = C.Beam.bf / (3 * Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180))
                        MyNbear = MyNbear + MyT
                    Case 2
                        MyNbear = C.Beam.bf / (3 * Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180))
                        MyNbear = MyNbear + MyT
                    Case 3
                        MyNbear = C.Beam.bf / (3 * Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180))
                        MyNbear = MyNbear + MyT
                End Select
            End If
            NbearBasePlate = MyNbear
        End Function

        ''' <summary>
        ''' Sizes a four-bolt end plate in stages. It first picks the bolt diameter at a 0.5 in
        ''' plate, then the plate thickness for that diameter, then the weld size, and then adds
        ''' thickness if plate shear or bearing fails. The results are written back to C.BasePlate
        ''' and C.tWelds, and a summary is added to RES.TextWarnings.
        ''' </summary>
        Public Sub AutoDesign4TensionBasePlateBoltsASD(ByRef C As SteelConnection, ByVal MyBoltType As Integer, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyPlateFy As Double, ByVal MyBlimit As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal MyBf1 As Double, ByVal MyTw1 As Double, ByVal MyTweld As Double, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVxx As Double, ByVal MyVyy As Double, ByVal MyP As Double, ByRef RES As SteelConnectionResults)
            Dim k As Integer
            Dim MyBoltD As Double
            Dim MyT As Double
            Dim MyTextBolts As String = ""
            Dim MyTextBasePlateThickness As String = ""
            Dim MyTextWelds As String = ""
            Dim MyTextBoltType As String = ""

            ' Builds the label used in the messages. A MyBoltType outside 1 to 4 leaves it empty,
            ' and the bolt allowables then come back as 0.
            Select Case MyBoltType
                Case 1
                    MyTextBoltType = "A325X"
                Case 2
                    MyTextBoltType = "A490X"
                Case 3
                    MyTextBoltType = "A325N"
                Case 4
                    MyTextBoltType = "A490N"
            End Select

            ' The bolt trials hold the plate at 0.5 in. Bolt stresses in the Check routine do not
            ' depend on plate thickness, so this only fixes the inputs for that pass.
            MyT = 0.5
            ' Diameters run from 0.625 to 1.5 in by 1/8 in. If none passes, MyBoltD stays at 1.5
            ' in and the WARNING text is kept.
            For k = 0 To 7
                MyBoltD = 0.625 + k * 0.125
                Check4TensionBasePlateBoltsASD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, RES)
                If RES.BasePlateRes.BoltShearStress <= RES.BasePlateRes.BoltShearStressMax AndAlso RES.BasePlateRes.BoltTensionStress <= RES.BasePlateRes.BoltTensionStressMax Then
                    MyTextBolts = "NOTE: Autodesign for Base Plate Bolts converged. Bolts " & MyTextBoltType & ",Diameter= " & MyBoltD & " in. "
                    MyTextBolts = MyTextBolts & vbCrLf
                    ' Setting k past the upper bound makes Next end the loop, so the first passing
                    ' diameter is kept.
                    k = 8
                Else
                    MyTextBolts = "WARNING: Autodesign for Baseplate Bolts did not find solution because allowable bolt stresses are exceeded. Bolts " & MyTextBoltType & ",Diameter= " & MyBoltD & " in. "
                    MyTextBolts = MyTextBolts & vbCrLf
                End If
            Next k

            ' Thicknesses run from 0.5 to 2.5 in by 0.25 in. The OK flag read here is the one last
            ' written by the Check routine, which is its end-plate thickness check. If nothing
            ' passes, MyT stays at 2.5 in.
            For k = 0 To 8
                MyT = 0.5 + 0.25 * k
                Check4TensionBasePlateBoltsASD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, RES)
                If C.BasePlate.OK = True Then
                    MyTextBasePlateThickness = "NOTE: Autodesign for Baseplate Thickness Converged. Plate Thickness=" & MyT & " in."
                    MyTextBasePlateThickness = MyTextBasePlateThickness & vbCrLf
                    k = 9
                Else
                    MyTextBasePlateThickness = "WARNING: Autodesign for Baseplate Thickness did not find solution because allowable plate stresses are exceeded. Plate Thickness=" & MyT & " in."
                    MyTextBasePlateThickness = MyTextBasePlateThickness & vbCrLf
                End If
            Next k

            ' Sets the minimum weld size needed to develop 60% of the strut web: 0.6·Fy·tw over
            ' twice the weld allowable, divided by 16. It needs RES.WeldStrength.faWelds, which
            ' the preceding Check calls filled in through WeldStrength.
            Dim Tmax As Double = 0.6 * C.Strut.Fy * MyTw1 / (2 * RES.WeldStrength.faWelds)
            Tmax /= 16
            If C.tWelds < Tmax Then
                ' Rounds in sixteenths after adding half a sixteenth. For example, Tmax = 0.2 in
                ' gives 3.2 + 0.5 = 3.7, which rounds to 4 and selects 0.25 in.
                C.tWelds = Round(Tmax * 16 + 0.5, 0) / 16
                MyTextBoltType = MyTextBoltType & "NOTE: Strut to End-Plate Weld Size Determined by 60% of Strut Web Strength : " & Round(Tmax, 4) & " in, Selected Welds= " & C.tWelds & " in."
                MyTextBoltType = MyTextBoltType & vbCrLf
            End If

            Dim MyTextShear As String = ""
            ' ShearOK comes from the last thickness trial and covers both the plate shear check
            ' and the bolt bearing check. Up to nine more 0.25 in steps are added on top of the
            ' thickness already found.
            If C.BasePlate.ShearOK = False Then
                For k = 0 To 8
                    MyT += 0.25
                    Check4TensionBasePlateBoltsASD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, RES)
                    If C.BasePlate.ShearOK = True Then
                        MyTextShear = ""
                        k = 9
                    Else
                        MyTextShear = "WARNING: End Plate Autodesign did not find a reasonable plate thickness for shear capacity."
                    End If
                Next k
            End If
            ' The chosen sizes are stored before the final Check. That final call refreshes
            ' RES.BasePlateRes and the OK flags to match what is reported.
            C.BasePlate.T = MyT
            C.BasePlate.BoltD = MyBoltD

            ' The weld note was appended to the bolt-type label, so it appears after the thickness
            ' text in the summary.
            MyTextBolts = MyTextBolts & MyTextBasePlateThickness & MyTextBoltType & MyTextShear
            RES.TextWarnings.Add(MyTextBolts)
            Check4TensionBasePlateBoltsASD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, RES)
            ' The bearing length here is flange thickness plus plate thickness. NbearBasePlate is
            ' not used.
            RES.Nbear = MyTf1 + MyT
        End Sub

        ''' <summary>
        ''' Runs every check on a four-bolt end plate at the given bolt diameter and thickness. It
        ''' writes stresses and allowables to RES.BasePlateRes, adds a message for each check, and
        ''' sets C.BasePlate.OK and C.BasePlate.ShearOK.
        ''' </summary>
        Public Sub Check4TensionBasePlateBoltsASD(ByRef C As SteelConnection, ByVal MyBoltD As Double, ByVal MyBoltType As Integer, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyT As Double, ByVal MyPlateFy As Double,
                                        ByVal MyBlimit As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal MyBf1 As Double, ByVal MyTw1 As Double, ByVal MyTweld As Double, ByVal MyMxx As Double,
                                        ByVal MyMyy As Double, ByVal MyVxx As Double, ByVal MyVyy As Double, ByVal MyP As Double, ByRef RES As SteelConnectionResults)
            ' Fills RES.WeldStrength. Its faWelds value is used by the weld-size check further
            ' down.
            Call WeldStrength(C, RES)

            Dim MyArea As Double
            Dim MyT1 As Double
            Dim MyT2 As Double
            Dim MySigmaBoltTension As Double
            Dim MySigmaBoltShear As Double

            ' Uses the gross bolt area from the nominal diameter.
            MyArea = PI * MyBoltD ^ 2 / 4
            ' The moment is multiplied by 12 and divided by the lever arm between flange
            ' centroids, d − tf, to give a flange force. For example, Mxx = 10, d = 12 and tf =
            ' 0.5 gives 120/11.5 = 10.43.
            MyT1 = Abs(MyMxx) * 12 / (MyD1 - MyTf1)
            Dim MyNu As Double = MyBBoff / 2
            ' The minor-axis lever arm is half the bolt gauge MyBBoff plus one third of the
            ' narrower of MyBlimit and the flange width.
            Dim MyBstar As Double = Min(MyBlimit, MyBf1) / 3
            MyNu = MyBstar + MyNu
            ' Half of each moment's force is added together. With the 10.43 from above, Myy = 0
            ' and P ≥ 0, MyT1 = 5.22.
            MyT1 = MyT1 / 2 + Abs(MyMyy) * 12 / (MyNu) / 2

            ' Only a negative MyP adds axial force, at half its magnitude.
            If MyP < 0 Then MyT1 = MyT1 + Abs(MyP) / 2
            ' Splits the tension-side force between two bolts, so 5.22 becomes 2.61 per bolt.
            MyT2 = MyT1 / 2

            'CHECK BOLTS
            Dim MyRshear As Double
            ' Divides the resultant of both shears by 8 for the per-bolt shear force.
            MyRshear = (MyVxx ^ 2 + MyVyy ^ 2) ^ 0.5 / 8
            MySigmaBoltTension = MyT2 / MyArea
            MySigmaBoltShear = MyRshear / MyArea
            Dim FyBT As Double
            Dim FvBT As Double
            FvBT = FShearBoltASD(MyBoltType)
            RES.BasePlateRes.BoltShearStress = MySigmaBoltShear
            RES.BasePlateRes.BoltShearStressMax = FvBT
            RES.BasePlateRes.BoltTensionStress = MySigmaBoltTension
            ' The tension allowable stays 0 when the shear check fails. The AutoDesign bolt loop
            ' then rejects that diameter unless the tension stress is zero or less.
            RES.BasePlateRes.BoltTensionStressMax = 0

            ' The tension allowable depends on the actual shear stress, so it is computed only
            ' after the shear stress passes its limit.
            If MySigmaBoltShear <= FvBT Then
                C.BasePlate.OK = True
                FyBT = FTensionBoltASD(MyBoltType, MySigmaBoltShear)
                RES.BasePlateRes.BoltTensionStressMax = FyBT
                If FyBT >= MySigmaBoltTension Then
                    C.BasePlate.OK = True
                    RES.TextWarnings.Add("NOTE: Base Plate Bolts Adequate. Bolt Tension= " & Round(MySigmaBoltTension, 2) & " ksi < Allowable Tension=" & Round(FyBT, 2) & " ksi, Shear= " & Round(MySigmaBoltShear, 2) & " ksi < Allowable Shear= " & Round(FvBT, 2) & " ksi.")
                Else
                    C.BasePlate.OK = False
                    RES.TextWarnings.Add("WARNING: Base Plate Bolts NOT Adequate. Bolt Tension= " & Round(MySigmaBoltTension, 2) & " ksi > Allowable Tension=" & Round(FyBT, 2) & " ksi, Shear= " & Round(MySigmaBoltShear, 2) & " ksi < Allowable Shear= " & Round(FvBT, 2) & " ksi.")
                End If
            Else
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: Base Plate Bolts are NOT Adequate. Bolt Shear= " & Round(MySigmaBoltShear, 2) & " ksi> Allowable Shear= " & Round(FvBT, 2) & " ksi.")
            End If

            'WALL STRENGTH EXTREME
            Dim MyBeam_B As Double
            ' The effective plate width is limited to the flange width plus 1 in and to MyBlimit.
            MyBeam_B = Min(MyB, MyBf1 + 1)
            MyBeam_B = Min(MyBeam_B, MyBlimit)
            Dim Alpha As Double
            ' The factor is 1.13 for plate yield below 50 and 1.1 otherwise.
            If MyPlateFy < 50 Then
                Alpha = 1.13
            Else
                Alpha = 1.1
            End If
            ' Q is the square root of the flange width over the effective plate width. Gamma is
            ' flange area over clear web area.
            Dim Q As Double = (Min(MyBlimit, MyBf1) / MyBeam_B) ^ 0.5
            Dim Gamma As Double = Min(MyBf1, MyBlimit) * MyTf1 / ((MyD1 - 2 * MyTf1) * MyTw1)
            Dim MyU As Double = MyWBoff 'See figure 3.7-1B Criteria for End Plated Connections
            ' The moment arm runs from the bolt line offset MyWBoff, less a quarter of the bolt
            ' diameter and the weld throat 0.707·MyTweld.
            Dim MyL As Double = MyU - MyBoltD / 4 - 0.707 * MyTweld
            Dim Delta As Double
            Delta = Alpha * Q * (Gamma) ^ (1 / 3) * (MyL / MyBoltD) ^ 0.25
            Dim Tpb As Double
            ' The factor 4/4 cancels, so the plate moment is Delta times the per-bolt tension
            ' times the arm.
            Tpb = Delta * MyT2 * 4 * MyL / 4
            ' Required thickness is √(6·M / (0.75·Fy·b)), with a floor of 0.5 in. It is raised 10%
            ' for members deeper than 14. The result overwrites the OK flag set by the bolt
            ' checks.
            MyT1 = (6 * Tpb / (0.75 * MyPlateFy * MyBeam_B)) ^ 0.5
            MyT1 = Max(MyT1, 0.5)
            If MyD1 > 14 Then MyT1 = 1.1 * MyT1
            If MyT1 <= MyT Then
                C.BasePlate.OK = True
                RES.TextWarnings.Add("NOTE: End Plate Adequate, Thickness= " & Round(MyT, 3) & " in >= Required Thickness= " & Round(MyT1, 3) & "in.")
            Else
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: End Plate NOT Adequate, Thickness= " & Round(MyT, 3) & " in < Required Thickness= " & Round(MyT1, 3) & "in.")
            End If
            RES.BasePlateRes.Trequired = MyT1
            'Check Fillet Welds'
            Dim Tmax As Double = 0.6 * C.Strut.Fy * MyTw1 / (2 * RES.WeldStrength.faWelds)
            Tmax /= 16
            If C.tWelds < Tmax Then
                RES.TextWarnings.Add("WARNING: Existing Welds: " & Round(C.tWelds, 4) & " in from Strut to End Plate must develop at least 60% of Web Strength. Min weld size= " & Round(Tmax, 3) & " in.")
            End If
            RES.TweldsMin = Max(RES.TweldsMin, Tmax)

            '' CHECK PLATE SHEAR Page 485.
            Dim MyResY As Double
            ' MyT1 is reused to hold the resultant plate shear.
            MyT1 = (MyVxx ^ 2 + MyVyy ^ 2) ^ 0.5
            ' Adds 1/16 in to the bolt diameter for hole size. MyVxx is passed into the Ry
            ' parameter and MyVyy into Rx.
            MyResY = RshearEndPlate4TBoltASD(MyB, MyW, MyT, MyBoltD, 0.0625, MyWBoff, MyBBoff, MyPlateFy, C.BasePlate.Fu, MyD1, MyTf1, MyVxx, MyVyy)
            If MyResY >= MyT1 Then
                RES.TextWarnings.Add("NOTE: Existing End Plate shear capacity = " & Round(MyResY, 2) & " k >= Required plate shear = " & Round(MyT1, 2) & " k.")
                C.BasePlate.ShearOK = True
            Else
                RES.TextWarnings.Add("WARNING: Existing End Plate NOT ADEQUATE. Shear capacity = " & Round(MyResY, 2) & " k < Required Plate Shear = " & Round(MyT1, 2) & " k.")
                C.BasePlate.ShearOK = False
            End If
            RES.BasePlateRes.Shear = MyT1
            RES.BasePlateRes.ShearMax = MyResY

            Dim MyEndDistanceY As Double
            Dim MyEndDistanceX As Double

            Dim MyResX As Double
            ' The vertical edge distance is the plate overhang past the member less the bolt
            ' offset. It is limited to twice the offset and to the bolt spacing across the depth.
            ' For example, W = 20, D1 = 12 and WBoff = 2 gives min(2, 4, 8) = 2.
            MyEndDistanceY = (MyW - MyD1) / 2 - MyWBoff
            MyEndDistanceY = Min(MyEndDistanceY, 2 * MyWBoff)
            MyEndDistanceY = Min(MyEndDistanceY, Abs(MyD1 - 2 * MyWBoff))
            ' The horizontal distance is plate width less the bolt gauge.
            MyEndDistanceX = MyB - MyBBoff
            ' Passes per-bolt force components, one eighth of each shear, to match the eighth used
            ' for the demand on the next line.
            MyResX = RBearingBoltASD(MyEndDistanceY, MyEndDistanceX, MyT, MyBoltD, MyPlateFy, C.BasePlate.Fu, MyVxx / 8, MyVyy / 8)
            MySigmaBoltShear = (MyVxx ^ 2 + MyVyy ^ 2) ^ 0.5 / 8
            RES.BasePlateRes.BoltBearing = MySigmaBoltShear
            RES.BasePlateRes.BoltBearingMax = MyResX
            ' A bearing failure clears the ShearOK set by the plate shear check above. After the
            ' call, ShearOK reports both the plate shear and the bolt bearing results.
            If MyResX < MySigmaBoltShear Then
                RES.TextWarnings.Add("WARNING: End Plate Not Good. Extreme Bearing Force from Bolts= " & Round(MySigmaBoltShear, 2) & " k/ Bolt > Allowable Bear = " & Round(MyResX, 2) & " k/ Bolt.")
                C.BasePlate.ShearOK = False
            Else
                RES.TextWarnings.Add("NOTE: Extreme Bearing Force at End Plate from Bolts= " & Round(MySigmaBoltShear, 2) & " k/ Bolt <= Allowable Bear = " & Round(MyResX, 2) & " k/ Bolt.")
            End If

        End Sub

        ''' <summary>
        ''' Returns the allowable bolt tension reduced for shear as √(F² − c·fv²), with F = 44 for
        ''' A325 and 54 for A490. Any other type returns 0.
        ''' </summary>
        Public Function FTensionBoltASD(ByVal MyType As Integer, ByVal MyShearStress As Double) As Double
            Dim MyFyT As Double
            'ASD ALLOWABLE STRESS  TENSION'
            'Reference: SEI ASCE 19-16 Structural Applications of Steel Cables for Buildings, page 132
            Select Case MyType
                ' For example, fv = 10 gives √(1936 − 215) = 41.5 ksi.
                Case 1 'A325-X
                    'Use A325 for strength and then multiply by 1.0
                    MyFyT = 44 ^ 2 - 2.15 * MyShearStress ^ 2
                    ' If shear uses up the whole allowable, the result is clipped to 0 instead of
                    ' taking the root of a negative number.
                    If MyFyT >= 0 Then
                        MyFyT = MyFyT ^ 0.5
                    Else
                        MyFyT = 0
                    End If
                Case 2 'A490-X
                    'Use A490 for strength and then multiply by 1.0
                    MyFyT = 54 ^ 2 - 1.82 * MyShearStress ^ 2
                    If MyFyT >= 0 Then
                        MyFyT = MyFyT ^ 0.5
                    Else
                        MyFyT = 0
                    End If
                ' The larger factor lowers tension faster. For example, fv = 10 gives √(1936 −
                ' 439) = 38.7 ksi.
                Case 3 'A325-N
                    'Use A325 for strength and then multiply by 1.4'
                    MyFyT = 44 ^ 2 - 4.39 * MyShearStress ^ 2
                    If MyFyT >= 0 Then
                        MyFyT = MyFyT ^ 0.5
                    Else
                        MyFyT = 0
                    End If
                Case 4  'A490-N
                    'Use A490 for strength and then multiply by 1.4'
                    MyFyT = 54 ^ 2 - 3.75 * MyShearStress ^ 2
                    If MyFyT >= 0 Then
                        MyFyT = MyFyT ^ 0.5
                    Else
                        MyFyT = 0
                    End If
            End Select
            FTensionBoltASD = MyFyT
        End Function


        ''' <summary>
        ''' Returns a fixed allowable shear stress for bolt types 1 to 4. Any other value, including
        ''' a fractional one, returns 0.
        ''' </summary>
        Public Function FShearBoltASD(ByVal MyType As Double) As Double
            Dim MyFyT As Double
            'ASD ALLOWABLE STRESS  SHEAR'
            'Reference: SEI ASCE 19-16 Structural Applications of Steel Cables for Buildings, page 132
            Select Case MyType
                Case 1 'A325-X
                    'Use A325 for strength and then multiply by 1.0
                    MyFyT = 30
                Case 2 'A490-X
                    'Use A490 for strength and then multiply by 1.0
                    MyFyT = 40
                Case 3 'A325-N
                    'Use A325 for strength and then multiply by 1.4'
                    MyFyT = 21
                Case 4   'A490-N
                    'Use A490 for strength and then multiply by 1.4'
                    MyFyT = 28
            End Select
            FShearBoltASD = MyFyT
        End Function

        ''' <summary>
        ''' Estimates the plate shear capacity around eight bolts. It takes the weakest per-bolt
        ''' tear-out value over a 4 by 2 grid of bolt groups, caps it by net-section values in the
        ''' loaded directions, and multiplies by 8.
        ''' </summary>
        Public Function RshearEndPlate4TBoltASD(ByVal MyB As Double, ByVal MyW As Double, ByVal MyT As Double, ByVal MyBoltD As Double, ByVal MyBoltDH As Double, ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyPlateFy As Double, ByVal MyPlateFu As Double, ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal Ry As Double, ByVal Rx As Double) As Double
            'USER's GUIDE TO WELDS PAGE 485 LARGEST OF T1,T2,T3,T4,T5,T6 over I THROUGH V
            Dim I As Integer
            Dim j As Integer
            Dim Alpha As Double
            Dim Beta As Double
            Dim a As Double
            Dim MyLp(4, 2) As Double
            Dim MyEndDistance(4, 2) As Double
            Dim MyP As Double
            Dim NumPitches As Integer
            Dim MyN1 As Double
            Dim MyN2 As Double
            'Results
            Dim MyTTBoltsMin As Double
            ' (1) RSTBOLT IS CALCULATED FOR THE PLATES MATERIAL STRENGTH
            ' (Rx,Ry) ARE THE COMPONENTS OF FORCE ON THE PLATE

            NumPitches = 8
            ' The hole allowance is added to the bolt diameter for every net-length term below.
            MyBoltD = MyBoltD + MyBoltDH
            ' After Abs, Rx is never negative, so the first test matches whenever Ry is 0. That
            ' includes the case where both are 0, which gets 0.3 and 0.5.
            Rx = Abs(Rx)
            Ry = Abs(Ry)

            Dim MyRxBolt As Double = Rx / NumPitches
            Dim MyRyBolt As Double = Ry / NumPitches
            If Rx >= 0 And Ry = 0 Then
                Alpha = 0.3
                Beta = 0.5
            End If
            If Rx = 0 And Ry > 0 Then
                Alpha = 0.5
                Beta = 0.3
            End If
            If Rx > 0 And Ry > 0 Then
                Alpha = 0.3
                Beta = 0.3
            End If

            ' Uses flange-centroid depth. For example, W = 20, D1 = 12, tf = 0.5 and WBoff = 2
            ' give rows at 2.25, 6.25, 13.75 and 17.75 in. Index 0 of each array is unused.
            MyD1 = MyD1 - MyTf1
            MyEndDistance(1, 1) = (MyW - MyD1) / 2 - MyWBoff
            MyEndDistance(2, 1) = MyEndDistance(1, 1) + 2 * MyWBoff
            MyEndDistance(1, 2) = MyEndDistance(1, 1)
            MyEndDistance(2, 2) = MyEndDistance(2, 1)
            MyEndDistance(3, 1) = MyEndDistance(1, 1) + MyD1
            MyEndDistance(4, 1) = MyEndDistance(2, 2) + MyD1
            MyEndDistance(3, 2) = MyEndDistance(3, 1)
            MyEndDistance(4, 2) = MyEndDistance(4, 1)
            ' Half the plate width outside the bolt gauge. For example, B = 14 and BBoff = 6 give
            ' 4 in for the first column and 10 in for the second.
            MyP = (MyB - MyBBoff) / 2

            For I = 1 To 4
                MyLp(I, 1) = MyP
                MyLp(I, 2) = MyP + MyBBoff
            Next I

            'SHEAR AND TENSION IN Z DIRECTION

            MyN2 = 0.5 * MyPlateFu * MyT * (MyB - 2 * MyBoltD) / (NumPitches)
            'SHEAR AND TENSION IN Y DIRECTION
            MyN1 = 0.5 * MyPlateFu * MyT * (MyW - 4 * MyBoltD) / (NumPitches)

            ' Starts high so that the first grid value always replaces it.
            MyTTBoltsMin = 1000000000.0#
            For I = 1 To 4
                For j = 1 To 2
                    a = MyT * MyPlateFu * (Alpha * (MyEndDistance(I, j) - MyBoltD * I + MyBoltD / 2 + Beta) + Beta * (MyLp(I, j) - MyBoltD * j + MyBoltD / 2)) / (I * j)
                    If a < MyTTBoltsMin Then
                        MyTTBoltsMin = a
                    End If
                Next j
            Next I

            ' A net-section cap applies only in a direction with nonzero force. With both forces
            ' 0, only the grid minimum is used.
            If Rx > 0 And Ry = 0 Then MyTTBoltsMin = Min(MyTTBoltsMin, MyN2)
            If Rx = 0 And Ry > 0 Then MyTTBoltsMin = Min(MyN1, MyTTBoltsMin)
            If Rx > 0 And Ry > 0 Then
                MyTTBoltsMin = Min(MyTTBoltsMin, MyN1)
                MyTTBoltsMin = Min(MyTTBoltsMin, MyN2)
            End If

            ' Converts the per-bolt minimum back to the total for eight bolts.
            RshearEndPlate4TBoltASD = MyTTBoltsMin * NumPitches
        End Function


        ''' <summary>
        ''' Returns the bearing capacity of one bolt. The clear distance is found along the
        ''' direction of the force and then limited by 1.2·Fu.
        ''' </summary>
        Public Function RBearingBoltASD(ByVal MyL1 As Double, ByVal MyL2 As Double, ByVal MyT As Double, ByVal MyBoltD As Double, ByVal MyFy As Double, ByVal MyFu As Double, ByVal Rx As Double, ByVal Ry As Double) As Double
            Dim Alpha As Double
            Dim Rbolt As Double
            Dim MyLc As Double
            ' Rbolt holds the force magnitude here and is reused for the capacity afterwards.
            Rbolt = (Rx ^ 2 + Ry ^ 2) ^ 0.5

            ' Alpha is the angle between the force and x. A nonzero angle projects the x distance
            ' MyL2 along the force.
            Alpha = Acos(Rx / Rbolt)
            If Alpha > 0 Then
                MyLc = MyL2 / Abs(Sin(Alpha))
            Else
                MyLc = MyL1
            End If

            ' The projected distance never exceeds MyL1.
            If MyLc > MyL1 Then MyLc = MyL1

            ' For example, Rx = 0, L1 = 2 and L2 = 8 give Lc = 8, capped to 2. Then 2·Fu exceeds
            ' 1.2·Fu, so with Fu = 58, t = 0.75 and d = 0.75 the capacity is 69.6·0.5625 = 39.15
            ' k.
            Rbolt = MyLc * MyFu
            Rbolt = Min(Rbolt, 1.2 * MyFu)
            Rbolt = Rbolt * MyT * MyBoltD
            RBearingBoltASD = Rbolt
        End Function


        ''' <summary>
        ''' Follows the same staged sizing as the four-bolt routine, but with the eight-bolt Check
        ''' routine. Thickness trials go up to 3.0 in, and RES.TweldsMin is raised here as well.
        ''' </summary>
        Public Sub AutoDesign8TensionBasePlateBoltsASD(ByRef C As SteelConnection, ByVal MyBoltType As Integer,
    ByVal MyWBoff As Double, ByVal MyBBoff As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyPlateFy As Double, ByVal MyBlimit As Double,
        ByVal MyD1 As Double, ByVal MyTf1 As Double, ByVal MyBf1 As Double, ByVal MyTw1 As Double, ByVal MyTweld As Double, ByVal MyMxx As Double,
        ByVal MyMyy As Double, ByVal MyVxx As Double, ByVal MyVyy As Double, ByVal MyP As Double, ByRef RES As SteelConnectionResults)

            Dim k As Integer
            Dim MyBoltD As Double
            Dim MyT As Double
            Dim MyTextBolts As String = ""
            Dim MyTextBasePlateThickness As String = ""
            Dim MyTextWelds As String = ""
            Dim MyTextBoltType As String = ""

            ' For the X and N A490 types, the label carries a not-permitted note into the
            ' messages. The bolt type code still passes to the checks unchanged.
            Select Case MyBoltType
                Case 1
                    MyTextBoltType = "A325X"
                Case 2
                    MyTextBoltType = "A490X ARE NOT PERMITTED"
                Case 3
                    MyTextBoltType = "A325N"
                Case 4
                    MyTextBoltType = "A490N ARE NOT PERMITTED"
            End Select


            MyT = 0.5
            ' Diameters run from 0.625 to 1.5 in. If none passes, the last one, 1.5 in, is kept.
            For k = 0 To 7
                MyBoltD = 0.625 + k * 0.125
                Check8TensionBasePlateBoltsASD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, RES)
                If RES.BasePlateRes.BoltShearStress <= RES.BasePlateRes.BoltShearStressMax AndAlso RES.BasePlateRes.BoltTensionStress <= RES.BasePlateRes.BoltTensionStressMax Then
                    MyTextBolts = "NOTE: Autodesign for Base Plate Bolts converged. Bolts " & MyTextBoltType & ",Diameter= " & MyBoltD & " in. "
                    MyTextBolts = MyTextBolts & vbCrLf
                    k = 8
                Else
                    MyTextBolts = "WARNING: Autodesign for Baseplate Bolts did not find solution because allowable bolt stresses are exceeded. Bolts " & MyTextBoltType & ",Diameter= " & MyBoltD & " in. "
                    MyTextBolts = MyTextBolts & vbCrLf
                End If
            Next k


            ' Eleven steps cover 0.5 to 3.0 in. If no thickness passes, MyT stays at 3.0 in.
            For k = 0 To 10
                'Loop to check thickness
                MyT = 0.5 + 0.25 * k
                Check8TensionBasePlateBoltsASD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, RES)
                If C.BasePlate.OK = True Then
                    MyTextBasePlateThickness = "NOTE: Autodesign for Baseplate Thickness Converged. Plate Thickness=" & MyT & " in."
                    MyTextBasePlateThickness = MyTextBasePlateThickness & vbCrLf
                    k = 11
                Else
                    MyTextBasePlateThickness = "WARNING: Autodesign for Baseplate Thickness did not find solution because allowable plate stresses are exceeded. Plate Thickness=" & MyT & " in."
                    MyTextBasePlateThickness = MyTextBasePlateThickness & vbCrLf
                End If
            Next k

            ' Needs faWelds filled by the Check calls above. Tmax is in the same units as
            ' C.tWelds.
            Dim Tmax As Double = 0.6 * C.Strut.Fy * MyTw1 / (2 * RES.WeldStrength.faWelds)
            Tmax /= 16
            If C.tWelds < Tmax Then
                C.tWelds = Round(Tmax * 16 + 0.5, 0) / 16
                MyTextBoltType = MyTextBoltType & "NOTE: Strut to End-Plate Weld Size Determined by 60% of Strut Web Strength : " & Round(Tmax, 4) & " in, Selected Welds= " & C.tWelds & " in."
                MyTextBoltType = MyTextBoltType & vbCrLf
            End If
            RES.TweldsMin = Max(RES.TweldsMin, Tmax)


            Dim MyTextShear As String = ""
            ' Starts from the thickness already chosen and adds 0.25 in each try, up to nine
            ' tries.
            If C.BasePlate.ShearOK = False Then
                For k = 0 To 8
                    MyT += 0.25
                    Check8TensionBasePlateBoltsASD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, RES)
                    If C.BasePlate.ShearOK = True Then
                        MyTextShear = ""
                        k = 9
                    Else
                        MyTextShear = "WARNING: End Plate Autodesign did not find a reasonable plate thickness for shear capacity."
                    End If
                Next k
            End If

            MyTextBolts = MyTextBolts & MyTextBasePlateThickness & MyTextBoltType & MyTextShear

            RES.TextWarnings.Add(MyTextBolts)
            ' Stores the sizes before the last Check, so the reported results match them.
            C.BasePlate.T = MyT
            C.BasePlate.BoltD = MyBoltD
            ' This run adds its own check messages after the summary text.
            Check8TensionBasePlateBoltsASD(C, MyBoltD, MyBoltType, MyWBoff, MyBBoff, MyW, MyB, MyT, MyPlateFy, MyBlimit, MyD1, MyTf1, MyBf1, MyTw1, MyTweld, MyMxx, MyMyy, MyVxx, MyVyy, MyP, RES)
            RES.Nbear = MyTf1 + MyT
        End Sub


    End Class

End Module
End Namespace
