' A modal dialog for editing a list of ElementConnector objects. The constructor clones the
' caller's list, fills LST with display names, shows itself, and copies the edited clone back into
' the ByRef argument only when OK set GetVals. Selecting an entry in LST loads its fields into the
' three combo boxes through UpdateFRM. Committed combo selections write back to that entry and
' refresh its name. connectT runs parallel by index to CBX_ITEMTYPE's items, and ItemTags to
' CBX_Item's items, so each pair must be changed together.
Namespace DEEPEX2014
Public Class FRM_ElementConnector
    Public GetVals As Boolean
    Public connectT As New List(Of Integer)
    Dim L As New List(Of ElementConnector)
    Dim ItemTags As New List(Of String)
    ''' <summary>
    ''' Edits run on a clone, so Cancel leaves S untouched. ShowDialog blocks until either button
    ''' hides the form.
    ''' </summary>
    Friend Sub New(ByRef S As List(Of ElementConnector))

        ' This call is required by the designer.
        InitializeComponent()
        ' Must run before LST gets a selection, because that selection triggers UpdateFRM, which
        ' looks up connectT.
        InitTypes()
        ' Add any initialization after the InitializeComponent() call.
        L = ElementConnector.CloneList(S)
        For Each v In L
            LST.Items.Add(v.ReturnName(Project3D))
        Next
        If Not L Is Nothing Then
            If L.Count > 0 Then LST.SelectedIndex = 0
        End If

        Me.ShowDialog()
        If GetVals Then
            S = ElementConnector.CloneList(L)
        End If
    End Sub
    Private Sub InitTypes()
        ' Index k of connectT holds the type code for label k of CBX_ITEMTYPE. For example, "Slab
        ' 3D" at index 2 maps to 120.
        connectT.Add(-1)
        connectT.Add(123)
        connectT.Add(120)
        CBX_ITEMTYPE.Items.Add("Not defined")
        CBX_ITEMTYPE.Items.Add("Strut 3D")
        CBX_ITEMTYPE.Items.Add("Slab 3D")
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Dim i = LST.SelectedIndex
        If i < 0 Then
            Exit Sub
        End If
        L.RemoveAt(i)
        LST.Items.RemoveAt(i)
        Try
            ' Deleting item 2 selects item 1. Deleting item 0 sets -1, which clears the selection
            ' and disables the editing controls.
            LST.SelectedIndex = i - 1

        Catch ex As Exception

        End Try
        If L.Count = 0 Then
            RBTN_Delete1.Enabled = False
            GRB.Enabled = False
        End If

    End Sub

    Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        Dim S As New ElementConnector
        L.Add(S)
        LST.Items.Add(S.ReturnName(Project3D))
    End Sub
    ''' <summary>
    ''' Entry 0 is always "Not defined" paired with an empty tag, so combo index k matches ItemTags
    ''' index k. An unrecognised type leaves only that entry.
    ''' </summary>
    Private Sub UpdateCBXItems(ByRef c As ComboBox, ByRef ItemType As Integer, ByRef P3 As Project3D_Deep)

        c.Items.Clear()
        c.Items.Add("Not defined")
        ItemTags.Clear()
        ItemTags.Add("")

        Select Case ItemType

            Case 123
                'struts 
                For Each strut In P3.Struts3D
                    c.Items.Add(strut.Name)
                    ItemTags.Add(strut.Tag)
                Next
            Case 120
                'slabs
                For Each slab In P3.Slabs3D
                    c.Items.Add(slab.Name)
                    ItemTags.Add(slab.Tag)
                Next
            Case Else

        End Select
    End Sub

    Private Sub CBX_ITEMTYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ITEMTYPE.SelectedIndexChanged
        ' This also fires when UpdateFRM sets the type index, so CBX_Item is repopulated before
        ' UpdateFRM picks an item from it.
        UpdateCBXItems(CBX_Item, connectT.Item(CBX_ITEMTYPE.SelectedIndex), Project3D)
    End Sub

    Private Sub CBX_ITEMTYPE_SelectCommited(sender As Object, e As EventArgs) Handles CBX_ITEMTYPE.SelectionChangeCommitted
        Dim i = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j = CBX_ITEMTYPE.SelectedIndex
        Dim C1 As Integer = L.Item(i).ConnectedItemType
        ' A selected index of -1 is clamped to 0, which maps to code -1.
        j = Math.Max(j, 0)
        L.Item(i).ConnectedItemType = connectT.Item(j)
        ' A tag chosen for the old type would not exist in the new item list, so it is reset to
        ' empty.
        If Not (C1 = L.Item(i).ConnectedItemType) Then
            L.Item(i).ConnectionItemTag = ""
            CBX_Item.SelectedIndex = 0
        End If
        LST.Items(i) = L.Item(i).ReturnName(Project3D)
    End Sub

    Private Sub UpdateFRM(ByRef o As ElementConnector)
        ' A type code or tag that is not found gives -1, and the form falls back to entry 0, "Not
        ' defined".
        Dim j = connectT.IndexOf(o.ConnectedItemType)
        j = Math.Max(j, 0)
        CBX_ITEMTYPE.SelectedIndex = j

        j = ItemTags.IndexOf(o.ConnectionItemTag)
        j = Math.Max(j, 0)
        CBX_Item.SelectedIndex = j

        ' TYPE is used directly as the combo index, so it must lie within CBX_TYPE's item range.
        CBX_TYPE.SelectedIndex = o.TYPE

    End Sub
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim i = LST.SelectedIndex
        If i < 0 Then
            GRB.Enabled = False
            RBTN_Delete1.Enabled = False
        Else
            GRB.Enabled = True
            RBTN_Delete1.Enabled = True

            UpdateFRM(L.Item(i))
        End If
    End Sub

    Private Sub CBX_Item_SelectionCommitted(sender As Object, e As EventArgs) Handles CBX_Item.SelectionChangeCommitted
        Dim i = LST.SelectedIndex
        If i < 0 Then Exit Sub
        ' Index 0, or no selection, stores the empty tag.
        L.Item(i).ConnectionItemTag = ItemTags.Item(Math.Max(CBX_Item.SelectedIndex, 0))
        LST.Items(i) = L.Item(i).ReturnName(Project3D)
    End Sub

    Private Sub CBX_TYPE_SelectedVa(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectionChangeCommitted
        Dim i = LST.SelectedIndex
        If i < 0 Then Exit Sub
        ' This is the inverse of UpdateFRM: the combo index itself is stored as TYPE.
        L.Item(i).TYPE = CBX_TYPE.SelectedIndex
    End Sub
End Class
End Namespace
