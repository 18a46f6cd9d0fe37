' Lets the user choose, for the current stage of one design section, which time-history multiplier
' drives the horizontal (X) and vertical (Z) earthquake acceleration, whether each is applied, and
' whether it is scaled to a stored peak value. The constructor fills both combo boxes from
' Project3D.TimeHistoryMultipliers and then copies the stage's values into the controls. OK copies
' them back and runs ExamineAllLinks, while Cancel only closes. Every method finds the stage the
' same way: GetMyDSparent with nDesignSection gives the design section index, and that section's
' StageCur picks the stage.
Namespace DEEPEX2014
Public Class FRM_FEMearthquakeOptions
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call loadComboboxes()
        ' loadComboboxes must run first, because DStoForm assigns SelectedIndex, and WinForms
        ' throws when that index is past the item count.
        Call DStoForm()
    End Sub

    ''' <summary>
    ''' Copies the current stage into the controls. Assigning the multiply check boxes raises their
    ''' CheckedChanged handlers whenever the value actually changes, and those handlers also fill
    ''' the scale boxes.
    ''' </summary>
    Sub DStoForm()

        Dim idx As Integer

        idx = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        ' Stored ids are used directly as list positions, which works because loadComboboxes adds
        ' items in collection order. Each id must be -1 or lie in 0 to Count-1.
        CBX_accelerationX.SelectedIndex = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQxTimeHistoryId
        CBX_accelerationZ.SelectedIndex = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQzTimeHistoryId

        CHK_include_ax.Checked = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).UseEQx
        CHK_include_az.Checked = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).UseEQz

        CHK_multiply_ax.Checked = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).multiplyEQx
        CHK_multiply_az.Checked = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).multiplyEQz

        ' In multiply mode the box shows the stage's own EQ_ax value, and the scale controls
        ' appear. Otherwise it shows the raw amplitude of the selected multiplier, and the scale
        ' controls are hidden.
        If CHK_multiply_ax.Checked Then
            TXT_pgaX.Text = CStr(Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ax) & "g"
            TXT_scaleX.Visible = True
            LBL_scalex.Visible = True
        Else
            TXT_pgaX.Text = Project3D.TimeHistoryMultipliers(CBX_accelerationX.SelectedIndex).getAmplitude & "g"
            TXT_scaleX.Visible = False
            LBL_scalex.Visible = False
        End If

        If CHK_multiply_az.Checked Then
            TXT_pgaZ.Text = CStr(Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ay) & "g"
            TXT_scaleZ.Visible = True
            LBL_scalez.Visible = True
        Else
            TXT_pgaZ.Text = Project3D.TimeHistoryMultipliers(CBX_accelerationZ.SelectedIndex).getAmplitude & "g"
            TXT_scaleZ.Visible = False
            LBL_scalez.Visible = False
        End If

        ' A horizontal group that is switched off stays visible but cannot be edited.
        If CHK_include_ax.Checked Then
            GRP_hor.Enabled = True
        Else
            GRP_hor.Enabled = False
        End If
        If CHK_include_az.Checked Then
            GRP_ver.Enabled = True
        Else
            GRP_ver.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes exactly six stage fields: two list indices and four check states. The PGA and scale
    ''' text boxes are display-only and are never read back.
    ''' </summary>
    Sub FormToDS()
        Dim idx As Integer

        idx = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQxTimeHistoryId = CBX_accelerationX.SelectedIndex
        Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQzTimeHistoryId = CBX_accelerationZ.SelectedIndex

        Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).UseEQx = CHK_include_ax.Checked
        Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).UseEQz = CHK_include_az.Checked

        Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).multiplyEQx = CHK_multiply_ax.Checked
        Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).multiplyEQz = CHK_multiply_az.Checked

    End Sub

    ''' <summary>
    ''' Each item reads as index, colon, name, for example "2: name". Both lists get identical
    ''' items, so an index means the same multiplier in either box.
    ''' </summary>
    Sub loadComboboxes()
        CBX_accelerationX.Items.Clear()
        CBX_accelerationZ.Items.Clear()
        Dim i As Integer
        Dim sName As String

        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            sName = CStr(i) & ": " & Project3D.TimeHistoryMultipliers(i).name
            CBX_accelerationX.Items.Add(sName)
            CBX_accelerationZ.Items.Add(sName)
        Next i

    End Sub

    ''' <summary>
    ''' Recomputes the X display when multiply mode is toggled, using the same two modes as
    ''' DStoForm.
    ''' </summary>
    Private Sub CHK_multiply_ax_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_multiply_ax.CheckedChanged

        Dim idx As Integer

        idx = GetMyDSparent(Project3D.DesignSections, nDesignSection)


        If CHK_multiply_ax.Checked Then
            TXT_pgaX.Text = CStr(Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ax) & "g"
            TXT_scaleX.Visible = True
            LBL_scalex.Visible = True
            ' Scale is the stage's value divided by the multiplier amplitude. For example, 0.3 /
            ' 0.15 = 2, and that Double is converted implicitly to the box's text.
            TXT_scaleX.Text = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ax / Project3D.TimeHistoryMultipliers(CBX_accelerationX.SelectedIndex).getAmplitude
        Else
            TXT_pgaX.Text = Project3D.TimeHistoryMultipliers(CBX_accelerationX.SelectedIndex).getAmplitude & "g"
            TXT_scaleX.Visible = False
            LBL_scalex.Visible = False
        End If

    End Sub

    Private Sub CHK_multiply_az_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_multiply_az.CheckedChanged
        Dim idx As Integer

        idx = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        If CHK_multiply_az.Checked Then
            TXT_pgaZ.Text = CStr(Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ay) & "g"
            TXT_scaleZ.Visible = True
            LBL_scalez.Visible = True
            TXT_scaleZ.Text = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ay / Project3D.TimeHistoryMultipliers(CBX_accelerationZ.SelectedIndex).getAmplitude
        Else
            TXT_pgaZ.Text = Project3D.TimeHistoryMultipliers(CBX_accelerationZ.SelectedIndex).getAmplitude & "g"
            TXT_scaleZ.Visible = False
            LBL_scalez.Visible = False
        End If
    End Sub

    Private Sub BTN_edit_ax_Click(sender As Object, e As EventArgs) Handles BTN_edit_ax.Click
        ' The editor dialog starts at the currently selected X multiplier.
        Dim myForm As New FRM_timeHistories("acceleration in g", CBX_accelerationX.SelectedIndex)
        Dim current_az, current_ax, idx As Integer

        myForm.ShowDialog()
        myForm.Dispose()

        ' Both indices are captured before loadComboboxes clears the items, because clearing
        ' resets SelectedIndex to -1.
        current_ax = CBX_accelerationX.SelectedIndex
        current_az = CBX_accelerationZ.SelectedIndex

        Call loadComboboxes()

        ' Keeps the old selection when it still exists, or else takes the last item. For example,
        ' an old index of 3 with 2 items gives Min(3, 1) = 1. With an empty list, the result is
        ' -1, meaning no selection.
        CBX_accelerationX.SelectedIndex = Math.Min(current_ax, CBX_accelerationX.Items.Count - 1)
        CBX_accelerationZ.SelectedIndex = Math.Min(current_az, CBX_accelerationZ.Items.Count - 1)

        ' Runs only after the clamped selections are in place.
        Project3D.CheckMaximumIndexTimeHistories()

        idx = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        ' Only the X selection is guarded here. Scale visibility is left alone because the
        ' multiply check box has not changed.
        If CBX_accelerationX.SelectedIndex < 0 Then Exit Sub
        If CHK_multiply_ax.Checked Then
            TXT_pgaX.Text = CStr(Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ax) & "g"
            TXT_scaleX.Text = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ax / Project3D.TimeHistoryMultipliers(CBX_accelerationX.SelectedIndex).getAmplitude
        Else
            TXT_pgaX.Text = Project3D.TimeHistoryMultipliers(CBX_accelerationX.SelectedIndex).getAmplitude & "g"
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the X edit button, but the dialog starts at the Z selection, and only the Z
    ''' display is refreshed afterwards.
    ''' </summary>
    Private Sub BTN_edit_az_Click(sender As Object, e As EventArgs) Handles BTN_edit_az.Click
        Dim myForm As New FRM_timeHistories("acceleration in g", CBX_accelerationZ.SelectedIndex)
        Dim idx, current_az, current_ax As Integer

        myForm.ShowDialog()
        myForm.Dispose()

        current_ax = CBX_accelerationX.SelectedIndex
        current_az = CBX_accelerationZ.SelectedIndex

        Call loadComboboxes()

        CBX_accelerationX.SelectedIndex = Math.Min(current_ax, CBX_accelerationX.Items.Count - 1)
        CBX_accelerationZ.SelectedIndex = Math.Min(current_az, CBX_accelerationZ.Items.Count - 1)

        Project3D.CheckMaximumIndexTimeHistories()

        idx = GetMyDSparent(Project3D.DesignSections, nDesignSection)


        ' Stops before the Z list is indexed with -1 when no multiplier is left.
        If CBX_accelerationZ.SelectedIndex < 0 Then Exit Sub
        If CHK_multiply_az.Checked Then
            ' In multiply mode the Z display is filled from EQ_ay, matching DStoForm and the Z
            ' toggle handler.
            TXT_pgaZ.Text = CStr(Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ay) & "g"
            TXT_scaleZ.Text = Project3D.DesignSections(idx).Stages(Project3D.DesignSections(idx).StageCur).EQ_ay / Project3D.TimeHistoryMultipliers(CBX_accelerationZ.SelectedIndex).getAmplitude
        Else
            TXT_pgaZ.Text = Project3D.TimeHistoryMultipliers(CBX_accelerationZ.SelectedIndex).getAmplitude & "g"
        End If
    End Sub

    ''' <summary>
    ''' Closing without FormToDS leaves the stage fields as they were when the form opened.
    ''' </summary>
    Private Sub cancel_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub ok_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' FormToDS must come first, so that ExamineAllLinks works on the values just entered.
        Call FormToDS()
        ' check if all stage were also updated!
        Call ExamineAllLinks(nDesignSection, Project3D.DesignSections)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Keeps the horizontal group's enabled state tied to the include box, as DStoForm sets it on
    ''' load.
    ''' </summary>
    Private Sub CHK_include_ax_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_include_ax.CheckedChanged

        If CHK_include_ax.Checked Then
            GRP_hor.Enabled = True
        Else
            GRP_hor.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the vertical group's enabled state tied to its include box in the same way.
    ''' </summary>
    Private Sub CHK_include_az_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_include_az.CheckedChanged

        If CHK_include_az.Checked Then
            GRP_ver.Enabled = True
        Else
            GRP_ver.Enabled = False
        End If
    End Sub
End Class
End Namespace
