' Dialog for editing the drive fluid pressure settings of stages in a design section: the mode and
' the values above and below the groundwater table. The constructor finds the parent design
' section, loads the form from one stage and fills the stage and wall lists. It then shows itself
' modally and, only if OK was pressed, writes the values back. The GetForm overloads chain: wall
' choice picks staging entries, the radio buttons pick a stage range, and each stage in it
' receives the values.
Namespace DEEPEX2014
Public Class FRM_DriveFluidPressures
    Dim nPARENT As Integer
    Public GetVALS As Boolean


    Public Sub New(ByRef nDES1 As Integer, ByRef iST As Integer, ByRef Windex As Integer)
        InitializeComponent()
        InitFormLocale(Me)
        ' nPARENT is the index into Project3D.DesignSections used for every later read and write.
        nPARENT = GetMyDSparent(Project3D.DesignSections, nDES1)
        With Project3D.DesignSections(nPARENT)
            CBX_FLUIDMETHOD.Enabled = True

            ' Only stage iST is displayed. A Windex of 0 or below reads Staging(0), and 1 or more
            ' reads Staging(Windex).
            Select Case Windex
                Case 0
                    UpdateFRM(.Staging(0).S(iST))
                Case Is >= 1
                    UpdateFRM(.Staging(Windex).S(iST))
                Case Else
                    UpdateFRM(.Staging(0).S(iST))
            End Select
            UpdateStageListComboBox(Project3D.DesignSections(nPARENT).Staging(0).S, CBX_ApplyStage)
            UpdateStageListComboBox(Project3D.DesignSections(nPARENT).Staging(0).S, CBX_Stage1)
            UpdateStageListComboBox(Project3D.DesignSections(nPARENT).Staging(0).S, CBX_Stage2)
            LAB_G1.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"
            LAB_G2.Text = LAB_G1.Text
            CBX_ApplyStage.SelectedIndex = iST
            CBX_Stage1.SelectedIndex = 0
            CBX_Stage2.SelectedIndex = Project3D.DesignSections(nPARENT).GetNumberOfStages

            UpdateWallList(Project3D.DesignSections(nPARENT), CBX_WALLS)
            If (Project3D.DesignSections(nPARENT).GetNumberOfWalls > 0) Then
                PAN_WALLS.Visible = True
            Else
                PAN_WALLS.Visible = False
            End If

            ' ShowDialog blocks until OK or Cancel hides the form, so the write-back below sees
            ' the user's final choices.
            Me.ShowDialog()
            If GetVALS Then GetForm(Project3D.DesignSections(nPARENT), Windex)
        End With
    End Sub

    Private Sub UpdateWallList(ByRef DS As DesignSection, ByRef c As ComboBox)
        ' "All walls" takes item 0, so wall i sits at item i+1; for example, item 3 maps back to
        ' Staging(2).
        c.Items.Add("All walls")
        For i As Integer = 0 To DS.GetNumberOfWalls()
            c.Items.Add("Wall " & i & ": " & DS.Staging(i).MyWall.Name)
        Next
        c.SelectedIndex = 0
    End Sub


    Private Sub UpdateFRM(ByRef ST As Stage)
        CBX_FLUIDMETHOD.SelectedIndex = ST.Drive_FluidPressureMode
        TXT_mAboveGWT.Text = ST.mDriveFluid_AboveGWT
        TXT_mBelowGWT.Text = ST.mDriveFluid_GWT
    End Sub

    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim A As Integer = 0
        ' By default every stage is written; the radio buttons narrow the range. For example,
        ' applying to stage 4 gives A = B = 4.
        Dim B As Integer = ST.Count - 1

        If RB_Apply_ToStage.Checked = True Then A = CBX_ApplyStage.SelectedIndex : B = A
        If RB_Apply_FromStageToStage.Checked = True Then A = CBX_Stage1.SelectedIndex : B = CBX_Stage2.SelectedIndex

        For i As Integer = A To B
            GetForm(ST(i))
        Next
    End Sub

    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        Select Case CBX_WALLS.SelectedIndex
            Case 0
                For i As Integer = 0 To DS.GetNumberOfWalls()
                    GetForm(DS.Staging(i).S)
                Next
            Case Else
                ' Subtracting 1 undoes the "All walls" offset, and Math.Max keeps k from going
                ' below 0.
                Dim k As Integer = Math.Max(CBX_WALLS.SelectedIndex - 1, 0)
                GetForm(DS.Staging(k).S)
        End Select
    End Sub

    Private Sub GetForm(ByRef ST As Stage)
        ' Values are copied from the controls as they stand, with no parsing in this method.
        ST.Drive_FluidPressureMode = CBX_FLUIDMETHOD.SelectedIndex
        ST.mDriveFluid_AboveGWT = TXT_mAboveGWT.Text
        ST.mDriveFluid_GWT = TXT_mBelowGWT.Text
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Only OK sets GetVALS, so Cancel leaves it False and nothing is written back.
        GetVALS = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub
End Class
End Namespace
