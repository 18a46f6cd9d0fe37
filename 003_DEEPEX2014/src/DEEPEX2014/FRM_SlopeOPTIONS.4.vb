' Moves the slope-stability search settings between a MOD_SlopeStabl.SlopeSearch value and this
' form's option controls, and checks two entries as the user leaves them. Update_SlopeForm writes
' each setting into its radio button, checkbox, combo box or text box, and Get_SlopeForm reads the
' same controls back into the caller's SlopeSearch through ByRef. Both rely on implicit late-bound
' conversions between text and numbers. Two settings are encoded differently for display: the
' convergence tolerance is stored as a fraction but shown as a percentage, and the driving side
' mode sits at combo index one above its stored value, so -1 shows as index 0. Both transfer
' methods switch active and passive angles on whenever block analysis is on, and the Validating
' handlers refuse bad entries by cancelling the focus change and posting the message to
' ErrorProvider1.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_SlopeOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The floor of 1 runs after the prompt, so an entry below 1 ends as 1 unless the prompt's
    ''' offer of 30 is accepted.
    ''' </summary>
    Private Sub TXT_nVERDIV_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_VER_nDiv.Validating

        ' Any exception raised in this block, whether from the helper or from converting the text,
        ' lands in the Catch. There it keeps focus in the box and shows the message beside it.
        Try
            ValidatePositiveNumber(sender) ' Throws if not a valid number
            ' sender is typed Object, so Text is resolved at run time and the string is converted
            ' to Double implicitly. Non-numeric text would throw here, but the helper above has
            ' already checked it.
            Dim v As Double = sender.Text
            ' An entry of 20 raises the prompt. Yes rewrites the box and v to 30, while No keeps
            ' 20 and lets it pass.
            If v < 30 Then
                Dim stMsg As String = "NOTE: Minimum recommended points on vertical face is 30" & vbCrLf
                stMsg = stMsg & "Do you want to use 30?"
                Dim style As MsgBoxStyle = MsgBoxStyle.YesNo
                Dim answer As DialogResult

                ' MsgBox returns a MsgBoxResult that is stored in a DialogResult variable. The
                ' comparison below works because both enumerations give Yes the same underlying
                ' value.
                answer = MsgBox(stMsg, style)
                If answer = Windows.Forms.DialogResult.Yes Then
                    sender.Text = 30
                    v = 30
                End If
            End If
            If v < 1 Then
                sender.TExt = 1
            End If
        Catch ex As Exception
            ' Cancelling Validating stops focus from leaving the box until the entry passes.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Validated runs only when Validating was not cancelled, so it clears the error icon left by
    ''' an earlier failed attempt.
    ''' </summary>
    Private Sub TXT_3D_Yplus_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_3D_Yplus.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Rejects a Yplus entry that is not a number or that equals the Ymin box exactly. Ymin and
    ''' Yplus appear to be the two limits used by the "within" 3D check.
    ''' </summary>
    Private Sub TXT_3D_Yplus_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_3D_Yplus.Validating
        Dim v As Double
        Dim vm As Double
        ' Ymin's text is converted before the Try, so only failures in checking the Yplus entry
        ' are routed to the Catch below.
        vm = TXT_3D_Ymin.Text
        Try
            ValidateNumber(sender) ' Throws if not a valid number
            v = sender.Text
            ' The comparison is exact equality on Doubles. Ymin 5 with Yplus 5 is refused, while
            ' Yplus 5.001 passes.
            If v = vm Then
                Dim stMsg As String = "NOTE: Same as Ymin point"
                MsgBox(stMsg, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                ' Throwing after the warning box reuses the Catch path. The same message becomes
                ' the error text, and focus stays in the box.
                Throw New Exception(stMsg)
            End If


        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every search setting into the controls, with numbers assigned to Text through
    ''' implicit conversion to string. The flags changed for block analysis are changed on S1
    ''' itself, and the form then displays them.
    ''' </summary>
    Private Sub Update_SlopeForm(ByVal S1 As MOD_SlopeStabl.SlopeSearch)
        ' Method codes 0 to 4 each check one radio button. An unlisted code leaves all of them as
        ' they were. Only codes 1 and 3 show the available-resistance checkbox, and nothing here
        ' hides it again.
        Select Case S1.Type
            Case 0
                RB_Bishop.Checked = True
            Case 1
                RB_Morgensten.Checked = True
                CHK_UseAvailableResistance.Visible = True
            Case 2
                RB_Janbu.Checked = True
            Case 3
                RB_Spencer.Checked = True
                CHK_UseAvailableResistance.Visible = True
            Case 4
                RB_Ordinary.Checked = True
        End Select
        TXT_nMAX.Text = S1.nIter
        ' The tolerance is kept as a fraction and shown as a percentage, so 0.001 displays as 0.1.
        ' Get_SlopeForm divides by 100 to undo this.
        TXT_CONV.Text = S1.TOL * 100
        TXT_DX.Text = S1.DX
        TXT_Nmin.Text = S1.nMIN
        TXT_Bottom.Text = S1.yB
        TXT_Left.Text = S1.xL
        TXT_Right.Text = S1.xR
        TXT_Top.Text = S1.yT
        TXT_Xstep.Text = S1.nX
        TXT_Ystep.Text = S1.nY
        ' nX and nY also fill a second pair of step boxes. Get_SlopeForm reads back only the first
        ' pair.
        TXT_Xstep1.Text = S1.nX
        TXT_Ystep1.Text = S1.nY
        TXT_DXX.Text = S1.DXX
        TXT_DZZ.Text = S1.DZZ
        TXT_Xc.Text = S1.Xc
        TXT_Zc.Text = S1.Yc
        ' Setting SelectedIndex to a value outside the combo's item range throws
        ' ArgumentOutOfRangeException. The stored method index must therefore match the combo's
        ' item list.
        CBX_CenterMethod.SelectedIndex = S1.CenterSearchMethod

        '-----------------------------------Specify R coordinates----------------------------
        CHK_SpecifyRcoordinates.Checked = S1.UseRadiiPoints
        ' Points keep their vertical coordinate in Y, and the form labels it Z.
        TXT_X1.Text = S1.RPstart.X
        TXT_Z1.Text = S1.RPstart.Y
        TXT_X2.Text = S1.RPfinish.X
        TXT_Z2.Text = S1.RPfinish.Y

        '------------------------------Get Radii Options for R search-----------------------
        Select Case S1.R_StartType
            Case 0
                RB_RfromBwall.Checked = True
            Case 1
                RB_RfromSub.Checked = True
        End Select
        TXT_RFromYwall.Text = S1.Rs_FromBot
        TXT_RfromSub.Text = S1.Rs_FromSub
        Select Case S1.R_FinType
            Case 0
                RB_RtoModelBot.Checked = True
            Case 1
                RB_RtoStartR.Checked = True
            Case 2
                RB_RtoEL.Checked = True
        End Select
        TXT_Rf_RsPlus.Text = S1.Rf_StrP
        TXT_Rf_toEL.Text = S1.Rf_EL
        TXT_nR.Text = S1.nR
        TXT_Rstart.Text = S1.R_Start
        TXT_Rfin.Text = S1.R_Fin
        CHK_UseExactRadius.Checked = S1.UseExactRadius


        '---------------------------------Update Active/ Passive Angles--------------
        If S1.UseBlockAnalysis = True Then
            ' Block analysis needs both wedge angles, so the flags are forced on before the
            ' checkboxes are set. This matches the same rule in Get_SlopeForm.
            S1.IncludeAct = True
            S1.IncludePas = True
        End If
        CHK_ActAngle.Checked = S1.IncludeAct
        CHK_PassAngle.Checked = S1.IncludePas
        TXT_Aact.Text = S1.A_act
        TXT_Apas.Text = S1.A_pas


        '---------------------------------------Update Support Options-------------------
        Select Case S1.SUP_Type
            Case 0
                RB_SUP_0.Checked = True
            Case 1
                RB_SUP_1.Checked = True
            Case 2
                RB_SUP_2.Checked = True
            Case 3
                RB_SUP_3.Checked = True
        End Select

        CHK_UseWallShear.Checked = S1.UseWallShear
        CHK_UltimateWall.Checked = S1.UseWallVult
        CHK_IncludeWallPullout.Checked = S1.IncludeWallPulloutResistance
        '-----------------------------------Update Vertical Slide Options----------------
        Select Case S1.VER_Type
            Case 0
                RB_VER_0.Checked = True
            Case 1
                RB_VER_1.Checked = True
            Case 2
                RB_VER_2.Checked = True
        End Select
        TXT_VER_nDiv.Text = S1.VER_Ndiv

        '-----------------------------------------3D violation Check--------------------------
        'RB_3D_Ignore, TXT_3D_Ymin, TXT_3D_Yplus

        Select Case S1.L3D_Type
            ' Only the "within" option (type 3) uses the Ymin and Yplus limits, so every other
            ' type disables both boxes.
            Case 0
                RB_3D_Ignore.Checked = True
                TXT_3D_Ymin.Enabled = False
                TXT_3D_Yplus.Enabled = False
            Case 1
                RB_3D_ALL.Checked = True
                TXT_3D_Ymin.Enabled = False
                TXT_3D_Yplus.Enabled = False
            Case 2
                RB_3D_SUP.Checked = True
                TXT_3D_Ymin.Enabled = False
                TXT_3D_Yplus.Enabled = False
            Case 3
                RB_3D_WITHIN.Checked = True
                TXT_3D_Ymin.Enabled = True
                TXT_3D_Yplus.Enabled = True
        End Select
        ' The limits are filled whatever the type, so values kept while the boxes are disabled
        ' still show when type 3 is chosen.
        TXT_3D_Ymin.Text = S1.L3D_Ymin
        TXT_3D_Yplus.Text = S1.L3D_Yplus

        TXT_Rot.Text = S1.Rotation '----Rotation Option----------


        '-------------------------------------Update Single Radius--------------------------
        TXT_rSingle.Text = S1.rSingle
        CHK_UseSingleRadius.Checked = S1.UseSingleRadius


        '--------------------------------------Include Tiebacks on horizontal Shear----------------
        CHK_IncludeTiebackOnSliceShear.Checked = S1.Option_IncreaseBaseShearDueToTiebacks


        '-------------------------------------M & P Options----------------------------

        TXT_MP_FSinit.Text = S1.MP_FSinitial
        TXT_MP_LamdaZero.Text = S1.MP_LamdaZero
        TXT_MP_mEXP.Text = S1.MP_mEXP
        TXT_MP_vEXP.Text = S1.MP_vEXP

        '--------------------------------Tension Crack-----------------
        CHK_UseTensionCrack.Checked = S1.UseTensionCrack
        TXT_CrackD.Text = S1.Crack_Depth
        CHK_CrackFillWater.Checked = S1.Crack_FillWithWater

        ' One of the two crack radio buttons is always checked, which lets Get_SlopeForm rebuild
        ' Crack_Auto from the auto button alone.
        If S1.Crack_Auto = True Then
            RB_CrackAuto.Checked = True
        Else
            RB_CrackUser.Checked = True
        End If

        ' update block search

        CHK_UseBlockAnalysis.Checked = S1.UseBlockAnalysis
        TXT_BL1_X.Text = S1.BL_PT1.X
        TXT_BL1_Z.Text = S1.BL_PT1.Y
        TXT_BL2_X.Text = S1.BL_PT2.X
        TXT_BL2_Z.Text = S1.BL_PT2.Y
        TXT_BL_nDIV.Text = S1.BL_Ndiv

        '--------------------------------Sweep Options------------------
        CHK_SweepActiveAngle.Checked = S1.Sweep_ActUse
        TXT_Sweep_Act.Text = S1.Sweep_Act
        TXT_Sweep_ActN.Text = S1.Sweep_ActN

        CHK_SweepPassiveAngle.Checked = S1.Sweep_PasUse
        TXT_Sweep_Pas.Text = S1.Sweep_Pas
        TXT_Sweep_PasN.Text = S1.Sweep_PasN

        CHK_SoilNailMob.Checked = S1.SoilNails_CalculateMobilizationFromIteration
        TXT_SoilNailMinMob.Text = S1.SoilsNails_MinMobilizationFactor
        TXT_SoilNailMobI.Text = S1.SoilNails_MobilizationInteractionFactor

        ' Sweep panels are hidden when their angle is excluded. This method never makes them
        ' visible, so they stay as the designer or other handlers left them.
        If S1.IncludeAct = False Then
            PANEL_SWEEP_ACT.Visible = False
        End If
        If S1.IncludePas = False Then
            PANEL_SWEEP_PAS.Visible = False
        End If


        '----------------------------------Auto Search Options--------------------------

        CHK_AutoUse.Checked = S1.AUTO_Use
        CHK_MultiSearch.Checked = S1.AUTO_MultiSurface
        CHK_MultiThreading.Checked = S1.AUTO_MultiThread

        TXT_Auto_DXi.Text = S1.AUTO_DXi
        TXT_AUTO_DYi.Text = S1.AUTO_DYi
        TXT_Auto_NP.Text = S1.AUTO_nP
        TXT_Auto_XLmin.Text = S1.AUTO_XLmin
        TXT_AUTO_XRmin.Text = S1.AUTO_XRmin
        TXT_AUTO_XLmax.Text = S1.AUTO_XLmax
        TXT_AUTO_XRmax.Text = S1.AUTO_XRmax
        TXT_AutoIter.Text = S1.AUTO_MaxIter


        '--------------------------------Force Tolerance Level Option------------------------
        TXT_ForceTolerance.Text = S1.ForceTolerance
        CHK_ForceTolerance.Checked = S1.ExamineForceTol

        '-------------------------------------Apply Force Corrections--------------------------
        CHK_ApplyForceCorrections.Checked = S1.MP_ApplyForceCorrectionsForNails

        '-----------------------------------Adjust Tieback Shear at Wall-------------
        CHK_UseAdjustTiebackShear.Checked = S1.UseFactorForTiebackShear
        TXT_FactorTiebackShear.Text = S1.FactorTiebackShear

        '-----------------------------------Ignore Tieback Y component at wall---------------
        CHK_IgnoreTBYatWall.Checked = S1.IgnoreTiebackNormalAtWall

        '------------------------------------Use Available Shear Factor for Micropiles--------------------
        CHK_UseAvailableResistance.Checked = S1.UseAvailableNailShearMethod

        '-------------------------------------Force Ultimate Shear Resistance on wall--------
        CHK_ForceWallShear.Checked = S1.ForceUltimateWallShear

        '--------------------------------------Limit negative angles------------------
        CHK_LimitNegativeAngles.Checked = S1.LimitNegativeAngle
        TXT_NegAngleLimit.Text = S1.NegAngLim

        '---------------------------------Use Wave Pressures------------------
        CHK_Wave.Checked = S1.UseWavePressures

        '------------------------------------Ru Options------------------------
        'Include Ru Factors
        CHK_UseRu.Checked = S1.UseRu
        TXT_Ru.Text = S1.Ru

        '------------------------------------Limit Positive Angles--------------
        TXT_PosAngleLimit.Text = S1.PosAngLim
        CHK_LimiPosAngle.Checked = S1.LimitAngleSmall

        '----------------------------------Hoek Brown Criterion--------
        CBX_HoekBrown.SelectedIndex = S1.HoekBrownMode

        '-----------------------------------Soil Reinf Type-------------------------
        CBX_SoilReinfType.SelectedIndex = S1.SOILREINF_TYPE

        '------------------------------------Auto Search Algorithm-------------------
        CBX_AutoAlgorithm.SelectedIndex = S1.AutoSearchAlgorithm

        '-----------------------------------Thin Layer PAssive Wedge Exploration-----------------
        CHK_UseSoftSoilExploration.Checked = S1.UseSoftLayerExploration

        '--------------------------------------Wave Pressures on Surface------------------
        CHK_WaveGround.Checked = S1.UseWavePressuresOnSurface
        TXT_WaveAdjust.Text = S1.WaveSurfaceAdjustmentFactor

        '-----------------------------------Moving to right side of model-----------------
        CBX_DrivingSideMode.SelectedIndex = S1.DrivingSideMode + 1

    End Sub

    ''' <summary>
    ''' Writes the project's length unit onto every distance label, so all such inputs read in the
    ''' same unit.
    ''' </summary>
    Private Sub Update_UnitsSlope(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim s As String
        s = MyI.UnitL
        LAB_D1.Text = s
        LAB_D2.Text = s
        LAB_D3.Text = s
        LAB_D4.Text = s
        LAB_D5.Text = s
        LAB_D6.Text = s
        LAB_D7.Text = s
        LAB_D8.Text = s
        LAB_D9.Text = s
        LAB_D10.Text = s
        LAB_D11.Text = s
        LAB_D14.Text = s

        LAB_L20.Text = s
        LAB_L21.Text = s
        LAB_L22.Text = s
        LAB_L23.Text = s
        LAB_L24.Text = s
        LAB_L25.Text = s
        LAB_L26.Text = s
        LAB_L27.Text = s
        LAB_L28.Text = s
        LAB_L29.Text = s
        LAB_L30.Text = s
        LAB_L31.Text = s
        LAB_L32.Text = s
        LAB_L33.Text = s
        LAB_L34.Text = s

        LAB_L60.Text = s
        LAB_L61.Text = s
        LAB_L62.Text = s
        LAB_L63.Text = s
        LAB_L64.Text = s
        LAB_L65.Text = s


    End Sub

    ''' <summary>
    ''' Reads the controls back into the caller's structure, converting text implicitly. If a box
    ''' holds non-numeric text, the conversion throws partway through, and S1 keeps the fields
    ''' assigned before that point, since it is passed ByRef.
    ''' </summary>
    Private Sub Get_SlopeForm(ByRef S1 As MOD_SlopeStabl.SlopeSearch)
        ' The radio tests are independent Ifs. If no button is checked, S1.Type keeps its incoming
        ' value. The same holds for each radio group below.
        If RB_Bishop.Checked = True Then S1.Type = 0
        If RB_Morgensten.Checked = True Then S1.Type = 1
        If RB_Janbu.Checked = True Then S1.Type = 2
        If RB_Spencer.Checked = True Then S1.Type = 3
        If RB_Ordinary.Checked = True Then S1.Type = 4


        S1.nIter = TXT_nMAX.Text
        ' The percentage is converted back to a fraction: an entry of 0.1 is stored as 0.001.
        S1.TOL = TXT_CONV.Text / 100
        S1.DX = TXT_DX.Text
        S1.nMIN = TXT_Nmin.Text
        S1.yB = TXT_Bottom.Text
        S1.xL = TXT_Left.Text
        S1.xR = TXT_Right.Text
        S1.yT = TXT_Top.Text
        ' Only the first pair of step boxes is read, so edits made in TXT_Xstep1 and TXT_Ystep1
        ' are not saved here.
        S1.nX = TXT_Xstep.Text
        S1.nY = TXT_Ystep.Text
        S1.Xc = TXT_Xc.Text
        S1.Yc = TXT_Zc.Text

        S1.DXX = TXT_DXX.Text
        S1.DZZ = TXT_DZZ.Text
        S1.CenterSearchMethod = CBX_CenterMethod.SelectedIndex
        '-----------------RadiiStart Options----------
        If RB_RfromBwall.Checked = True Then S1.R_StartType = 0
        If RB_RfromSub.Checked = True Then S1.R_StartType = 1
        S1.Rs_FromBot = TXT_RFromYwall.Text
        S1.Rs_FromSub = TXT_RfromSub.Text

        '-----------------RadiiFINISH Options----------
        If RB_RtoModelBot.Checked = True Then S1.R_FinType = 0
        If RB_RtoStartR.Checked = True Then S1.R_FinType = 1
        If RB_RtoEL.Checked = True Then S1.R_FinType = 2
        S1.Rf_StrP = TXT_Rf_RsPlus.Text
        S1.Rf_EL = TXT_Rf_toEL.Text

        S1.nR = TXT_nR.Text
        S1.R_Start = TXT_Rstart.Text
        S1.R_Fin = TXT_Rfin.Text
        S1.UseExactRadius = CHK_UseExactRadius.Checked



        S1.UseRadiiPoints = CHK_SpecifyRcoordinates.Checked
        Dim X1 As Double
        ' The X coordinate goes through a local Double first. The assignment result is the same as
        ' the direct conversions used for the other three coordinates.
        X1 = TXT_X1.Text
        S1.RPstart.X = X1
        S1.RPstart.Y = TXT_Z1.Text
        S1.RPfinish.X = TXT_X2.Text
        S1.RPfinish.Y = TXT_Z2.Text


        '-----------------ACTIVE AND PASSIVE ANLGE OPTIONS------
        S1.IncludeAct = CHK_ActAngle.Checked
        S1.IncludePas = CHK_PassAngle.Checked
        S1.A_act = TXT_Aact.Text
        S1.A_pas = TXT_Apas.Text

        '-----------------------SUPPORT OPTIONS (TIEBACKS MICROPILES--------------
        If RB_SUP_0.Checked = True Then S1.SUP_Type = 0
        If RB_SUP_1.Checked = True Then S1.SUP_Type = 1 'LINEAR
        If RB_SUP_2.Checked = True Then S1.SUP_Type = 2 'EXPONENTIAL
        If RB_SUP_3.Checked = True Then S1.SUP_Type = 3 ' TYPE 3 = 80/20 REPARTITION
        S1.UseWallShear = CHK_UseWallShear.Checked
        S1.UseWallVult = CHK_UltimateWall.Checked
        S1.IncludeWallPulloutResistance = CHK_IncludeWallPullout.Checked
        '----------------------VERTICAL shearOPTIONS---------------------------
        If RB_VER_0.Checked = True Then S1.VER_Type = 0
        If RB_VER_1.Checked = True Then S1.VER_Type = 1
        If RB_VER_2.Checked = True Then S1.VER_Type = 2
        ' The value was already kept at 1 or more by the Validating handler when the user left
        ' this box.
        S1.VER_Ndiv = TXT_VER_nDiv.Text


        '--------------------------------- 3D violation check---------------------
        If RB_3D_Ignore.Checked = True Then S1.L3D_Type = 0
        If RB_3D_ALL.Checked = True Then S1.L3D_Type = 1
        If RB_3D_SUP.Checked = True Then S1.L3D_Type = 2
        If RB_3D_WITHIN.Checked = True Then S1.L3D_Type = 3
        S1.L3D_Ymin = TXT_3D_Ymin.Text
        S1.L3D_Yplus = TXT_3D_Yplus.Text

        S1.Rotation = TXT_Rot.Text '----Rotation Option ----

        ' Single R option
        S1.rSingle = TXT_rSingle.Text
        S1.UseSingleRadius = CHK_UseSingleRadius.Checked
        '--------------Tieback option---------------------
        S1.Option_IncreaseBaseShearDueToTiebacks = CHK_IncludeTiebackOnSliceShear.Checked

        '------------------------M & P-------------------
        S1.MP_FSinitial = TXT_MP_FSinit.Text
        S1.MP_LamdaZero = TXT_MP_LamdaZero.Text
        S1.MP_mEXP = TXT_MP_mEXP.Text
        S1.MP_vEXP = TXT_MP_vEXP.Text

        '-------------------- tension Crack----------
        S1.UseTensionCrack = CHK_UseTensionCrack.Checked
        S1.Crack_Depth = TXT_CrackD.Text
        S1.Crack_FillWithWater = CHK_CrackFillWater.Checked
        If RB_CrackAuto.Checked = True Then
            S1.Crack_Auto = True
        Else
            S1.Crack_Auto = False
        End If


        '----------------------------- block search variables --------------

        S1.UseBlockAnalysis = CHK_UseBlockAnalysis.Checked
        S1.BL_Ndiv = TXT_BL_nDIV.Text
        ' Int floors the value, and Max keeps at least one division. For example, 0 becomes 1 and
        ' -2 becomes 1.
        S1.BL_Ndiv = Math.Max(Int(S1.BL_Ndiv), 1)

        S1.BL_PT1.X = TXT_BL1_X.Text
        S1.BL_PT1.Y = TXT_BL1_Z.Text
        S1.BL_PT2.X = TXT_BL2_X.Text
        S1.BL_PT2.Y = TXT_BL2_Z.Text
        ' This runs after the checkboxes were read, so block analysis turns both angles on even
        ' when their checkboxes were left clear.
        If S1.UseBlockAnalysis = True Then
            S1.IncludeAct = True
            S1.IncludePas = True
        End If

        '-----------------SWEEP options-------------------
        S1.Sweep_ActUse = CHK_SweepActiveAngle.Checked
        S1.Sweep_Act = TXT_Sweep_Act.Text
        S1.Sweep_ActN = TXT_Sweep_ActN.Text

        S1.Sweep_PasUse = CHK_SweepPassiveAngle.Checked
        S1.Sweep_Pas = TXT_Sweep_Pas.Text
        S1.Sweep_PasN = TXT_Sweep_PasN.Text

        S1.SoilNails_CalculateMobilizationFromIteration = CHK_SoilNailMob.Checked
        ' The property name is spelled "Soils" here, and it must match the field that
        ' Update_SlopeForm reads.
        S1.SoilsNails_MinMobilizationFactor = TXT_SoilNailMinMob.Text
        S1.SoilNails_MobilizationInteractionFactor = TXT_SoilNailMobI.Text
        '-----------------------AUTO SEARCH OPTIONS-------------

        S1.AUTO_Use = CHK_AutoUse.Checked
        S1.AUTO_MultiSurface = CHK_MultiSearch.Checked
        S1.AUTO_MultiThread = CHK_MultiThreading.Checked

        S1.AUTO_DXi = TXT_Auto_DXi.Text
        S1.AUTO_DYi = TXT_AUTO_DYi.Text
        S1.AUTO_nP = TXT_Auto_NP.Text
        S1.AUTO_XLmin = TXT_Auto_XLmin.Text
        S1.AUTO_XRmin = TXT_AUTO_XRmin.Text
        S1.AUTO_XLmax = TXT_AUTO_XLmax.Text
        S1.AUTO_XRmax = TXT_AUTO_XRmax.Text
        S1.AUTO_MaxIter = TXT_AutoIter.Text

        '--------------------------------------FORCE Tolerance Level------------------------
        S1.ForceTolerance = TXT_ForceTolerance.Text

        '===============================Apply Force Corrections------------------
        S1.MP_ApplyForceCorrectionsForNails = CHK_ApplyForceCorrections.Checked

        '---------------------------------------Adjust Tieback Shear at Wall-----------------
        S1.UseFactorForTiebackShear = CHK_UseAdjustTiebackShear.Checked
        S1.FactorTiebackShear = TXT_FactorTiebackShear.Text

        '------------------------------------Ignore TBY to wall------------------------
        S1.IgnoreTiebackNormalAtWall = CHK_IgnoreTBYatWall.Checked


        '------------------------------------Use Available Tieback Shear factor for Micropiles---------
        S1.UseAvailableNailShearMethod = CHK_UseAvailableResistance.Checked

        '----------Force ultimate Shear Resistance on wall
        S1.ForceUltimateWallShear = CHK_ForceWallShear.Checked

        '------------------------------------LIMIT NEgative Angles-----------
        S1.LimitNegativeAngle = CHK_LimitNegativeAngles.Checked
        S1.NegAngLim = TXT_NegAngleLimit.Text

        '------------------------------------Use Wave PRessures option-----------------
        S1.UseWavePressures = CHK_Wave.Checked '--- Use Wave Forces Checkbox setting state in mem.

        '-----------------------------Ru Options----------------------
        'include ru Factors
        S1.UseRu = CHK_UseRu.Checked
        S1.Ru = TXT_Ru.Text

        '-------------------------------------Limit Small Positive Angles--------
        S1.PosAngLim = TXT_PosAngleLimit.Text
        S1.LimitAngleSmall = CHK_LimiPosAngle.Checked

        '---------------------------------------Hoek Brown Criterion------------------
        S1.HoekBrownMode = CBX_HoekBrown.SelectedIndex

        '--------------------------------------Soil Reinforcement Type---------------
        S1.SOILREINF_TYPE = CBX_SoilReinfType.SelectedIndex

        '------------------------------------------Auto Search Algorithm-----------------------
        S1.AutoSearchAlgorithm = CBX_AutoAlgorithm.SelectedIndex

        '--------------------------------------------Thin Layer PAssive WEdge Exploration----------------
        S1.UseSoftLayerExploration = CHK_UseSoftSoilExploration.Checked

        '----------------------------------------------Wave Pressure on Surface-------------------
        S1.UseWavePressuresOnSurface = CHK_WaveGround.Checked
        ' The driving-side setting read after this one subtracts 1 from the combo index, undoing
        ' the +1 used when the form was filled.
        S1.WaveSurfaceAdjustmentFactor = TXT_WaveAdjust.Text


        '-------------------------------------------Moving to Right side of Model------------------
        S1.DrivingSideMode = CBX_DrivingSideMode.SelectedIndex - 1

    End Sub

    ''' <summary>
    ''' Hide keeps the form instance and its control values. No Get_SlopeForm call happens in this
    ''' handler, so edits are not written to S1 here.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click

        Me.Hide()
        Exit Sub
    End Sub


End Class
End Namespace
