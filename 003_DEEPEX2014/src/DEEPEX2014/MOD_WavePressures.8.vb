' Computes wave run-up for one design section and stage, then turns it into crown-wall pressures
' and follow-on hydraulic results. CalculateWaveRunUpPressures first gets the run-up height and
' the slope values that later steps reuse, then records the run-up and wave-setup points in the
' WallResults arrays at slot MyN. It applies Pedersen or Martin impact and pulsating pressures to
' the side given by MyWaveSide. It then builds the surface profile and saturation line, runs the
' optional transmission, flow-through, damage and reflection steps, and finishes with the run-down
' override, which needs all earlier results.
Imports Clipper2Lib
Imports DEEPEX2014
Imports MathNet.Numerics
Imports Newtonsoft.Json
Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports System.Diagnostics.Eventing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_WavePressures


    Partial Public Class WaveAnalysisSettings

#Region "WaveRunUpAndImpactMethods"
        ''' <summary>
        ''' All results go into the wres arrays at index MyN, so MyN must be a valid slot in every
        ''' array touched. MyWaveSide is -1 for the left face and 1 for the right face; it picks
        ''' which base-type setting is read and which wall side receives pressures.
        ''' </summary>
        Sub CalculateWaveRunUpPressures(ByRef DS As DesignSection, ByRef ST As Stage,
                                        ByRef wres As WallResults, ByRef MyN As Integer,
                                        ByRef MyWaveSide As Integer, ByRef Windex As Integer,
                                        ByRef MyXML As MyXML_Result, ByRef P3 As Project3D_Deep)

            ' Bothp is handed to the run-up calculation and later read for the foreshore slope and
            ' by both pressure methods, so it carries berm and foreshore data between steps.
            Dim Bothp As New BermResult

            Dim Lc As Double
            Dim twL As Double
            Dim Cota As Double
            Dim Cotap As Double
            Dim gamma As Double
            Dim BetasT As Double
            ' Lc, twL, gamma, Cotap, Cota and BetasT are declared without values just above, and
            ' later steps use whatever this call leaves in them. The setup, profile, damage,
            ' reflection and run-down calls all rely on the run-up calculation being done first.
            Dim RunupHeight As Double = WaveRunupCalculateGeneral(ST, DS, MyWaveSide, Bothp, Lc, MyXML, twL, gamma, Cotap, Cota, BetasT)
            ' The height is stored even when it is zero or negative, so a caller can still read
            ' the run-up height after every other step has been skipped.
            wres.RunupHeight(MyN) = RunupHeight

            Dim WaveBaseType As Integer = -1
            'Get the wave base selection.
            'Get g
            If RunupHeight <= 0 Then
                ' A run-up height of zero or less skips the whole Else block. No run-up point,
                ' setup point, pressures, profile, transmission, damage, reflection or run-down
                ' result is written for this MyN.
                If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Wave runup height is 0, no impact pressures on crown wall.")
            Else
                ' Gravity is held in metric and converted for unit system 1 by the metres-to-feet
                ' factor. For example, 9.81 × 3.2808 ≈ 32.19 ft/sec2.
                Dim grav As Double = 9.81
                If DS.ProjectInfo.UnitSystem = 1 Then grav *= 3.280839895013123
                ' The run-up point is where the run-up elevation meets the stage surface on the
                ' chosen side. Every later geometric step starts from this point.
                wres.RunupPoint(MyN) = FindRunupPoint(ST, RunupHeight, MyWaveSide)

                ' A run-up height of 0 gives the point at the reference water level. This point is
                ' then raised by the setup nu on the next lines.
                wres.WaveSetupPoint(MyN) = FindRunupPoint(ST, 0.0#, MyWaveSide)
                ' The setup uses the class wave height H, the foreshore slope percent from Bothp
                ' and the length Lc returned by the run-up calculation.
                Dim nu As Double = CalculateWaveSetup(H, Bothp.ForeshoreSlopePct, Lc, grav, MyXML, DS.ProjectInfo)
                ' Only Y changes. For example, a point at (12.0, 3.0) with nu = 0.25 becomes
                ' (12.0, 3.25), so the setup point keeps the x position found at zero run-up.
                wres.WaveSetupPoint(MyN) = New Dpoint With {.X = wres.WaveSetupPoint(MyN).X, .Y = wres.WaveSetupPoint(MyN).Y + nu}

                ' WaveBaseType starts at -1 and becomes 0 only when the setting for the face being
                ' examined is 0. It is never given any other value. The left face (-1) reads
                ' WaveType when Side is 1 and WaveTypeLeft when Side is 3. The right face (1)
                ' reads WaveType when Side is 2 and WaveTypeRight when Side is 3. Any other Side
                ' leaves it at -1.
                Select Case MyWaveSide
                    Case -1
                        Select Case Side
                            Case 1
                                If WaveType = 0 Then
                                    WaveBaseType = WaveType
                                End If
                            Case 3
                                If WaveTypeLeft = 0 Then
                                    WaveBaseType = WaveTypeLeft
                                End If
                        End Select
                    Case 1
                        Select Case Side
                            Case 2
                                If WaveType = 0 Then
                                    WaveBaseType = WaveType
                                End If
                            Case 3
                                If WaveTypeRight = 0 Then
                                    WaveBaseType = WaveTypeRight
                                End If
                        End Select
                End Select
                'Get wave impact method
                Dim method As Integer = WaveRunup_ImpactEquation
                'Get g elevation for overtopping
                Dim gw As Double = WaterGW(DS)
                'Find if wall is active
                'Need to make sure that we have built up base wall active.
                If Not MyXML Is Nothing Then
                    ' This block only writes report lines and has no effect on the stored results.
                    MyXML.Add_SimpleEqual("g", "", Math.Round(grav, 2), DS.ProjectInfo.UnitL & "/sec2")
                    MyXML.Add_SimpleEqual("Runup elevation EL", "ru",
                                          Math.Round(wres.RunupPoint(MyN).Y, 3), DS.ProjectInfo.UnitL)
                    MyXML.Add_SimpleEqual("Runup x coordinate x", "ru",
                                          Math.Round(wres.RunupPoint(MyN).X, 3), DS.ProjectInfo.UnitL)

                    MyXML.Add_SimpleEqual("Wave setup n", "u", Math.Round(nu, 3), DS.ProjectInfo.UnitL)
                    MyXML.Add_SimpleEqual("Wave setup elevation EL", "nu",
                                          Math.Round(wres.WaveSetupPoint(MyN).Y, 3), DS.ProjectInfo.UnitL)
                    MyXML.Add_SimpleEqual("Wave setup x coordinate x", "nu",
                                          Math.Round(wres.WaveSetupPoint(MyN).X, 3), DS.ProjectInfo.UnitL)
                End If
                ' With no active wall, pressures are skipped but control still falls through to
                ' L2. The profile and optional assessments are therefore still computed.
                If ST.AnyWallIsActive = False Then
                    If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Wall is not active impact forces not calculated.")
                Else
                    Select Case MyWaveSide
                        Case -1
                            ' A base type of 0 marks a run-down case. Pressures are not applied,
                            ' and the run-down override at the end of the method replaces the
                            ' surface profile and clears the saturation line.
                            If WaveBaseType = 0 Then
                                If Not MyXML Is Nothing Then
                                    MyXML.Add_SimpleText("Wave type is set as lower, meaning a wave run down case is examined.")
                                    MyXML.Add_SimpleText(
                                        "Wave impact forces not added to wall. The runup point will be modified to a run down condition at end of calcs.")
                                    MyXML.Add_SimpleText(
                                        "Following wave transmission, flow through, and damage assesment calculations based on runup case.")
                                End If
                                ' Jumps past all pressure application to the profile step.
                                GoTo L2
                            End If
                        Case 1
                            ' Mirrors the left-face check for the right face.
                            If WaveBaseType = 0 Then
                                If Not MyXML Is Nothing Then
                                    MyXML.Add_SimpleText("Wave type is set as lower, meaning a wave run down case is examined.")
                                    MyXML.Add_SimpleText(
                                        "Wave impact forces not added to wall. The runup point will be modified to a run down condition at end of calcs.")
                                    MyXML.Add_SimpleText(
                                        "Following wave transmission, flow through, and damage assesment calculations based on runup case.")
                                End If
                                GoTo L2
                            End If
                    End Select
                    ' Only methods 0 and 1 apply pressures. Any other value falls through with
                    ' nothing added to the wall.
                    Select Case method
                        Case 0            'Pedersen 2013
                            Dim Pwater As Double = 0.0#
                            Dim pu_base As Double = 0.0#
                            Dim Bwall As Double
                            Dim Bsur As Double
                            ' Pwater, Bwall, pu_base and Bsur start at zero or unset and are read
                            ' from this call. Pressures are applied only when it leaves Pwater
                            ' positive.
                            WavePressures_Pedersen(MyN, DS, Windex, gw, MyWaveSide, RunupHeight,
                                                                              Bothp, Pwater, Bwall, pu_base, Bsur, MyXML)
                            If Pwater > 0 Then
                                If MyWaveSide = -1 Then
                                    ' The two-step profile uses Pwater above and half of Pwater
                                    ' below, bounded by Bwall, Bsur and the active wall bottom.
                                    ' For example, Pwater = 20 gives 20 on the upper step and 10
                                    ' on the lower step.
                                    ApplyTwoStepWavePressuresLeft(MyN, wres, Bwall, Bsur, ST.WallBottomActive,
                                                                  Pwater, Pwater * 0.5)
                                    ' Only the base pressure on the loaded face is set here. The
                                    ' opposite face's base array entry is left as it was.
                                    wres.pu_wave_baseL(MyN) = pu_base
                                    If Not MyXML Is Nothing Then MyXML.Add_SimpleText(
                                        "Wave pressures applied on the left crown wall side")
                                Else
                                    ' Same two-step pattern as the left face, with the right-side
                                    ' arrays.
                                    ApplyTwoStepWavePressuresRight(MyN, wres, Bwall, Bsur, ST.WallBottomActive,
                                                                   Pwater, Pwater * 0.5)
                                    wres.pu_wave_baseR(MyN) = pu_base
                                    If Not MyXML Is Nothing Then MyXML.Add_SimpleText(
                                        "Wave pressures applied on the right crown wall side")
                                End If
                            End If
                        Case 1            'Martinn 1999
                            Dim Pwater As Double = 0.0#
                            Dim pu_base As Double = 0.0#
                            Dim Bwall As Double
                            Dim Bsur As Double
                            Dim bur As Double
                            Dim puw_Toe As Double
                            Dim ypT As Double
                            Dim TopP As Double
                            Dim puw_base As Double
                            ' Besides the impact values, this call returns bur for the lower
                            ' impact step, puw_Toe and ypT for the pulsating triangle, TopP for
                            ' the opposite-side base pressure and puw_base for the pulsating base
                            ' pressure.
                            WavePressures_Martin1999_Impact(MyN, DS, Windex, gw, MyWaveSide, RunupHeight, Bothp,
                                                            Pwater, Bwall, pu_base, Bsur, DS.ProjectInfo, bur,
                                                            puw_Toe, ypT, TopP, puw_base, MyXML)
                            ' The defaults rat = 1 and rat2 = 0 mean impact only. These defaults
                            ' also remain for any mode value outside 0 to 2, but no report line is
                            ' written in that case.
                            Dim rat As Double = 1.0#
                            Dim rat2 As Double = 0.0#
                            Select Case WaveRunup_MartinsMode
                                Case 0
                                    If Not MyXML Is Nothing Then MyXML.Add_SimpleText(
                                        "Only impact pressures are examined per user selection:")
                                Case 1
                                    ' With rat = 0, the rat > 0 guards further down skip the
                                    ' impact step completely, leaving only pulsating terms.
                                    rat = 0.0#
                                    rat2 = 1.0#
                                    If Not MyXML Is Nothing Then MyXML.Add_SimpleText(
                                        "Only pulsating pressures are examined per user selection:")
                                Case 2
                                    ' rat2 is clamped to the range 0 to 1. For example, 30 percent
                                    ' gives 0.3, 150 gives 1 and -20 gives 0. rat is the remainder
                                    ' 1 - rat2 in this mode.
                                    rat2 = Math.Min(Math.Max(WaveRunup_MartinsMode_PulsatingPercent / 100.0#, 0.0#), 1.0#)
                                    rat = 1.0# - rat2
                                    If Not MyXML Is Nothing Then MyXML.Add_SimpleEqual("Ratio of pulsating pressures rat",
                                                                                       "pulse", Math.Round(rat2, 3),
                                                                                       " for interpolating between impact and pulsating values")
                            End Select

                            ' When Pwater is not positive, neither the impact nor the pulsating
                            ' parts are applied, even in pulsating-only mode.
                            If Pwater > 0 Then
                                If MyWaveSide = -1 Then
                                    If rat > 0 Then
                                        ' Both impact steps are scaled by rat. For example, with
                                        ' rat = 0.7, Pwater = 20 and bur = 8, the applied steps
                                        ' are 14 and 5.6.
                                        ApplyTwoStepWavePressuresLeft(MyN, wres, Bwall, Bsur, ST.WallBottomActive,
                                                                                           Pwater * rat, bur * rat)
                                        If Not MyXML Is Nothing Then MyXML.Add_SimpleEqual("rat", "impact",
                                                                                           Math.Round(rat, 3),
                                                                                           " ratio for impact pressures on left side")
                                        If Not MyXML Is Nothing Then MyXML.Add_TwoParameterMultiply(
                                            "p", "i.upper", "p", "i", "rat", "impact", Math.Round(Pwater * rat, DS.ProjectInfo.RoundF + 1),
                                            DS.ProjectInfo.UnitS & " above surface")
                                        If Not MyXML Is Nothing Then MyXML.Add_TwoParameterMultiply(
                                            "p", "i.lower", "p", "low", "rat", "impact", Math.Round(bur * rat, DS.ProjectInfo.RoundF + 1),
                                            DS.ProjectInfo.UnitS & " below surface")
                                    End If
                                    'Apply pulsating
                                    wres.pu_wave_baseL(MyN) = pu_base * rat + puw_base * rat2
                                    ' The opposite face's base entry is overwritten with TopP ×
                                    ' rat2. In impact-only mode this writes 0 there.
                                    wres.pu_wave_baseR(MyN) = TopP * rat2
                                    If Not MyXML Is Nothing Then MyXML.Add_SimpleEqual("rat", "pulse",
                                                                                       Math.Round(rat2, 3),
                                                                                       " ratio for pulsating pressures")
                                    If Not MyXML Is Nothing Then MyXML.Add_FourParameterAdd(
                                        "p", "u.baseL", "p", "u.base", "", "", "rat", "impact", "", "+", "p", "p.base", "", "", "rat",
                                        "pulse", "", Math.Round(wres.pu_wave_baseL(MyN), DS.ProjectInfo.RoundF + 1),
                                        DS.ProjectInfo.UnitS & " combined base pressure left side")
                                    ' Skipping this when TopP is 0 affects only the report. The
                                    ' value was already stored above.
                                    If TopP <> 0.0# Then
                                        If Not MyXML Is Nothing Then MyXML.Add_TwoParameterMultiply(
                                            "p", "u.baseR", "p", "p.toe", "rat", "pulse",
                                            Math.Round(wres.pu_wave_baseR(MyN), DS.ProjectInfo.RoundF + 1),
                                            DS.ProjectInfo.UnitS & " base pressure right side")
                                    End If
                                    'Apply pulsating slope.
                                    If rat2 > 0 Then
                                        ' Adds a triangular pressure that is 0 at elevation ypT
                                        ' and rises linearly to puw_Toe × rat2 at the active wall
                                        ' bottom. It runs only when some pulsating share remains.
                                        AddWavePressuresLeftBetweenTwoPTS(MyN, wres, ypT, ST.WallBottomActive,
                                                                                              0, puw_Toe * rat2)
                                        If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Add pulsating pressures triangular with 0 at EL. " & Math.Round(ypT, 3) & " to full at EL. " & Math.Round(ST.WallBottomActive, 3))
                                        If Not MyXML Is Nothing Then MyXML.Add_TwoParameterMultiply(
                                            "p", "pulse.L", "p", "pulse", "rat",
                                            "pulse", Math.Round(puw_Toe * rat2, DS.ProjectInfo.RoundF + 1),
                                            DS.ProjectInfo.UnitS & " pulsating pressure at wall base left side")
                                    End If


                                Else
                                    If rat > 0 Then
                                        ' Right-face mirror of the scaled impact step, with the
                                        ' same rat scaling as the left face.
                                        ApplyTwoStepWavePressuresRight(MyN, wres, Bwall, Bsur, ST.WallBottomActive,
                                                                                            Pwater * rat, bur * rat)
                                        If Not MyXML Is Nothing Then MyXML.Add_SimpleEqual("rat", "impact",
                                                                                           Math.Round(rat, 3),
                                                                                           " ratio for impact pressures on left side")
                                        If Not MyXML Is Nothing Then MyXML.Add_TwoParameterMultiply(
                                            "p", "i.upper", "p", "i",
                                            "rat", "impact", Math.Round(Pwater * rat, DS.ProjectInfo.RoundF + 1),
                                            DS.ProjectInfo.UnitS & " above surface")
                                        If Not MyXML Is Nothing Then MyXML.Add_TwoParameterMultiply(
                                            "p", "i.lower", "p", "low", "rat", "impact", Math.Round(bur * rat, DS.ProjectInfo.RoundF + 1),
                                            DS.ProjectInfo.UnitS & " below surface")
                                    End If
                                    ' Same blend as the left face, with the roles of the two base
                                    ' arrays swapped.
                                    wres.pu_wave_baseR(MyN) = pu_base * rat + puw_base * rat2
                                    wres.pu_wave_baseL(MyN) = TopP * rat2
                                    If Not MyXML Is Nothing Then MyXML.Add_SimpleEqual("rat", "pulse",
                                                                                       Math.Round(rat2, 3),
                                                                                       " ratio for pulsating pressures")
                                    If Not MyXML Is Nothing Then MyXML.Add_FourParameterAdd("p", "u.baseR", "p",
                                                                                            "u.base", "", "", "rat",
                                                                                            "impact", "", "+", "p", "p.base", "", "",
                                                                                            "rat", "pulse", "",
                                                                                            Math.Round(wres.pu_wave_baseR(MyN), DS.ProjectInfo.RoundF + 1),
                                                                                            DS.ProjectInfo.UnitS & " combined base pressure right side")
                                    If TopP <> 0.0# Then
                                        If Not MyXML Is Nothing Then MyXML.Add_TwoParameterMultiply("p", "u.baseL",
                                                                                                    "p", "p.toe", "rat",
                                                                                                    "pulse",
                                                                                                    Math.Round(
                                                                                                        wres.pu_wave_baseL(
                                                                                                            MyN), DS.ProjectInfo.RoundF + 1),
                                                                                                    DS.ProjectInfo.UnitS & " base pressure left side")
                                    End If
                                    If rat2 > 0 Then
                                        ' Right-face mirror of the triangular pulsating pressure,
                                        ' from 0 at ypT up to the wall bottom.
                                        AddWavePressuresRightBetweenTwoPTS(MyN, wres, ypT, ST.WallBottomActive, 0,
                                                                                               puw_Toe * rat2)
                                        If Not MyXML Is Nothing Then MyXML.Add_SimpleText("Add pulsating pressures triangular with 0 at EL. " & Math.Round(ypT, 3) & " to full at EL. " & Math.Round(ST.WallBottomActive, 3))
                                        If Not MyXML Is Nothing Then MyXML.Add_TwoParameterMultiply("p", "pulse.R",
                                                                                                    "p", "pulse",
                                                                                                    "rat", "pulse",
                                                                                                    Math.Round(
                                                                                                        puw_Toe * rat2, DS.ProjectInfo.RoundF + 1),
                                                                                                    DS.ProjectInfo.UnitS & " pulsating pressure at wall base right side")
                                    End If
                                End If
                            End If
                    End Select
                End If            'If wall is active
' Reached by falling through after the pressure step, by the no-active-wall branch, or by the
' run-down jump. It is not reached when run-up is zero or less.
L2:
                'calculate wave run-up profile
                Dim Cseb As Double = grav * Math.Pow(Lc, 2) / (2.0# * Math.PI)
                ' The profile runs from the setup point to the run-up point and is scaled by Hmo
                ' and Cseb. Cseb is g·Lc²/(2π); for example, g = 9.81 and Lc = 2 give about 6.245.
                ' The final argument 50 is passed the same way to every profile builder in this
                ' method.
                wres.WaveSurfaceProfile(MyN).PT = CreateWaveRunUpSurfaceProfile(wres.WaveSetupPoint(MyN), wres.RunupPoint(MyN),
                                                                                 ST, MyWaveSide, Hmo, Cseb, 50)
                If Not MyXML Is Nothing Then _
                MyXML.Add_SimpleText(
                    "Approximate wave runup elevation profile created for preliminary estimates")
                'Add wave saturation line.
                If wres.WaveSurfaceProfile(MyN).PT IsNot Nothing Then
                    ' The saturation line is built only when a surface profile exists. It uses the
                    ' stage from DS.Staging at Windex rather than ST.
                    wres.WaveSaturationLine(MyN).PT = CreateWaveSaturationSurfaceProfile(MyN, wres.RunupPoint(MyN), DS.Staging(Windex), ST, DS, P3, MyWaveSide, Hmo, Cseb, 50)
                End If
                'Add wave transmission coefficient.
                If WaveTranmissionMethod > 0 Then
                    ' Each optional assessment builds its own SoilList and reset Socode rather
                    ' than sharing one set across blocks. Work done by one assessment is not
                    ' passed to the next through these objects.
                    Dim SoilList As New List(Of Soil)
                    Soil.CopyArray(P3.Soils, SoilList, False, False)
                    Dim Socode As New General_SoilCode
                    Reset_SoilCode(Socode)
                    ' The transmission result uses the stage entry at MyN from DS.Staging(Windex),
                    ' the run-up point and the length twL returned by the run-up calculation.
                    wres.WaveTranmissionCT(MyN) = CalculateWaveTranmission(DS.Staging(Windex).S(MyN), wres.RunupPoint(MyN),
                                                                               twL, DS, MyN, Me, DS.ProjectInfo, MyXML,
                                                                               SoilList, Socode, P3)
                End If
                'Add flow through rate.
                If WaveFlowThroughMethod > 0 Then
                    Dim SoilList As New List(Of Soil)
                    Soil.CopyArray(P3.Soils, SoilList, False, False)
                    Dim Socode As New General_SoilCode
                    Reset_SoilCode(Socode)
                    ' The flow-through rate uses ST and the run-up point, so it depends on the
                    ' run-up point found earlier.
                    wres.waveFlowThroughQ(MyN) = CalculateWaveFlowThroughRate(ST, wres.RunupPoint(MyN), DS, MyN, Me, DS.ProjectInfo, MyXML, SoilList, Socode, P3)
                End If
                'Add wave damage and stability number
                If WaveDamageAssesment > 0 Then
                    Dim SoilList As New List(Of Soil)
                    Soil.CopyArray(P3.Soils, SoilList, False, False)
                    Dim Socode As New General_SoilCode
                    Reset_SoilCode(Socode)
                    ' A cloned boring from the section's BoringIndex is used, so the damage
                    ' calculation receives its own copy rather than the project's boring object.
                    Dim br As Boring = P3.Borings(DS.BoringIndex).Clone(False, False)

                    ' The damage calculation also fills wres.WaveDamageResultLine at MyN, which
                    ' the run-down step later receives.
                    wres.WaveDamageStabilityNumber(MyN) = CalculateWaveDamage(ST, MyN, DS, wres.RunupPoint(MyN), Me, MyWaveSide, Cota, Cota, P3, br, SoilList,
                                                                                  Socode, MyXML, gamma, wres.WaveDamageResultLine(MyN), twL, BetasT)
                End If
                'Add reflection coefficient
                If WaveReflectionEquation > 0 Then
                    Dim SoilList As New List(Of Soil)
                    Soil.CopyArray(P3.Soils, SoilList, False, False)
                    Dim Socode As New General_SoilCode
                    Reset_SoilCode(Socode)
                    Dim br As Boring = P3.Borings(DS.BoringIndex).Clone(False, False)

                    ' Wave steepness comes from Hs, Tp and the unit-adjusted gravity. The trailing
                    ' strings only label the report line.
                    Dim So As Double = WaveSteepness_So(Hs, Tp, grav, MyXML, "op", "p", "s.wave")
                    ' The average notional permeability is found along the run-up point on the
                    ' chosen face and feeds the reflection coefficient.
                    Dim Kp As Double = CalculateAverageNotionalPermerability(ST, wres.RunupPoint(MyN), DS, MyN, Me, MyWaveSide, MyXML, br, SoilList, Socode, P3)
                    ' The reflection coefficient combines gamma, steepness, Cota and twL from the
                    ' run-up step with the permeability just found.
                    wres.WaveReflectionCr(MyN) = WaveReflection_Cr(Me, gamma, So, Cota, twL, Kp)
                End If

                'Must do this last step because it depends on other results. 
                If WaveBaseType = 0 Then
                    '#################################################################
                    '#################################################################
                    ' SPECIAL THINGS FOR RUNDOWN CALCULATIONS GET Modified run down pressures
                    ' Example we have a slope structure with a wall on top.
                    'If water is on slope of wall then wall is active up until rundown point.
                    'At rundown point we establish full water pressures and at that point pu = Pw
                    'From that point on until the toe of the slope pu becomes a larger constant value to account for impact forces
                    'Refer to manual for more details.
                    ' Point 1 is next to cl of crest wall on structure side (far left of original coordinate system)
                    ' Point 2 is the next hydraulically active point on the structure side.
                    ' The first point with water on the side with positive surface slope
                    ' Side is opposite of structure side. ON right if left and vice versa
                    '#################################################################
                    '#################################################################
                    Dim SoilList As New List(Of Soil)
                    ' The run-down step prepares its own soil list, soil code and boring clone,
                    ' matching the damage step.
                    Soil.CopyArray(P3.Soils, SoilList, False, False)
                    Dim Socode As New General_SoilCode
                    Reset_SoilCode(Socode)
                    Dim br As Boring = P3.Borings(DS.BoringIndex).Clone(False, False)
                    ' Run-down takes the same inputs as the damage call, including the damage
                    ' result line just filled. It must therefore run after the damage block.
                    Dim rundown As NODE = CalculateWaveRunDown(ST, MyN, DS, wres.RunupPoint(MyN), Me, MyWaveSide, Cota, Cota, P3, br, SoilList,
                                                                   Socode, MyXML, gamma, wres.WaveDamageResultLine(MyN), twL, BetasT)
                    ' The saturation line is cleared even when no run-down node is found. In that
                    ' case the run-up surface profile stays in place.
                    wres.WaveSaturationLine(MyN).PT = Nothing            'We are doing a run down case. Clears saturation line.
                    'calculate wave run-Down profile

                    If Not rundown Is Nothing Then
                        ' When a run-down node exists, the run-up profile is replaced by a
                        ' run-down profile that starts at that node.
                        wres.WaveSurfaceProfile(MyN).PT = CreateWaveRunDownSurfaceProfile(New Dpoint With {.X = rundown.X, .Y = rundown.Y}, ST, MyWaveSide, Hmo, Cseb, DS, MyN, 50)
                    End If
                End If
            End If
        End Sub
#End Region
    End Class
End Module
End Namespace
