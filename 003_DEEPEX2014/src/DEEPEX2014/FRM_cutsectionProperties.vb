' A dialog that edits how a cut-section plane is shown for the project's systematic3d object. The
' constructor keeps the project in projectref and loads the current display flag, plane type and
' cut value into the controls. OK writes them back, replacing planeCutGraphics with a new
' PlaneSectionGraphics and then rebuilding the cut triangles and the cut-section post view for the
' current stage, in that order. Cancel closes without writing anything.
Imports MOD_3D_Project

Namespace DEEPEX2014
Public Class FRM_cutsectionProperties
    Dim projectref As Project3D_Deep

    Friend Sub New(ByRef project3d As Project3D_Deep)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        projectref = project3d

        LBL_l1.Text = project3d.GeneralInfo.UnitL


        ' With no systematic3d, GroupBox1 is disabled so no setting can be edited, and OK writes
        ' nothing either.
        If IsNothing(project3d.systematic3d) = False Then
            CHK_enable.Checked = project3d.systematic3d.ShowPlaneGraphics
            ' Both branches load the same plane type and value, so they stay visible even while
            ' the display is off. The only difference is that GroupBox3 is disabled, which is done
            ' explicitly because assigning an unchanged Checked value raises no CheckedChanged
            ' event.
            If project3d.systematic3d.ShowPlaneGraphics = True Then
                ' A plane type matching none of the three names leaves every radio button as it
                ' was.
                If project3d.systematic3d.planeCutGraphics.PLaneType = PLaneTypeNames.XY Then
                    RadioButton1.Checked = True
                ElseIf project3d.systematic3d.planeCutGraphics.PLaneType = PLaneTypeNames.XZ Then
                    RadioButton2.Checked = True
                ElseIf project3d.systematic3d.planeCutGraphics.PLaneType = PLaneTypeNames.YZ Then
                    RadioButton3.Checked = True

                End If
                txt_vct.Text = project3d.systematic3d.planeCutGraphics.v_ct

            Else
                GroupBox3.Enabled = False
                If project3d.systematic3d.planeCutGraphics.PLaneType = PLaneTypeNames.XY Then
                    RadioButton1.Checked = True
                ElseIf project3d.systematic3d.planeCutGraphics.PLaneType = PLaneTypeNames.XZ Then
                    RadioButton2.Checked = True
                ElseIf project3d.systematic3d.planeCutGraphics.PLaneType = PLaneTypeNames.YZ Then
                    RadioButton3.Checked = True

                End If
                txt_vct.Text = project3d.systematic3d.planeCutGraphics.v_ct

            End If
        Else
            GroupBox1.Enabled = False
        End If

    End Sub

    Private Sub BTN_ok_Click(sender As Object, e As EventArgs) Handles BTN_ok.Click
        If IsNothing(projectref.systematic3d) = False Then
            ' The flag is stored even when unchecked, but the existing planeCutGraphics is then
            ' left untouched.
            projectref.systematic3d.ShowPlaneGraphics = CHK_enable.Checked
            If CHK_enable.Checked = True Then
                If RadioButton1.Checked = True Then
                    ' The new plane must be set before createPlaneCutTriangles so the triangles
                    ' are built from it, and the post update for StageNumber comes after them.
                    projectref.systematic3d.planeCutGraphics = New PlaneSectionGraphics(PLaneTypeNames.XY, txt_vct.Text)
                    projectref.systematic3d.createPlaneCutTriangles()
                    projectref.systematic3d.update3DFEMpost_onlyCutSection(projectref.StageNumber)
                ElseIf RadioButton2.Checked = True Then
                    projectref.systematic3d.planeCutGraphics = New PlaneSectionGraphics(PLaneTypeNames.XZ, txt_vct.Text)
                    projectref.systematic3d.createPlaneCutTriangles()
                    projectref.systematic3d.update3DFEMpost_onlyCutSection(projectref.StageNumber)
                ElseIf RadioButton3.Checked = True Then
                    projectref.systematic3d.planeCutGraphics = New PlaneSectionGraphics(PLaneTypeNames.YZ, txt_vct.Text)
                    projectref.systematic3d.createPlaneCutTriangles()
                    projectref.systematic3d.update3DFEMpost_onlyCutSection(projectref.StageNumber)
                End If
               
            End If

        End If
        ' The form closes on every path, whether or not anything was saved.
        Me.Close()
    End Sub

    Private Sub BTN_cancel_Click(sender As Object, e As EventArgs) Handles BTN_cancel.Click
        Me.Close()
    End Sub

    Private Sub CHK_enable_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_enable.CheckedChanged
        If CHK_enable.Checked = True Then
            GroupBox3.Enabled = True
        Else
            GroupBox3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three buttons, so the label always follows whichever button ends up
    ''' checked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged, RadioButton2.CheckedChanged, RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            LBL_vct.Text = "Xct"
        ElseIf RadioButton2.Checked = True Then
            LBL_vct.Text = "Yct"
        ElseIf RadioButton3.Checked = True Then
            LBL_vct.Text = "Zct"
        End If
    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub LBL_l1_Click(sender As Object, e As EventArgs) Handles LBL_l1.Click

    End Sub

    Private Sub LBL_vct_Click(sender As Object, e As EventArgs) Handles LBL_vct.Click

    End Sub

    Private Sub txt_vct_TextChanged(sender As Object, e As EventArgs) Handles txt_vct.TextChanged

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
End Namespace
