' Edits hydraulic-fracture analysis settings in a modal dialog opened by either constructor. Each
' constructor fills the stage list with "All stages" at index 0, loads the settings into the
' controls and blocks on ShowDialog. The settings object is updated afterwards only if OK was
' pressed.
Imports DEEPEX2014.MOD_MicroTunnelHYDcalculator

Namespace DEEPEX2014
Public Class FRM_HYDfractureSettings

    Public GetVals As Boolean = False

    ''' <summary>
    ''' Form for Fracture analysis (for DeepE2 Project class)
    ''' </summary>
    Friend Sub New(ByRef o As HydFractureAnalysisSettings,
                   ByRef DS As DesignSection)
        InitializeComponent()

        MOD_Stages.UpdateStageListComboBox(DS.Staging(0).S, CBX_Stages)
        ' Inserting at index 0 shifts every stage by one, matching the offsets in UpdateFRM and
        ' GetFRM.
        CBX_Stages.Items.Insert(0, "All stages")

        UpdateFRM(o)

        Me.ShowDialog()

        If GetVals Then GetFRM(o)

    End Sub

    ''' <summary>
    ''' Form for Fracture analysis (for DeepE3 Project class)
    ''' </summary>
    Friend Sub New(ByRef o As HydFractureAnalysisSettings,
                   ByRef P3 As Project3D_Deep)
        InitializeComponent()

        Dim Num As Integer = P3.MaxNumberOfStages()

        CBX_Stages.Items.Add("All stages")
        ' Inclusive bounds give Num+1 entries, Stage 0 through Stage Num.
        For i As Integer = 0 To Num
            CBX_Stages.Items.Add("Stage " & i)
        Next

        UpdateFRM(o)

        Me.ShowDialog()

        If GetVals Then GetFRM(o)

    End Sub

    Private Sub UpdateFRM(ByRef o As HydFractureAnalysisSettings)
        TXT_StartHeadPressure.Text = o.HeadPressure
        CHK_FromStart.Checked = o.StartsFromMinX
        CHK_PerformAnalysis.Checked = o.PerformHYDanalysis
        ' A stored -1 selects "All stages"; a stage of 9 with five items clamps to index 4.
        CBX_Stages.SelectedIndex = Math.Min(o.StageToPerform + 1, CBX_Stages.Items.Count - 1)

    End Sub

    Private Sub GetFRM(ByRef o As HydFractureAnalysisSettings)
        o.HeadPressure = TXT_StartHeadPressure.Text
        o.StartsFromMinX = CHK_FromStart.Checked
        o.PerformHYDanalysis = CHK_PerformAnalysis.Checked
        ' Index 0 maps back to -1, meaning all stages.
        o.StageToPerform = CBX_Stages.SelectedIndex - 1

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_PerformAnalysis_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_PerformAnalysis.CheckedChanged
        GRB.Enabled = CHK_PerformAnalysis.Checked
    End Sub

End Class
End Namespace
