' Computes the seismic horizontal soil pressure increment along one wall for stage MyN and passes
' the resulting pressure profile to the wall. It first fixes a node range, from a ground-surface
' index IAT down to iEndAct. That range may be cut at the excavation level or at a rock layer. For
' every node it works out a Mononobe-Okabe pressure minus a static Coulomb pressure, once for each
' of the two soil entries at the node, and raises that difference to an anisotropic wedge value
' where one applies. The profile is integrated into a total thrust Feqk and reshaped by
' EQ_DistributeTrapezoid. It is then clipped at zero into Dh and D_l and handed to EQ_PassToWall.
' Along the way every step appends text to tempECHO and, when OptRecordXML is set, equations to
' MyXML; a Yes/No prompt can cut the run short.
Option Strict Off
Option Explicit On
Imports DeepEx2014.MOD_StringMain
Imports DeepEx2014.MOD_DeepCalculator
Imports DeepEx2014.MOD_InputCheck
Imports DeepEx2014.Drawing_Wall
Imports DeepEx2014.MOD_SeismicOverall
Imports DeepEx2014.Drawing_Support
Imports DeepEx2014.Commands_DeepEx
Imports DeepEx2014.MOD_DrivingForce
Imports DeepEx2014.MOD_XmlImportExport
Imports DeepEx2014.MOD_Walls
Imports DeepEx2014.MOD_EffectiveStressAnalysis
Imports DeepEx2014.MOD_ManipulateVectors
Namespace DEEPEX2014
Partial Module MOD_Seismic

#Region "KaE"
    ''' <summary>
    ''' Fills the seismic pressure arrays for stage MyN and hands them to the wall. DR_SIDE &lt;= 0
    ''' runs the left-side branch (SvL, SpLI/SpLJ) and any positive value runs the right-side
    ''' branch. MyPermeabilityCheck is -1 to test each soil with SoilIsDynamicallyPerviousEC8, 1 to
    ''' treat all soil as pervious and 0 to treat all as impervious. AlphaSurface is in radians, as
    ''' the echo converts it with 180/pi. tempECHO and MyXML only grow.
    ''' </summary>
    Public Sub CALC_EQ_R_MononobeEC8(ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyI As ProjectInformation, ByRef MyPermeabilityCheck As Integer, ByRef AlphaSurface As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef Winst As WallInstance, ByRef Soils As List(Of Soil))
        'DR_SIDE: 1 for right side active
        'uses pressures based on inclined wall

        Dim BetaW, hl, hr As Double
        Dim MyT, PreventMO As String
        Dim iEndAct, iEndPass As Integer, iAtEl_LT_ROCK As Integer
        Dim X As Integer, AxActive As Double, PreviousSoil As Integer
        Dim L_val As Double
        Dim iSUR, iEndPass2 As Integer

        Dim Ax, Az, AxMax, Ela_R, Elp_R, H_full As Double
        Dim delta_w_act As Double
        Dim IsMO_f As Boolean
        Dim U_L As Double
        Dim U_R As Double
        Dim voW_L As Double
        Dim voW_R As Double
        Dim FRRad_L As Double
        Dim gWater As Double
        Dim isAnisotropic As Double
        Dim EF As String
        Dim L_td As Double
        Dim KaeHybride_l() As Double
        Dim KaeHybride_r() As Double
        ' All of these per-node arrays are indexed 0..iEndAct and are filled only for nodes the
        ' loops reach.
        Dim KaePre_l(), KaePre_r(), KaeRigi_l(), KaeRigi_r(), KpePre_l(), KpePre_r() As Double
        Dim Ka_L_COULOMB(), Ka_R_COULOMB(), Kp_L(), Kp_R(), Kp_L_COULOMB(), Kp_R_COULOMB() As Double
        Dim Perv() As Boolean
        Dim QeqL(), QeqR(), Dh(), D_l(), PresWater_Sur() As Double
        'Mononobe applicable?
        Dim MonoApplic As Boolean
        Dim yGlAct, yGlPass, yWaterAct, yWaterPass As Double
        ' Indices into Soils of soils with AnisotropyModel 2 and at least one anisotropy layer;
        ' only these get the extra wedge calculation.
        Dim idxAnisotropicSoils As List(Of Integer)
        Dim boolAnisoAtLeastOneHasMOsoils As Boolean

        ' The default lower end of the calculation is the node at the active wall bottom;
        ' PreventMO is reused here as an echo line and later as the prompt text.
        iEndAct = Find_iAtEL(MyW, ST.WallBottomActive)
        PreventMO = "Seismic pressures are applied to the wall bottom at EL= " & System.Math.Round(MyW.RES.EL(iEndAct), 3) & MyI.UnitL
        ' iEndPass is the node at the opposite ground surface: the last SurfaceL point when
        ' DR_SIDE > 0, otherwise the first SurfaceR point.
        If DR_SIDE > 0 Then
            iSUR = ST.SurfaceL.GetUpperBound(0)
            iEndPass = Find_iAtEL(MyW, ST.SurfaceL(iSUR).Y)
        Else
            iEndPass = Find_iAtEL(MyW, ST.SurfaceR(0).Y)
        End If
        ' With EQ_Hexc the pressures stop at that opposite surface instead of the wall bottom. A
        ' negative index ends the routine before anything is echoed or passed to the wall.
        If ST.EQ_Hexc Then
            iEndAct = iEndPass
            If iEndAct < 0 Then Exit Sub
            PreventMO = "Seismic pressures are applied to the excavation at EL= " & System.Math.Round(MyW.RES.EL(iEndAct), 3) & MyI.UnitL
        End If

        idxAnisotropicSoils = New List(Of Integer)
        ' This flag lets the per-node loops skip the list lookups when it is False.
        boolAnisoAtLeastOneHasMOsoils = Soil.SoilsHaveDiscreteAnisotropy(Soils)
        For i As Integer = 0 To Soils.Count - 1
            If Soils(i).AnisotropyModel = 2 Then
                If Soils(i).AnistropyLayers.Count > 0 Then
                    idxAnisotropicSoils.Add(i)
                End If
            End If
        Next

        Dim IAT As Integer
        Dim yGlLhighest As Double
        Dim yGlRhighest As Double
        ' The calculation starts at the stored surface node for this stage unless the switch below
        ' moves it.
        IAT = MyW.RES.iSUR(MyN)
        yGlLhighest = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        yGlRhighest = ST.SurfaceR(0).Y
        ' When the driving side's ground is the lower one, IAT moves to that side's surface. For
        ' example, DR_SIDE = 1 with right ground at 8 and left at 10 puts IAT at the node for EL
        ' 8. The same step resets iEndAct to the wall bottom, which undoes an EQ_Hexc cut made
        ' above. DR_SIDE = 0 matches neither case.
        Select Case DR_SIDE
            Case -1
                If yGlRhighest > yGlLhighest Then
                    IAT = Find_iAtEL(MyW, yGlLhighest)
                    iEndAct = Find_iAtEL(MyW, ST.WallBottomActive)
                End If
            Case 1
                If yGlRhighest < yGlLhighest Then
                    IAT = Find_iAtEL(MyW, yGlRhighest)
                    iEndAct = Find_iAtEL(MyW, ST.WallBottomActive)
                End If
        End Select
        ' MyT records the elevation of the chosen start node for the echo.
        MyT = "Ground surface at EL= " & System.Math.Round(MyW.RES.EL(IAT), 3) & MyI.UnitL

        ' Optionally stops the seismic pressures at the first node, scanning down from IAT on the
        ' driving side's J entries, whose soil type code is 5; the echo reports this as top of
        ' rock.
        If ST.EQ_MO_TO_ROCK Then
            iAtEl_LT_ROCK = -1
            Select Case DR_SIDE
                Case -1
                    ' DR_SIDE = -1 scans the left J entries and DR_SIDE = 1 the right ones; any
                    ' other value leaves iAtEl_LT_ROCK at -1.
                    For X = IAT To iEndAct
                        If MyW.SpLJ(X).SoilType(MyN) = 5 Then
                            iAtEl_LT_ROCK = X
                            Exit For
                        End If
                    Next X
                Case 1
                    For X = IAT To iEndAct
                        If MyW.SpRJ(X).SoilType(MyN) = 5 Then
                            iAtEl_LT_ROCK = X
                            Exit For
                        End If
                    Next X
            End Select

            ' The cut applies only when such a node lies strictly below IAT; otherwise iEndAct is
            ' kept.
            If iAtEl_LT_ROCK > IAT Then
                iEndAct = iAtEl_LT_ROCK
                tempECHO = tempECHO + MySpaceS + "* Seismic pressures with MO calculated to top of rock El. " & System.Math.Round(MyW.RES.EL(iAtEl_LT_ROCK), 3) & vbCrLf
                If OptRecordXML = True Then MyXML.Add_SimpleText("* Seismic pressures with MO calculated to top of rock El. " & System.Math.Round(MyW.RES.EL(iAtEl_LT_ROCK), 3))
            End If
        End If

        ' Sized only to iEndAct because the loops never go deeper. QeqL and QeqR below are sized
        ' to the full node count Nd because EQ_DistributeTrapezoid receives them as whole-wall
        ' profiles.
        ReDim KaePre_l(iEndAct)
        ReDim KaePre_r(iEndAct)
        ReDim KpePre_l(iEndAct)
        ReDim KpePre_r(iEndAct)
        ReDim KaeHybride_l(iEndAct)
        ReDim KaeHybride_r(iEndAct)
        ReDim Ka_L_COULOMB(iEndAct)
        ReDim Ka_R_COULOMB(iEndAct)
        ReDim Perv(iEndAct)
        ReDim Kp_L(iEndAct)
        ReDim Kp_R(iEndAct)
        ReDim Kp_L_COULOMB(iEndAct)
        ReDim Kp_R_COULOMB(iEndAct)
        ReDim KaeRigi_l(iEndAct)
        ReDim KaeRigi_r(iEndAct)
        ReDim Dh(iEndAct)
        ReDim D_l(iEndAct)
        ReDim QeqL(MyW.Nd)
        ReDim QeqR(MyW.Nd)
        IsMO_f = False
        ReDim PresWater_Sur(iEndAct)
        ' Water unit weight converted with the project's ConvG factor; Mononobe_Kae uses it for
        ' submerged soil.
        gWater = (GWT.g) * MyI.ConvG
        ' U_L and U_R receive the water elevations on each side at the wall's x position.
        ST.GetLeftRightWaterElev(U_L, U_R, MyW.RES.x)

        'Seismic coefficients
        Ax = Math.Abs(ST.EQ_ax)
        Az = (ST.EQ_ay)
        ' For example, Ax = 0.2 and Az = 0.1 give AxMax = 0.2 / 0.9 = 0.222.
        AxMax = Ax / (1 - Az)
        tempECHO = tempECHO + vbCrLf + MySpaceS + "* " + MyT + vbCrLf
        tempECHO = tempECHO + MySpaceS + "* " + PreventMO + vbCrLf
        ' BetaW starts at 90 degrees for a vertical wall. An inclined wall is tilted by BetaWall,
        ' subtracted when the right side drives and added otherwise. For example, BetaWall = 5 deg
        ' with DR_SIDE = 1 gives 85 deg.
        BetaW = Math.PI / 2
        If Winst.WallIsInclined Then
            If DR_SIDE > 0 Then
                BetaW = BetaW - Mod_Math.RAD(Winst.BetaWall)
            Else
                BetaW = BetaW + Mod_Math.RAD(Winst.BetaWall)
            End If
        End If
        ' Angles are kept in radians for the calculation and converted to degrees only for this
        ' echo line.
        tempECHO = tempECHO & MySpaceS & "* Ax= " & System.Math.Round(Ax, 3) & "g, Az= " & System.Math.Round(Az, 3) & "g, " & _
            "BetaWall= " & System.Math.Round((BetaW * 180 / Math.PI), 1) & "deg, " & _
            "AlphaSurface= " & System.Math.Round((AlphaSurface * 180 / Math.PI), 1) & "deg" & vbCrLf

        ' Starting at -1 makes the first soil reached always produce a sample calculation in the
        ' echo.
        PreviousSoil = -1
        ' Left-side branch, used when DR_SIDE is 0 or negative.
        If DR_SIDE <= 0 Then
            voW_L = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            AxActive = 0
            ' Water pressure at the left ground surface when the water stands above it. For
            ' example, water 2 above ground with g = 10 gives 20 before unit conversion; no water
            ' above ground leaves 0.
            If (U_L > voW_L) Then
                AxActive = (U_L - voW_L) * GWT.g * MyI.ConvG
            End If

            For X = 0 To iEndAct ' soil based F and Kae
                ' A negative vertical stress at the node sets both increments to zero in the Else
                ' part.
                If MyW.SvL(X, MyN) >= 0 Then
                    L_val = MyW.SvL(X, MyN)
                    EF = "v.tot"
                    Select Case MyPermeabilityCheck
                        Case -1
                            Perv(X) = SoilIsDynamicallyPerviousEC8(MyW.SpLI(X).Kx(MyN), MyI)
                        Case 1
                            Perv(X) = True
                        Case 0
                            Perv(X) = False
                    End Select

                    ' EF only switches the stress label in the XML equation to effective; L_val is
                    ' read from SvL in both cases.
                    If Perv(X) Then
                        L_val = MyW.SvL(X, MyN)
                        EF = "v.eff"
                    End If
                    FRRad_L = MyW.SpLI(X).Fr(MyN)
                    delta_w_act = 0
                    ' Wall friction is used only when the stage enables it; otherwise the wall is
                    ' treated as frictionless.
                    If ST.UseWallFRA Then delta_w_act = Return_ActiveWallFrictionDeltaRAD(Winst, FRRad_L)

                    ' The Mononobe-Okabe coefficient here is computed without logging (recording
                    ' flag False). MonoApplic tells whether the equation applied at this node.
                    KaeHybride_l(X) = Mononobe_Kae(Ax, Az, Perv(X), MyW.SpLI(X).IsSubmerged(MyN), MyW.SpLI(X).gT(MyN), MyW.SpLI(X).gD(MyN), gWater, BetaW, FRRad_L, delta_w_act, AlphaSurface, True, True, MonoApplic, False, MyXML)
                    ' The static Coulomb coefficient uses the same friction, wall angle and
                    ' surface slope, so the difference below is the seismic part alone.
                    Ka_L_COULOMB(X) = MODsoils.Coulomb_Ka(FRRad_L, BetaW, AlphaSurface, delta_w_act, True, True)
                    ' The user is asked only once per call. After Yes, IsMO_f suppresses every
                    ' later prompt. No jumps straight to PassToWall, so the wall receives the
                    ' all-zero Dh and D_l arrays.
                    If (MonoApplic = False) And Not IsMO_f Then
                        PreventMO = "Mononobe equation is not applicable, in stage " & MyN
                        PreventMO = PreventMO & " Would you like to continue and use KaE= 1?"
                        If MsgBox(PreventMO, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = MsgBoxResult.No Then
                            GoTo PassToWall
                        Else
                            IsMO_f = True
                        End If
                    End If
                    ' Increment = L_val * Kae * (1 - Az) - SvL * Ka. For example, stress 100, Kae
                    ' 0.45, Az 0.1 and Ka 0.30 give 40.5 - 30 = 10.5. The result can be negative;
                    ' negatives are clipped only when summing and when building Dh/D_l.
                    QeqL(X) = L_val * KaeHybride_l(X) * (1.0# - Az) - MyW.SvL(X, MyN) * Ka_L_COULOMB(X)
                    isAnisotropic = 0
                    If boolAnisoAtLeastOneHasMOsoils Then 'Check for faster performance
                        If idxAnisotropicSoils.Contains(MyW.SpLI(X).SoilIndex(MyN)) Then
                            ' For anisotropic soils a separate seismic wedge pressure is computed
                            ' from the total vertical stress and water pressure at the node.
                            isAnisotropic = ActivePassivePressureCalculator.SeismicActiveSoilPressureWedgeDiscreteStrengthProfs(Soils(MyW.SpLI(X).SoilIndex(MyN)).AnistropyLayers, _
                            DR_SIDE, delta_w_act, 0, 2, AlphaSurface, MyW.SvTL(X, MyN), MyW.WpresL(X, MyN), 0, False, 1, 1, 1, MyI, Ax, Az, True)
                        End If
                    End If

                    If (Not (MyW.SpLI(X).SoilIndex(MyN) = PreviousSoil)) Or X = iEndAct Then
                        PreviousSoil = MyW.SpLI(X).SoilIndex(MyN)
                        tempECHO = tempECHO + MySpaceS + "* Soil type " + PreviousSoil.ToString + ", sample calculation for Mononobe Okabe, Soil type: " + Soils(PreviousSoil).Name + ", at EL= " + MyW.RES.EL(X).ToString + MyI.UnitL + vbCrLf
                        If Perv(X) Then
                            tempECHO = tempECHO + MySpaceS + "*     Soil is treated as pervious" + vbCrLf
                        Else
                            tempECHO = tempECHO + MySpaceS + "*     Soil is treated as impervious" + vbCrLf
                        End If
                        tempECHO = tempECHO + MySpaceS + "*      FR= " + System.Math.Round(FRRad_L * 180 / Math.PI, 3).ToString + "deg, Wall DFR= " + System.Math.Round(delta_w_act * 180 / Math.PI, 3).ToString + "deg, gT= " + System.Math.Round(MyW.SpLI(X).gT(MyN), 3).ToString + _
                        ", gd= " + System.Math.Round(MyW.SpLI(X).gD(MyN), 3).ToString + vbCrLf
                        tempECHO = tempECHO + MySpaceS + "*      Mononobe-Okabe Ka.MO= " + System.Math.Round(KaeHybride_l(X), 3).ToString + ", Coulomb Ka.coul= " + System.Math.Round(Ka_L_COULOMB(X), 3).ToString + vbCrLf
                        If IsMO_f Then
                            tempECHO = tempECHO + MySpaceS + "      Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user though forces value Ka.MO=1 (approximate)." + vbCrLf
                        End If
                        ' For the XML report the coefficients are computed again with the
                        ' recording flag set, so that their derivation is written to MyXML.
                        If (OptRecordXML = True) Then
                            MyXML.Add_SimpleText("Sample Mononobe-Okabe calculation at El. " & System.Math.Round(MyW.RES.EL(X), 3).ToString & ", soil type: " & Soils(MyW.SpLI(X).SoilIndex(MyN)).Name)
                            Mononobe_Kae(Ax, Az, Perv(X), MyW.SpLI(X).IsSubmerged(MyN), MyW.SpLI(X).gT(MyN), MyW.SpLI(X).gD(MyN), gWater, BetaW, FRRad_L, delta_w_act, AlphaSurface, True, True, MonoApplic, True, MyXML)
                            MODsoils.Coulomb_Ka(FRRad_L, BetaW, AlphaSurface, delta_w_act, True, True, MyXML)
                            Dim MyEq(4) As String
                            MyEq(0) = MyXML.Return_OneParameter(GREEK_Sigma, EF, "")
                            MyEq(1) = MyXML.Return_OneParameter("K", "ae.h", "")
                            MyEq(2) = MyXML.Return_OneParameter("(1 - A", "z", "")
                            MyEq(3) = MyXML.Return_OneParameter(") - " + GREEK_Sigma, "v.eff", "")
                            MyEq(4) = MyXML.Return_OneParameter("K", "a.h.Coulomb", "")
                            ' The value reported here is QeqL before the anisotropic maximum below
                            ' is applied.
                            MyXML.Add_GenericEquations("q", "eq.(" & System.Math.Round(MyW.RES.EL(X), 3).ToString & ")", MyEq, System.Math.Round(QeqL(X), 3).ToString, MyI.UnitS & " (seismic surcharge not distributed yet)")
                            If IsMO_f Then
                                MyXML.Add_SimpleText("Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user selected value Ka.MO=1 (approximate).")
                            End If
                            ' A positive wedge result is reported together with the larger of the
                            ' two values that is kept.
                            If isAnisotropic > 0 Then
                                MyXML.Add_SimpleEqual("q", "eq.Anisotropic soil (" & System.Math.Round(MyW.RES.EL(X), 3) & ")", System.Math.Round(isAnisotropic, 3), _
                                                      MyI.UnitS & " (from extended wedge analysis on effective stress)")
                                MyXML.Add_TwoParameterMaxComma("q", "eq.(" & System.Math.Round(MyW.RES.EL(X), 3).ToString & ")", "q", "eq.MO", "q", "eq.Anisotropic", _
                                                               System.Math.Round(Math.Max(QeqL(X), isAnisotropic), 3), MyI.UnitS & " (seismic surcharge not distributed yet)")
                            End If
                        End If
                    End If

                    ' The increment kept is the larger of the Mononobe-Okabe difference and the
                    ' wedge value; wedge value 0 keeps the Mononobe-Okabe difference.
                    QeqL(X) = Math.Max(QeqL(X), isAnisotropic)
                    ' The J entry is processed the same way with SpLJ soil data, but the stress is
                    ' still taken from SvL at the same node.
                    L_val = MyW.SvL(X, MyN)
                    EF = "v.tot"
                    Select Case MyPermeabilityCheck
                        Case -1
                            Perv(X) = SoilIsDynamicallyPerviousEC8(MyW.SpLJ(X).Kx(MyN), MyI)
                        Case 1
                            Perv(X) = True
                        Case 0
                            Perv(X) = False
                    End Select
                    If Perv(X) Then
                        L_val = MyW.SvL(X, MyN)
                        EF = "v.eff"
                    End If
                    FRRad_L = MyW.SpLJ(X).Fr(MyN)
                    delta_w_act = 0
                    If ST.UseWallFRA Then delta_w_act = Return_ActiveWallFrictionDeltaRAD(Winst, FRRad_L)

                    KaeHybride_r(X) = Mononobe_Kae(Ax, Az, Perv(X), MyW.SpLJ(X).IsSubmerged(MyN), MyW.SpLJ(X).gT(MyN), MyW.SpLJ(X).gD(MyN), gWater, BetaW, FRRad_L, delta_w_act, AlphaSurface, True, True, MonoApplic, False, MyXML)
                    Ka_R_COULOMB(X) = MODsoils.Coulomb_Ka(FRRad_L, BetaW, AlphaSurface, delta_w_act, True, True)
                    If (MonoApplic = False) And Not IsMO_f Then
                        PreventMO = "Mononobe equation is not applicable, in stage " & MyN
                        PreventMO = PreventMO & " Would you like to continue and use KaE= 1 for all cases from now on?"
                        If MsgBox(PreventMO, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = MsgBoxResult.No Then
                            GoTo PassToWall
                        Else
                            IsMO_f = True
                        End If
                    End If

                    QeqR(X) = L_val * KaeHybride_r(X) * (1.0# - Az) - MyW.SvL(X, MyN) * Ka_R_COULOMB(X)
                    isAnisotropic = 0
                    If boolAnisoAtLeastOneHasMOsoils Then 'Check for faster performance
                        If idxAnisotropicSoils.Contains(MyW.SpLJ(X).SoilIndex(MyN)) Then
                            isAnisotropic = ActivePassivePressureCalculator.SeismicActiveSoilPressureWedgeDiscreteStrengthProfs(Soils(MyW.SpLJ(X).SoilIndex(MyN)).AnistropyLayers, _
                               DR_SIDE, delta_w_act, 0, 2, AlphaSurface, MyW.SvTL(X, MyN), MyW.WpresL(X, MyN), 0, False, 1, 1, 1, MyI, Ax, Az, True)
                        End If
                    End If
                    If (Not (PreviousSoil = MyW.SpLJ(X).SoilIndex(MyN))) Then
                        PreviousSoil = MyW.SpLJ(X).SoilIndex(MyN)
                        If OptRecordXML = True Then
                            MyXML.Add_SimpleText("Sample Mononobe-Okabe calculation at El. " & System.Math.Round(MyW.RES.EL(X), 3).ToString & ", soil type: " & Soils(MyW.SpLJ(X).SoilIndex(MyN)).Name)
                            ' The values recomputed here with logging on overwrite KaeHybride_r
                            ' and Ka_R_COULOMB, but QeqR was already formed above.
                            KaeHybride_r(X) = Mononobe_Kae(Ax, Az, Perv(X), MyW.SpLJ(X).IsSubmerged(MyN), MyW.SpLJ(X).gT(MyN), MyW.SpLJ(X).gD(MyN), gWater, BetaW, FRRad_L, delta_w_act, AlphaSurface, True, True, MonoApplic, True, MyXML)
                            Ka_R_COULOMB(X) = MODsoils.Coulomb_Ka(FRRad_L, BetaW, AlphaSurface, delta_w_act, True, True, MyXML)
                            Dim MyEq(4) As String
                            MyEq(0) = MyXML.Return_OneParameter(GREEK_Sigma, EF, "")
                            MyEq(1) = MyXML.Return_OneParameter("K", "ae.h", "")
                            MyEq(2) = MyXML.Return_OneParameter("(1 - A", "z", "")
                            MyEq(3) = MyXML.Return_OneParameter(") - " + GREEK_Sigma, "v.eff", "")
                            MyEq(4) = MyXML.Return_OneParameter("K", "a.h.Coulomb", "")
                            MyXML.Add_GenericEquations("q", "eq.(" & System.Math.Round(MyW.RES.EL(X), 3).ToString & ")", MyEq, System.Math.Round(QeqR(X), 3).ToString, MyI.UnitS & " (seismic surcharge not distributed yet)")
                            If IsMO_f Then
                                MyXML.Add_SimpleText("Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user selected value Ka.MO=1 (approximate).")
                            End If
                            If isAnisotropic > 0 Then
                                MyXML.Add_SimpleEqual("q", "eq.Anisotropic soil (" & System.Math.Round(MyW.RES.EL(X), 3) & ")", System.Math.Round(isAnisotropic, 3), _
                                                      MyI.UnitS & " (from extended wedge analysis on effective stress)")
                                MyXML.Add_TwoParameterMaxComma("q", "eq.(" & System.Math.Round(MyW.RES.EL(X), 3).ToString & ")", "q", "eq.MO", "q", "eq.Anisotropic", _
                                                               System.Math.Round(Math.Max(QeqR(X), isAnisotropic), 3), MyI.UnitS & " (seismic surcharge not distributed yet)")
                            End If
                        End If
                    End If
                    QeqR(X) = Math.Max(QeqR(X), isAnisotropic)
                Else
                    ' Both entries get no seismic increment where the vertical stress is negative.
                    QeqL(X) = 0.0#
                    QeqR(X) = 0.0#
                End If
            Next X 'for soil based F and Kae

        Else
            voW_R = ST.SurfaceR(0).Y
            AxActive = 0
            ' Water pressure at the right ground surface, computed as on the left.
            If (U_R > voW_R) Then
                AxActive = (U_R - voW_R) * GWT.g * MyI.ConvG
            End If

            For X = 0 To iEndAct
                ' Nodes with negative right-side vertical stress get zero increments.
                If MyW.SvR(X, MyN) >= 0 Then
                    L_val = MyW.SvR(X, MyN)
                    EF = "v.tot"
                    Select Case MyPermeabilityCheck
                        Case -1
                            Perv(X) = SoilIsDynamicallyPerviousEC8(MyW.SpRI(X).Kx(MyN), MyI)
                        Case 1
                            Perv(X) = True
                        Case 0
                            Perv(X) = False
                    End Select
                    If Perv(X) Then
                        L_val = MyW.SvR(X, MyN)
                        EF = "v.eff"
                    End If
                    FRRad_L = MyW.SpRI(X).Fr(MyN)
                    delta_w_act = 0
                    If ST.UseWallFRA Then delta_w_act = Return_ActiveWallFrictionDeltaRAD(Winst, FRRad_L)
                    KaeHybride_l(X) = Mononobe_Kae(Ax, Az, Perv(X), MyW.SpRI(X).IsSubmerged(MyN), MyW.SpRI(X).gT(MyN), MyW.SpRI(X).gD(MyN), gWater, BetaW, FRRad_L, delta_w_act, AlphaSurface, True, True, MonoApplic, False, MyXML)
                    Ka_L_COULOMB(X) = MODsoils.Coulomb_Ka(FRRad_L, BetaW, AlphaSurface, delta_w_act, True, True)
                    If (MonoApplic = False) And Not IsMO_f Then
                        PreventMO = "Mononobe equation is not applicable, in stage " & MyN
                        PreventMO = PreventMO & " Would you like to continue and use KaE= 1?"
                        If MsgBox(PreventMO, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = MsgBoxResult.No Then
                            GoTo PassToWall
                        Else
                            IsMO_f = True
                        End If
                    End If
                    QeqL(X) = L_val * KaeHybride_l(X) * (1.0# - Az) - MyW.SvR(X, MyN) * Ka_L_COULOMB(X)
                    isAnisotropic = 0
                    If boolAnisoAtLeastOneHasMOsoils Then 'Check for faster performance
                        If idxAnisotropicSoils.Contains(MyW.SpRI(X).SoilIndex(MyN)) Then
                            isAnisotropic = ActivePassivePressureCalculator.SeismicActiveSoilPressureWedgeDiscreteStrengthProfs(Soils(MyW.SpRI(X).SoilIndex(MyN)).AnistropyLayers, _
                            DR_SIDE, delta_w_act, 0, 2, AlphaSurface, MyW.SvTR(X, MyN), MyW.WpresR(X, MyN), 0, False, 1, 1, 1, MyI, Ax, Az, True)
                        End If
                    End If

                    ' Unlike the left branch, the last node gets no forced sample here; only a
                    ' soil change triggers one.
                    If (Not (MyW.SpRI(X).SoilIndex(MyN) = PreviousSoil)) Then
                        PreviousSoil = MyW.SpRI(X).SoilIndex(MyN)
                        tempECHO = tempECHO + MySpaceS + "* Soil " + PreviousSoil.ToString + ", sample calculation for Mononobe Okabe, Soil type: " + Soils(PreviousSoil).Name + ", at EL= " + MyW.RES.EL(X).ToString + MyI.UnitL + vbCrLf
                        If Perv(X) Then
                            tempECHO = tempECHO + MySpaceS + "*     Soil is treated as pervious" + vbCrLf
                        Else
                            tempECHO = tempECHO + MySpaceS + "*     Soil is treated as impervious" + vbCrLf
                        End If
                        tempECHO = tempECHO + MySpaceS + "*      FR= " + System.Math.Round(FRRad_L * 180 / Math.PI, 3).ToString + "deg, Wall DFR= " + System.Math.Round(delta_w_act * 180 / Math.PI, 3).ToString + "deg, " + " gT= " + System.Math.Round(MyW.SpRI(X).gT(MyN), 3).ToString + ", gd= " + System.Math.Round(MyW.SpRI(X).gD(MyN), 3).ToString + vbCrLf
                        tempECHO = tempECHO + MySpaceS + "*      Mononobe-Okabe Ka.MO= " + System.Math.Round(KaeHybride_l(X), 3).ToString + ", Coulomb Ka.coul= " + System.Math.Round(Ka_L_COULOMB(X), 3).ToString + vbCrLf
                        If IsMO_f Then
                            tempECHO = tempECHO + MySpaceS + "      Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user though forces value Ka.MO=1 (approximate)." + vbCrLf
                        End If
                        If (OptRecordXML = True) Then
                            MyXML.Add_SimpleText("Sample Mononobe-Okabe calculation at El. " & System.Math.Round(MyW.RES.EL(X), 3).ToString & ", soil type: " & Soils(MyW.SpRI(X).SoilIndex(MyN)).Name)
                            KaeHybride_l(X) = Mononobe_Kae(Ax, Az, Perv(X), MyW.SpRI(X).IsSubmerged(MyN), MyW.SpRI(X).gT(MyN), MyW.SpRI(X).gD(MyN), gWater, BetaW, FRRad_L, delta_w_act, AlphaSurface, True, True, MonoApplic, True, MyXML)
                            Ka_L_COULOMB(X) = MODsoils.Coulomb_Ka(FRRad_L, BetaW, AlphaSurface, delta_w_act, True, True, MyXML)
                            Dim MyEq(4) As String
                            MyEq(0) = MyXML.Return_OneParameter(GREEK_Sigma, EF, "")
                            MyEq(1) = MyXML.Return_OneParameter("K", "ae.h", "")
                            MyEq(2) = MyXML.Return_OneParameter("(1 - A", "z", "")
                            MyEq(3) = MyXML.Return_OneParameter(") - " + GREEK_Sigma, "v.eff", "")
                            MyEq(4) = MyXML.Return_OneParameter("K", "a.h.Coulomb", "")
                            MyXML.Add_GenericEquations("q", "eq.(" & System.Math.Round(MyW.RES.EL(X), 3).ToString & ")", MyEq, System.Math.Round(QeqL(X), 3).ToString, MyI.UnitS & " (seismic surcharge not distributed yet)")
                            If IsMO_f Then
                                MyXML.Add_SimpleText("Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user selected value Ka.MO=1 (approximate).")
                            End If

                            If isAnisotropic > 0 Then
                                MyXML.Add_SimpleEqual("q", "eq.Anisotropic soil (" & System.Math.Round(MyW.RES.EL(X), 3) & ")", System.Math.Round(isAnisotropic, 3), _
                                                      MyI.UnitS & " (from extended wedge analysis on effective stress)")
                                MyXML.Add_TwoParameterMaxComma("q", "eq.(" & System.Math.Round(MyW.RES.EL(X), 3).ToString & ")", "q", "eq.MO", "q", "eq.Anisotropic", _
                                                               System.Math.Round(Math.Max(QeqL(X), isAnisotropic), 3), MyI.UnitS & " (seismic surcharge not distributed yet)")
                            End If
                        End If
                    End If
                    QeqL(X) = Math.Max(QeqL(X), isAnisotropic)
                    ' The right J entry repeats the calculation with SpRJ soil data and the same
                    ' SvR stress.
                    L_val = MyW.SvR(X, MyN)
                    EF = "v.tot"
                    Select Case MyPermeabilityCheck
                        Case -1
                            Perv(X) = SoilIsDynamicallyPerviousEC8(MyW.SpRJ(X).Kx(MyN), MyI)
                        Case 1
                            Perv(X) = True
                        Case 0
                            Perv(X) = False
                    End Select
                    If Perv(X) Then
                        L_val = MyW.SvR(X, MyN)
                        EF = "v.eff"
                    End If
                    FRRad_L = MyW.SpRJ(X).Fr(MyN)
                    delta_w_act = 0
                    If ST.UseWallFRA Then delta_w_act = Return_ActiveWallFrictionDeltaRAD(Winst, FRRad_L)

                    KaeHybride_r(X) = Mononobe_Kae(Ax, Az, Perv(X), MyW.SpRJ(X).IsSubmerged(MyN), MyW.SpRJ(X).gT(MyN), MyW.SpRJ(X).gD(MyN), gWater, BetaW, FRRad_L, delta_w_act, AlphaSurface, True, True, MonoApplic, False, MyXML)
                    Ka_R_COULOMB(X) = MODsoils.Coulomb_Ka(FRRad_L, BetaW, AlphaSurface, delta_w_act, True, True)
                    If (MonoApplic = False) And Not IsMO_f Then
                        PreventMO = "Mononobe equation is not applicable, in stage " & MyN
                        PreventMO = PreventMO & " Would you like to continue and use KaE= 1 for all cases from now on?"
                        If MsgBox(PreventMO, MsgBoxStyle.YesNo, "Warning: Mononobe-Okabe Equation is not applicable") = MsgBoxResult.No Then
                            GoTo PassToWall
                        Else
                            IsMO_f = True
                        End If
                    End If
                    QeqR(X) = L_val * KaeHybride_r(X) * (1.0# - Az) - MyW.SvR(X, MyN) * Ka_R_COULOMB(X)
                    isAnisotropic = 0
                    If boolAnisoAtLeastOneHasMOsoils Then 'Check for faster performance
                        If idxAnisotropicSoils.Contains(MyW.SpRJ(X).SoilIndex(MyN)) Then
                            isAnisotropic = ActivePassivePressureCalculator.SeismicActiveSoilPressureWedgeDiscreteStrengthProfs(Soils(MyW.SpRJ(X).SoilIndex(MyN)).AnistropyLayers, _
                            DR_SIDE, delta_w_act, 0, 2, AlphaSurface, MyW.SvTR(X, MyN), MyW.WpresR(X, MyN), 0, False, 1, 1, 1, MyI, Ax, Az, True)
                        End If
                    End If

                    ' Logs to MyXML only when the J soil differs from the last soil logged.
                    If (Not (PreviousSoil = MyW.SpRJ(X).SoilIndex(MyN))) Then
                        PreviousSoil = MyW.SpRJ(X).SoilIndex(MyN)
                        If OptRecordXML = True Then
                            MyXML.Add_SimpleText("Sample Mononobe-Okabe calculation at El. " & System.Math.Round(MyW.RES.EL(X), 3).ToString & ", soil type: " & Soils(MyW.SpRJ(X).SoilIndex(MyN)).Name)
                            KaeHybride_r(X) = Mononobe_Kae(Ax, Az, Perv(X), MyW.SpRJ(X).IsSubmerged(MyN), MyW.SpRJ(X).gT(MyN), MyW.SpRJ(X).gD(MyN), gWater, BetaW, FRRad_L, delta_w_act, AlphaSurface, True, True, MonoApplic, True, MyXML)
                            Ka_R_COULOMB(X) = MODsoils.Coulomb_Ka(FRRad_L, BetaW, AlphaSurface, delta_w_act, True, True, MyXML)
                            Dim MyEq(4) As String
                            MyEq(0) = MyXML.Return_OneParameter(GREEK_Sigma, EF, "")
                            MyEq(1) = MyXML.Return_OneParameter("K", "ae.h", "")
                            MyEq(2) = MyXML.Return_OneParameter("(1 - A", "z", "")
                            MyEq(3) = MyXML.Return_OneParameter(") - " + GREEK_Sigma, "v.eff", "")
                            MyEq(4) = MyXML.Return_OneParameter("K", "a.h.Coulomb", "")
                            MyXML.Add_GenericEquations("q", "eq.(" & System.Math.Round(MyW.RES.EL(X), 3).ToString & ")", MyEq, System.Math.Round(QeqR(X), 3).ToString, MyI.UnitS & " (seismic surcharge not distributed yet)")
                            If IsMO_f Then
                                MyXML.Add_SimpleText("Mononobe-Okabe equation not truly applicable (high Ax relative to friction), user selected value Ka.MO=1 (approximate).")
                            End If
                            If isAnisotropic > 0 Then
                                MyXML.Add_SimpleEqual("q", "eq.Anisotropic soil (" & System.Math.Round(MyW.RES.EL(X), 3) & ")", System.Math.Round(isAnisotropic, 3), _
                                                      MyI.UnitS & " (from extended wedge analysis on effective stress)")
                                MyXML.Add_TwoParameterMaxComma("q", "eq.(" & System.Math.Round(MyW.RES.EL(X), 3).ToString & ")", "q", "eq.MO", "q", "eq.Anisotropic", _
                                                               System.Math.Round(Math.Max(QeqR(X), isAnisotropic), 3), MyI.UnitS & " (seismic surcharge not distributed yet)")
                            End If
                        End If
                    End If
                    ' Keeps the larger value for the J entry.
                    QeqR(X) = Math.Max(QeqR(X), isAnisotropic)
                Else
                    ' No increment on either entry where the right vertical stress is negative.
                    QeqL(X) = 0.0#
                    QeqR(X) = 0.0#
                End If
            Next X 'for soil based F and Kae

        End If
        'Add Ka.seismcEurocode TOTAL Feqk
        Dim Feqk As Double
        For X = 0 To iEndAct - 1
            Dim dx As Double
            ' EL is taken to fall with X, so dx is the positive segment height.
            dx = MyW.RES.EL(X) - MyW.RES.EL(X + 1)
            ' A negative segment sum adds nothing. For example, dx = 1, QeqR(X) = 4 and QeqL(X+1)
            ' = 6 add 1 * 10 / 2 = 5.
            Feqk = Feqk + dx * Math.Max(QeqR(X) + QeqL(X + 1), 0) / 2
        Next
        ' Feqk is the total horizontal soil seismic thrust per unit wall length, summed from node
        ' 0 to iEndAct.
        tempECHO = tempECHO + MySpaceS + "*     TOTAL HORIZONTAL SEISMIC THRUST DUE TO SOIL Feqk= " & System.Math.Round(Feqk, 3).ToString & MyI.UnitWL + vbCrLf
        If OptRecordXML Then
            MyXML.Add_SimpleEqual("F", "eqk", System.Math.Round(Feqk, MyI.RoundF), MyI.UnitF + " per " + MyI.UnitL + "(total soil seismic thrust)")
        End If
        ' EQ_DistributeTrapezoid receives the total thrust and the node range. It sets H_full,
        ' reported next. Whatever values QeqL and QeqR hold after this call are what Dh and D_l
        ' are built from.
        EQ_DistributeTrapezoid(ST, MyW, IAT, H_full, Feqk, iEndAct, iEndPass, tempECHO, MySpaceS, QeqL, QeqR, MyI, OptRecordXML, MyXML)
        If OptRecordXML Then
            MyXML.Add_SimpleEqual("H", "", System.Math.Round(H_full, 3).ToString, MyI.UnitL)
        End If
        gWater = (GWT.g) * MyI.ConvG
        L_td = 1.0#
        ' L_td becomes the vertical factor (1 - Az); for example, Az = 0.1 gives 0.9.
        L_td = 1.0# - Az

        Elp_R = 1.0#
        ' Ela_R equals Ax, since Elp_R is 1.
        Ela_R = Ax * Elp_R

        ' Assigns active and passive ground and water levels by driving side. DR_SIDE <= 0 treats
        ' left as active and DR_SIDE = 1 treats right as active; any other value leaves them at
        ' zero.
        If DR_SIDE <= 0 Then
            iSUR = ST.SurfaceL.GetUpperBound(0)
            yGlAct = ST.SurfaceL(iSUR).Y
            iEndPass2 = Find_iAtEL(MyW, ST.SurfaceL(iSUR).Y)
            yWaterAct = U_L
            yWaterPass = U_R
            yGlPass = ST.SurfaceR(0).Y
        ElseIf DR_SIDE = 1 Then
            iSUR = 0
            iEndPass2 = Find_iAtEL(MyW, ST.SurfaceR(iSUR).Y)
            yGlAct = ST.SurfaceR(iSUR).Y
            iSUR = ST.SurfaceL.GetUpperBound(0)
            yGlPass = ST.SurfaceL(iSUR).Y
            yWaterAct = U_R
            yWaterPass = U_L
        End If
        ' iEndPass is recomputed here as the node at the passive-side ground level.
        iEndPass = Find_iAtEL(MyW, yGlPass)
        ' Water heads above ground on each side, clipped at zero. For example, water at 12 over
        ' ground at 10 gives 2, and water below ground gives 0.
        hl = Math.Max(yWaterAct - yGlAct, 0)
        hr = Math.Max(yWaterPass - yGlPass, 0)

        For X = 0 To iEndAct
            Dh(X) = Math.Max(QeqL(X) + Dh(X), 0)
            D_l(X) = Math.Max(QeqR(X) + D_l(X), 0)
        Next X
' Reached both after the normal calculation and directly when the user declines the non-applicable
' Mononobe-Okabe prompt.
PassToWall:
        ' The wall receives the clipped I-entry profile Dh and J-entry profile D_l, down to
        ' iEndAct.
        EQ_PassToWall(MyW, MyN, DR_SIDE, Dh, D_l, ST, iEndAct)
    End Sub
#End Region

End Module
End Namespace
