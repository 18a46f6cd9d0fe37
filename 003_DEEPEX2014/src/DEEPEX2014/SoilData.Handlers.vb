' Handlers for events of SoilData that no code handled. As the sibling handlers, each
' edits MySoils(SoilList1.SelectedIndex + 1), the copy of the selected soil that OK writes back.
Namespace DEEPEX2014
Partial Public Class SoilData

    Private Sub RockHB_Validated(sender As Object, e As EventArgs) Handles TXT_HB_D.Validated, TXT_HB_GSI.Validated, TXT_HB_mi.Validated, _
            TXT_HB_psi.Validated, TXT_HB_sci.Validated, TXT_Krm.Validated, TXT_RQD.Validated, TXT_RockQu.Validated, TXT_RockQu2.Validated, _
            TXT_mm_HB.Validated, TXT_qBearingULT.Validated, TXT_s_HB.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        Try
            Select Case sender.Name
                Case TXT_HB_D.Name : MySoils(S1).Dhb = sender.Text
                Case TXT_HB_GSI.Name : MySoils(S1).GSI = sender.Text
                Case TXT_HB_mi.Name : MySoils(S1).mi = sender.Text
                Case TXT_HB_psi.Name : MySoils(S1).yAngle = sender.Text
                Case TXT_HB_sci.Name : MySoils(S1).sci = sender.Text
                Case TXT_Krm.Name : MySoils(S1).Krm = sender.Text
                Case TXT_RQD.Name : MySoils(S1).RQD = sender.Text
                ' Both rock strength boxes show the same RockQu.
                Case TXT_RockQu.Name, TXT_RockQu2.Name : MySoils(S1).RockQu = sender.Text : TXT_RockQu.Text = sender.Text : TXT_RockQu2.Text = sender.Text
                Case TXT_mm_HB.Name : MySoils(S1).m_HB = sender.Text
                Case TXT_qBearingULT.Name : MySoils(S1).qBearingULT = sender.Text
                Case TXT_s_HB.Name : MySoils(S1).s_HB = sender.Text
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reese's k for sands. The Tag holds it in pci (unit system 1); other systems get it converted
    ''' as Estimate_KreeseFromFrictionAngle does.
    ''' </summary>
    Private Sub KreeseMenuItem_Click(sender As Object, e As EventArgs) Handles SubmergedSandloose20PciToolStripMenuItem.Click, _
            SubmergedSandmedium60PciToolStripMenuItem.Click, SubmergedSanddense125PciToolStripMenuItem.Click, _
            SandAboveWaterloose25PciToolStripMenuItem.Click, SandAboveWatermedium90PciToolStripMenuItem.Click, _
            SandAboveWaterdense225PciToolStripMenuItem.Click
        Dim I As Integer = SoilList1.SelectedIndex + 1
        Dim k As Double = Val(sender.Tag)
        Dim MyU As Integer = Project3D.GeneralInfo.UnitSystem
        If MyU > 1 Then k = k * (UnitConvert(0).Fsub / UnitConvert(MyU - 1).Fsub)
        k = Math.Round(k, 3)
        TXT_Kreese.Text = k
        MySoils(I).kReese = k
    End Sub
    ''' <summary>
    ''' Reese's e50 for clays, a strain without units, from the item's Tag.
    ''' </summary>
    Private Sub e50MenuItem_Click(sender As Object, e As EventArgs) Handles SoftClays002ToolStripMenuItem.Click, MediumClaysToolStripMenuItem.Click, _
            StiffClays50100KPa1ToolStripMenuItem.Click, StiffClays100200KPa21To42Ksf0005ToolStripMenuItem.Click, _
            StiffClays300400KPa63To84Ksf0004ToolStripMenuItem.Click
        Dim I As Integer = SoilList1.SelectedIndex + 1
        Dim M As Double = Val(sender.Tag)
        TXT_e50.Text = M
        MySoils(I).e50 = M
    End Sub
    Private Sub BTN_EST_Kreese_Click(sender As Object, e As EventArgs) Handles BTN_EST_Kreese.Click
        CNTM_Kreese.Show(sender, 2 + sender.Width, 0)
    End Sub
    Private Sub BTN_EST_e50_Click(sender As Object, e As EventArgs) Handles BTN_EST_e50.Click
        CNTM_e50_Clays.Show(sender, 2 + sender.Width, 0)
    End Sub

    Private Sub BTN_SEL_HOEKBROWN_LEM_Click(sender As Object, e As EventArgs) Handles BTN_SEL_HOEKBROWN_LEM.Click
        Dim I As Integer = SoilList1.SelectedIndex + 1
        Dim F As New FRM_HOEKBROWN_MS_LEM(MySoils(I).m_HB, MySoils(I).s_HB)
        TXT_mm_HB.Text = MySoils(I).m_HB
        TXT_s_HB.Text = MySoils(I).s_HB
    End Sub

    Private Sub BTN_ANISOTROPY_Click(sender As Object, e As EventArgs) Handles BTN_ANISOTROPY.Click
        Dim I As Integer = SoilList1.SelectedIndex + 1
        Dim F As New FRM_AnisotropyOpts(MySoils(I))
        If F.GetVals Then CBX_Anisotropy.SelectedIndex = MySoils(I).AnisotropyModel
    End Sub
    ''' <summary>
    ''' The options apply only to an anisotropic model (Soil.Anisotropy_Ignore is 0).
    ''' </summary>
    Private Sub CBX_Anisotropy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Anisotropy.SelectedIndexChanged
        BTN_ANISOTROPY.Enabled = (CBX_Anisotropy.SelectedIndex > Soil.Anisotropy_Ignore)
    End Sub
    Private Sub CBX_Anisotropy_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CBX_Anisotropy.SelectionChangeCommitted
        If CBX_Anisotropy.SelectedIndex < 0 Then Exit Sub
        MySoils(SoilList1.SelectedIndex + 1).AnisotropyModel = CBX_Anisotropy.SelectedIndex
    End Sub

    Private Sub CBX_CHARACTER_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CHARACTER.SelectedIndexChanged
        If CBX_CHARACTER.SelectedIndex < 0 Then Exit Sub
        MySoils(SoilList1.SelectedIndex + 1).SandCharacter = CBX_CHARACTER.SelectedIndex
    End Sub
    ''' <summary>
    ''' The combo is filled in KnownSoil order, so its index is the known soil code; 0 is a general soil.
    ''' </summary>
    Private Sub CBX_KnownSoil_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_KnownSoil.SelectedIndexChanged
        If CBX_KnownSoil.SelectedIndex < 0 Then Exit Sub
        MySoils(SoilList1.SelectedIndex + 1).KnownSoilType = CBX_KnownSoil.SelectedIndex
        BTN_PASS.Enabled = (CBX_KnownSoil.SelectedIndex <> KnownSoil.GeneralSoil)
    End Sub
    ''' <summary>
    ''' Gives the soil the known soil's name and basic type (clay or general), through the same
    ''' handlers as typing the name and choosing the type.
    ''' </summary>
    Private Sub BTN_PASS_Click(sender As Object, e As EventArgs) Handles BTN_PASS.Click
        Dim k As Integer = CBX_KnownSoil.SelectedIndex
        If k <= KnownSoil.GeneralSoil Then Exit Sub
        TXTname.Text = KnownSoil.ReturnPrefferedName(k)
        TXTname_Validated(TXTname, EventArgs.Empty)
        CBX_SoilType.SelectedIndex = KnownSoil.ReturnSoilType(k)
    End Sub

    ''' <summary>
    ''' Hoek-Brown input shows for a rock whose strength model is not c-phi, as CBX_SoilType does.
    ''' </summary>
    Private Sub CBX_RockStrengthType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RockStrengthType.SelectedIndexChanged
        If CBX_RockStrengthType.SelectedIndex < 0 Then Exit Sub
        If MySoils(SoilList1.SelectedIndex + 1).SoilType <> 5 Then Exit Sub
        GRB_HoekBrown.Visible = (CBX_RockStrengthType.SelectedIndex <> Soil.RockStrength_C_PHI)
        GroupBox15.Visible = Not (GRB_HoekBrown.Visible)
    End Sub
    Private Sub CBX_RockStrengthType_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CBX_RockStrengthType.SelectionChangeCommitted
        If CBX_RockStrengthType.SelectedIndex < 0 Then Exit Sub
        MySoils(SoilList1.SelectedIndex + 1).RockStrengthModel = CBX_RockStrengthType.SelectedIndex
    End Sub

    Private Sub CHK_JointsOpen_Click(sender As Object, e As EventArgs) Handles CHK_JointsOpen.Click
        MySoils(SoilList1.SelectedIndex + 1).Rock_JointsOpen = CHK_JointsOpen.Checked
    End Sub
    ''' <summary>
    ''' With c-friction the rock is taken by its strength parameters, so the qu and Krm inputs are off.
    ''' </summary>
    Private Sub CHK_RockUse_c_Friction_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_RockUse_c_Friction.CheckedChanged
        PAN_qu_ROCK.Enabled = Not CHK_RockUse_c_Friction.Checked
    End Sub

    Private Sub CHK_UseUnsat_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseUnsat.CheckedChanged
        BTN_UnsatEdit.Enabled = CHK_UseUnsat.Checked
    End Sub
    Private Sub CHK_UseUnsat_Click(sender As Object, e As EventArgs) Handles CHK_UseUnsat.Click
        MySoils(SoilList1.SelectedIndex + 1).HasUnsatParameters = CHK_UseUnsat.Checked
    End Sub
    Private Sub BTN_UnsatEdit_Click(sender As Object, e As EventArgs) Handles BTN_UnsatEdit.Click
        Dim I As Integer = SoilList1.SelectedIndex + 1
        Dim F As New FRM_Unsat(MySoils(I).UnsatValues, MySoils(I).HasUnsatParameters, MySoils(I).SoilType, MySoils(I).FR)
        CHK_UseUnsat.Checked = MySoils(I).HasUnsatParameters
    End Sub

    Private Sub BTN_FE_Click(sender As Object, e As EventArgs) Handles BTN_FE.Click
        Dim I As Integer = SoilList1.SelectedIndex + 1
        Dim F As New FRM_femSoilMaterials(I, MySoils, Project3D.DesignSections(nSectionCur))
    End Sub

    ''' <summary>
    ''' Turns on the groups that the form turned off because no design section needed spring
    ''' parameters (see New).
    ''' </summary>
    Private Sub BTN_EnableElastoplastic_Click(sender As Object, e As EventArgs) Handles BTN_EnableElastoplastic.Click
        If ModMain.VersionDemo Then Exit Sub
        ModMain.EnableSoilSpringParameters = True
        GRB_Eload.Enabled = True
        GroupBox1.Enabled = True
        GRB_Ereload.Enabled = True
        GRB_Springs.Enabled = True
        GRB_SubgradeModulus.Enabled = True
        TXT_FRpeak.Enabled = True
        TXT_FRcv.Enabled = True
        BTN_EnableElastoplastic.Visible = False
    End Sub
End Class
End Namespace
