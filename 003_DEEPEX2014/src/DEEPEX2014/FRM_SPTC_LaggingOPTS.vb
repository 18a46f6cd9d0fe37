' A modal dialog that edits a design section's lagging-check settings and factor-of-safety
' settings. The constructor copies the section's values into the controls, shows the form, and
' writes values back only if OK set GetVals. The same values can also go to every design section
' in the project. Both buttons hide the form rather than close it, so the controls can still be
' read after ShowDialog returns.
Namespace DEEPEX2014
Public Class FRM_SPTC_LaggingOPTS
    Public GetVals As Boolean
    Friend Sub New(ByRef DS As MOD_DesignSectionClass.DesignSection)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


        Me.CBX_TYPE.SelectedIndex = DS.SPTC_LaggingMode
        Me.TXT_DEPTH.Text = DS.SPTC_LaggingCheckDepthIncrease
        Me.LAB_L1.Text = DS.ProjectInfo.UnitL
        CBX_FS_MODE.SelectedIndex = DS.SPTC_FS_MODE
        TXT_FS_Extreme.Text = DS.SPTC_FS_EXTREME
        TXT_FS_NORMAL.Text = DS.SPTC_FS_STANDARD
        ' Blocks until either button hides the form.
        Me.ShowDialog()
        If GetVals = True Then
            Call GetForm(DS)
            ' The same control values are written to every section in the project, not only to DS.
            If CHK_ApplyToALL.Checked = True Then
                For Each Section As MOD_DesignSectionClass.DesignSection In MOD_3D_Project.Project3D.DesignSections
                    Call GetForm(Section)
                Next
            End If
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub GetForm(ByRef DS As MOD_DesignSectionClass.DesignSection)
        DS.SPTC_LaggingCheckDepthIncrease = TXT_DEPTH.Text
        DS.SPTC_LaggingMode = CBX_TYPE.SelectedIndex
        DS.SPTC_FS_MODE = CBX_FS_MODE.SelectedIndex
        DS.SPTC_FS_EXTREME = TXT_FS_Extreme.Text
        DS.SPTC_FS_STANDARD = TXT_FS_NORMAL.Text

    End Sub

    Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectedIndexChanged

        Select Case CBX_TYPE.SelectedIndex

            ' Only mode index 2 shows the depth panel PAN_D; every other index hides it.
            Case 2
                PAN_D.Visible = True
            Case Else
                PAN_D.Visible = False
        End Select
    End Sub

    Private Sub CBX_FS_MODE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_FS_MODE.SelectedIndexChanged
        ' Index 0 hides the safety-factor panel and index 1 shows it; any other index leaves it as
        ' it was.
        Select Case CBX_FS_MODE.SelectedIndex

            Case 0
                PAN_FS.Visible = False

            Case 1
                PAN_FS.Visible = True


        End Select
    End Sub
End Class
End Namespace
