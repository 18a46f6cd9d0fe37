' Copies the form's wave settings into the stages of a design section, and switches option panels
' on or off as the user changes combo box choices. The two GetForm overloads work in two steps.
' The first picks which walls' stage lists to use. The second picks which stages in a list to use
' and passes each stage's WaveSettings to GetFRM. The selection dialog handler builds a separate
' settings object from the form and hands it back through UpdateFRM only when the dialog reports
' success. Each visibility handler checks one combo box index, so the panel it controls follows
' the current choice.
Imports DEEPEX, DEEPEX.Settings, DEEPEX.MOD_WavePressures
Namespace DEEPEX2014
Partial Public Class FRM_WaveOptions
    Inherits System.Windows.Forms.Form

    '_____________________________________________WaveSettings

    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        ' When the right wall is off, only Staging(0) is used and MyWallindex is ignored.
        ' Otherwise a negative index means every wall the loop reaches, and a non-negative index
        ' means that one wall.
        If DS.UseRightWall = False Then 'only the left wall
            GetForm(DS.Staging(0).S)
        Else ' both walls
            If MyWallindex < 0 Then 'get both walls
                For j = 0 To DS.GetNumberOfWalls
                    GetForm(DS.Staging(j).S)
                Next
            Else  'get one wall
                GetForm(DS.Staging(MyWallindex).S)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The range starts as the whole list; for 5 stages, s1=0 and s2=4. The single-stage option
    ''' makes both ends the chosen index. The from-to option uses the two combos, and if the first
    ''' is after the second the loop does nothing. An empty list gives s2=-1, so nothing is written.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim s1 As Integer = 0
        Dim s2 As Integer = ST.Count - 1
        If Me.RB_Apply_ToStage.Checked Then
            s1 = Me.CBX_ApplyStage.SelectedIndex
            s2 = s1
        End If
        If Me.RB_Apply_FromStageToStage.Checked Then
            s1 = Me.CBX_Stage1.SelectedIndex
            s2 = Me.CBX_Stage2.SelectedIndex
        End If
        For i = s1 To s2
            GetFRM(ST(i).WaveSettings)
        Next
    End Sub

    Private Sub BTN_SELECT_CEM_Click(sender As Object, e As EventArgs) Handles BTN_SELECT_CEM.Click
        ' The working copy is filled from the form first, so the dialog starts from what is on
        ' screen. The form changes only when GetVals returns True.
        Dim myWS As New WaveAnalysisSettings
        GetFRM(myWS)
        Dim wth As New FRM_WaveSelection(myWS)
        If wth.GetVals Then 'get a new station
            myWS.Hsi = myWS.Hs 'set the initial Wave at turn at transpose
            UpdateFRM(myWS)
        End If
    End Sub


    Private Sub CHK_UseLowWaveFactor_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseLowWaveFactor.CheckedChanged
        Me.PAN_LOW_WAVE_FACTOR.Visible = Me.CHK_UseLowWaveFactor.Checked
    End Sub

    ''' <summary>
    ''' Three menu items share this handler, and the clicked item's Tag is written to TXT_Cr through
    ''' late binding on sender.
    ''' </summary>
    Private Sub Cr07To09ForLittleBreakingAndLowMoundsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Cr07To09ForLittleBreakingAndLowMoundsToolStripMenuItem.Click, Cr05To07ForHeavyBreakingAndorLargeMoundsToolStripMenuItem.Click, Cr09Overtopping1RcHs3ToolStripMenuItem.Click
        Me.TXT_Cr.Text = sender.Tag
    End Sub

    Private Sub BTN_Cr_EST_Click(sender As Object, e As EventArgs) Handles BTN_Cr_EST.Click
        ' The menu opens in the button parent's coordinates, 30 pixels right of and 60 pixels
        ' below the button's top-left corner.
        Me.CNTM_Cr.Show(Me.BTN_Cr_EST.Parent, New System.Drawing.Point(Me.BTN_Cr_EST.Location.X + 30, Me.BTN_Cr_EST.Location.Y + 60))
    End Sub

    Private Sub CBX_Overtopping_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Overtopping.SelectedIndexChanged
        ' Any choice after the first shows the foreshore inputs.
        If Me.CBX_Overtopping.SelectedIndex > 0 Then
            Me.PAN_FORESHORE.Visible = True
        Else
            Me.PAN_FORESHORE.Visible = False
        End If
    End Sub

    Private Sub CBX_ASCE_7_RISKCATEGORY_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ASCE_7_RISKCATEGORY.SelectedIndexChanged
        ' Only index 4 shows PAN_CP.
        If Me.CBX_ASCE_7_RISKCATEGORY.SelectedIndex = 4 Then
            Me.PAN_CP.Visible = True
        Else
            Me.PAN_CP.Visible = False
        End If
    End Sub

    Private Sub CBX_RoughnessMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RoughnessMethod.SelectedIndexChanged
        ' Only index 2 shows the user roughness inputs.
        If Me.CBX_RoughnessMethod.SelectedIndex = 2 Then
            Me.PAN_UserRoughness.Visible = True
        Else
            Me.PAN_UserRoughness.Visible = False
        End If
    End Sub

    Private Sub CBX_WaveRunup_ImpactMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WaveRunup_ImpactMethod.SelectedIndexChanged
        ' Only index 1 shows the Martins inputs.
        If Me.CBX_WaveRunup_ImpactMethod.SelectedIndex = 1 Then
            Me.PAN_MARTINS.Visible = True
        Else
            Me.PAN_MARTINS.Visible = False
        End If
    End Sub

    Private Sub CBX_MartinsMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MartinsMode.SelectedIndexChanged
        ' Only index 2 shows the percentage panel.
        If Me.CBX_MartinsMode.SelectedIndex = 2 Then
            Me.PAN_MARTINS_PERCENT.Visible = True
        Else : Me.PAN_MARTINS_PERCENT.Visible = False
        End If
    End Sub

    Private Sub CBX_WaveRunUp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WaveRunUp.SelectedIndexChanged

    End Sub

    Private Sub CBX_FlowThroughQ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_FlowThroughQ.SelectedIndexChanged
        ' Only index 0 hides the panel, so any other index, including -1 when nothing is selected,
        ' shows it.
        Select Case Me.CBX_FlowThroughQ.SelectedIndex

            Case 0
                Me.PAN_FlowThroughAdjust.Visible = False
            Case Else
                Me.PAN_FlowThroughAdjust.Visible = True
        End Select
    End Sub

    Private Sub CBX_WaveDamage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WaveDamage.SelectedIndexChanged
        ' Index 0 hides the damage inputs, and any later choice shows them.
        If Me.CBX_WaveDamage.SelectedIndex > 0 Then
            Me.PAN_WAVE_DAMAGE.Visible = True
        Else
            Me.PAN_WAVE_DAMAGE.Visible = False
        End If
    End Sub

    Private Sub CBX_CplMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CplMethod.SelectedIndexChanged
        ' Only index 1 shows the user CPL inputs.
        If Me.CBX_CplMethod.SelectedIndex = 1 Then
            Me.PAN_CPLuser.Visible = True
        Else
            Me.PAN_CPLuser.Visible = False
        End If
    End Sub
End Class
End Namespace
