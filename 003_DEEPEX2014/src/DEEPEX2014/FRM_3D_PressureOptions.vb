' Implements a modal dialog for editing a stage's active and passive pressure search settings and
' its 3D wedge options. The index constructor loads one stage into the controls and fills the
' stage pickers, then blocks in ShowDialog. After an accepted dialog it writes the edited values
' back to a range of stages on one or both walls. GetVals is the shared signal: OK sets it to -1
' after validation, and Cancel leaves it at 0. The XML constructor only registers the controls for
' localization and never shows the dialog.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_3D_PressureOptions
    ''' <summary>
    ''' Stays 0 unless OK passes validation; the index constructor saves values only when this is
    ''' non-zero.
    ''' </summary>
    Public GetVals As Integer
    Private MyStageIndex As Integer

    ''' <summary>
    ''' Any localization exception is swallowed, so a localization failure doesn't stop the form
    ''' from opening.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only Windex = 1 on a section with a right wall reads Staging(1). Every other value,
    ''' including 0, 2 and negatives, shows the left wall's stage, even when saving later writes to
    ''' both walls.
    ''' </summary>
    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef Windex As Integer)
        If DS.UseRightWall = False Then
            UpdateMyFRM(DS.Staging(0).S(MyN))
        Else
            If Windex = 1 Then
                UpdateMyFRM(DS.Staging(1).S(MyN))
            Else
                UpdateMyFRM(DS.Staging(0).S(MyN))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Percentages are shown as the stored fraction times 100, rounded to 3 decimals. For example,
    ''' an RC_Side of 0.25 shows as 25, and 0.123456 shows as 12.346, so saving without edits stores
    ''' 0.12346.
    ''' </summary>
    Private Sub UpdateMyFRM(ByRef MyST As Stage)
        CHK_DR_UseSimple.Checked = MyST.Drive_3DUseSimpleWedge
        TXT_AutoKa_Dxi.Text = MyST.ActiveCFS.DXstart
        TXT_AutoKa_DXtol.Text = MyST.ActiveCFS.DXtol
        TXT_AutoKa_Np.Text = MyST.ActiveCFS.nP
        TXT_AutoKa_XmaxM.Text = MyST.ActiveCFS.mMax
        TXT_AUTOKa_Xmin_M.Text = MyST.ActiveCFS.mMin
        TXT_AutoKa_DZ.Text = MyST.ActiveCFS.DZ
        'Passive Pressures
        TXT_AutoKp_Dxi.Text = MyST.PassiveCFS.DXstart
        TXT_AutoKp_DXtol.Text = MyST.PassiveCFS.DXtol
        TXT_AutoKp_Np.Text = MyST.PassiveCFS.nP
        TXT_AutoKp_XmaxM.Text = MyST.PassiveCFS.mMax
        TXT_AUTOKp_Xmin_M.Text = MyST.PassiveCFS.mMin
        TXT_AutoKp_DZ.Text = MyST.PassiveCFS.DZ

        'Use 3D effects

        'Active
        CHK_AutoAct_3D.Checked = MyST.Drive_Use3D
        TXT_Width3D_ACT.Text = MyST.ActiveCFS.Width3D
        TXT_RC_SideACT.Text = Math.Round(MyST.ActiveCFS.RC_Side * 100, 3)
        TXT_3DACT_HP.Text = Math.Round(MyST.ActiveCFS.Limit3DHP * 100, 3)
        CHK_Wedge3D_Act_LimitSVE.Checked = MyST.ActiveCFS.UseLimitSVE3D
        CHK_Wedge3D_ACT_Hwall.Checked = MyST.ActiveCFS.UseHwall3D

        'Passive
        CHK_AutoPass_3D.Checked = MyST.RES_Use3D
        TXT_Width3D_PAS.Text = MyST.PassiveCFS.Width3D
        TXT_RC_SidePAS.Text = Math.Round(MyST.PassiveCFS.RC_Side * 100, 3)
        TXT_3DPAS_HP.Text = Math.Round(MyST.PassiveCFS.Limit3DHP * 100, 3)
        CHK_Wedge3D_Pas_LimitSVE.Checked = MyST.PassiveCFS.UseLimitSVE3D
        CHK_Wedge3D_Pass_Hwall.Checked = MyST.PassiveCFS.UseHwall3D
    End Sub

    ''' <summary>
    ''' Inverts UpdateMyFRM and must stay in step with it. Both Is3D flags are copied from the same
    ''' boxes as Drive_Use3D and RES_Use3D, so each pair ends up equal after saving.
    ''' </summary>
    Private Sub GetForm(ByRef MyST As Stage)

        MyST.Drive_Use3D = CHK_AutoAct_3D.Checked
        MyST.Drive_3DUseSimpleWedge = CHK_DR_UseSimple.Checked

        'Active
        MyST.ActiveCFS.DXstart = CDbl(TXT_AutoKa_Dxi.Text)
        MyST.ActiveCFS.DXtol = CDbl(TXT_AutoKa_DXtol.Text)
        ' IsNumeric accepts decimals, so CInt rounds them: "3.7" gives 4, and "2.5" gives 2 by
        ' banker's rounding.
        MyST.ActiveCFS.nP = CInt(TXT_AutoKa_Np.Text)
        MyST.ActiveCFS.mMax = CDbl(TXT_AutoKa_XmaxM.Text)
        MyST.ActiveCFS.mMin = CDbl(TXT_AUTOKa_Xmin_M.Text)
        MyST.ActiveCFS.DZ = CDbl(TXT_AutoKa_DZ.Text)
        'Passive
        MyST.PassiveCFS.DXstart = CDbl(TXT_AutoKp_Dxi.Text)
        MyST.PassiveCFS.DXtol = CDbl(TXT_AutoKp_DXtol.Text)
        MyST.PassiveCFS.nP = CInt(TXT_AutoKp_Np.Text)
        MyST.PassiveCFS.mMax = CDbl(TXT_AutoKp_XmaxM.Text)
        MyST.PassiveCFS.mMin = CDbl(TXT_AUTOKp_Xmin_M.Text)
        MyST.PassiveCFS.DZ = CDbl(TXT_AutoKp_DZ.Text)

        'Use 3D effects
        'Active
        MyST.ActiveCFS.Is3D = CHK_AutoAct_3D.Checked
        MyST.ActiveCFS.Width3D = CDbl(TXT_Width3D_ACT.Text)
        MyST.ActiveCFS.RC_Side = CDbl(TXT_RC_SideACT.Text)
        ' The form shows percent, so the fraction is restored here: 25 becomes 0.25.
        MyST.ActiveCFS.RC_Side *= 0.01
        MyST.ActiveCFS.Limit3DHP = CDbl(TXT_3DACT_HP.Text)
        MyST.ActiveCFS.Limit3DHP *= 0.01
        MyST.ActiveCFS.UseLimitSVE3D = CHK_Wedge3D_Act_LimitSVE.Checked
        MyST.ActiveCFS.UseHwall3D = CHK_Wedge3D_ACT_Hwall.Checked

        'Passive
        MyST.RES_Use3D = CHK_AutoPass_3D.Checked
        MyST.PassiveCFS.Is3D = CHK_AutoPass_3D.Checked
        MyST.PassiveCFS.Width3D = CDbl(TXT_Width3D_PAS.Text)
        MyST.PassiveCFS.RC_Side = CDbl(TXT_RC_SidePAS.Text)
        MyST.PassiveCFS.RC_Side *= 0.01
        MyST.PassiveCFS.Limit3DHP = CDbl(TXT_3DPAS_HP.Text)
        MyST.PassiveCFS.Limit3DHP *= 0.01
        MyST.PassiveCFS.UseLimitSVE3D = CHK_Wedge3D_Pas_LimitSVE.Checked
        MyST.PassiveCFS.UseHwall3D = CHK_Wedge3D_Pass_Hwall.Checked

    End Sub

    ''' <summary>
    ''' The default range covers every stage in the list. The two radio buttons narrow it to one
    ''' stage or to Stage1..Stage2. If Stage1 lies after Stage2, the loop runs zero times and
    ''' nothing is written.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim Idx As Integer = 0
        Dim Idx2 As Integer = ST.Count - 1

        If Me.RB_Apply_ToStage.Checked = True Then
            Idx = Me.CBX_ApplyStage.SelectedIndex
            Idx2 = Idx
        End If
        If Me.RB_Apply_FromStageToStage.Checked = True Then
            Idx = Me.CBX_Stage1.SelectedIndex
            Idx2 = Me.CBX_Stage2.SelectedIndex
        End If
        For I As Integer = Idx To Idx2
            GetForm(ST(I))
        Next
    End Sub

    ''' <summary>
    ''' MyWallIndex selects the walls to write when a right wall exists: 0 gives left only, 1 gives
    ''' right only, and 2 or any negative value gives both. Values above 2 write nothing.
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallIndex As Integer)
        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            If MyWallIndex <= 0 Or MyWallIndex = 2 Then
                GetForm(DS.Staging(0).S)
            End If
            If MyWallIndex < 0 Or MyWallIndex = 1 Or MyWallIndex = 2 Then
                GetForm(DS.Staging(1).S)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks all 18 numeric text boxes so the CDbl and CInt calls in GetForm cannot fail on text.
    ''' An empty box fails IsNumeric.
    ''' </summary>
    Private Function AllFieldsNumeric() As Boolean
        For Each C As Control In New Control() {TXT_AutoKa_Dxi, TXT_AutoKa_DXtol, TXT_AutoKa_Np, TXT_AutoKa_XmaxM, TXT_AUTOKa_Xmin_M, TXT_AutoKa_DZ,
                                                TXT_AutoKp_Dxi, TXT_AutoKp_DXtol, TXT_AutoKp_Np, TXT_AutoKp_XmaxM, TXT_AUTOKp_Xmin_M, TXT_AutoKp_DZ,
                                                TXT_Width3D_ACT, TXT_RC_SideACT, TXT_3DACT_HP, TXT_Width3D_PAS, TXT_RC_SidePAS, TXT_3DPAS_HP}
            If Not IsNumeric(C.Text) Then Return False
        Next
        Return True
    End Function

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        If Not AllFieldsNumeric() Then
            MsgBox("Please enter a number in every numeric field.")
            Return
        End If
        ' Any non-zero value makes the constructor save. Hide ends the ShowDialog call in the
        ' constructor.
        Me.GetVals = -1
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetVals stays 0, so the constructor discards the edits.
        Me.Hide()
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        Me.CBX_ApplyStage.Enabled = Me.RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        Me.PAN_ApplyToStages.Enabled = Me.RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub CHK_Wedge3D_Act_LimitSVE_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Wedge3D_Act_LimitSVE.CheckedChanged
        Me.PAN_LIM_SVEACT.Visible = Me.CHK_Wedge3D_Act_LimitSVE.Checked
    End Sub

    Private Sub CHK_AutoAct_3D_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AutoAct_3D.CheckedChanged
        Me.GRB_3DACT.Visible = Me.CHK_AutoAct_3D.Checked
        ' Panel3 and Panel4 follow only the Checked state of the matching 3D box. A CheckedChanged
        ' event fires only when the value actually changes.
        Me.Panel3.Enabled = Me.CHK_AutoAct_3D.Checked
    End Sub

    Private Sub CHK_AutoPass_3D_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AutoPass_3D.CheckedChanged
        Me.GRB_3DPAS.Visible = Me.CHK_AutoPass_3D.Checked
        Me.Panel4.Enabled = Me.CHK_AutoPass_3D.Checked
    End Sub

    Private Sub CHK_Wedge3D_Pas_LimitSVE_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Wedge3D_Pas_LimitSVE.CheckedChanged
        Me.PAN_LIM_SVEPAS.Visible = Me.CHK_Wedge3D_Pas_LimitSVE.Checked
    End Sub

    Private Sub CHK_DR_UseSimple_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_DR_UseSimple.CheckedChanged
        If CHK_DR_UseSimple.Checked = True Then
            Me.PAN_DR_AUTO.Visible = False
        Else
            Me.PAN_DR_AUTO.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The flag stays set from load until the form is hidden, which covers the whole modal session.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True

    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the controls only to export them into the localization XML node. No stage data is
    ''' loaded and no dialog is shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.

        'add your controls to the xml node
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        InitializeComponent()
        InitFormLocale()

        Dim I As Integer = GetMyDSparent(Project3D.DesignSections, DS_index)
        MyStageIndex = MyN
        ' All three stage pickers are filled from the left wall's stage list, even when a right
        ' wall is being edited.
        UpdateStageListComboBox(Project3D.DesignSections(I).Staging(0).S, Me.CBX_ApplyStage)
        UpdateStageListComboBox(Project3D.DesignSections(I).Staging(0).S, Me.CBX_Stage1)
        UpdateStageListComboBox(Project3D.DesignSections(I).Staging(0).S, Me.CBX_Stage2)
        Me.UpdateMyFRM(Project3D.DesignSections(I), MyN, MyWallIndex)
        Me.LAB_L1.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L2.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L3.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L4.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L5.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L6.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L7.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L8.Text = Project3D.GeneralInfo.UnitL
        ' Preselects the stage being edited in the pickers. Combo indexes are assumed to match
        ' stage positions in the list.
        Me.CBX_ApplyStage.SelectedIndex = MyStageIndex
        Me.CBX_Stage1.SelectedIndex = 0
        Me.CBX_Stage2.SelectedIndex = Project3D.DesignSections(I).GetNumberOfStages()

        ' Blocks until OK or Cancel hides the form. The save step below therefore runs after the
        ' user has answered, still inside the constructor.
        Me.ShowDialog()

        If Me.GetVals <> 0 Then
            GetForm(Project3D.DesignSections(I), MyWallIndex)
        End If
    End Sub


End Class
End Namespace
