' Lets the user edit one stage's unsaturated-analysis settings and copy them onto a range of
' stages. The constructor clones the settings of stage MyN in the first staging list, loads them
' into the controls, fills the three stage combo boxes and then blocks in ShowDialog. After OK,
' the controls are read back into that clone, and a fresh clone is assigned to the chosen stages
' of every staging list. Cancel leaves the design section untouched.
Namespace DEEPEX2014
Public Class FRM_UnsatAnalysisSettings

    Public GetVals As Boolean
    ''' <summary>
    ''' Working copy edited by the dialog; the constructor replaces it with a clone of the selected
    ''' stage's settings before any control is filled.
    ''' </summary>
    Dim o As New UnsaturatedAnalysisSettings(2)

    Friend Sub New(ByRef DS As DesignSection, ByRef MyN As Integer)

        InitializeComponent()

        o = DS.Staging(0).S(MyN).UnsatSettings.Clone

        Me.LAB_L1.Text = DS.ProjectInfo.UnitL
        Me.LAB_S1.Text = DS.ProjectInfo.UnitS

        UpdateFRM(o)

        Call UpdateStageListComboBox(DS.Staging(0).S, Me.CBX_ApplyStage)
        Call UpdateStageListComboBox(DS.Staging(0).S, Me.CBX_Stage1)
        Call UpdateStageListComboBox(DS.Staging(0).S, Me.CBX_Stage2)

        Me.CBX_ApplyStage.SelectedIndex = MyN
        Me.CBX_Stage1.SelectedIndex = 0
        Me.CBX_Stage2.SelectedIndex = DS.GetNumberOfStages()
        Me.RB_Apply_ToStage.Checked = True


        ' Both buttons only hide the form, which ends this modal call so execution resumes below.
        Me.ShowDialog()

        ' GetVals is set only by OK, so cancelling or closing the window applies nothing.
        If GetVals Then
            GetFRM(o)
            GetForm(DS)
        End If

    End Sub

    Private Sub UpdateFRM(ByRef s As UnsaturatedAnalysisSettings)

        Me.CBX_AnalysisMode.SelectedIndex = s.AnalysisMode
        Me.CBX_SurfaceInfiltrationMode.SelectedIndex = s.SurfaceInfiltrationMode
        Me.TXT_InfiltrationDepth.Text = s.InfiltrationDepth
        Me.TXT_MaxSuction.Text = s.MaxSuctionCutoff
        Me.TXT_SurfaceSat.Text = s.SurfaceSaturation

    End Sub

    Private Sub GetFRM(ByRef s As UnsaturatedAnalysisSettings)

        s.AnalysisMode = Me.CBX_AnalysisMode.SelectedIndex
        s.SurfaceInfiltrationMode = Me.CBX_SurfaceInfiltrationMode.SelectedIndex
        s.InfiltrationDepth = Me.TXT_InfiltrationDepth.Text
        s.MaxSuctionCutoff = Me.TXT_MaxSuction.Text
        s.SurfaceSaturation = Me.TXT_SurfaceSat.Text

    End Sub

    Private Sub GetForm(ByRef DS As DesignSection)

        ' The bound is inclusive, so staging lists 0 through GetNumberOfWalls() all receive the
        ' same stage range.
        For i As Integer = 0 To DS.GetNumberOfWalls()
            Call GetForm(DS.Staging(i).S)
        Next

    End Sub

    Private Sub GetForm(ByRef ST As List(Of Stage))

        Dim i1 As Integer = 0
        ' The default range is the whole list; whichever radio button is checked narrows it.
        Dim i2 As Integer = ST.Count - 1

        If Me.RB_Apply_ToStage.Checked Then
            i1 = CBX_ApplyStage.SelectedIndex
            i2 = i1

        End If

        If Me.RB_Apply_FromStageToStage.Checked Then
            i1 = Me.CBX_Stage1.SelectedIndex
            i2 = Me.CBX_Stage2.SelectedIndex
        End If

        ' If the first stage index exceeds the second, the loop runs zero times and no stage is
        ' updated.
        For i As Integer = i1 To i2
            ' Clone is called once per stage rather than assigning o itself.
            ST(i).UnsatSettings = o.Clone
        Next

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SurfaceInfiltrationMode.SelectedIndexChanged

        ' Any mode after the first shows the user infiltration panel.
        If Me.CBX_SurfaceInfiltrationMode.SelectedIndex > 0 Then
            Me.PAN_USER_INF.Visible = True
        Else
            Me.PAN_USER_INF.Visible = False
        End If

    End Sub

    Private Sub CBX_AnalysisMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_AnalysisMode.SelectedIndexChanged

        ' Mode 0 disables both groups; mode 2 also shows the point-editing button.
        Select Case CBX_AnalysisMode.SelectedIndex
            Case 0
                GRB2.Enabled = False
                GRB3.Enabled = False

            Case Else
                GRB2.Enabled = True
                GRB3.Enabled = True
        End Select

        If Me.CBX_AnalysisMode.SelectedIndex = 2 Then
            Me.BTN_EDIT_PTS.Visible = True
        Else
            Me.BTN_EDIT_PTS.Visible = False
        End If

    End Sub

    Private Sub BTN_EDIT_PTS_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_PTS.Click

        Dim pointListForm As New FRM_PointList(o.UserDefinedUnsatLine)

    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        Me.CBX_ApplyStage.Enabled = Me.RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        Me.PAN_ApplyToStages.Enabled = Me.RB_Apply_FromStageToStage.Checked
    End Sub

End Class
End Namespace
