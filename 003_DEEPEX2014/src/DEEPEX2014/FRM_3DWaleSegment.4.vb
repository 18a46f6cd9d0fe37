' Event handlers for a form that edits one wale segment held in WLS, with project data read from
' Project3D. The ListBoxes LST and LST_STDL mirror WLS.LoadingPatterns and WLS.MC_L by index, so
' each add or delete changes the collection and its list together. Many combo box handlers only
' show or hide panels and tab pages based on the selected index. The hydraulic edit button and
' AskToGenerateBrackets open modal dialogs and write their results back into WLS or the project.
Namespace DEEPEX2014
Partial Public Class FRM_3DWaleSegment
    Inherits System.Windows.Forms.Form


    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click
        ' i ends up equal to the current item count, which is the index the new pattern will get.
        ' With two items, i = 2, the label is "Set 3" and index 2 is selected.
        Dim i As Integer = LST.Items.Count - 1
        i += 1
        'Add new element on the list
        WLS.LoadingPatterns.Add(New WaleLoadingPattern)
        Dim str As String = "Set " & i + 1
        LST.Items.Add(str)
        LST.SelectedIndex = i
        ' This reads the pattern at the same index as the list item, so it relies on LST and
        ' WLS.LoadingPatterns having the same length.
        UpdateLoadingPattern(WLS.LoadingPatterns(i))

        GRB_LoadPattern.Enabled = True
        BTN_DEL.Enabled = True

    End Sub

    Private Sub BTN_DEL_Click(sender As Object, e As EventArgs) Handles BTN_DEL.Click
        ' N is the last index. N = 0 means one pattern is left, so both lists are cleared and
        ' Delete is disabled instead of removing by the selected index.
        Dim N As Integer = WLS.LoadingPatterns.Count - 1
        If N = 0 Then
            WLS.LoadingPatterns.Clear()
            LST.Items.Clear()
            BTN_DEL.Enabled = False
            Exit Sub
        End If
        Dim istart As Integer = LST.SelectedIndex
        WLS.LoadingPatterns.RemoveAt(istart)
        LST.Items.RemoveAt(istart)
    End Sub

    Private Sub CBX_VerticalSpacingOpt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_VerticalSpacingOpt.SelectedIndexChanged
        If CBX_VerticalSpacingOpt.SelectedIndex = 1 Then
            PAN_Ly.Visible = True
        Else
            PAN_Ly.Visible = False
        End If
    End Sub

    Private Sub CHK_IsHydraulic_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IsCap.CheckedChanged


    End Sub

    Private Sub CHK_IsHydraulic_Click(sender As Object, e As EventArgs) Handles CHK_IsCap.Click
        If CHK_IsCap.Checked Then
            ' Checking the box refills the section combo for the current section type and selects
            ' its first entry. Unchecking changes nothing.
            UpdateWalerCBX(CBX_WalerSectionType.SelectedIndex)
            CBX_WalerSection.SelectedIndex = 0
        Else
        End If
    End Sub

    Private Sub BTN_EDIT_HYD_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_HYD.Click
        Dim iWL As Integer = CBX_WalerSection.SelectedIndex
        Dim oldname As String = WLS.Name
        ' The hydraulic waler is picked by the section combo's index, so that combo must list
        ' Project3D.HydraulicWalers in the same order.
        Dim HYDCap As HydraulicWale = Project3D.HydraulicWalers(iWL)
        Dim FRM_EDIT As New FRM_3DWaleEdit(WLS, HYDCap)
        Dim dlgRES As DialogResult = FRM_EDIT.ShowDialog()
        If dlgRES = Windows.Forms.DialogResult.OK Then
            ' The edited copy is written back first, so that the pin offset and hydraulic
            ' adjustments that follow use the new values. The hydraulic waler is then looked up
            ' again by WLS.WL_Index, which may differ from iWL after the copy.
            FRM_EDIT.refWLS.CopyTo(WLS, False, Project3D)
            WLS.adjustPinOffsets(Project3D)
            WLS.adjustHydraulics(WLS.HYDwaleSegmentLength(Project3D), WLS.HYDcomponents, Project3D.HydraulicWalers(WLS.WL_Index))
        End If

    End Sub

    Private Sub BTN_AddSTDL_Click(sender As Object, e As EventArgs) Handles BTN_AddSTDL.Click
        LST_STDL.Enabled = True
        TXT_Lstandard.Enabled = True

        Try

            ' A new standard length always starts at 5, in project length units.
            WLS.MC_L.Add(5)
            LST_STDL.SelectedIndex = LST_STDL.Items.Count - 1

            Dim N As Integer = WLS.MC_L.Count - 1

            ' The list shows the value rounded to 3 decimals, followed by the project's length
            ' unit label. Any exception in this handler is ignored.
            LST_STDL.Items.Add(Math.Round(WLS.MC_L.Item(N), 3) & " " & Project3D.GeneralInfo.UnitL)
            LST_STDL.SelectedIndex = N

        Catch ex As Exception

        End Try


    End Sub
    Private Sub BTN_DEL_STDL_Click(sender As Object, e As EventArgs) Handles BTN_DEL_STDL.Click
        Try
            Dim iSel As Integer = LST_STDL.SelectedIndex

            If WLS.MC_L.Count > 0 Then
                WLS.MC_L.RemoveAt(iSel)
                LST_STDL.Items.RemoveAt(iSel)
                ' The selection moves to the previous item, or stays at 0. Deleting index 0
                ' selects the new first item. Errors, such as no selection (index -1), are caught
                ' and ignored.
                LST_STDL.SelectedIndex = Math.Max(0, iSel - 1)
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub TXT_Lstandard_Validated(sender As Object, e As EventArgs) Handles TXT_Lstandard.Validated
        ErrorProvider1.SetError(sender, "")

        Dim str As String

        str = sender.text
        Dim iSel As Integer = LST_STDL.SelectedIndex
        If iSel >= 0 Then
            ' The text is stored through an implicit conversion. It then goes through Math.Round
            ' for display, so "4.12345" is shown as 4.123 with the unit label.
            WLS.MC_L(iSel) = sender.text
            LST_STDL.Items(iSel) = Math.Round(WLS.MC_L(iSel), 3) & " " & Project3D.GeneralInfo.UnitL
        End If
        Me.Invalidate()
    End Sub

    Private Sub LST_STDL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_STDL.SelectedIndexChanged
        Dim i As Integer
        If LST_STDL.SelectedIndex >= 0 Then
            Try
                i = LST_STDL.SelectedIndex
                ' The selected length is loaded into the text box. If the lookup fails, both
                ' controls are disabled instead.
                TXT_Lstandard.Text = WLS.MC_L.Item(i)
                LST_STDL.Enabled = True
                TXT_Lstandard.Enabled = True
            Catch ex As Exception
                LST_STDL.Enabled = False
                TXT_Lstandard.Enabled = False
            End Try


        Else
            TXT_Lstandard.Enabled = False
        End If

    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The flag stays set while the form is loaded and is cleared once the form is hidden.
        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub


    Private Sub CBX_Friction_Mode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_FrictionMode.SelectedIndexChanged
        If CBX_FrictionMode.SelectedIndex > 0 Then
            PAN_delta2.Visible = True
        Else
            PAN_delta2.Visible = False
        End If
        ' Panel7 always has the same visibility as PAN_delta2. Both appear for any friction mode
        ' above index 0.
        Panel7.Visible = PAN_delta2.Visible

    End Sub

    Private Sub CBX_BracingLine_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_BracingLine.SelectedIndexChanged
        ' Index 0 shows the Connect and Extensions tabs and hides the Coordinates tab. Any other
        ' index does the reverse. The Contains checks stop a page from being added twice, and Add
        ' puts re-added pages at the end of the tab order.
        If CBX_BracingLine.SelectedIndex = 0 Then
            TAB_COORD.TabPages.Remove(TabPage_Coord)
            If TAB_COORD.TabPages.Contains(TabPage_Connect) = False Then TAB_COORD.TabPages.Add(TabPage_Connect)
            If TAB_COORD.TabPages.Contains(TabExtensions) = False Then TAB_COORD.TabPages.Add(TabExtensions)
        Else
            TAB_COORD.TabPages.Remove(TabPage_Connect)
            If TAB_COORD.TabPages.Contains(TabPage_Coord) = False Then TAB_COORD.TabPages.Add(TabPage_Coord)
            If TAB_COORD.TabPages.Contains(TabExtensions) Then TAB_COORD.TabPages.Remove(TabExtensions)
        End If
    End Sub


    Private Sub CBX_StartWaler2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_StartWaler2.SelectedIndexChanged
        ' The connection combo appears only for selections past the first three entries, index 3
        ' and above.
        If CBX_StartWaler2.SelectedIndex > 2 Then
            CBX_StartConnect2.Visible = True
        Else
            CBX_StartConnect2.Visible = False
        End If
    End Sub

    Private Sub CBX_EndWaler2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_EndWaler2.SelectedIndexChanged
        If CBX_EndWaler2.SelectedIndex > 2 Then
            CBX_EndConnect2.Visible = True
        Else
            CBX_EndConnect2.Visible = False
        End If
    End Sub


    Private Sub CHK_UseCustomAngle_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCustomAngle.CheckedChanged
        PAN_CustomANG.Visible = CHK_UseCustomAngle.Checked
    End Sub

    Private Sub CBX_WalerSectionType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WalerSectionType.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user changes the selection, not when code sets
    ''' it. A negative index is forced to 0 before the section list is refilled.
    ''' </summary>
    Private Sub CBX_WalerSectionType_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_WalerSectionType.SelectionChangeCommitted
        If CBX_WalerSectionType.SelectedIndex < 0 Then CBX_WalerSectionType.SelectedIndex = 0
        UpdateWalerCBX(CBX_WalerSectionType.SelectedIndex)
        CBX_WalerSection.SelectedIndex = 0
    End Sub

    Private Sub CBX_ExtendStart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ExtendStart.SelectedIndexChanged
        If CBX_ExtendStart.SelectedIndex > 0 Then
            PAN_WalerSTART.Visible = True
        Else
            PAN_WalerSTART.Visible = False
        End If
    End Sub

    Private Sub CBX_ExtendEnd_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ExtendEnd.SelectedIndexChanged
        If CBX_ExtendEnd.SelectedIndex > 0 Then
            PAN_WalerEnd.Visible = True
        Else
            PAN_WalerEnd.Visible = False
        End If
    End Sub

    Private Sub UpdateWalerExtendCBX(ByRef c As ComboBox, ByRef WLS As System.Collections.Generic.List(Of WaleSegment))
        ' "Not selected" takes index 0, so combo index k > 0 refers to segment k - 1 in the passed
        ' list. This matches the > 0 checks in the Extend handlers. The parameter WLS hides the
        ' form's WLS field inside this method.
        c.Items.Clear()
        c.Items.Add("Not selected")
        For Each WAL As WaleSegment In WLS
            c.Items.Add(WAL.Name)
        Next
    End Sub


    Private Sub CBX_OffsetTypeFromWall_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_OffsetTypeFromWall.SelectedIndexChanged
        Dim bUserOffsetFromWall As Boolean = False
        If CBX_OffsetTypeFromWall.SelectedIndex > 0 Then
            bUserOffsetFromWall = True
        End If
        PAN_WALL_OFFSET.Visible = bUserOffsetFromWall


    End Sub

    Private Sub AskToGenerateBrackets(ByRef w As WaleSegment, ByRef iWL As Integer, ByRef P3 As Project3D_Deep, ApplyToAll As Boolean)
        ' Nothing happens unless the segment has a wall offset type above 0 or ApplyToAll is set.
        If w.OffsetFromWallType > 0 Or ApplyToAll Then
            If ApplyToAll = False Then
                ' For a single segment, the prompt appears only when it has no brackets yet.
                If WizardDeepEX3D.WalerHasBrackets(w, P3) = False Then
                    Dim Str As String = "The wale segment does not have any brackets. Would you like to define them with a wizard?"
                    If MsgBox(Str, vbYesNo, MyProgName & ": Generate brackets?") = vbYes Then
                        Dim Fbrack As New FRM_BracketWizard(-1, -1)
                        If Fbrack.GetVals Then
                            Dim Spacing As Double = Fbrack.Spacing
                            ' A negative spacing from the wizard ends the method without
                            ' generating anything. The section index is clamped to at least 0.
                            If Spacing < 0 Then Exit Sub
                            Dim Section As Integer = Math.Max(Fbrack.STRsec, 0)
                            Dim strutStirrups As List(Of Strut3DD) = WizardDeepEX3D.GenerateBracketsOnWaleSegmentToWallSeg(w, iWL, P3, Spacing, Section)
                            ' Generated struts are appended to the project only when the generator
                            ' returns a list.
                            If strutStirrups IsNot Nothing Then P3.Struts3D.AddRange(strutStirrups)
                        End If
                    End If
                End If
            Else
                Dim str As String = "Would you like to generate brackets for walers on this wall perimeter?"
                If MsgBox(str, vbYesNo, MyProgName & ": Generate brackets?") = vbYes Then
                    Dim FBrck As New FRM_BracketWizard(-1, -1)
                    If FBrck.GetVals Then
                        Dim Spacing As Double = FBrck.Spacing
                        If Spacing < 0 Then Exit Sub
                        Dim Section As Integer = Math.Max(FBrck.STRsec, 0)
                        str = "Would you like to generate brackets for only this level?"
                        ' Yes limits generation to walers at this segment's Z on the same wall
                        ' perimeter. No covers the whole perimeter given by WP_Index.
                        If MsgBox(str, vbYesNo, MyProgName & ": Generate brackets?") = vbYes Then
                            WizardDeepEX3D.GenerateBracketsOnAllWalersWithOffset(w.Z, w.WP_Index, P3, Spacing, Section)
                        Else
                            WizardDeepEX3D.GenerateBracketsOnAllWallPerimeter(w.WP_Index, P3, Spacing, Section)
                        End If

                    End If
                End If
            End If
        End If


    End Sub


End Class
End Namespace
