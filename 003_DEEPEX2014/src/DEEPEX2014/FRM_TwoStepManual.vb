' Modal dialog for editing a stage's two-step drive values (RM1, RM2 and a percent) in a design
' section. The constructor fills the text boxes from one stage of the chosen wall, fills the stage
' pickers and then blocks in ShowDialog. After OK, the GetForm overloads pass the values down from
' section to wall stage list to a stage range to each single stage.
Namespace DEEPEX2014
Public Class FRM_TwoStepManual
    '0'Wall
    '1'Right
    Public nParent As Integer
    Public getVals As Boolean
    Public Sub New(ByRef nDES As Integer, ByRef iST As Integer, ByRef Windex As Integer)

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        nParent = GetMyDSparent(Project3D.DesignSections, nDES)

        ' Only Windex 1 reads the right wall's stage. Windex 0 and any other value read wall 0.
        Select Case Windex
            Case 0
                UpdateFRM(Project3D.DesignSections(nDES).Staging(0).S(iST))
            Case 1
                UpdateFRM(Project3D.DesignSections(nDES).Staging(1).S(iST))
            Case Else
                UpdateFRM(Project3D.DesignSections(nDES).Staging(0).S(iST))
        End Select

        ' All three pickers list wall 0's stages. Their selected indices are later used to index
        ' whichever wall's list GetForm receives.
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_ApplyStage)
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage1)
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage2)

        CBX_ApplyStage.SelectedIndex = iST
        CBX_Stage1.SelectedIndex = 0
        CBX_Stage2.SelectedIndex = Project3D.DesignSections(nDES).GetNumberOfStages
        ' ShowDialog blocks until OK or Cancel hides the form. Only OK sets getVals, so Cancel
        ' writes nothing.
        Me.ShowDialog()
        If getVals = True Then
            ' Values are written to the parent section returned by GetMyDSparent, which is not
            ' necessarily section nDES.
            GetForm(Project3D.DesignSections(nParent), Windex)
        End If

    End Sub
    Private Sub UpdateFRM(ByRef ST As Stage)

        TXT_Drive_TwoStep_RM1.Text = ST.Drive_TwoStep_RM1
        TXT_Drive_TwoStep_RM2.Text = ST.Drive_TwoStep_RM2
        TXT_HPER.Text = ST.Drive_TwoStep_PERCENT

    End Sub
    ''' <summary>
    ''' With neither radio button checked, the whole list is written. For an empty list i2 is -1, so
    ''' the loop never runs. With "to stage" and index 2 selected, i1 = i2 = 2.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim i1 As Integer = 0
        Dim i2 As Integer = ST.Count - 1
        If RB_Apply_ToStage.Checked = True Then
            i1 = CBX_ApplyStage.SelectedIndex
            i2 = i1
        End If
        If RB_Apply_FromStageToStage.Checked = True Then
            i1 = CBX_Stage1.SelectedIndex
            i2 = CBX_Stage2.SelectedIndex
        End If
        For i = i1 To i2
            GetForm(ST(i))
        Next
    End Sub
    ''' <summary>
    ''' Without a right wall, wall 0 is always written. With one, 0 writes wall 0, 1 writes wall 1,
    ''' a negative index writes both, and 2 or more writes nothing.
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            If MyWallindex <= 0 Then
                GetForm(DS.Staging(0).S)
            End If
            If MyWallindex < 0 Or MyWallindex = 1 Then
                GetForm(DS.Staging(1).S)
            End If
        End If

    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub GetForm(ByRef ST As Stage)

        ' Every stage written also has its pressure method replaced by 12.
        ST.Drive_PressureMethod = 12
        ST.Drive_TwoStep_RM1 = TXT_Drive_TwoStep_RM1.Text
        ST.Drive_TwoStep_RM2 = TXT_Drive_TwoStep_RM2.Text
        ST.Drive_TwoStep_PERCENT = TXT_HPER.Text


    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        getVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
