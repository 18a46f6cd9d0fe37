' Event handlers for the tunnel wizard form. Edits to the sequential-excavation geometry boxes are
' checked as they lose focus, and valid values trigger drawSEMsketches to redraw the previews.
' Invalid values show a message and put focus back on the box. Combo boxes switch matching tab
' pages and preview images, and the edit buttons open section or profile editors and then refresh
' the combos. OK builds the tunnels, sets GetVals and closes the form, and several handlers skip
' redrawing until HasInitialized is set.
Imports MOD_SegmentalLining
Namespace DEEPEX2014
Partial Public Class Tunnel_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by all SEM length boxes, so the sender is late bound and its text is converted
    ''' implicitly in each comparison. Only the rockbolt depth has an extra bound, Hb + H: with Hb =
    ''' 2 and H = 5, an entry of 8 is reset to 7 with a warning, then the sketch is redrawn.
    ''' </summary>
    Private Sub SEM_Length_Validated(sender As Object, e As System.EventArgs) Handles TXT_SEM_rockboltDepth.Validated, TXT_SEM_HS_Hb.Validated, TXT_SEM_HS_Wb.Validated, TXT_SEM_HS_H.Validated, TXT_SEM_HS_W.Validated, TXT_SEM_Seq_s_h1.Validated, TXT_SEM_Seq_d_h2.Validated, TXT_SEM_Seq_d_h1.Validated, TXT_SEM_Lrb.Validated, TXT_SEM_Srb.Validated
        ' IsNumeric is tested first so the implicit conversion in the following comparison cannot
        ' fail on text such as "abc".
        If IsNumeric(sender.text) Then
            If sender.text > 0 Then
                If TXT_SEM_rockboltDepth.Name = sender.name Then
                    Dim hb As Double = TXT_SEM_HS_Hb.Text
                    Dim h As Double = TXT_SEM_HS_H.Text
                    If TXT_SEM_rockboltDepth.Text > hb + h Then
                        TXT_SEM_rockboltDepth.Text = hb + h
                        MsgBox("value should be smaller than " & hb + h, MsgBoxStyle.Critical)
                        drawSEMsketches()
                    Else
                        drawSEMsketches()
                    End If
                Else
                    drawSEMsketches()
                End If
            Else
                MsgBox("wrong value. add a positive numerical value.", MsgBoxStyle.Critical)
                sender.Select()
            End If
        Else
            MsgBox("wrong value. add a positive numerical value.", MsgBoxStyle.Critical)
            sender.Select()
        End If
    End Sub

    ''' <summary>
    ''' Despite its name this runs on Validated, not TextChanged.
    ''' </summary>
    Private Sub SEM_Nrb_TextChanged(sender As Object, e As System.EventArgs) Handles TXT_SEM_Nrb.Validated
        If IsNumeric(sender.text) Then
            Dim int As Integer
            ' And does not short-circuit, so both tests run; "2.5" passes the first but fails
            ' TryParse and is rejected as a non-integer.
            If sender.text > 0 And Int32.TryParse(sender.text, int) Then
                drawSEMsketches()
            Else
                MsgBox("wrong value. add a positive integer value.", MsgBoxStyle.Critical)
                sender.Select()
            End If
        Else
            MsgBox("wrong value. add a positive integer value.", MsgBoxStyle.Critical)
            sender.Select()
        End If
    End Sub
    ''' <summary>
    ''' Zero is accepted as a special case and skips the curvature check. Otherwise the radius 1/k
    ''' must exceed half the width W: with W = 10, k = 0.15 gives 6.67 &gt; 5 and passes, while k =
    ''' 0.25 gives 4 and is rejected with the limit 2/W = 0.2.
    ''' </summary>
    Private Sub SEM_ki_Validated(sender As Object, e As System.EventArgs) Handles TXT_SEM_HS_Ki.Validated
        If IsNumeric(sender.text) Then
            If sender.text >= 0 Then
                ' Or does not short-circuit, so 1 / 0 is evaluated when k is zero; in floating
                ' point this gives infinity rather than an error.
                If sender.text = 0 Or 1 / sender.text > TXT_SEM_HS_W.Text / 2 Then
                    drawSEMsketches()
                Else
                    MsgBox("k value must be smaller than " & 2 / TXT_SEM_HS_W.Text, MsgBoxStyle.Critical)
                    sender.Select()
                End If
            Else
                MsgBox("wrong value. add a positive numerical value.", MsgBoxStyle.Critical)
                sender.Select()
            End If
        Else
            MsgBox("wrong value. add a positive numerical value.", MsgBoxStyle.Critical)
            sender.Select()
        End If

    End Sub
    ''' <summary>
    ''' Like Ki, zero skips the check. Otherwise the radius 1/k must exceed half the distance
    ''' between the wall top and bench corners, b2. With Wb = 12, W = 10 and Hb = 2, b2 = sqrt(1 +
    ''' 4) / 2 ≈ 1.118, so k must stay below about 0.894.
    ''' </summary>
    Private Sub SEM_kb_Validated(sender As Object, e As System.EventArgs) Handles TXT_SEM_HS_Kb.Validated
        If IsNumeric(sender.text) Then
            If sender.text >= 0 Then
                If sender.text = 0 Then
                    drawSEMsketches()
                Else
                    'so that boundary curves do not intersect
                    Dim b1 As Double = 0
                    If TXT_SEM_HS_Ki.Text > 0 Then b1 = 1 / TXT_SEM_HS_Ki.Text - Math.Sqrt(1 / TXT_SEM_HS_Ki.Text ^ 2 - (TXT_SEM_HS_W.Text / 2) ^ 2)
                    Dim b2 As Double = Math.Sqrt((TXT_SEM_HS_Wb.Text / 2 - TXT_SEM_HS_W.Text / 2) ^ 2 + (TXT_SEM_HS_Hb.Text) ^ 2) / 2
                    If 1 / sender.text > b2 Then
                        drawSEMsketches()
                    Else
                        MsgBox("k value must be smaller than " & 1 / b2, MsgBoxStyle.Critical)
                        sender.Select()
                    End If
                End If
            Else
                MsgBox("wrong value. add a positive numerical value.", MsgBoxStyle.Critical)
                sender.Select()
            End If
        Else
            MsgBox("wrong value. add a positive numerical value.", MsgBoxStyle.Critical)
            sender.Select()
        End If

    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Tunnels are added before GetVals is set, so the caller sees GetVals as True only after the
    ''' OK path has run. Cancel closes without setting it.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNOk.Click
        'ADD SEGMENTAL TUNNELS BASED ON THE USER INPUT.
        addTunnels()
        If CHK_include3DFEM.Checked = True Then add3Dtunnel()
        'return that values have been set
        GetVals = True
        Close()
    End Sub

    Private Sub BTN_TBM_EDITSECTION_Click(sender As Object, e As EventArgs) Handles BTN_TBM_EDITSECTION.Click
        ' With no selection SelectedIndex is -1, so Math.Max opens the editor at the first
        ' section. After the dialog closes the combos are rebuilt to show any edits.
        Dim idx As Integer = Math.Max(0, CBX_TBM_finallining.SelectedIndex)
        Dim frm = New FRM_liningSections(idx)
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub CBX_tunnelType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_tunnelType.SelectedIndexChanged
        'change the page based on the selection of the tunnel construction
        TAB_tunneltype.SelectedIndex = CBX_tunnelType.SelectedIndex
    End Sub

    ''' <summary>
    ''' Picks the side-view picture from two inputs: the construction method (0 or 1) and whether 3D
    ''' FEM is included. CHK_include3DFEM_CheckedChanged repeats the same mapping, so both must be
    ''' changed together.
    ''' </summary>
    Private Sub CBX_TBM_constructionMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TBM_constructionMethod.SelectedIndexChanged
        'change the page based on the selection of the tunnel construction
        TAB_tbm.SelectedIndex = CBX_TBM_constructionMethod.SelectedIndex
        If CBX_TBM_constructionMethod.SelectedIndex = 0 Then
            If CHK_include3DFEM.Checked Then
                pic_tbm_side.Image = My.Resources.TBMtunnelwiz4
                pic_tbm_side.SizeMode = PictureBoxSizeMode.Zoom
            Else
                pic_tbm_side.Image = My.Resources.TBMtunnelwiz2
                pic_tbm_side.SizeMode = PictureBoxSizeMode.Zoom
            End If
        ElseIf CBX_TBM_constructionMethod.SelectedIndex = 1 Then
            If CHK_include3DFEM.Checked Then
                pic_tbm_side.Image = My.Resources.TBMtunnelwiz3
                pic_tbm_side.SizeMode = PictureBoxSizeMode.Zoom
            Else
                pic_tbm_side.Image = My.Resources.TBMtunnelwiz1
                pic_tbm_side.SizeMode = PictureBoxSizeMode.Zoom
            End If
        End If
    End Sub

    Private Sub BTN_HDD_editsection_Click(sender As Object, e As EventArgs) Handles BTN_HDD_editsection.Click
        Dim idx As Integer = Math.Max(0, CBX_HDD_pipesection.SelectedIndex)
        Dim frm = New FRM_liningSections(idx)
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub CBX_SEM_shape_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SEM_shape.SelectedIndexChanged
        TAB_SEM_shape.SelectedIndex = CBX_SEM_shape.SelectedIndex
        ' The guard stops drawing while the form is still being filled, when setting combo values
        ' also raises this event.
        If HasInitialized Then drawSEMsketches()
    End Sub

    Private Sub CBX_SEM_constructiontype_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SEM_constructiontype.SelectedIndexChanged
        TAB_SEM_constructiontype.SelectedIndex = CBX_SEM_constructiontype.SelectedIndex
        If HasInitialized Then drawSEMsketches()
    End Sub

    ''' <summary>
    ''' Choice 0 shows the first excavation-step page and disables the tabs. Choice n &gt; 0 shows
    ''' page n - 1, so choices 0 and 1 both display page 0.
    ''' </summary>
    Private Sub CBX_SEM_SH_ExcSteps_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SEM_SH_ExcSteps.SelectedIndexChanged
        If CBX_SEM_SH_ExcSteps.SelectedIndex = 0 Then
            TAB_SEM_excsteps.SelectedIndex = 0
            TAB_SEM_excsteps.Enabled = False
        Else
            TAB_SEM_excsteps.Enabled = True
            TAB_SEM_excsteps.SelectedIndex = CBX_SEM_SH_ExcSteps.SelectedIndex - 1
        End If
        If HasInitialized Then drawSEMsketches()
    End Sub

    Private Sub CHK_useRockbolts_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_useRockbolts.CheckedChanged
        'show or hide the use rockbolt option
        If CHK_useRockbolts.Checked Then
            GRB_rockbolt.Enabled = True
        Else
            GRB_rockbolt.Enabled = False
        End If
        If HasInitialized Then drawSEMsketches()
    End Sub

    Private Sub BTN_SEM_editLiningSection_Click(sender As Object, e As EventArgs) Handles BTN_SEM_editLiningSection.Click
        Dim idx As Integer = Math.Max(0, CBX_SEM_liningsection.SelectedIndex)
        Dim frm = New FRM_liningSections(idx)
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub BTN_SEM_editRockboltSection_Click(sender As Object, e As EventArgs) Handles BTN_SEM_editRockboltSection.Click
        Dim frm = New FRM_Tiebacks(0, nDesignSection, 0)
        frm.Dispose()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    ''' <summary>
    ''' Item 0 is "Not selected" and item 1 is "Automatically select or generate", so template i in
    ''' RINGTEMPLATES sits at combo index i + 2. CBX_RingTemplate_SelectedIndexChanged relies on
    ''' this offset.
    ''' </summary>
    Private Sub UpdateRingTemplates(ByRef P3 As Project3D_Deep, ByRef c As ComboBox)
        c.Items.Clear()
        c.Items.Add("Not selected")
        c.Items.Add("Automatically select or generate")
        For Each RT As TunnelRingTemplate In P3.TunnelData.RINGTEMPLATES
            c.Items.Add(RT.NAME)
        Next

    End Sub

    Private Sub CBX_RingTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RingTemplate.SelectedIndexChanged

        Dim done = False
        Select Case CBX_RingTemplate.SelectedIndex
            Case 0 'Nothing
                TXT_TBM_radius.Enabled = True
            Case 1 'Automatically select or generate
                TXT_TBM_radius.Enabled = True
                done = True
            ' Choosing a fixed template locks the radius box and fills it with half the template
            ' diameter D. The cracking option is shown for every choice except "Not selected".
            Case Else
                TXT_TBM_radius.Enabled = False
                Dim R As TunnelRingTemplate = Project3D.TunnelData.RINGTEMPLATES.Item(CBX_RingTemplate.SelectedIndex - 2)
                TXT_TBM_radius.Text = R.D / 2
                done = True
        End Select

        CHK_ConsiderCracking.Visible = done

    End Sub

    ''' <summary>
    ''' Item 0 is "Not selected", so profile i in TBMPROFILES is at combo index i + 1.
    ''' </summary>
    Private Sub UpdateTBMlist(ByRef c As ComboBox, ByRef val As TunnelSegmentSectionHolder)
        c.Items.Clear()
        c.Items.Add("Not selected")
        For Each R In val.TBMPROFILES
            c.Items.Add(R.Name)
        Next
    End Sub
    Private Sub BTN_TBM_ADD_EDIT_Click(sender As Object, e As EventArgs) Handles BTN_TBM_ADD_EDIT.Click

        ' The combo index minus the "Not selected" entry gives the profile index; a value below
        ' zero means no profile is chosen.
        Dim idx As Integer = CBX_TBM.SelectedIndex - 1
        Dim profileTag As String
        If idx >= 0 Then profileTag = valTD.TBMPROFILES.Item(idx).TAG

        'open a tbm section form
        Dim frm = New FRM_TBMprofiles(valTD.TBMPROFILES, idx)
        If frm.GetVals = True Then
            UpdateTBMlist(CBX_TBM, valTD)
            'change idx to the newly added

            idx = TBMprofile.ReturnIndexFromTag(valTD.TBMPROFILES, profileTag)

            CBX_TBM.SelectedIndex = idx + 1
        End If

    End Sub

    Private Sub CHK_Fire_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Fire.CheckedChanged
        PAN_FIRE.Visible = CHK_Fire.Checked
    End Sub

    ''' <summary>
    ''' Asks only when the design section is not already using FEM; a No answer leaves it unchanged.
    ''' DS is ByRef, so the caller's section gets the new flag.
    ''' </summary>
    Private Sub SwitchToFEM(ByRef DS As DesignSection)
        If DS.UseFE = False Then
            Dim S As String = "Tunnel loads are calculated with the FEM method only. Would you like to switch to the FEM?"
            If MsgBox(S, MsgBoxStyle.YesNo, MyProgName & ": Analysis Type") = MsgBoxResult.Yes Then
                DS.UseFE = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The collision option is offered only when an entry other than the first is chosen.
    ''' </summary>
    Private Sub CBX_TRAIN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TRAIN.SelectedIndexChanged
        If CBX_TRAIN.SelectedIndex > 0 Then
            CHK_TRAIN_COLLISION.Visible = True
        Else
            CHK_TRAIN_COLLISION.Visible = False
        End If
    End Sub

    Private Sub Panel4_Paint(sender As Object, e As PaintEventArgs) Handles PNL_3DFEMtbm.Paint

    End Sub

    ''' <summary>
    ''' The 3D FEM panel is shown only while the box is checked. The side-view picture is then
    ''' chosen again, because the image depends on this box as well as on the construction method.
    ''' </summary>
    Private Sub CHK_include3DFEM_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_include3DFEM.CheckedChanged
        If CHK_include3DFEM.Checked Then 'show 3D FEM options
            PNL_3DFEMtbm.Visible = True
        Else
            PNL_3DFEMtbm.Visible = False
        End If
        If CBX_TBM_constructionMethod.SelectedIndex = 0 Then
            If CHK_include3DFEM.Checked Then
                pic_tbm_side.Image = My.Resources.TBMtunnelwiz4
                pic_tbm_side.SizeMode = PictureBoxSizeMode.Zoom
            Else
                pic_tbm_side.Image = My.Resources.TBMtunnelwiz2
                pic_tbm_side.SizeMode = PictureBoxSizeMode.Zoom
            End If
        ElseIf CBX_TBM_constructionMethod.SelectedIndex = 1 Then
            If CHK_include3DFEM.Checked Then
                pic_tbm_side.Image = My.Resources.TBMtunnelwiz3
                pic_tbm_side.SizeMode = PictureBoxSizeMode.Zoom
            Else
                pic_tbm_side.Image = My.Resources.TBMtunnelwiz1
                pic_tbm_side.SizeMode = PictureBoxSizeMode.Zoom
            End If
        End If
    End Sub


End Class
End Namespace
