' Keeps the anchor editing form's combo boxes, panels and text boxes in step with the anchor
' chosen in LST_TB, which indexes into STR3D. Fill helpers load combo boxes from project lists,
' usually with a placeholder at index 0, so the selection handlers subtract one to reach the list
' item and store its tag, or a fallback, on the selected anchor. Select helpers go the other way,
' turning a stored tag back into a combo index. Connection-type handlers show or hide the panels
' for each start and end option, and text validators reject input that cannot convert to Double
' before the validated handlers write it back.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Anchors3D
Imports System.ComponentModel
Imports DEEPEX2014.ModMain
Imports DeepExLink

Namespace DEEPEX2014
Partial Public Class FRM_3DAnchors
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' No placeholder entry here, so combo index k is bracing line k; an empty list disables the
    ''' combo so nothing can be picked.
    ''' </summary>
    Private Sub UpdateCBXbracelLine(ByRef B3 As List(Of BracingLine3D), ByRef c As ComboBox)
        c.Items.Clear()
        If B3.Count = 0 Then
            c.Enabled = False
            Exit Sub
        End If
        For k = 0 To B3.Count - 1
            c.Items.Add(B3(k).Name)
        Next
        c.Enabled = True
    End Sub
    ''' <summary>
    ''' Index 0 is "Not attached", so segment item k lands at combo index k+1; GetCBXwallItemByTag
    ''' relies on that offset.
    ''' </summary>
    Private Sub UpdateListOfWallItemsOnCBX(ByRef WSEG As WallSegment, ByRef C As ComboBox)

        Dim a As New List(Of WallItemDx)
        a = WSEG.GetItemList(Project3D)
        C.Items.Clear()
        C.Items.Add("Not attached")

        If a.Count > 0 Then
            For k = 0 To a.Count - 1
                C.Items.Add(a(k).Name)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Falls back to index 0 for a missing segment, an empty item list or a null tag. If no item
    ''' carries the tag, the current selection is left as it is. The match is on tag, ignoring case,
    ''' but the combo entry is then found by name, so duplicate names select the first entry with
    ''' that name.
    ''' </summary>
    Private Sub SelectCBXwallItemByTag(ByRef tag As String, ByRef WSEG As WallSegment, ByRef C As ComboBox)
        If WSEG Is Nothing Then
            C.SelectedIndex = 0
            Exit Sub
        End If
        Dim a As New List(Of WallItemDx)
        a = WSEG.GetItemList(Project3D)

        If a.Count = 0 Then
            C.SelectedIndex = 0
            Exit Sub
        End If

        Dim idx As Integer = -1

        If tag Is Nothing Then
            C.SelectedIndex = 0
            Exit Sub
        End If

        For k = 0 To a.Count - 1
            If tag.ToUpper = a(k).Tag.ToUpper Then
                idx = k
                Exit For
            End If
        Next

        If idx < 0 Then
            Exit Sub
        End If

        For k = 0 To C.Items.Count - 1

            If C.Items(k).ToString = a(idx).Name Then
                C.SelectedIndex = k
                Exit Sub
            End If
        Next

        C.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Undoes the placeholder offset: combo index 3 gives item 2 of the segment list, while index 0
    ''' or -1 gives an empty tag. The combo must have been filled from the same segment.
    ''' </summary>
    Private Function GetCBXwallItemByTag(ByRef WSEG As WallSegment, ByRef C As ComboBox) As String
        Dim a As New List(Of WallItemDx)
        a = WSEG.GetItemList(Project3D)
        If a.Count = 0 Then Return ""
        Dim idx As Integer = C.SelectedIndex - 1
        If idx < 0 Then Return ""
        Return a(idx).Tag
    End Function
    Private Sub CBXattachWallItem(sender As Object, e As System.EventArgs) Handles CBX_AttachToWallItem.Validated

        Dim idx As Integer = LST_TB.SelectedIndex
        If idx < 0 Then Exit Sub
        Dim wp As Integer = CBX_WP1.SelectedIndex
        Dim wseg As Integer = CBX_WSEG1.SelectedIndex
        Dim br As Integer = CBX_BracingLine.SelectedIndex

        ' Both CBX_WP1 and CBX_WSEG1 need a valid selection, otherwise this indexing throws.
        Dim WS As WallSegment = Project3D.WallPerimeters(wp).SEGS(wseg)
        STR3D(idx).AttachToWallItemTag = GetCBXwallItemByTag(WS, CBX_AttachToWallItem)
        ' An empty tag means the anchor is detached; UpdateELev then recalculates with the new
        ' attachment.
        If STR3D(idx).AttachToWallItemTag = "" Then
            STR3D(idx).AttachToWallItem = False
        Else
            STR3D(idx).AttachToWallItem = True
        End If

        UpdateELev(STR3D(idx))


    End Sub
    ''' <summary>
    ''' After the dialog confirms, list box entries are rewritten by position, so LST_TB and STR3D
    ''' must have the same count and order.
    ''' </summary>
    Private Sub BTN_Rename_Click(sender As Object, e As EventArgs) Handles BTN_Rename.Click
        Dim F As New FRM_RenameAnchors3D(STR3D, 0)

        If F.getVals Then
            For k = 0 To STR3D.Count - 1
                Me.LST_TB.Items(k) = STR3D(k).Name
            Next
        End If

    End Sub
    ''' <summary>
    ''' Index 0 is "Not selected", so combo index idx edits plate idx-1, and its text is refreshed
    ''' from the project only when the dialog returns true.
    ''' </summary>
    Private Sub BTN_EditPlate_Click(sender As Object, e As EventArgs) Handles BTN_EditPlate.Click
        Dim idx As Integer = CBX_HeadPlate.SelectedIndex
        If idx <= 0 Then Exit Sub
        Dim F As FRM_BearingPlates
        Dim B As Integer = 0
        F = New FRM_BearingPlates(B, nDesignSection, idx - 1, True)
        If F.GetValues Then
            Me.CBX_HeadPlate.Items(idx) = Project3D.BearingPlates(idx - 1).Name
        End If

    End Sub
    Private Sub UpdateBearingPlateCBX(ByRef C As ComboBox, ByRef B As List(Of BearingPlate))

        C.Items.Clear()
        C.Items.Add("Not selected")
        For k = 0 To B.Count - 1
            C.Items.Add(B(k).Name)
        Next

    End Sub
    Private Sub UpdateSelectedBearingPlateIndex(ByRef A3 As Anchor3D, ByRef B As List(Of BearingPlate), ByRef C As ComboBox)

        ' Adding one skips the placeholder, so a lookup result of -1 selects "Not selected".
        Dim idx As Integer = BearingPlate.ReturnPlateBasedIndexOnTag(B, A3.AttachStartPlateTag) + 1

        C.SelectedIndex = idx

    End Sub
    Private Sub CBX_HeadPlate_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_HeadPlate.SelectedIndexChanged
        Dim idx As Integer = LST_TB.SelectedIndex
        If idx < 0 Then Exit Sub

        Dim cbxSelect As Integer = CBX_HeadPlate.SelectedIndex - 1
        ' The placeholder stores the tag "-1" rather than an empty string.
        If cbxSelect < 0 Then
            STR3D(idx).AttachStartPlateTag = "-1"
            Exit Sub
        End If
        STR3D(idx).AttachStartPlateTag = Project3D.BearingPlates(cbxSelect).TAG

    End Sub
    ''' <summary>
    ''' Mapping: 1 shows the wale segment panel, 2 the node panel and 3 the bracing line panel. 4
    ''' shows the coordinate panels and enables Z. 5 shows the slab panel and the coordinate panels
    ''' but leaves Z disabled. Index 0 hides all of them.
    ''' </summary>
    Private Sub CBX_ConnectionStart_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_ConnectionStart.SelectedIndexChanged

        Dim start_wseg1, start_node1, start_bracingline, start_XYZ, start_slab, end_wseg1, end_node1, end_bracingline As Boolean

        start_slab = False
        start_XYZ = False
        TXT_Z.Enabled = False

        Select Case CBX_ConnectionStart.SelectedIndex
            Case 1 : start_wseg1 = True
            Case 2 : start_node1 = True
            Case 3 : start_bracingline = True
            Case 5 : start_slab = True
                start_XYZ = True
            Case 4 : start_XYZ = True
                TXT_Z.Enabled = True
        End Select

        ' Panels are toggled before the anchor check, so visibility changes even with no anchor
        ' selected; the anchor stores the raw combo index as its type.
        Me.PAN_WALE_SEG1.Visible = start_wseg1
        Me.PAN_WALE_NODE1.Visible = start_node1
        Me.PAN_BRACING_LINE_MAIN.Visible = start_bracingline
        Me.PAN_START_COORD.Visible = start_XYZ
        Me.PAN_START_SLABS3D.Visible = start_slab
        Me.PAN_END_COORD.Visible = start_XYZ

        Dim idx As Integer = LST_TB.SelectedIndex
        If idx < 0 Then Exit Sub
        STR3D(idx).ConnectedAtStartType = CBX_ConnectionStart.SelectedIndex
    End Sub
    ''' <summary>
    ''' Only the waler and node panels are toggled here; the stored end type is the raw combo index.
    ''' </summary>
    Private Sub CBX_ConnectionEnd_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_ConnectionEnd.SelectedIndexChanged
        Dim e_waler, e_node, e_bracingline, start_bracingline As Boolean
        start_bracingline = False
        Select Case CBX_ConnectionEnd.SelectedIndex
            Case 1 : e_waler = True
            Case 2 : e_node = True
            Case 3 : e_bracingline = True
        End Select

        Me.PAN_END_WALER.Visible = e_waler
        Me.PAN_END_NODE1.Visible = e_node

        Dim idx As Integer = LST_TB.SelectedIndex
        If idx < 0 Then Exit Sub
        STR3D(idx).ConnectedAtEndType = CBX_ConnectionEnd.SelectedIndex
    End Sub
    ''' <summary>
    ''' Visibility follows every Checked change, including programmatic ones. The anchor's flag is
    ''' written only on Click, so loading a value into the box does not write back.
    ''' </summary>
    Private Sub CHK_AdjustPrestress_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AdjustPrestress.CheckedChanged
        PAN_PRESTRESS.Visible = CHK_AdjustPrestress.Checked
    End Sub
    Private Sub CHK_AdjustPrestress_Click(sender As Object, e As EventArgs) Handles CHK_AdjustPrestress.Click
        Dim idx As Integer = LST_TB.SelectedIndex
        If idx < 0 Then Exit Sub
        STR3D(idx).IsPrestressed = CHK_AdjustPrestress.Checked

    End Sub
    Private Sub TXT_Prestress_validated(sender As Object, e As EventArgs) Handles TXT_Prestress.Validated

        ' Text becomes Double through late-bound conversion. A bad value, or no anchor selected
        ' (idx -1), throws and is silently ignored.
        ErrorProvider1.SetError(sender, "")
        Try
            Dim VAL As Double
            VAL = sender.text
            Dim idx As Integer = LST_TB.SelectedIndex
            STR3D(idx).Prestress = VAL
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Cancelling keeps focus in the box, so "abc" cannot be left while "2.5" passes.
    ''' </summary>
    Private Sub TXT__Prestress_validating(sender As Object, e As CancelEventArgs) Handles TXT_Prestress.Validating
        Try
            Dim a As String = sender.text
            Dim val As Double = a
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Items are appended without clearing, so this must run once on an empty combo; slab k lands
    ''' at index k+1.
    ''' </summary>
    Private Sub updateSlabOpts(ByRef P As Project3D_Deep)
        CBX_SLAB_START.Items.Add("Not selected")
        Dim s As Slab3D
        For Each s In P.Slabs3D
            CBX_SLAB_START.Items.Add(s.Name)
        Next
    End Sub
    Private Sub UpdateSlabSelections(ByRef a As Anchor3D)
        ' Adding one skips the placeholder, mirroring the minus one in the commit handler.
        Dim idx As Integer = Slab3D.ReturnIndexFromTag(Project3D.Slabs3D, a.StartConnectionItemTag)
        CBX_SLAB_START.SelectedIndex = idx + 1
    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only for user choices, so setting the index in
    ''' UpdateSlabSelections does not write back. The placeholder stores an empty tag.
    ''' </summary>
    Private Sub CBX_SLAB_START_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SLAB_START.SelectionChangeCommitted
        Try

            Dim idx As Integer = CBX_SLAB_START.SelectedIndex - 1
            Dim ida = LST_TB.SelectedIndex

            If idx >= 0 Then
                STR3D(ida).StartConnectionItemTag = Project3D.Slabs3D(idx).Tag
            Else
                STR3D(ida).StartConnectionItemTag = ""
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_InstallTol_validated(sender As Object, e As EventArgs) Handles TXT_InstallTol.Validated

        ErrorProvider1.SetError(sender, "")
        Try
            Dim VAL As Double
            VAL = sender.text
            Dim idx As Integer = LST_TB.SelectedIndex

            ' The new value is stored first. The prompt appears only when it actually changed and
            ' more than one anchor exists, and Yes copies it to every anchor.
            Dim oldvalue As Double = STR3D(idx).InstallTolerance
            STR3D(idx).InstallTolerance = VAL

            If oldvalue = VAL Then Exit Sub
            If STR3D.Count <= 1 Then Exit Sub

            Dim msg As String = "Would you like to apply the same tolerance to all anchors"
            If MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": Apply to all?") = MsgBoxResult.Yes Then
                For k = 0 To STR3D.Count - 1
                    STR3D(k).InstallTolerance = VAL
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Zero passes, but negative or non-numeric text keeps focus in the box.
    ''' </summary>
    Private Sub TXT_InstallTol_validating(sender As Object, e As CancelEventArgs) Handles TXT_InstallTol.Validating
        Try
            Dim a As String = sender.text
            Dim val As Double = a
            If val < 0 Then Throw New Exception("Value must be positive")
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Same logic as the Validated handler, but it also fires when SelectCBXwallItemByTag sets the
    ''' index, so loading an anchor rewrites its attachment and reruns UpdateELev.
    ''' </summary>
    Private Sub CBX_AttachWallItem_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_AttachToWallItem.SelectedValueChanged
        Dim idx As Integer = LST_TB.SelectedIndex
        If idx < 0 Then Exit Sub
        Dim wp As Integer = CBX_WP1.SelectedIndex
        Dim wseg As Integer = CBX_WSEG1.SelectedIndex
        Dim br As Integer = CBX_BracingLine.SelectedIndex

        Dim WS As WallSegment = Project3D.WallPerimeters(wp).SEGS(wseg)
        STR3D(idx).AttachToWallItemTag = GetCBXwallItemByTag(WS, CBX_AttachToWallItem)
        If STR3D(idx).AttachToWallItemTag = "" Then
            STR3D(idx).AttachToWallItem = False
        Else
            STR3D(idx).AttachToWallItem = True
        End If

        UpdateELev(STR3D(idx))

    End Sub

End Class
End Namespace
