' Computes the horizontal active earth pressure at each wall node for one stage on one side of the
' wall, and stores it in that node's springs. For each active spring it works out the wall-face
' inclination and, optionally, the wall friction angle, and gets a Coulomb coefficient from them.
' For purely cohesive soil under a sloping surface it replaces that coefficient with a
' triangle-area ratio. It then applies Kah·σv' − 2c·√Kah, floored at zero, and writes the result
' into both Sa and R of the spring for stage MyN, so later code reads the new values from MyW. It
' also appends a text trace to tempECHO and structured steps to MyXML, reporting a soil's sample
' calculation only when the soil index differs from the last one reported.
Option Strict Off
Imports System.Math
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_XmlResults
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' DR_Side of -1 processes the left side (BL, SpLI/SpLJ, SvL) and 1 the right side (BR,
    ''' SpRI/SpRJ, SvR). Any other value adds only the heading to MyXML and changes no spring. MyN
    ''' selects the stage column in every per-stage array. Only EQ_No 0 computes a Coulomb
    ''' coefficient here. MyW and tempECHO are changed in place for the caller.
    ''' </summary>
    Friend Sub Drive_Ka_Alpha_DFR(ByRef MyN As Integer,
                                  ByRef MyW As WallResults, ByRef MyST As Stage, ByRef DR_Side As Integer,
                                  ByRef ALPHArad As Double, ByRef EQ_No As Integer,
                                  ByVal SetBtoVertical As Boolean, ByVal GetToHorizontal As Boolean,
                                  ByRef tempECHO As String, ByRef MySpaceS As String,
                                  ByRef MyXML As MyXML_Result, ByRef Winst As WallInstance,
                                  ByRef Soils As List(Of Soil), ByRef MyI As ProjectInformation, IgnoreWallFriction As Boolean)
        Dim I As Integer, DTF As Double
        Dim IansSList As Integer = -1
        ' Highest index in BL. Node indices above it are clamped to it when the wall inclination
        ' is read.
        Dim DB As Integer = MyW.BL.getUpperBound(0)
        Dim KaHor As Double
        Dim BetaCheck As Double
        Dim FIR As Double, ShrCK As Double
        Dim ShrPR As Double
        Dim DAREa As Double = 1
        Dim Dwall As Double
        Dim Bwall As Double

        ' Written on every call, before the side is checked.
        MyXML.Add_SimpleText("Active earth pressure calculations For stage " & MyST.Name)
        If DR_Side = -1 Then
            MyXML.Add_SimpleText("Calculate active earth pressures On left wall side")
            For I = 0 To MyW.Nd
                ' Nodes past DB reuse the last inclination entry; for example, with DB = 3, node 5
                ' reads BL(3).
                Bwall = MyW.BL(min(I, DB))
                DAREa = 1
                If SetBtoVertical = True Then Bwall = PI / 2
                If GetToHorizontal = True Then DAREa = Sin(Bwall)
                ' A spring inactive in this stage is skipped and keeps its previous Sa and R.
                If MyW.SpLI(I).IsActive(MyN) = True Then
                    FIR = MyW.SpLI(I).Fr(MyN)
                    ShrPR = MyW.SpLI(I).R(MyN)
                    ShrCK = MyW.SpLI(I).Sa(MyN)
                    ' Wall friction is used only when the stage enables it and the caller doesn't
                    ' ask to ignore it; otherwise delta is zero.
                    If MyST.UseWallFRA = True And IgnoreWallFriction = False Then
                        ' Delta is derived from the spring's soil friction angle FIR and the wall
                        ' instance.
                        Dwall = Return_ActiveWallFrictionDeltaRAD(Winst, FIR)
                        DAREa = Sin(Bwall - Dwall)
                    Else
                        Dwall = 0
                    End If
                    Select Case EQ_No
                        Case 0
                            ' Coulomb coefficient from soil friction angle, wall inclination,
                            ' surface slope ALPHArad and wall friction delta; GetToHorizontal is
                            ' passed straight through.
                            KaHor = Coulomb_Ka(MyW.SpLI(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal)
                            ' The report condition is tested before IansSList is updated in the
                            ' pressure block, so the Coulomb, cohesion-only and pressure reports
                            ' of one spring all see the same result.
                            If Not IansSList = MyW.SpLI(I).SoilIndex(MyN) Then
                                ' Angles are converted from radians to degrees for the trace; for
                                ' example, 0.5236 rad prints as 30 deg.
                                tempECHO &= MySpaceS & "* COULOMB KaHorizontal(FR= " & Round(MyW.SpLI(I).Fr(MyN) * 180 / PI, 2) & "deg, Surface = " & Round(ALPHArad * 180 / PI, 2) & "deg, dWall = " & Round(Dwall * 180 / PI, 2) & ", Bwall = " & Round(Bwall * 180 / PI, 2) & "deg)" & vbCrLf
                                tempECHO &= MySpaceS & "*         KaHorizontal = " & Round(KaHor, 3) & vbCrLf
                                ' Elevation comes from MyW.RES.EL at node I; the soil name is
                                ' looked up in Soils by this spring's SoilIndex.
                                MyXML.Add_SimpleText("Sample Ka calculation at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils.Item(MyW.SpLI(I).SoilIndex(MyN)).Name)
                                ' Second call passes MyXML so the derivation is written into the
                                ' report; its return value is discarded and KaHor keeps the first
                                ' result.
                                Coulomb_Ka(MyW.SpLI(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal, MyXML)
                            End If
                        Case 1

                    End Select

                    '     last addition: Approximate the surface active pressure by its ratio to triangle area with the centroid at 1/3 H from base at 45 deg angle
                    DTF = 1
                    ' Zero friction angle with a non-level surface replaces the Coulomb value with
                    ' the triangle-area ratio for a 45 degree wedge and slope ALPHArad. With a
                    ' level surface the Coulomb value stays.
                    If MyW.SpLI(I).Fr(MyN) = 0 And Not ALPHArad = 0 Then
                        DTF = TriangleAreaRatioWithBhorizontal(PI / 4, ALPHArad)
                        KaHor = DTF
                        If Not IansSList = MyW.SpLI(I).SoilIndex(MyN) Then
                            tempECHO &= MySpaceS & "* Soil has only cohesion but surface angle is greater than zero. Ka set to triangle area ratio." & vbCrLf
                            tempECHO &= MySpaceS & "*         KaHorizontal = " & Round(KaHor, 3) & vbCrLf
                            MyXML.Add_SimpleText("Sample Ka calculation at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils.Item(MyW.SpLI(I).SoilIndex(MyN)).Name)
                            MyXML.Add_SimpleText("Soil has only cohesion but surface angle is greater than zero. Ka set by triangular area ratio with 45 degree wedge.")
                            MyXML.Add_SimpleEqual("Approximate K", "a", Round(KaHor, 3), " ")
                        End If
                    End If

                    ' The cohesion term reduces the pressure and the result is floored at zero.
                    ' For example, sv' = 100, Kah = 0.333, c = 10 gives 33.3 − 2·10·0.577 = 21.8.
                    ' With c = 30 the result, −1.3, becomes 0.
                    ShrPR = max((MyW.SvL(I, MyN) * KaHor) - (2 * MyW.SpLI(I).c(MyN) * Sqrt(KaHor)), 0)
                    ' Besides a soil change, this report is also forced at the last node (I = Nd),
                    ' so the bottom value appears even within one soil. Only the left I-spring
                    ' block has this extra condition.
                    If Not IansSList = MyW.SpLI(I).SoilIndex(MyN) Or I = MyW.Nd Then
                        tempECHO &= MySpaceS & "* Active pressures at EL= " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", sh'active= Kah x sv' - 2 x c x Ka^0.5 >=0 " & vbCrLf
                        tempECHO &= MySpaceS & "*           sh'active= " & Round(MyW.SvL(I, MyN), 3) & MyI.UnitS & " x " & Round(KaHor, 3) & " - 2 x " & Round(MyW.SpLI(I).c(MyN), 3) & MyI.UnitS & " x (" & Round(KaHor, 3) & ")^0.5 = " & Round(ShrPR, 3) & MyI.UnitS & vbCrLf
                        ' Marks this soil as reported, suppressing the Coulomb, cohesion-only and
                        ' pressure reports for following springs of the same soil until another
                        ' soil appears.
                        IansSList = MyW.SpLI(I).SoilIndex(MyN)
                        MyXML.Add_SimpleText("Calculate active pressures at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL)
                        MyXML.Add_SimpleEqual("c", "", Round(MyW.SpLI(I).c(MyN), 3), MyI.UnitS & " soil cohesion at point.")
                        MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Round(MyW.SvL(I, MyN), 3), MyI.UnitS & " vertical effective stress at point.")
                        ' XML form of the same equation, σh.a = σv.eff·Ka.h − 2c·Ka.h^0.5, with
                        ' the rounded result and stress unit.
                        MyXML.Add_ThreeParameterMerge(GREEK_Sigma, "h.a", GREEK_Sigma, "v.eff", "", "", "", "K", "a.h", "", "- 2 c ", "K", "a.h", "0.5", "", Round(ShrPR, 3), MyI.UnitS)
                    End If
                    If ShrPR > 300 Then
                        ShrPR = ShrPR
                    End If
                    ' Sa and R of this spring both receive the new pressure for stage MyN,
                    ' replacing what was read into ShrPR above.
                    MyW.SpLI(I).Sa(MyN) = ShrPR
                    MyW.SpLI(I).R(MyN) = ShrPR
                End If

                ' J spring at the same node takes the same steps with the same Bwall and
                ' IansSList, using SpLJ soil data and the left vertical stress SvL.
                If MyW.SpLJ(I).IsActive(MyN) = True Then
                    FIR = MyW.SpLJ(I).Fr(MyN)
                    ShrPR = MyW.SpLJ(I).R(MyN)
                    ShrCK = MyW.SpLJ(I).Sa(MyN)
                    If MyST.UseWallFRA = True And IgnoreWallFriction = False Then
                        Dwall = Return_ActiveWallFrictionDeltaRAD(Winst, FIR)
                    Else
                        Dwall = 0
                    End If
                    Select Case EQ_No
                        Case 0
                            ' Coefficient for the J spring, using its own friction angle and the
                            ' Dwall just derived for it.
                            KaHor = Coulomb_Ka(MyW.SpLJ(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal)
                            If Not IansSList = MyW.SpLJ(I).SoilIndex(MyN) Then
                                tempECHO &= MySpaceS & "* COULOMB KaHorizontal(FR= " & Round(MyW.SpLJ(I).Fr(MyN) * 180 / PI, 2) & "deg, Surface= " & Round(ALPHArad * 180 / PI, 2) & "deg, dWall= " & Round(Dwall * 180 / PI, 2) & ", Bwall= " & Round(Bwall * 180 / PI, 2) & "deg)" & vbCrLf
                                tempECHO &= MySpaceS & "*         KaHorizontal = " & Round(KaHor, 3) & vbCrLf
                                MyXML.Add_SimpleText("Sample Ka calculation at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils.Item(MyW.SpLJ(I).SoilIndex(MyN)).Name)
                                Coulomb_Ka(MyW.SpLJ(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal, MyXML)
                            End If
                        Case 1


                   End Select

                    If MyW.SpLJ(I).Fr(MyN) = 0 And Not ALPHArad = 0 Then
                        DTF = TriangleAreaRatioWithBhorizontal(PI / 4, ALPHArad)
                        KaHor = DTF
                        If Not IansSList = MyW.SpLJ(I).SoilIndex(MyN) Then
                            tempECHO &= MySpaceS & "* Soil has only cohesion but surface angle is greater than zero. Ka set to triangle area ratio." & vbCrLf
                            tempECHO &= MySpaceS & "*         KaHorizontal = " & Round(KaHor, 3) & vbCrLf
                            MyXML.Add_SimpleText("Sample Ka calculation at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils.Item(MyW.SpLJ(I).SoilIndex(MyN)).Name)
                            MyXML.Add_SimpleText("Soil has only cohesion but surface angle is greater than zero. Ka set by triangular area ratio with 45 degree wedge.")
                            MyXML.Add_SimpleEqual("Approximate K", "a", Round(KaHor, 3), " ")
                        End If
                    End If

                    ' Same floored formula with the J spring's cohesion and the left-side vertical
                    ' stress at node I.
                    ShrPR = max((MyW.SvL(I, MyN) * KaHor) - (2 * MyW.SpLJ(I).c(MyN) * Sqrt(KaHor)), 0)
                    ' Reported on a soil change only; there is no forced report at the last node
                    ' here.
                    If Not IansSList = MyW.SpLJ(I).SoilIndex(MyN) Then
                        tempECHO &= MySpaceS & "* Active pressures at EL= " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", sh'active= Kah x sv' - 2 x c x Ka^0.5 >=0 " & vbCrLf
                        tempECHO &= MySpaceS & "*           sh'active= " & Round(MyW.SvL(I, MyN), 3) & MyI.UnitS & " x " & Round(KaHor, 3) & " - 2 x " & Round(MyW.SpLJ(I).c(MyN), 3) & MyI.UnitS & " x (" & Round(KaHor, 3) & ")^0.5 = " & Round(ShrPR, 3) & MyI.UnitS & vbCrLf
                        IansSList = MyW.SpLJ(I).SoilIndex(MyN)
                        ' Soil name is read through IansSList, which the line above has just set
                        ' to this spring's soil index.
                        MyXML.Add_SimpleText("Calculate active pressures at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils(IansSList).Name)
                        MyXML.Add_SimpleEqual("c", "", Round(MyW.SpLJ(I).c(MyN), 3), MyI.UnitS & " soil cohesion at point.")
                        MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Round(MyW.SvL(I, MyN), 3), MyI.UnitS & " vertical effective stress at point.")
                        MyXML.Add_ThreeParameterMerge(GREEK_Sigma, "h.a", GREEK_Sigma, "v.eff", "", "", "", "K", "a.h", "", "- 2 c ", "K", "a.h", "0.5", "", Round(ShrPR, 3), MyI.UnitS)
                    End If
                    ' Stores the J spring's pressure in both Sa and R for this stage.
                    MyW.SpLJ(I).Sa(MyN) = ShrPR
                    MyW.SpLJ(I).R(MyN) = ShrPR
                End If
            Next I
            ' After the loop, R of the last node's J spring is set to 0 for this stage, whether or
            ' not that spring was active and replacing any pressure just stored there. Its Sa
            ' keeps the computed value.
            MyW.SpLJ(MyW.Nd).R(MyN) = 0
        End If

        ' Right side mirrors the left, using BR for inclination, the SpRI/SpRJ springs and SvR for
        ' vertical stress. DR_Side holds a single value, so only one of the two blocks runs per
        ' call.
        If DR_Side = 1 Then
            MyXML.Add_SimpleText("Calculate active earth pressures on right wall side")
            For I = 0 To MyW.Nd
                ' Index is clamped by DB, which is taken from BL's upper bound, also when BR is
                ' read.
                Bwall = MyW.BR(min(I, DB))
                DAREa = 1
                ' Vertical-face override as on the left side.
                If SetBtoVertical = True Then Bwall = PI / 2
                If GetToHorizontal = True Then DAREa = Sin(Bwall)
                If MyW.SpRI(I).IsActive(MyN) = True Then
                    FIR = MyW.SpRI(I).Fr(MyN)
                    ShrPR = MyW.SpRI(I).R(MyN)
                    ShrCK = MyW.SpRI(I).Sa(MyN)
                    If MyST.UseWallFRA = True And IgnoreWallFriction = False Then
                        ' Same wall-friction rule as the left side; delta depends on this spring's
                        ' friction angle.
                        Dwall = Return_ActiveWallFrictionDeltaRAD(Winst, FIR)
                        DAREa = Sin(Bwall - Dwall)
                    Else
                        Dwall = 0
                    End If
                    Select Case EQ_No

                        Case 0
                            KaHor = Coulomb_Ka(MyW.SpRI(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal)
                            KaHor = Coulomb_Ka(MyW.SpRI(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal)
                            If Not IansSList = MyW.SpRI(I).SoilIndex(MyN) Then
                                tempECHO &= MySpaceS & "* COULOMB KaHorizontal(FR= " & Round(MyW.SpRI(I).Fr(MyN) * 180 / PI, 2) & "deg, Surface= " & Round(ALPHArad * 180 / PI, 2) & "deg, dWall= " & Round(Dwall * 180 / PI, 2) & ", Bwall= " & Round(Bwall * 180 / PI, 2) & "deg)" & vbCrLf
                                tempECHO &= MySpaceS & "*         KaHorizontal = " & Round(KaHor, 3) & vbCrLf
                                MyXML.Add_SimpleText("Sample Ka calculation at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils.Item(MyW.SpRI(I).SoilIndex(MyN)).Name)
                                ' Report-only call; its result is not assigned.
                                Coulomb_Ka(MyW.SpRI(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal, MyXML)
                            End If
                        Case 1

                    End Select

                    '                        last addition: Approximate the surface active pressure by its ratio to triangle area with the centroid at 1/3 H from base at 45 deg angle
                    If MyW.SpRI(I).Fr(MyN) = 0 And Not ALPHArad = 0 Then
                        DTF = TriangleAreaRatioWithBhorizontal(PI / 4, ALPHArad)
                        KaHor = DTF
                        If Not IansSList = MyW.SpRI(I).SoilIndex(MyN) Then
                            tempECHO &= MySpaceS & "* Soil has only cohesion but surface angle is greater than zero. Ka set to triangle area ratio." & vbCrLf
                            tempECHO &= MySpaceS & "*         KaHorizontal = " & Round(KaHor, 3) & vbCrLf
                            MyXML.Add_SimpleText("Sample Ka calculation at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils.Item(MyW.SpRI(I).SoilIndex(MyN)).Name)
                            MyXML.Add_SimpleText("Soil has only cohesion but surface angle is greater than zero. Ka set by triangular area ratio with 45 degree wedge.")
                            MyXML.Add_SimpleEqual("Approximate K", "a", Round(KaHor, 3), " ")
                        End If
                    End If

                    ' Floored active pressure from the right-side vertical stress SvR at node I.
                    ShrPR = max((MyW.SvR(I, MyN) * KaHor) - (2 * MyW.SpRI(I).c(MyN) * Sqrt(KaHor)), 0)
                    ' Reported on a soil change only; there is no forced last-node report on this
                    ' side.
                    If Not IansSList = MyW.SpRI(I).SoilIndex(MyN) Then
                        tempECHO &= MySpaceS & "* Active pressures at EL= " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", sh'active= Kah x sv' - 2 x c x Ka^0.5 >=0 " & vbCrLf
                        tempECHO &= MySpaceS & "*           sh'active= " & Round(MyW.SvR(I, MyN), 3) & MyI.UnitS & " x " & Round(KaHor, 3) & " - 2 x " & Round(MyW.SpRI(I).c(MyN), 3) & MyI.UnitS & " x (" & Round(KaHor, 3) & ")^0.5 = " & Round(ShrPR, 3) & MyI.UnitS & vbCrLf
                        IansSList = MyW.SpRI(I).SoilIndex(MyN)
                        MyXML.Add_SimpleText("Calculate active pressures at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils(IansSList).Name)
                        MyXML.Add_SimpleEqual("c", "", Round(MyW.SpRI(I).c(MyN), 3), MyI.UnitS & " soil cohesion at point.")
                        MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Round(MyW.SvR(I, MyN), 3), MyI.UnitS & " vertical effective stress at point.")
                        MyXML.Add_ThreeParameterMerge(GREEK_Sigma, "h.a", GREEK_Sigma, "v.eff", "", "", "", "K", "a.h", "", "- 2 c ", "K", "a.h", "0.5", "", Round(ShrPR, 3), MyI.UnitS)
                    End If
                    MyW.SpRI(I).Sa(MyN) = ShrPR
                    MyW.SpRI(I).R(MyN) = ShrPR
                End If

                If MyW.SpRJ(I).IsActive(MyN) = True Then
                    FIR = MyW.SpRJ(I).Fr(MyN)
                    ShrPR = MyW.SpRJ(I).R(MyN)
                    ShrCK = MyW.SpRJ(I).Sa(MyN)

                    ' Wall friction is taken only if the stage enables it and the caller does not
                    ' ignore it.
                    If MyST.UseWallFRA = True And IgnoreWallFriction = False Then
                        Dwall = Return_ActiveWallFrictionDeltaRAD(Winst, FIR)
                        DAREa = Sin(Bwall - Dwall)
                    Else
                        Dwall = 0
                    End If
                    Select Case EQ_No
                        Case 0
                            ' Coulomb coefficient for the right J spring.
                            KaHor = Coulomb_Ka(MyW.SpRJ(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal)
                            If Not IansSList = MyW.SpRJ(I).SoilIndex(MyN) Then
                                tempECHO &= MySpaceS & "* COULOMB KaHorizontal(FR= " & Round(MyW.SpRJ(I).Fr(MyN) * 180 / PI, 2) & "deg, Surface= " & Round(ALPHArad * 180 / PI, 2) & "deg, dWall= " & Round(Dwall * 180 / PI, 2) & ", Bwall= " & Round(Bwall * 180 / PI, 2) & "deg)" & vbCrLf
                                tempECHO &= MySpaceS & "*         KaHorizontal = " & Round(KaHor, 3) & vbCrLf
                                MyXML.Add_SimpleText("Sample Ka calculation at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils.Item(MyW.SpRJ(I).SoilIndex(MyN)).Name)
                                Coulomb_Ka(MyW.SpRJ(I).Fr(MyN), Bwall, ALPHArad, Dwall, True, GetToHorizontal, MyXML)
                            End If
                        Case 1

                    End Select


                    '                        last addition: Approximate the surface active pressure by its ratio to triangle area with the centroid at 1/3 H from base at 45 deg angle
                    If MyW.SpRJ(I).Fr(MyN) = 0 And Not ALPHArad = 0 Then
                        ' Cohesion-only override for the right J spring when its friction angle is
                        ' zero and the surface is sloped.
                        DTF = TriangleAreaRatioWithBhorizontal(PI / 4, ALPHArad)
                        KaHor = DTF
                        If Not IansSList = MyW.SpRJ(I).SoilIndex(MyN) Then
                            tempECHO &= MySpaceS & "* Soil has only cohesion but surface angle is greater than zero. Ka set to triangle area ratio." & vbCrLf
                            tempECHO &= MySpaceS & "*         KaHorizontal = " & Round(KaHor, 3) & vbCrLf
                            MyXML.Add_SimpleText("Sample Ka calculation at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils.Item(MyW.SpRJ(I).SoilIndex(MyN)).Name)
                            MyXML.Add_SimpleText("Soil has only cohesion but surface angle is greater than zero. Ka set by triangular area ratio with 45 degree wedge.")
                            MyXML.Add_SimpleEqual("Approximate K", "a", Round(KaHor, 3), " ")
                        End If
                    End If

                    ' Floored active pressure for the right J spring with its own cohesion.
                    ShrPR = max((MyW.SvR(I, MyN) * KaHor) - (2 * MyW.SpRJ(I).c(MyN) * Sqrt(KaHor)), 0)

                    If Not IansSList = MyW.SpRJ(I).SoilIndex(MyN) Then
                        tempECHO &= MySpaceS & "* Active pressures at EL= " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", sh'active= Kah x sv' - 2 x c x Ka^0.5 >=0 " & vbCrLf
                        tempECHO &= MySpaceS & "*           sh'active= " & Round(MyW.SvR(I, MyN), 3) & MyI.UnitS & " x " & Round(KaHor, 3) & " - 2 x " & Round(MyW.SpRJ(I).c(MyN), 3) & MyI.UnitS & " x (" & Round(KaHor, 3) & ")^0.5 = " & Round(ShrPR, 3) & MyI.UnitS & vbCrLf
                        IansSList = MyW.SpRJ(I).SoilIndex(MyN)
                        MyXML.Add_SimpleText("Calculate active pressures at El. " & Round(MyW.RES.EL(I), 3) & MyI.UnitL & ", soil type: " & Soils(IansSList).Name)
                        MyXML.Add_SimpleEqual("c", "", Round(MyW.SpRJ(I).c(MyN), 3), MyI.UnitS & " soil cohesion at point.")
                        MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Round(MyW.SvR(I, MyN), 3), MyI.UnitS & " vertical effective stress at point.")
                        MyXML.Add_ThreeParameterMerge(GREEK_Sigma, "h.a", GREEK_Sigma, "v.eff", "", "", "", "K", "a.h", "", "- 2 c ", "K", "a.h", "0.5", "", Round(ShrPR, 3), MyI.UnitS)
                    End If
                    ' Stores the right J spring's pressure in both Sa and R for this stage.
                    MyW.SpRJ(I).Sa(MyN) = ShrPR
                    MyW.SpRJ(I).R(MyN) = ShrPR
                End If
            Next I
            ' Sets R of the last node's right J spring to 0 for this stage, as on the left side,
            ' while Sa keeps the computed pressure.
            MyW.SpRJ(MyW.Nd).R(MyN) = 0
        End If
    End Sub


End Module
End Namespace
