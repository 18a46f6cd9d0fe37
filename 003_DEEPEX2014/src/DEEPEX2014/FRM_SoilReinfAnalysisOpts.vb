' A modal dialog edits soil reinforcement analysis options and the MSE pressure envelope settings
' of a stage. Each constructor fills the controls from the objects it is given, shows the form
' modally and waits. After the form closes, it copies the control values back only if OK set
' GetVals. The first constructor edits a single parameter set. The second shows one stage of a
' design section and, on OK, writes the same values to a chosen range of stages across one or more
' wall stagings.
Imports ZedGraph


Namespace DEEPEX2014
Public Class FRM_SoilReinfAnalysisOpts

    ''' <summary>
    ''' Only the OK button sets this. It stays False on Cancel or any other close, so nothing is
    ''' written back in those cases.
    ''' </summary>
    Public GetVals As Boolean

    Friend Sub New(ByRef o As MOD_SoilReinforcement.SoilReinforcementStageParameters)


        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        GroupBox1.Visible = False

        UpdateFRM(o)
        ' ShowDialog blocks until OK or Cancel hides the form, and the constructor then continues.
        Me.ShowDialog()

        If GetVals Then GetFRM(o)

    End Sub


    Friend Sub New(ByRef DS As MOD_DesignSectionClass.DesignSection,
            ByRef iST As Integer,
            ByVal windex As Integer)


        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Dim DSidx = windex
        ' A negative wall index still selects staging 0 for display. When saving, GetForm treats a
        ' negative index as every staging.
        If windex < 0 Then DSidx = 0

        ' All three stage lists are built from staging 0, so any stage index chosen here is also
        ' applied to stagings 1 and above.
        UpdateStageListComboBox(DS.Staging(0).S, CBX_ApplyStage)
        UpdateStageListComboBox(DS.Staging(0).S, CBX_Stage1)
        UpdateStageListComboBox(DS.Staging(0).S, CBX_Stage2)

        CBX_ApplyStage.SelectedIndex = iST
        CBX_Stage1.SelectedIndex = 0
        CBX_Stage2.SelectedIndex = DS.GetNumberOfStages

        UpdateFRM(DS.Staging(DSidx).S(iST).SoilReinforcementOpts)

        CHK_StoreIntermediate.Checked = DS.StoreMSELEMsearches

        updateMSEprofs(DS.Staging(DSidx).S(iST))

        Me.ShowDialog()

        If GetVals Then GetForm(DS, windex)


    End Sub

    Private Sub UpdateFRM(ByRef o As MOD_SoilReinforcement.SoilReinforcementStageParameters)

        ' GetFRM writes these same controls back to the same fields, so a control added here needs
        ' a matching line there.
        TXT_DL.Text = o.DL
        TXT_FS_GEO.Text = o.FS_GEO
        TXT_nDIV.Text = o.nDIV
        TXT_Rfc.Text = o.RF_C
        TXT_Rfd.Text = o.RF_D
        TXT_RFi.Text = o.RF_I

        ' Combo options are stored as list indices, so the item order in each combo must match the
        ' stored codes.
        CBX_MODE.SelectedIndex = o.Mode

        CHK_UseCapLoss.Checked = o.UseCapacityLoss
        TXT_CapLoss.Text = o.CapLoss

        CHK_UseSimplifiedForceMethod.Checked = o.UseForceFromSimplifiedAnalysis
        TXT_ZincDesignLife.Text = o.ZincDesignLife
        CHK_UseZincProtect.Checked = o.UseZincProtection
        CBX_StiffnessPress.SelectedIndex = o.STIFFNESS_PRESS_OPTION

    End Sub

    ''' <summary>
    ''' Each of the three reinforcement envelopes (generic, strips, wire grids) has a top factor on
    ''' Ko, a depth to Ka and a factor on Ka.
    ''' </summary>
    Private Sub updateMSEprofs(ByRef ST As MOD_StageClass.Stage)

        TXT_mKO_G.Text = ST.MSEenvelope_Generic.TopFactorOnKo
        TXT_D_G.Text = ST.MSEenvelope_Generic.DepthToKa
        TXT_mKA_G.Text = ST.MSEenvelope_Generic.FactorOnKa

        TXT_mKO_ST.Text = ST.MSEenvelope_Strips.TopFactorOnKo
        TXT_D_ST.Text = ST.MSEenvelope_Strips.DepthToKa
        TXT_mKA_ST.Text = ST.MSEenvelope_Strips.FactorOnKa

        TXT_mKo_SW.Text = ST.MSEenvelope_WireGrids.TopFactorOnKo
        TXT_D_SW.Text = ST.MSEenvelope_WireGrids.DepthToKa
        TXT_mKA_SW.Text = ST.MSEenvelope_WireGrids.FactorOnKa

        CBX_Methods.SelectedIndex = ST.MSE_REINF_METHOD
        CHK_ExamineLEMmob.Checked = ST.MSE_ExamineLEMmobilization
        TXT_FSrot.Text = ST.MSE_LEMmob_FS
        CHK_MSE_MOB_MIDPT.Checked = ST.MSE_LEMmob_UseMidPoint
        CBX_MSE_ForceMSEmobMethod.SelectedIndex = ST.MSE_LEMmob_ForceMETHOD
        CBX_CoherentMSEpressure.SelectedIndex = ST.MSE_CoherentPressureDiagram

    End Sub


    ''' <summary>
    ''' This reverses updateMSEprofs control for control, converting the texts back into the stage
    ''' fields.
    ''' </summary>
    Private Sub GetMSEprofs(ByRef ST As MOD_StageClass.Stage)

        ST.MSEenvelope_Generic.TopFactorOnKo = TXT_mKO_G.Text
        ST.MSEenvelope_Generic.DepthToKa = TXT_D_G.Text
        ST.MSEenvelope_Generic.FactorOnKa = TXT_mKA_G.Text

        ST.MSEenvelope_Strips.TopFactorOnKo = TXT_mKO_ST.Text
        ST.MSEenvelope_Strips.DepthToKa = TXT_D_ST.Text
        ST.MSEenvelope_Strips.FactorOnKa = TXT_mKA_ST.Text

        ST.MSEenvelope_WireGrids.TopFactorOnKo = TXT_mKo_SW.Text
        ST.MSEenvelope_WireGrids.DepthToKa = TXT_D_SW.Text
        ST.MSEenvelope_WireGrids.FactorOnKa = TXT_mKA_SW.Text

        ST.MSE_REINF_METHOD = CBX_Methods.SelectedIndex
        ST.MSE_ExamineLEMmobilization = CHK_ExamineLEMmob.Checked
        ST.MSE_LEMmob_FS = TXT_FSrot.Text
        ST.MSE_LEMmob_UseMidPoint = CHK_MSE_MOB_MIDPT.Checked
        ST.MSE_LEMmob_ForceMETHOD = CBX_MSE_ForceMSEmobMethod.SelectedIndex
        ST.MSE_CoherentPressureDiagram = CBX_CoherentMSEpressure.SelectedIndex

    End Sub

    ''' <summary>
    ''' Example values of MyWallindex: 0 writes staging 0 only, 1 writes staging 1 only, 2 writes
    ''' stagings 2 to the last, and -1 writes every staging. Without a right wall, only staging 0 is
    ''' written, whatever the index.
    ''' </summary>
    Private Sub GetForm(ByRef DS As MOD_DesignSectionClass.DesignSection,
                        ByRef MyWallindex As Integer)

        DS.StoreMSELEMsearches = CHK_StoreIntermediate.Checked

        If Not DS.UseRightWall Then

            GetForm(DS.Staging(0).S)

        Else

            If MyWallindex <= 0 Then GetForm(DS.Staging(0).S)
            If MyWallindex < 0 Or MyWallindex = 1 Then GetForm(DS.Staging(1).S)
            If DS.Staging.Count > 2 Then
                If MyWallindex > 1 Or MyWallindex < 0 Then
                    For i = 2 To DS.Staging.Count - 1
                        GetForm(DS.Staging(i).S)
                    Next
                End If
            End If

        End If

    End Sub


    Private Sub GetForm(ByRef ST As List(Of MOD_StageClass.Stage))


        ' By default the whole stage list is written. The radio buttons below narrow the range,
        ' and if neither is checked every stage is updated.
        Dim ifirst = 0, ilast = ST.Count - 1

        If RB_Apply_ToStage.Checked Then
            ifirst = CBX_ApplyStage.SelectedIndex
            ilast = ifirst
        End If

        If RB_Apply_FromStageToStage.Checked Then
            ifirst = CBX_Stage1.SelectedIndex
            ' Example: Stage1 = 1 and Stage2 = 3 update stages 1, 2 and 3. If Stage1 is greater
            ' than Stage2, the loop does not run.
            ilast = CBX_Stage2.SelectedIndex
        End If

        For i = ifirst To ilast
            GetFRM(ST(i).SoilReinforcementOpts)
            GetMSEprofs(ST(i))
        Next

    End Sub

    Private Sub GetFRM(ByRef o As MOD_SoilReinforcement.SoilReinforcementStageParameters)

        o.DL = TXT_DL.Text
        o.FS_GEO = TXT_FS_GEO.Text
        o.nDIV = TXT_nDIV.Text
        o.RF_C = TXT_Rfc.Text
        o.RF_D = TXT_Rfd.Text
        o.RF_I = TXT_RFi.Text

        o.Mode = CBX_MODE.SelectedIndex

        o.UseCapacityLoss = CHK_UseCapLoss.Checked
        o.CapLoss = TXT_CapLoss.Text


        o.UseForceFromSimplifiedAnalysis = CHK_UseSimplifiedForceMethod.Checked
        o.ZincDesignLife = TXT_ZincDesignLife.Text
        o.UseZincProtection = CHK_UseZincProtect.Checked
        o.STIFFNESS_PRESS_OPTION = CBX_StiffnessPress.SelectedIndex

    End Sub


    Private Sub CHK_UseCapLoss_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCapLoss.CheckedChanged
        ' The panel is only hidden. CapLoss is still read back by GetFRM even when the option is
        ' off.
        PAN_LP.Visible = CHK_UseCapLoss.Checked
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hide is used rather than Close, so the constructor can still read the controls after
        ' ShowDialog returns.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_ExamineLEMmob_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ExamineLEMmob.CheckedChanged
        PAN_SIMPLE_LEM.Visible = CHK_ExamineLEMmob.Checked
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub CBX_Methods_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Methods.SelectedIndexChanged

        ' Method indices 0 and 1 show the coherent pressure panel, and index 2 and above hide it.
        If Not CBX_Methods.SelectedIndex > 1 Then
            PAN_Coherent.Visible = True
        Else
            PAN_Coherent.Visible = False
        End If

    End Sub

    Private Sub CHK_UseZincProtect_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseZincProtect.CheckedChanged
        ' The zinc design life is saved whether or not this panel is visible.
        PAN_ZINC.Visible = CHK_UseZincProtect.Checked
    End Sub
End Class
End Namespace
