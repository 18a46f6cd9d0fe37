' Lets the user pick a wall segment, or a wall item on a segment, through three chained combo
' boxes for perimeter, segment and item, and returns the chosen tag in the caller's string. The
' constructor fills the perimeter list, preselects the boxes from the incoming tag, shows the form
' modally and writes the selection back only if OK was pressed. Each box's first entry is "Not
' selected", so a box index minus one is the index into the project's lists. Choosing a perimeter
' or segment refills the box below it.
Namespace DEEPEX2014
Public Class FRM_WallSegmentItemSelect

    ''' <summary>
    ''' Set by the constructor: True means the selection goes down to an item inside a segment and
    ''' the item panel is shown; False stops the selection at the segment.
    ''' </summary>
    Dim IsWallItem As Boolean = False
    ''' <summary>
    ''' Set only by OK; Cancel or closing the window leaves it False, so the caller's tag is left as
    ''' it was.
    ''' </summary>
    Public GetVALS As Boolean = False

    ''' <summary>
    ''' ITEM_TAG is ByRef: on OK it is overwritten with the selected tag, or with an empty string
    ''' when a required level is still on its placeholder.
    ''' </summary>
    Friend Sub New(ByVal SelectWallItem As Boolean, ByRef ITEM_TAG As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Must be set before the lists are filled, because the selection handlers fired by
        ' updateFRM read it.
        IsWallItem = SelectWallItem
        ' Add any initialization after the InitializeComponent() call.
        UpdateWallPerList(Project3D, CBX_WP)
        updateFRM(ITEM_TAG, Project3D)
        ' Hide rather than Close ends the modal loop without disposing the form, so GetForm can
        ' still read the combo boxes after ShowDialog returns.
        Me.ShowDialog()
        If (GetVALS = True) Then
            GetForm(ITEM_TAG, Project3D)
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVALS = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CBX_WP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WP.SelectedIndexChanged

        ' Shift past the "Not selected" entry: box index 2 means perimeter 1.
        Dim idx As Integer = CBX_WP.SelectedIndex - 1
        If idx < 0 Then
            CBX_WSEG.Items.Clear()
            CBX_WSEG.Items.Add("Not selected")
            ' With no perimeter chosen, the segment box holds only the placeholder and no item can
            ' be picked.
            PAN_ITEM.Visible = False
        Else
            UpdateWallSegList(Project3D.WallPerimeters(idx), CBX_WSEG)
            ' The item panel is shown only in wall-item mode.
            If IsWallItem Then PAN_ITEM.Visible = True
        End If

    End Sub

    Private Sub CBX_WSEG_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WSEG.SelectedIndexChanged
        If IsWallItem = False Then Exit Sub
        Dim idx3 As Integer = CBX_WP.SelectedIndex - 1
        Dim idx2 As Integer = CBX_WSEG.SelectedIndex - 1
        ' The item list lives on the segment's linked Dx object, found by tag; if there is none,
        ' the item box falls back to the placeholder.
        If idx3 >= 0 AndAlso idx2 >= 0 AndAlso Project3D.GetSegmentDxByTag(Project3D.WallPerimeters(idx3).SEGS(idx2).Tag) IsNot Nothing Then
            UpdateWallItemList(Project3D.WallPerimeters(idx3).SEGS(idx2), CBX_Item, Project3D)
        Else
            CBX_Item.Items.Clear()
            CBX_Item.Items.Add("Not selected")
        End If
        ' Resets to the placeholder whenever the segment changes, so an item from another segment
        ' is not carried over; updateFRM sets the real item afterwards.
        CBX_Item.SelectedIndex = 0
    End Sub

    Private Sub UpdateWallPerList(ByRef P3 As Project3D_Deep, ByRef c As ComboBox)
        c.Items.Clear()
        c.Items.Add("Not selected")
        ' Counter starts at -1 so the labels show zero-based perimeter indexes, e.g. "0: name" at
        ' box index 1.
        Dim counter As Integer = -1
        For Each wp As WallPerimeter In P3.WallPerimeters
            counter = counter + 1
            Dim s As String = CStr(counter) & ": " & wp.Name
            c.Items.Add(s)
        Next
    End Sub

    Private Sub UpdateWallSegList(ByRef wp As WallPerimeter, ByRef c As ComboBox)
        c.Items.Clear()
        c.Items.Add("Not selected")
        Dim counter As Integer = -1
        For Each seg As WallSegment In wp.SEGS
            counter = counter + 1
            Dim s As String = "Segment " & CStr(counter) & ": " & seg.Name
            c.Items.Add(s)
        Next
    End Sub

    Private Sub UpdateWallItemList(ByRef seg As WallSegment, ByRef c As ComboBox, ByRef P3 As Project3D_Deep)
        c.Items.Clear()
        c.Items.Add("Not selected")
        ' Item labels are one-based, unlike the perimeter and segment labels, but box index minus
        ' one still indexes ItemList: "Item 1" sits at box index 1 and maps to ItemList(0).
        Dim counter As Integer = 0
        ' Callers check that this lookup is not Nothing before calling, since the loop reads its
        ' ItemList.
        Dim sdx As DeepExLink.WallSegmentDx = P3.GetSegmentDxByTag(seg.Tag)
        For Each item As DeepExLink.WallItemDx In sdx.ItemList
            counter = counter + 1
            Dim s As String = "Item " & CStr(counter) & ": " & item.Name
            c.Items.Add(s)
        Next
    End Sub

    Private Sub updateFRM(ItemTag As String, ByRef P3 As Project3D_Deep)
        If IsWallItem = True Then
            Dim Tags As New List(Of PairItemSelection)
            ' Tags receives the perimeter, segment and item indexes of the match; only the first
            ' entry is used to preselect.
            Dim items As List(Of DeepExLink.WallItemDx) = P3.GetWallItemsByTag(ItemTag, Tags)
            If items Is Nothing OrElse items.Count = 0 Then
                CBX_WP.SelectedIndex = 0
                CBX_WSEG.SelectedIndex = 0
                CBX_Item.Items.Clear()
                CBX_Item.Items.Add("Not selected")
                CBX_Item.SelectedIndex = 0
            Else
                ' Setting the perimeter index first fires CBX_WP_SelectedIndexChanged, which
                ' fills CBX_WSEG. The segment index on the next line needs that list to exist, and
                ' setting it fires CBX_WSEG_SelectedIndexChanged, which fills CBX_Item.
                CBX_WP.SelectedIndex = Tags(0).Index1 + 1
                CBX_WSEG.SelectedIndex = Tags(0).Index2 + 1
                CBX_Item.SelectedIndex = Tags(0).Index3 + 1
            End If

        Else
            Dim idx3 As Integer = -1
            ' idx3 is relied on to come back as the perimeter that holds the segment; the loop
            ' below then finds the segment's position within that perimeter.
            Dim seg As WallSegment = P3.GetWallSegmentByTag(ItemTag, idx3)
            If Not seg Is Nothing Then
                CBX_WP.SelectedIndex = idx3 + 1
                Dim idx2 As Integer = -1
                For idx As Integer = 0 To P3.WallPerimeters(idx3).SEGS.Count - 1 Step 1
                    If P3.WallPerimeters(idx3).SEGS(idx).Tag = ItemTag Then
                        idx2 = idx
                        Exit For
                    End If
                Next
                CBX_WSEG.SelectedIndex = idx2 + 1
            Else
                CBX_WP.SelectedIndex = idx3 + 1
                Dim idx2 As Integer = -1
                CBX_WSEG.SelectedIndex = idx2 + 1
            End If

        End If


    End Sub

    ''' <summary>
    ''' Reads the boxes back into s and gives an empty string as soon as a needed level is on its
    ''' placeholder; in item mode the tag comes from the segment's Dx ItemList, otherwise from the
    ''' segment itself.
    ''' </summary>
    Private Sub GetForm(ByRef s As String, ByRef P3 As Project3D_Deep)
        Dim idx3 As Integer = CBX_WP.SelectedIndex - 1
        If idx3 < 0 Then
            s = ""
            Exit Sub
        End If
        Dim idx2 As Integer = CBX_WSEG.SelectedIndex - 1
        If idx2 < 0 Then
            s = ""
            Exit Sub
        End If

        If IsWallItem = True Then
            Dim idx1 As Integer = CBX_Item.SelectedIndex - 1
            If idx1 < 0 Then
                s = ""
                Exit Sub
            End If
            Dim sdx As DeepExLink.WallSegmentDx = P3.GetSegmentDxByTag(P3.WallPerimeters(idx3).SEGS(idx2).Tag)
            If sdx Is Nothing Then
                s = ""
                Exit Sub
            End If
            s = sdx.ItemList(idx1).Tag
        Else
            s = P3.WallPerimeters(idx3).SEGS(idx2).Tag
        End If


    End Sub
End Class
End Namespace
