Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_Seismic
    ''' <summary>
    ''' DR_SIDE selects the driving side: -1 or 0 runs the left-side branch and 1 runs the
    ''' right-side branch. MyN is the stage index used to pick per-stage values such as SvL(i, MyN)
    ''' and Fr(MyN). tempECHO is extended in place, and MyXML receives report entries only when
    ''' OptRecordXML is True.
    ''' </summary>
    Public Sub CALC_EQ_R_MononobeKraemer(ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWater, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyPermeabilityCheck As Integer, ByRef AlphaSurface As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil))
        'Adapted to consider sloped walls (rev. 13.0)
        'Different inclination of the active and passive walls is not considered.
        '================================================================================================================
        '       STEP 1: Calculate Seismic Force for Active and Passive Sides
        '================================================================================================================
        Dim Fi, WallFR, BetaWall As Double
        ' Applicability flag that each Mononobe_Kae_KramerEquation call leaves behind; it is read
        ' right after every call.
        Dim KaEQOK As Boolean
        ' MidElD holds the node at the ground surface on the side opposite the driving side, which
        ' is where the excavation is.
        Dim i, n, MidElD As Integer
        Dim LDepthW_EXCAVATION, RDepthW_EXCAVATION As Double

        'DEFINITION OF LOCATION OF SEISMIC FORCES (at Wall Bottom or at excavation in Passive Side)
        Dim tempIbottom As Integer = Find_iAtEL(MyW, ST.WallBottomActive)
        ' Default location text; it is replaced if the excavation is used. The variable is later
        ' reused for the prompt text, so it is echoed before the node loop starts.
        Dim tempS1 As String = "Seismic pressures are applied to the wall bottom at EL= " & System.Math.Round(MyW.RES.EL(tempIbottom), 3) & MyI.UnitL

        ' For left driving (DR_SIDE <= 0), the right surface's first point gives the opposite-side
        ' level; otherwise the left surface's last point is used.
        If DR_SIDE <= 0 Then
            MidElD = Find_iAtEL(MyW, ST.SurfaceR(0).Y)
        Else
            n = ST.SurfaceL.GetUpperBound(0)
            MidElD = Find_iAtEL(MyW, ST.SurfaceL(n).Y)
        End If

        ' With EQ_Hexc, the lower limit moves up to the excavation node. A negative index from
        ' Find_iAtEL ends the procedure before any result is passed to the wall.
        If ST.EQ_Hexc = True Then
            tempIbottom = MidElD   'take into account the possible excavation in the Passive Side
            If tempIbottom < 0 Then Exit Sub
            tempS1 = "Seismic pressures are applied to the excavation at EL= " & System.Math.Round(MyW.RES.EL(tempIbottom), 3) & MyI.UnitL
        End If

        'GROUND SURFACE
        Dim tempIsurface As Integer = MyW.RES.iSUR(MyN)
        ' The left surface's last point and the right surface's first point are taken as the
        ' ground levels beside the wall.
        Dim tempLsurface As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        Dim tempRsurface As Double = ST.SurfaceR(0).Y
        ' If the side that is not driving stands higher than the driving side, the surface node
        ' drops to the driving-side ground and the bottom returns to the wall bottom, which undoes
        ' the excavation choice above. DR_SIDE = 0 matches neither case and keeps the defaults.
        Select Case DR_SIDE
            Case -1
                If tempRsurface > tempLsurface Then
                    tempIsurface = Find_iAtEL(MyW, tempLsurface)
                    tempIbottom = Find_iAtEL(MyW, ST.WallBottomActive)
                End If
            Case 1
                If tempRsurface < tempLsurface Then
                    tempIsurface = Find_iAtEL(MyW, tempRsurface)
                    tempIbottom = Find_iAtEL(MyW, ST.WallBottomActive)
                End If
        End Select
        Dim tempS2 As String = "Ground surface at EL= " & System.Math.Round(MyW.RES.EL(tempIsurface), 3) & MyI.UnitL

        ' Scans the J springs of the driving side from the surface down to the current bottom for
        ' the first node with soil type 5, treated here as rock.
        If ST.EQ_MO_TO_ROCK = True Then
            Dim iROCK As Integer = -1
            Select Case DR_SIDE
                Case -1
                    For i = tempIsurface To tempIbottom
                        If MyW.SpLJ(i).SoilType(MyN) = 5 Then
                            iROCK = i
                            Exit For
                        End If
                    Next
                Case 1
                    For i = tempIsurface To tempIbottom
                        If MyW.SpRJ(i).SoilType(MyN) = 5 Then
                            iROCK = i
                            Exit For
                        End If
                    Next
            End Select
            ' Truncation happens only if that node lies strictly below the surface node. A match
            ' at the surface node, or no match (-1), leaves the bottom unchanged.
            If iROCK > tempIsurface Then 'ROCK detected
                'ROCK MOMENT RELEASE SOLUTION, if rock exists, then the Seismic pressure is calculated up to rock
                tempIbottom = iROCK
                tempECHO = tempECHO + MySpaceS & "* Seismic pressures with MO calculated to top of rock El. " & System.Math.Round(MyW.RES.EL(iROCK), 3) & vbCrLf
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText("* Seismic pressures with MO calculated to top of rock El. " & System.Math.Round(MyW.RES.EL(iROCK), 3))
                End If
            End If
        End If


        '================================================================================================================
        'PART 1: CALCULATION OF INCREMENTAL SEISMIC THRUSTS
        '================================================================================================================
        Dim KaMO(tempIbottom), KaCoul(tempIbottom), alEL(tempIbottom), alBL(tempIbottom) As Double
        Dim KaEI(tempIbottom), KaEJ(tempIbottom), KaCoulI(tempIbottom), KaCoulJ(tempIbottom) As Double
        Dim IsPervious(tempIbottom) As Boolean
        Dim alER(tempIbottom), alBR(tempIbottom), Kalatm(tempIbottom), Karatm(tempIbottom) As Double
        Dim ThrustLatm(tempIbottom), ThrustRatm(tempIbottom), ThrustL(tempIbottom), ThrustR(tempIbottom) As Double
        ' ThrustEL and ThrustER span every wall node (0..Nd), unlike the arrays sized to
        ' tempIbottom; both are handed to EQ_DistributeTrapezoid.
        Dim ThrustEL(MyW.Nd), ThrustER(MyW.Nd) As Double
        Dim MOKaError As Boolean = False
        Dim ValuesKaE(tempIbottom) As Double
        ' Unit weight of water in the project's force units; it is passed to every Mononobe call
        ' for submerged or pervious soil handling.
        Dim water As Double = GWT.g * MyI.ConvG

        ' Fills LDepthW_EXCAVATION and RDepthW_EXCAVATION by reference for the wall position
        ' MyW.RES.x.
        ST.GetLeftRightWaterElev(LDepthW_EXCAVATION, RDepthW_EXCAVATION, MyW.RES.x)

        ' The horizontal acceleration is taken as a magnitude, so its sign never changes the
        ' result. The vertical acceleration keeps its sign and reappears as the factor (1 - Az).
        Dim tempAlphah As Double = System.Math.Abs(ST.EQ_ax)
        Dim tempAlphav As Double = ST.EQ_ay
        Dim AlphaFactor As Double = tempAlphah / (1 - tempAlphav)

        'echo 
        tempECHO = tempECHO & vbCrLf & MySpaceS & "* " & tempS2 & vbCrLf
        ' This echo must precede the loops, because tempS1 is overwritten there with the prompt
        ' text.
        tempECHO = tempECHO & MySpaceS & "* " & tempS1 & vbCrLf

        'BetaWall = 90 degrees, assume vertical wall
        BetaWall = System.Math.PI / 2.0#

        ' Starts from a vertical wall (pi/2) and tilts by the wall inclination, added for left
        ' driving and subtracted for right. Example: 5 degrees with left driving gives 95 degrees,
        ' about 1.658 rad.
        If Winst.WallIsInclined Then
            If DR_SIDE <= 0 Then
                BetaWall += Mod_Math.RAD(Winst.BetaWall)
            Else
                BetaWall += -Mod_Math.RAD(Winst.BetaWall)
            End If
        End If

        tempECHO = tempECHO & MySpaceS & "* Ax= " & System.Math.Round(tempAlphah, 3) & "g, Az= " & System.Math.Round(tempAlphav, 3) & "g, BetaWall= " & System.Math.Round(BetaWall * 180.0# / System.Math.PI, 1) & "deg, AlphaSurface= " & System.Math.Round(AlphaSurface * 180.0# / System.Math.PI, 1) & "deg" & vbCrLf

        ' Starting at -1 makes the first loaded node always produce a sample echo, since a valid
        ' Soils index is at least 0.
        Dim iSoilPrevious As Integer = -1
        Dim isPermeableStr As String
        Dim CoeffApermeable As Double

        ' Left-driving branch: stresses come from SvL, and soil properties come from SpLI (I) and
        ' SpLJ (J).
        If DR_SIDE <= 0 Then 'LEFT
            'Left lateral pressure
            Dim LWT As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            Dim LWTbar As Double = 0
            If LDepthW_EXCAVATION > LWT Then
                LWTbar = (LDepthW_EXCAVATION - LWT) * GWT.g * MyI.ConvG
            End If

            For i = 0 To tempIbottom
                ' Nodes with negative vertical stress, such as those above the ground, get zero
                ' increments in the Else branch.
                If MyW.SvL(i, MyN) >= 0.0# Then

                    CoeffApermeable = MyW.SvL(i, MyN)
                    isPermeableStr = "v.tot"
                    Select Case MyPermeabilityCheck
                        Case -1
                            IsPervious(i) = SoilIsDynamicallyPerviousEC8(MyW.SpLI(i).Kx(MyN), MyI)
                        Case 1
                            IsPervious(i) = True
                        Case 0
                            IsPervious(i) = False
                    End Select
                    ' A pervious result changes the stress label in the XML formula to v.eff; the
                    ' coefficient is still taken from SvL.
                    If IsPervious(i) Then CoeffApermeable = MyW.SvL(i, MyN) : isPermeableStr = "v.eff"

                    Fi = MyW.SpLI(i).Fr(MyN)
                    WallFR = 0

                    ' Wall friction is zero unless the stage enables it; then it is derived from
                    ' the wall instance and the soil friction angle.
                    If ST.UseWallFRA = True Then WallFR = Return_ActiveWallFrictionDeltaRAD(Winst, Fi)

                    ' The increment stored next is sigma*KaE*(1-Az) - sigma*KaCoulomb. Example:
                    ' sigma=100, KaE=0.45, Az=0.1 and Ka.coul=0.30 give 40.5 - 30 = 10.5 in stress
                    ' units.
                    KaEI(i) = Mononobe_Kae_KramerEquation(tempAlphah, tempAlphav, IsPervious(i), MyW.SpLI(i).IsSubmerged(MyN), MyW.SpLI(i).gT(MyN), MyW.SpLI(i).gD(MyN), water, BetaWall, Fi, WallFR, AlphaSurface, True, True, KaEQOK, False, MyXML)
                    KaCoulI(i) = Coulomb_Ka(Fi, BetaWall, AlphaSurface, WallFR, True, True)

                    ' The user is prompted at most once per call. Yes sets MOKaError, which
                    ' suppresses every later prompt. No jumps to PassResults with ThrustL and
                    ' ThrustR still all zero.
                    If KaEQOK = False And MOKaError = False Then
                        tempS1 = "Mononobe equation is not applicable, in stage " & MyN
                        tempS1 = tempS1 & " Would you like to continue and use KaE= 1?"
                        If MsgBox(tempS1, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = MsgBoxResult.No Then GoTo PassResults
                        MOKaError = True
                    End If

                    'EL FR
                    ThrustEL(i) = (CoeffApermeable * KaEI(i) * (1 - tempAlphav)) - (MyW.SvL(i, MyN) * KaCoulI(i))

                    'Echo
                    If MyW.SpLI(i).SoilIndex(MyN) <> iSoilPrevious Or i = tempIbottom Then
                        ' On the left side, a sample is echoed whenever the soil index changes and
                        ' always at the bottom node, even if the soil is unchanged.
                        iSoilPrevious = MyW.SpLI(i).SoilIndex(MyN)
                        tempECHO = tempECHO & MySpaceS & "* Soil type " & iSoilPrevious & ", sample calculation for Mononobe Okabe, Soil type: " & Soils(iSoilPrevious).Name & ", at EL= " & MyW.RES.EL(i) & MyI.UnitL & vbCrLf
                        If IsPervious(i) Then
                            tempECHO = tempECHO & MySpaceS & "*     Soil is treated as pervious" & vbCrLf
                        Else
                            tempECHO = tempECHO & MySpaceS & "*     Soil is treated as impervious" & vbCrLf
                        End If
                        tempECHO = tempECHO & MySpaceS & "*      FR= " & System.Math.Round(Fi * 180.0# / System.Math.PI, 3) & "deg, Wall DFR= " & System.Math.Round(WallFR * 180.0# / System.Math.PI, 3) & "deg, gT= " & System.Math.Round(MyW.SpLI(i).gT(MyN), 3) & ", gd= " & System.Math.Round(MyW.SpLI(i).gD(MyN), 3) & vbCrLf
                        tempECHO = tempECHO & MySpaceS & "*      Mononobe-Okabe Ka.MO= " & System.Math.Round(KaEI(i), 3) & ", Coulomb Ka.coul= " & System.Math.Round(KaCoulI(i), 3) & vbCrLf
                        If MOKaError = True Then
                            tempECHO = tempECHO & MySpaceS & "      Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user though forces value Ka.MO=1 (approximate)." & vbCrLf
                        End If
                        If OptRecordXML = True Then
                            MyXML.Add_SimpleText("Sample Mononobe-Okabe calculation at El. " & System.Math.Round(MyW.RES.EL(i), 3) & ", soil type: " & Soils(MyW.SpLI(i).SoilIndex(MyN)).Name)

                            ' Repeats the coefficient calculations with recording switched on so
                            ' their derivation is written to the XML; the returned values are
                            ' discarded here.
                            Call Mononobe_Kae_KramerEquation(tempAlphah, tempAlphav, IsPervious(i), MyW.SpLI(i).IsSubmerged(MyN), MyW.SpLI(i).gT(MyN), MyW.SpLI(i).gD(MyN), water, BetaWall, Fi, WallFR, AlphaSurface, True, True, KaEQOK, True, MyXML)

                            Call Coulomb_Ka(Fi, BetaWall, AlphaSurface, WallFR, True, True, MyXML)

                            ' Assembles the displayed formula q = sigma*Kae.h*(1 - Az) -
                            ' sigma*Ka.h.Coulomb, shown beside the already computed ThrustEL(i).
                            Dim TempFormulation(4) As String
                            TempFormulation(0) = MyXML.Return_OneParameter(Mod_Math.GREEK_Sigma, isPermeableStr, "")
                            TempFormulation(1) = MyXML.Return_OneParameter("K", "ae.h", "")
                            TempFormulation(2) = MyXML.Return_OneParameter("(1 - A", "z", "")
                            TempFormulation(3) = MyXML.Return_OneParameter(") - " & Mod_Math.GREEK_Sigma, "v.eff", "")
                            TempFormulation(4) = MyXML.Return_OneParameter("K", "a.h.Coulomb", "")
                            MyXML.Add_GenericEquations("q", "eq.(" & System.Math.Round(MyW.RES.EL(i), 3) & ")", TempFormulation, System.Math.Round(ThrustEL(i), 3), MyI.UnitS & " (seismic surcharge not distributed yet)")

                            If MOKaError = True Then
                                MyXML.Add_SimpleText("Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user selected value Ka.MO=1 (approximate).")
                            End If
                        End If
                    End If


                    'BAR FR
                    CoeffApermeable = MyW.SvL(i, MyN)
                    ' J pass at the same node: the same steps are repeated with the J spring
                    ' properties, and the result goes into ThrustER(i) instead of ThrustEL(i).
                    isPermeableStr = "v.tot"
                    Select Case MyPermeabilityCheck
                        Case -1
                            IsPervious(i) = SoilIsDynamicallyPerviousEC8(MyW.SpLJ(i).Kx(MyN), MyI)
                        Case 1
                            IsPervious(i) = True
                        Case 0
                            IsPervious(i) = False
                    End Select
                    If IsPervious(i) Then CoeffApermeable = MyW.SvL(i, MyN) : isPermeableStr = "v.eff"

                    Fi = MyW.SpLJ(i).Fr(MyN)
                    WallFR = 0
                    If ST.UseWallFRA = True Then WallFR = Return_ActiveWallFrictionDeltaRAD(Winst, Fi)
                    KaEJ(i) = Mononobe_Kae_KramerEquation(tempAlphah, tempAlphav, IsPervious(i), MyW.SpLJ(i).IsSubmerged(MyN), MyW.SpLJ(i).gT(MyN), MyW.SpLJ(i).gD(MyN), water, BetaWall, Fi, WallFR, AlphaSurface, True, True, KaEQOK, False, MyXML)

                    KaCoulJ(i) = Coulomb_Ka(Fi, BetaWall, AlphaSurface, WallFR, True, True)

                    If KaEQOK = False And MOKaError = False Then
                        tempS1 = "Mononobe equation is not applicable, in stage " & MyN
                        tempS1 = tempS1 & " Would you like to continue and use KaE= 1 for all cases from now on?"
                        If MsgBox(tempS1, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = MsgBoxResult.No Then GoTo PassResults
                        MOKaError = True
                    End If


                    'Bar FR
                    ThrustER(i) = CoeffApermeable * KaEJ(i) * (1 - tempAlphav) - (MyW.SvL(i, MyN) * KaCoulJ(i))

                    'Echo
                    If iSoilPrevious <> MyW.SpLJ(i).SoilIndex(MyN) Then
                        iSoilPrevious = MyW.SpLJ(i).SoilIndex(MyN)
                        If OptRecordXML = True Then
                            MyXML.Add_SimpleText("Sample Mononobe-Okabe calculation at El. " & System.Math.Round(MyW.RES.EL(i), 3) & ", soil type: " & Soils(MyW.SpLJ(i).SoilIndex(MyN)).Name)

                            KaEJ(i) = Mononobe_Kae_KramerEquation(tempAlphah, tempAlphav, IsPervious(i), MyW.SpLJ(i).IsSubmerged(MyN), MyW.SpLJ(i).gT(MyN), MyW.SpLJ(i).gD(MyN), water, BetaWall, Fi, WallFR, AlphaSurface, True, True, KaEQOK, True, MyXML)

                            KaCoulJ(i) = Coulomb_Ka(Fi, BetaWall, AlphaSurface, WallFR, True, True, MyXML)

                            Dim TempFormulation(4) As String
                            TempFormulation(0) = MyXML.Return_OneParameter(Mod_Math.GREEK_Sigma, isPermeableStr, "")
                            TempFormulation(1) = MyXML.Return_OneParameter("K", "ae.h", "")
                            TempFormulation(2) = MyXML.Return_OneParameter("(1 - A", "z", "")
                            TempFormulation(3) = MyXML.Return_OneParameter(") - " & Mod_Math.GREEK_Sigma, "v.eff", "")
                            TempFormulation(4) = MyXML.Return_OneParameter("K", "a.h.Coulomb", "")
                            MyXML.Add_GenericEquations("q", "eq.(" & System.Math.Round(MyW.RES.EL(i), 3) & ")", TempFormulation, System.Math.Round(ThrustER(i), 3), MyI.UnitS & " (seismic surcharge not distributed yet)")

                            If MOKaError = True Then
                                MyXML.Add_SimpleText("Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user selected value Ka.MO=1 (approximate).")
                            End If
                        End If
                    End If

                Else
                    ThrustEL(i) = 0.0#
                    ThrustER(i) = 0.0#
                End If
            Next i


        Else    'RIGHT R
            ' Right-driving branch: identical in structure to the left branch, using SvR, SpRI and
            ' SpRJ.
            Dim RWT As Double = ST.SurfaceR(0).Y
            Dim RWTbar As Double = 0
            If RDepthW_EXCAVATION > RWT Then
                RWTbar = (RDepthW_EXCAVATION - RWT) * GWT.g * MyI.ConvG
            End If
            ' Right lateral pressure
            For i = 0 To tempIbottom
                If MyW.SvR(i, MyN) >= 0.0# Then

                    CoeffApermeable = MyW.SvR(i, MyN)
                    isPermeableStr = "v.tot"
                    Select Case MyPermeabilityCheck
                        Case -1
                            IsPervious(i) = SoilIsDynamicallyPerviousEC8(MyW.SpRI(i).Kx(MyN), MyI)
                        Case 1
                            IsPervious(i) = True
                        Case 0
                            IsPervious(i) = False
                    End Select
                    If IsPervious(i) Then CoeffApermeable = MyW.SvR(i, MyN) : isPermeableStr = "v.eff"

                    Fi = MyW.SpRI(i).Fr(MyN)
                    WallFR = 0
                    If ST.UseWallFRA = True Then WallFR = Return_ActiveWallFrictionDeltaRAD(Winst, Fi)
                    KaEI(i) = Mononobe_Kae_KramerEquation(tempAlphah, tempAlphav, IsPervious(i), MyW.SpRI(i).IsSubmerged(MyN), MyW.SpRI(i).gT(MyN), MyW.SpRI(i).gD(MyN), water, BetaWall, Fi, WallFR, AlphaSurface, True, True, KaEQOK, False, MyXML)
                    KaCoulI(i) = Coulomb_Ka(Fi, BetaWall, AlphaSurface, WallFR, True, True)

                    If KaEQOK = False And MOKaError = False Then
                        tempS1 = "Mononobe equation is not applicable, in stage " & MyN
                        tempS1 = tempS1 & " Would you like to continue and use KaE= 1?"
                        If MsgBox(tempS1, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = MsgBoxResult.No Then GoTo PassResults
                        MOKaError = True
                    End If

                    'EL FR
                    ThrustEL(i) = CoeffApermeable * KaEI(i) * (1 - tempAlphav) - (MyW.SvR(i, MyN) * KaCoulI(i))

                    'Echo
                    If iSoilPrevious <> MyW.SpRI(i).SoilIndex(MyN) Then
                        ' Unlike the left branch, this echo has no forced sample at the bottom
                        ' node, so only soil changes trigger it.
                        iSoilPrevious = MyW.SpRI(i).SoilIndex(MyN)
                        tempECHO = tempECHO & MySpaceS & "* Soil " & iSoilPrevious & ", sample calculation for Mononobe Okabe, Soil type: " & Soils(iSoilPrevious).Name & ", at EL= " & MyW.RES.EL(i) & MyI.UnitL & vbCrLf
                        If IsPervious(i) Then
                            tempECHO = tempECHO & MySpaceS & "*     Soil is treated as pervious" & vbCrLf
                        Else
                            tempECHO = tempECHO & MySpaceS & "*     Soil is treated as impervious" & vbCrLf
                        End If
                        tempECHO = tempECHO & MySpaceS & "*      FR= " & System.Math.Round(Fi * 180.0# / System.Math.PI, 3) & "deg, Wall DFR= " & System.Math.Round(WallFR * 180.0# / System.Math.PI, 3) & "deg, " & " gT= " & System.Math.Round(MyW.SpRI(i).gT(MyN), 3) & ", gd= " & System.Math.Round(MyW.SpRI(i).gD(MyN), 3) & vbCrLf
                        tempECHO = tempECHO & MySpaceS & "*      Mononobe-Okabe Ka.MO= " & System.Math.Round(KaEI(i), 3) & ", Coulomb Ka.coul= " & System.Math.Round(KaCoulI(i), 3) & vbCrLf
                        If MOKaError = True Then
                            tempECHO = tempECHO & MySpaceS & "      Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user though forces value Ka.MO=1 (approximate)." & vbCrLf
                        End If

                        If OptRecordXML = True Then
                            MyXML.Add_SimpleText("Sample Mononobe-Okabe calculation at El. " & System.Math.Round(MyW.RES.EL(i), 3) & ", soil type: " & Soils(MyW.SpRI(i).SoilIndex(MyN)).Name)
                            ' Here the recorded recalculation is written back into KaEI(i) and
                            ' KaCoulI(i), after ThrustEL(i) has already been computed.
                            KaEI(i) = Mononobe_Kae_KramerEquation(tempAlphah, tempAlphav, IsPervious(i), MyW.SpRI(i).IsSubmerged(MyN), MyW.SpRI(i).gT(MyN), MyW.SpRI(i).gD(MyN), water, BetaWall, Fi, WallFR, AlphaSurface, True, True, KaEQOK, True, MyXML)

                            KaCoulI(i) = Coulomb_Ka(Fi, BetaWall, AlphaSurface, WallFR, True, True, MyXML)

                            Dim TempFormulation(4) As String
                            TempFormulation(0) = MyXML.Return_OneParameter(Mod_Math.GREEK_Sigma, isPermeableStr, "")
                            TempFormulation(1) = MyXML.Return_OneParameter("K", "ae.h", "")
                            TempFormulation(2) = MyXML.Return_OneParameter("(1 - A", "z", "")
                            TempFormulation(3) = MyXML.Return_OneParameter(") - " & Mod_Math.GREEK_Sigma, "v.eff", "")
                            TempFormulation(4) = MyXML.Return_OneParameter("K", "a.h.Coulomb", "")
                            MyXML.Add_GenericEquations("q", "eq.(" & System.Math.Round(MyW.RES.EL(i), 3) & ")", TempFormulation, System.Math.Round(ThrustEL(i), 3), MyI.UnitS & " (seismic surcharge not distributed yet)")

                            If MOKaError = True Then
                                MyXML.Add_SimpleText("Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user selected value Ka.MO=1 (approximate).")
                            End If
                        End If
                    End If


                    'BAR FR
                    CoeffApermeable = MyW.SvR(i, MyN)
                    ' Right-side J pass: it mirrors the left one and fills ThrustER(i) from SpRJ
                    ' properties.
                    isPermeableStr = "v.tot"
                    Select Case MyPermeabilityCheck
                        Case -1
                            IsPervious(i) = SoilIsDynamicallyPerviousEC8(MyW.SpRJ(i).Kx(MyN), MyI)
                        Case 1
                            IsPervious(i) = True
                        Case 0
                            IsPervious(i) = False
                    End Select
                    If IsPervious(i) Then CoeffApermeable = MyW.SvR(i, MyN) : isPermeableStr = "v.eff"

                    Fi = MyW.SpRJ(i).Fr(MyN)
                    WallFR = 0.0
                    If ST.UseWallFRA = True Then WallFR = Return_ActiveWallFrictionDeltaRAD(Winst, Fi)
                    KaEJ(i) = Mononobe_Kae_KramerEquation(tempAlphah, tempAlphav, IsPervious(i), MyW.SpRJ(i).IsSubmerged(MyN), MyW.SpRJ(i).gT(MyN), MyW.SpRJ(i).gD(MyN), water, BetaWall, Fi, WallFR, AlphaSurface, True, True, KaEQOK, False, MyXML)
                    KaCoulJ(i) = Coulomb_Ka(Fi, BetaWall, AlphaSurface, WallFR, True, True)

                    If KaEQOK = False And MOKaError = False Then
                        tempS1 = "Mononobe equation is not applicable, in stage " & MyN
                        tempS1 = tempS1 & " Would you like to continue and use KaE= 1 for all cases from now on?"
                        If MsgBox(tempS1, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = MsgBoxResult.No Then GoTo PassResults
                        MOKaError = True
                    End If

                    'Bar FR
                    ThrustER(i) = CoeffApermeable * KaEJ(i) * (1 - tempAlphav) - (MyW.SvR(i, MyN) * KaCoulJ(i))

                    'Echo
                    If iSoilPrevious <> MyW.SpRJ(i).SoilIndex(MyN) Then
                        iSoilPrevious = MyW.SpRJ(i).SoilIndex(MyN)
                        If OptRecordXML = True Then
                            MyXML.Add_SimpleText("Sample Mononobe-Okabe calculation at El. " & System.Math.Round(MyW.RES.EL(i), 3) & ", soil type: " & Soils(MyW.SpRJ(i).SoilIndex(MyN)).Name)

                            KaEJ(i) = Mononobe_Kae_KramerEquation(tempAlphah, tempAlphav, IsPervious(i), MyW.SpRJ(i).IsSubmerged(MyN), MyW.SpRJ(i).gT(MyN), MyW.SpRJ(i).gD(MyN), water, BetaWall, Fi, WallFR, AlphaSurface, True, True, KaEQOK, True, MyXML)
                            KaCoulJ(i) = Coulomb_Ka(Fi, BetaWall, AlphaSurface, WallFR, True, True, MyXML)

                            Dim TempFormulation(4) As String
                            TempFormulation(0) = MyXML.Return_OneParameter(Mod_Math.GREEK_Sigma, isPermeableStr, "")
                            TempFormulation(1) = MyXML.Return_OneParameter("K", "ae.h", "")
                            TempFormulation(2) = MyXML.Return_OneParameter("(1 - A", "z", "")
                            TempFormulation(3) = MyXML.Return_OneParameter(") - " & Mod_Math.GREEK_Sigma, "v.eff", "")
                            TempFormulation(4) = MyXML.Return_OneParameter("K", "a.h.Coulomb", "")
                            MyXML.Add_GenericEquations("q", "eq.(" & System.Math.Round(MyW.RES.EL(i), 3) & ")", TempFormulation, System.Math.Round(ThrustER(i), 3), MyI.UnitS & " (seismic surcharge not distributed yet)")

                            If MOKaError = True Then
                                MyXML.Add_SimpleText("Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user selected value Ka.MO=1 (approximate).")
                            End If

                        End If
                    End If

                Else
                    ThrustEL(i) = 0.0#
                    ThrustER(i) = 0.0#
                End If

            Next i

        End If

        'find total force (trapezoidal model)
        Dim TotalThrustEQ, hB, tempH As Double
        ' The same height EQ_DistributeTrapezoid uses: to the wall bottom node, or to the base
        ' node when the excavation height is chosen.
        If ST.EQ_Hexc Then
            ' The height handed to EQ_DistributeTrapezoid runs from the surface node down to
            ' either the chosen bottom (excavation mode) or the last wall node Nd.
            tempH = MyW.RES.EL(tempIsurface) - MyW.RES.EL(tempIbottom)
        Else
            tempH = MyW.RES.EL(tempIsurface) - MyW.RES.EL(MyW.Nd)
        End If

        For i = 0 To tempIbottom - 1
            hB = MyW.RES.EL(i) - MyW.RES.EL(i + 1)
            TotalThrustEQ += (hB * System.Math.Max(ThrustER(i) + ThrustEL(i + 1), 0)) / 2.0#
        Next i

        ' The total is a force per unit wall length, hence the combined UnitWL label.
        tempECHO = tempECHO & MySpaceS & "*     TOTAL HORIZONTAL SEISMIC THRUST DUE TO SOIL Feqk= " & System.Math.Round(TotalThrustEQ, 3) & MyI.UnitWL & vbCrLf
        If OptRecordXML = True Then
            MyXML.Add_SimpleEqual("F", "eqk", System.Math.Round(TotalThrustEQ, MyI.RoundF), MyI.UnitF & " per " & MyI.UnitL & "(total soil seismic thrust)")
            MyXML.Add_SimpleEqual("H", "", System.Math.Round(tempH, 3), MyI.UnitL)
        End If

        'Then we distribute the total shear as a TRAPEZOID
        Call EQ_DistributeTrapezoid(ST, MyW, tempIsurface, tempH, TotalThrustEQ, tempIbottom, MidElD, tempECHO, MySpaceS, ThrustEL, ThrustER, MyI, OptRecordXML, MyXML)

        water = GWT.g * MyI.ConvG
        Dim RAlpha, AlphaLW, AlphaH As Double
        RAlpha = 1.0
        RAlpha = 1 - tempAlphav

        AlphaLW = 1.0
        AlphaH = tempAlphah * AlphaLW

        Dim ELlinksupport, ActiveMidELub, ELwaterA, ELwaterB As Double
        Dim isupport As Integer
        Dim DrL, DrR As Double
        If DR_SIDE <= 0 Then 'LEFT
            n = ST.SurfaceL.GetUpperBound(0)
            ELlinksupport = ST.SurfaceL(n).Y
            isupport = Find_iAtEL(MyW, ST.SurfaceL(n).Y)
            ELwaterA = LDepthW_EXCAVATION
            ELwaterB = RDepthW_EXCAVATION
            ActiveMidELub = ST.SurfaceR(0).Y
        ElseIf DR_SIDE = 1 Then
            n = 0
            isupport = Find_iAtEL(MyW, ST.SurfaceR(n).Y)
            ELlinksupport = ST.SurfaceR(n).Y
            n = ST.SurfaceL.GetUpperBound(0)
            ActiveMidELub = ST.SurfaceL(n).Y
            ELwaterA = RDepthW_EXCAVATION
            ELwaterB = LDepthW_EXCAVATION
        End If
        MidElD = Find_iAtEL(MyW, ActiveMidELub)
        DrL = System.Math.Max(ELwaterA - ELlinksupport, 0.0)
        DrR = System.Math.Max(ELwaterB - ActiveMidELub, 0.0)

        ' ThrustL and ThrustR are still zero from allocation, so each entry becomes max(increment,
        ' 0). Negative distributed values never reach the wall.
        For i = 0 To tempIbottom
            ThrustL(i) = System.Math.Max(ThrustEL(i) + ThrustL(i), 0)
            ThrustR(i) = System.Math.Max(ThrustER(i) + ThrustR(i), 0)
        Next i

        'Transfer Trapezoidal Magnitudes to Wall
PassResults:
        ' Both the normal path and the declined-prompt jump end here. The arrays cover only nodes
        ' 0..tempIbottom, which is also passed along.
        Call EQ_PassToWall(MyW, MyN, DR_SIDE, ThrustL, ThrustR, ST, tempIbottom)

    End Sub

End Module
End Namespace
