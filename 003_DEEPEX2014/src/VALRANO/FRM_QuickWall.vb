' Lets the user pick which wall section to preview, add gravity wall sections and show or hide
' option panels. The preview index comes from the combo box or the grid's current row, depending
' on the check box, and selects an entry in Project3D.WallSections. New gravity walls are cloned
' from the last one, mirrored into Rtemp and listed in CBX_Wall. VoiceOffForForm is set on load
' and cleared on hide.
Namespace DEEPEX2014
Partial Public Class FRM_QuickWall
    Inherits System.Windows.Forms.Form



    Private Sub CHK_WALL_ELEM_UseDifferentSection_Clicked(sender As Object, e As System.EventArgs) Handles CHK_WALL_ELEM_UseDifferentSection.Click
        If CHK_WALL_ELEM_UseDifferentSection.Checked = True Then
            iSec = CBX_WallElementSection.SelectedIndex
        Else
            iSec = DGR.CurrentRow.Index
        End If

        ' Any drawing error is swallowed, and a negative index (nothing selected) skips drawing
        ' entirely.
        Try
            If iSec >= 0 Then
                DrawWallSectionTemp(Project3D.WallSections(iSec))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBX_WallElementSection_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_WallElementSection.SelectedIndexChanged

        ' Redraws into the WtempI bitmap only in edit-wall-element mode and only while the
        ' different-section option is off.
        If (OptionEditWallElementB = True) Then
            If Not (CHK_WALL_ELEM_UseDifferentSection.Checked = True) Then
                iSec = CBX_WallElementSection.SelectedIndex
                Try
                    If iSec >= 0 Then
                        DrawToWalLToBMP(Project3D.WallSections(iSec), WtempI)
                    End If
                Catch ex As Exception
                End Try
            End If
        End If


    End Sub

    Private Sub BTN_NewRT_Click(sender As System.Object, e As System.EventArgs) Handles BTN_NewRT.Click
        Dim Msg As String
        Dim Style, Response As Integer

        Msg = "Would you like to add a new gravity wall section"
        Style = vbYesNo
        Response = MsgBox(Msg, Style, MyProgName & ":  Note")    ' Display message.

        If Not Response = MsgBoxResult.Yes Then Exit Sub

        Dim prj_3D = Project3D

        ' nS is the count before adding, so it becomes the new section's index: with 2 sections,
        ' the new one is index 2, copied from index 1 and named "Gravity wall 3".
        Dim nS As Integer = Project3D.RT_WallSections.Count

        Dim NewSeg As New RT_Wall
        Project3D.RT_WallSections.Add(NewSeg)

        Copy_RT_Wall(Project3D.RT_WallSections(nS - 1), Project3D.RT_WallSections(nS))

        Project3D.RT_WallSections(nS).Name = "Gravity wall " & (nS + 1).ToString

        Set_RT_WallPath(Project3D.RT_WallSections(nS), Me.WtempI, prj_3D.DesignSections(Me.nDS).ProjectInfo, Project3D)

        Dim FRM_RT As New FRM_RT_Wall(True, True, nS, Me.MyWindex, Me.nDS)

        ' Rtemp gets its own copy and path, so later edits to it do not touch the stored section.
        Copy_RT_Wall(Project3D.RT_WallSections(nS), Rtemp)

        Set_RT_WallPath(Rtemp, Me.WtempI, prj_3D.DesignSections(Me.nDS).ProjectInfo, Project3D)


        Me.CBX_Wall.Items.Add(Project3D.RT_WallSections(nS).Name)
        ' Selecting index nS assumes CBX_Wall holds one item per existing section, in the same
        ' order.
        Me.CBX_Wall.SelectedIndex = nS
        Me.CBX_Wall.Text = Me.CBX_Wall.Items.Item(nS).ToString

    End Sub

    Public Sub Form_loading(sender As Object, e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If

    End Sub

    Private Sub CHK_WallIsInclined_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_WallIsInclined.CheckedChanged
        Me.PAN_BETA_ROT.Visible = Me.CHK_WallIsInclined.Checked
    End Sub

    Private Sub CHK_HasBaseFooting_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasBaseFooting.CheckedChanged
        Me.GRB_Footing.Visible = Me.CHK_HasBaseFooting.Checked
    End Sub

End Class
End Namespace
