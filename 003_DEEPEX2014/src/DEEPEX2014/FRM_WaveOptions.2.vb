' Edits one set of wave analysis settings in a modal dialog. The settings constructor and the
' stage/wall constructor fill the controls from a settings object and show the form with
' ShowDialog, and they copy the edited values back only when OK has set GetVals. The stage/wall
' constructor reads its settings from a design section's staging data and lets the user pick a
' wall and the stages to apply them to. The SelectedIndexChanged handlers show, hide or enable
' panels by combo index, so loading values also sets the layout to match them.
Namespace DEEPEX2014
Partial Public Class FRM_WaveOptions
    Inherits System.Windows.Forms.Form

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        MOD_Localization.InitFormLocale(Me)
        ' Only localizes the form and records its controls under node in xDoc; this constructor
        ' never shows the dialog or touches any settings.
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub
#Region "Wave Settings Method Form. Two Ways. 1) Form Method 2) Wave 3D Design Section method "
    ''' <summary>
    ''' FORM LOAD Routine For Swl Method.
    ''' </summary>
    ''' <param name="o"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByRef o As MOD_WavePressures.WaveAnalysisSettings)

        'wave form form
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        MOD_Localization.InitFormLocale(Me)

        'ADD UNIT LABELS
        UpdateUnits(Project3D.GeneralInfo)
        ' Filling the controls before ShowDialog makes the change handlers fire on the loaded
        ' indices, so the panels match the settings before the user sees them.
        UpdateFRM(o)
        ' This path edits a single settings object with no wall or stage context, so the wall
        ' selector is hidden.
        CBX_ApplyToWalls.Visible = False
        ' ShowDialog blocks until OK or Cancel calls Hide, which ends the modal loop and lets the
        ' code below run.
        ShowDialog()
        ' Only the OK handler sets GetVals, so after Cancel the object o keeps its old values.
        If GetVals = True Then
            GetFRM(o)
        End If
    End Sub

    Public Sub New(ByRef nDES1 As Integer, ByRef Windex As Integer, ByRef iST As Integer)



        ' FORM LOAD Routine For WAVE CLASS
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MOD_Localization.InitFormLocale(Me)

        ' The index passed in is mapped to its parent design section, and every later lookup uses
        ' that parent's index.
        Dim nDES As Integer = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nDES1)

        'ADD UNIT LABELS
        UpdateUnits(Project3D.GeneralInfo)
        'POPULATE STAGE LIST( SHOULD BE A WAVE TAB NOT DEFINED PER STAGE BUT FOR NOW JUST DEFINE SAME ANALYSIS PER STAGE)

        MOD_Stages.UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_ApplyStage)
        ' All three stage combos get the same list, built from the stages of staging entry 0.
        MOD_Stages.UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage1)
        MOD_Stages.UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage2)

        ' The wall selector is only switched on here, when the section has at least one wall;
        ' otherwise it keeps its designer state.
        If Project3D.DesignSections(nDES).GetNumberOfWalls > 0 Then CBX_ApplyToWalls.Enabled = True

        ' A negative wall index is clamped to 0, so the settings shown come from staging 0. For
        ' example, Windex -1 gives WAV_index 0.
        Dim WAV_index = Math.Max(0, Windex)

        UpdateFRM(Project3D.DesignSections(nDES).Staging(WAV_index).S(iST).WaveSettings)

        ' Item 0 is the all-walls choice, which shifts every wall entry by one in the combo.
        CBX_ApplyToWalls.Items.Add("Apply same settings on all walls")
        Dim nwall = Project3D.DesignSections(nDES).GetNumberOfWalls
        ' The loop includes nwall, so it adds nwall+1 wall entries. For example, nwall 2 gives
        ' "Apply same settings on all walls", "Wall 0", "Wall 1" and "Wall 2".
        For i = 0 To nwall
            CBX_ApplyToWalls.Items.Add("Wall " & i)
        Next

        ' Adding 1 makes up for the all-walls item at index 0. Windex -1 selects the all-walls
        ' entry and Windex 1 selects "Wall 1".
        CBX_ApplyToWalls.SelectedIndex = Windex + 1
        CBX_ApplyStage.SelectedIndex = iST
        RB_Apply_ToStage.Checked = True
        ShowDialog()

        If GetVals = True Then

            ' Subtracting 1 turns the combo position back into a wall index, so picking the
            ' all-walls entry passes -1.
            GetForm(Project3D.DesignSections(nDES), CInt(CBX_ApplyToWalls.SelectedIndex - 1))

        End If
    End Sub
#End Region

    ''' <summary>
    ''' Each integer setting becomes a SelectedIndex, so it must lie in the range of that combo's
    ''' items or the ComboBox throws ArgumentOutOfRangeException. Setting these indices also runs
    ''' the visibility handlers below.
    ''' </summary>
    Private Sub UpdateFRM(ByRef w As MOD_WavePressures.WaveAnalysisSettings)

        CBX_DesignMethod.SelectedIndex = w.DesignMethod
        CBX_METHOD_SEAWARD.SelectedIndex = w.DesignMethod_Seaward
        TXT_BETA.Text = CStr(w.BETA)
        TXT_Hdesign.Text = CStr(w.Hdesign)
        CBX_Hdesign.SelectedIndex = w.Hdesign_Option
        TXT_Hs.Text = CStr(w.Hs)
        TXT_H.Text = CStr(w.H)
        TXT_H1_3.Text = CStr(w.H1_3)
        TXT_H1_10.Text = CStr(w.H1_10)
        TXT_Hmo.Text = CStr(w.Hmo)
        CHK_LowWaveUplift.Checked = w.LowWaveBaseAssumeUplift
        CHK_LowWaveBase_LandwardValue.Checked = w.LowWaveBaseUplift_UseLandwardValue
        TXT_Duration.Text = CStr(w.Duration)
        TXT_Tp.Text = CStr(w.Tp)
        TXT_T1_3.Text = CStr(w.T1_3)
        TXT_Tavg.Text = CStr(w.Tavg)
        TXT_Tloc.Text = CStr(w.Tloc)
        TXT_L.Text = CStr(w.L)
        CBX_WaveLengthMethod.SelectedIndex = w.WaveLengthMethod
        CBX_SIDE.SelectedIndex = w.Side
        CBX_WaveType.SelectedIndex = w.WaveType
        CBX_WAVELEFT.SelectedIndex = w.WaveTypeLeft
        CBX_WAVERIGHT.SelectedIndex = w.WaveTypeRight
        TXT_GODA_l1.Text = CStr(w.Goda_l1)
        TXT_GODA_L2.Text = CStr(w.Goda_l2)
        TXT_GODA_l3.Text = CStr(w.Goda_l3)
        TXT_Hsi.Text = CStr(w.Hsi)
        CBX_BrokenTop.SelectedIndex = w.BrokenTopOption
        CBX_RubbleMound.SelectedIndex = w.RubbleMoundReductions
        CHK_UseLowWaveFactor.Checked = w.UseLowWaveAdjustment
        TXT_LowWaveFactor.Text = CStr(w.lowWaveAdjust)
        TXT_Cr.Text = CStr(w.Cr)

        ' The overtopping combo is filled before its index is set, so that EuroTopEquation points
        ' at an item that exists.
        MOD_WavePressures.WaveAnalysisSettings.PopulateOverTopComboBox(CBX_Overtopping)

        CBX_Overtopping.SelectedIndex = w.EuroTopEquation
        CBX_ForeShore.SelectedIndex = w.InfluenceOfForeshore
        TXT_Cp.Text = CStr(w.Cp)
        CBX_ASCE_7_RISKCATEGORY.SelectedIndex = w.ASCE7_RISK_CATEGORY
        CHK_IsBreakingWave.Checked = w.isASCEbreakingWave
        CBX_WaveRunUp.SelectedIndex = w.WaveRunUpMethod
        CBX_SurfaceRough.SelectedIndex = w.Surface_Rough_Describe
        CBX_RoughnessMethod.SelectedIndex = w.RoughnessCoefficientMethod
        TXT_RoughnessUser.Text = CStr(w.RoughnessUser)
        TXT_nPercent.Text = CStr(w.nPercentWaveRunup)
        CBX_ArmorType.SelectedIndex = w.ArmorType
        CBX_WaveRunup_ImpactMethod.SelectedIndex = w.WaveRunup_ImpactEquation
        CBX_MartinsMode.SelectedIndex = w.WaveRunup_MartinsMode


        TXT_MartinsPulsatingPercent.Text = CStr(w.WaveRunup_MartinsMode_PulsatingPercent)
        CBX_WaveTransmission.SelectedIndex = w.WaveTranmissionMethod
        CBX_FlowThroughQ.SelectedIndex = w.WaveFlowThroughMethod
        TXT_FlowThroughAdjust.Text = CStr(w.WaveFlowThroughAdjustFactor)
        CBX_WaveDamage.SelectedIndex = w.WaveDamageAssesment
        TXT_DamagePercent.Text = CStr(w.WaveDamageAcceptablePercent)
        TXT_CplUser.Text = CStr(w.WaveDamage_CPLuser)
        TXT_CsUser.Text = CStr(w.WaveDamage_CsUser)
        CBX_CplMethod.SelectedIndex = w.WaveDamage_CPL_MODE
        CBX_WaveRunDownEQ.SelectedIndex = w.WaveRunDownEquation
        CBX_WaveReflection.SelectedIndex = w.WaveReflectionEquation


    End Sub
    ''' <summary>
    ''' Copies the controls back into w, the reverse of UpdateFRM. CDbl throws if a text box is
    ''' empty or not numeric, and fields assigned before that failure stay changed.
    ''' </summary>
    Private Sub GetFRM(ByRef w As MOD_WavePressures.WaveAnalysisSettings)

        w.DesignMethod = CBX_DesignMethod.SelectedIndex
        w.DesignMethod_Seaward = CBX_METHOD_SEAWARD.SelectedIndex
        w.BETA = CDbl(TXT_BETA.Text)
        w.Hdesign = CDbl(TXT_Hdesign.Text)
        w.Hdesign_Option = CBX_Hdesign.SelectedIndex
        w.LowWaveBaseAssumeUplift = CHK_LowWaveUplift.Checked
        w.LowWaveBaseUplift_UseLandwardValue = CHK_LowWaveBase_LandwardValue.Checked
        w.Hs = CDbl(TXT_Hs.Text)
        w.H1_3 = CDbl(TXT_H1_3.Text)
        w.H1_10 = CDbl(TXT_H1_10.Text)
        w.H = CDbl(TXT_H.Text)
        w.Hmo = CDbl(TXT_Hmo.Text)
        w.Duration = CDbl(TXT_Duration.Text)
        w.Tp = CDbl(TXT_Tp.Text)
        w.T1_3 = CDbl(TXT_T1_3.Text)
        w.Tavg = CDbl(TXT_Tavg.Text)
        w.Tloc = CDbl(TXT_Tloc.Text)
        w.L = CDbl(TXT_L.Text)
        w.WaveLengthMethod = CBX_WaveLengthMethod.SelectedIndex
        w.Side = CBX_SIDE.SelectedIndex
        w.WaveType = CBX_WaveType.SelectedIndex
        w.WaveTypeLeft = CBX_WAVELEFT.SelectedIndex
        w.WaveTypeRight = CBX_WAVERIGHT.SelectedIndex
        w.Goda_l1 = CDbl(TXT_GODA_l1.Text)
        w.Goda_l2 = CDbl(TXT_GODA_L2.Text)
        w.Goda_l3 = CDbl(TXT_GODA_l3.Text)
        w.BrokenTopOption = CBX_BrokenTop.SelectedIndex
        w.RubbleMoundReductions = CBX_RubbleMound.SelectedIndex
        w.Hsi = CDbl(TXT_Hsi.Text)
        w.UseLowWaveAdjustment = CHK_UseLowWaveFactor.Checked
        w.lowWaveAdjust = CDbl(TXT_LowWaveFactor.Text)
        w.Cr = CDbl(TXT_Cr.Text)
        w.InfluenceOfForeshore = CBX_ForeShore.SelectedIndex
        w.EuroTopEquation = CBX_Overtopping.SelectedIndex
        w.Cp = CDbl(TXT_Cp.Text)
        w.ASCE7_RISK_CATEGORY = CBX_ASCE_7_RISKCATEGORY.SelectedIndex
        w.isASCEbreakingWave = CHK_IsBreakingWave.Checked
        w.WaveRunUpMethod = CBX_WaveRunUp.SelectedIndex
        w.Surface_Rough_Describe = CBX_SurfaceRough.SelectedIndex
        w.RoughnessCoefficientMethod = CBX_RoughnessMethod.SelectedIndex
        w.RoughnessUser = CDbl(TXT_RoughnessUser.Text)
        w.nPercentWaveRunup = CDbl(TXT_nPercent.Text)
        w.ArmorType = CBX_ArmorType.SelectedIndex
        w.WaveRunup_ImpactEquation = CBX_WaveRunup_ImpactMethod.SelectedIndex
        w.WaveRunup_MartinsMode = CBX_MartinsMode.SelectedIndex
        w.WaveRunup_MartinsMode_PulsatingPercent = CDbl(TXT_MartinsPulsatingPercent.Text)
        ' The pulsating percentage is clamped to the range 0 to 100. For example, an entry of 150
        ' is stored as 100 and -5 is stored as 0.
        w.WaveRunup_MartinsMode_PulsatingPercent = Math.Max(w.WaveRunup_MartinsMode_PulsatingPercent, 0)
        w.WaveRunup_MartinsMode_PulsatingPercent = Math.Min(w.WaveRunup_MartinsMode_PulsatingPercent, 100)
        w.WaveTranmissionMethod = CBX_WaveTransmission.SelectedIndex
        w.WaveFlowThroughMethod = CBX_FlowThroughQ.SelectedIndex
        w.WaveFlowThroughAdjustFactor = CDbl(TXT_FlowThroughAdjust.Text)
        w.WaveDamageAssesment = CBX_WaveDamage.SelectedIndex
        w.WaveDamageAcceptablePercent = CDbl(TXT_DamagePercent.Text)
        w.WaveDamage_CPLuser = CDbl(TXT_CplUser.Text)
        w.WaveDamage_CsUser = CDbl(TXT_CsUser.Text)
        w.WaveDamage_CPL_MODE = CBX_CplMethod.SelectedIndex
        w.WaveRunDownEquation = CBX_WaveRunDownEQ.SelectedIndex
        w.WaveReflectionEquation = CBX_WaveReflection.SelectedIndex

    End Sub

    '-------------------------------------------------------------------------------
    Private Sub UpdateUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
        '-------------------------------------------------------------------------------
        LAB_L1.Text = MyI.UnitL
        ' Every length label shows the project's length unit, UnitL.
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L7.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL

    End Sub
    '-------------------------------------------------------------------------------
    Private Sub CBX_Hdesign_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Hdesign.SelectedIndexChanged
        '-------------------------------------------------------------------------------
        If CBX_Hdesign.SelectedIndex = 0 Then
            ' Index 0 is the only choice that shows the design height panel.
            PAN_HDESIGN.Visible = True
        Else
            PAN_HDESIGN.Visible = False
        End If
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub CBX_WaveLengthMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WaveLengthMethod.SelectedIndexChanged
        '-------------------------------------------------------------------------------
        If CBX_WaveLengthMethod.SelectedIndex = 0 Then
            ' As with the design height, only index 0 shows the wave length panel.
            PAN_L.Visible = True
        Else
            PAN_L.Visible = False
        End If

    End Sub

    Private Sub CBX_SIDE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SIDE.SelectedIndexChanged

        ' Side index 3 swaps the single wave type panel for the two-sided one. Every other index
        ' shows the single panel.
        If CBX_SIDE.SelectedIndex = 3 Then
            PAN_WAVE_BOTH.Visible = True
            PAN_WAVE.Visible = False
        Else
            PAN_WAVE_BOTH.Visible = False
            PAN_WAVE.Visible = True
        End If

    End Sub

    Private Sub CBX_DesignMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DesignMethod.SelectedIndexChanged

        ' Each check below is independent, so one method can change several panels. For example,
        ' index 9 both shows the Goda group and enables the Hsi panel.
        If CBX_DesignMethod.SelectedIndex = 6 Or CBX_DesignMethod.SelectedIndex = 7 Or CBX_DesignMethod.SelectedIndex = 9 Then
            GRB_GODA.Visible = True
        Else
            GRB_GODA.Visible = False
        End If

        If CBX_DesignMethod.SelectedIndex = 8 Or CBX_DesignMethod.SelectedIndex = 9 Then
            PAN_HSI.Enabled = True
        Else
            PAN_HSI.Enabled = False
        End If

        ' Index 0 hides the low-wave panel and disables the options panel. Any higher index brings
        ' both back.
        If CBX_DesignMethod.SelectedIndex > 0 Then
            PAN_LOW_METHOD.Visible = True
            PAN_OPTS.Enabled = True
        Else
            PAN_LOW_METHOD.Visible = False
            PAN_OPTS.Enabled = False
        End If

        ' Indices 11 and 12 show the ASCE panel, index 13 shows the wave runup panel, and every
        ' other index hides both.
        If CBX_DesignMethod.SelectedIndex = 11 Or CBX_DesignMethod.SelectedIndex = 12 Then
            PAN_ASCE.Visible = True
        Else
            PAN_ASCE.Visible = False
        End If

        If CBX_DesignMethod.SelectedIndex = 13 Then
            PAN_WaveRunup.Visible = True
        Else
            PAN_WaveRunup.Visible = False
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' GetVals is set before Hide so that the constructor sees it as soon as ShowDialog
        ' returns.
        GetVals = True


        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Cancel only hides the form and never sets GetVals, so none of the edits are copied back.
        Me.Hide()
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged

        ' The single target stage can be picked only while its radio button is checked.
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked

    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged

        ' The from-stage/to-stage panel is enabled only while its radio button is checked, which
        ' keeps just one way of choosing stages active.
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked

    End Sub
End Class
End Namespace
