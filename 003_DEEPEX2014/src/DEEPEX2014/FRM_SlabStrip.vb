' A modal dialog edits a slab strip's list of segments on a private copy. The constructor clones
' the caller's strip, fills the grid with one row per segment, shows itself modally, and copies
' the result back through the ByRef argument only when OK has set GetVals. Row additions,
' deletions and cell edits change the copy in place, so a grid row index always matches a list
' index.
Imports DEEPEX2014.MOD_SlabStrip
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Public Class FRM_SlabStrip
    Public GetVals As Boolean
    Private MyL As New SlabStrip

    Friend Sub New(ByRef o As SlabStrip)

        ' This call is required by the designer.
        InitializeComponent()
        ' Working on a clone leaves the caller's strip unchanged if the dialog is closed without
        ' OK.
        MyL = o.Clone
        Call UpdateDGV(MyL, DGV)
        ' Execution continues here only once the dialog is hidden by OK or closed.
        Me.ShowDialog()
        If GetVals Then o = MyL.Clone

    End Sub
    Private Sub UpdateDGV(ByRef o As SlabStrip, ByRef D As DataGridView)
        D.Rows.Clear()
        Dim i As Integer = -1
        For Each fil As SlabStripSegment In o.Strips
            i += 1
            D.Rows.Add()
            Call UpdateDVGrow(i, fil, D)
        Next
    End Sub

    Private Sub UpdateDVGrow(ByRef i As Integer, ByRef o As SlabStripSegment, ByRef D As DataGridView)
        ' PlacementType is used as an index into the combo column's items, so it must be within
        ' the item count.
        D(0, i).Value = COL_Placement.Items.Item(o.PlacementType)
        D(1, i).Value = o.GetReinfDescribeTop(Project3D.GeneralInfo)
        D(2, i).Value = o.GetReinfDescribebot(Project3D.GeneralInfo)
        D(3, i).Value = o.L1
        D(4, i).Value = o.L2
    End Sub

    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs before the row leaves the grid. Cancelling when the list removal fails keeps the grid
    ''' and the list the same length.
    ''' </summary>
    Private Sub DGV_DeletedRow(ByVal sender As Object, ByVal e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim i As Integer = e.Row.Index
        Try
            MyL.Strips.RemoveAt(i)
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    Private Sub BTN_SET_NEW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SET_NEW.Click
        Dim RS As New SlabStripSegment
        MyL.Strips.Add(RS)
        Dim e2 As Integer = MyL.Strips.Count
        ' A new segment copies the last one. With three segments, the fourth becomes a clone of
        ' the third. The first segment stays a default one.
        If e2 > 1 Then MyL.Strips(e2 - 1) = MyL.Strips(e2 - 2).Clone
        DGV.Rows.Add()
        e2 -= 1
        Call UpdateDVGrow(e2, MyL.Strips(e2), DGV)
    End Sub

    ''' <summary>
    ''' A value that fails conversion cancels validation, so the user stays in the cell. Columns 1
    ''' and 2 hold descriptions and are not parsed.
    ''' </summary>
    Private Sub DGV_CellValueCommited(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim i As Integer = e.RowIndex
        Dim o As SlabStripSegment = MyL.Strips(i)
        Try
            Select Case e.ColumnIndex
                Case 0 : o.PlacementType = COL_Placement.Items.IndexOf(e.FormattedValue)
                Case 1
                Case 2
                Case 3 : o.L1 = e.FormattedValue
                Case 4 : o.L2 = e.FormattedValue
            End Select
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    Private Sub DGV_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick
        Dim i As Integer = e.RowIndex
        ' Header-cell clicks report row -1.
        If i < 0 Then Exit Sub
        Dim o As SlabStripSegment = MyL.Strips(i)
        Select Case e.ColumnIndex
            Case 1
                Dim f As New FRM_ReinforcementSetList(o.RTOP)
                If f.GetVALS Then

                End If
            Case 2
                Dim f As New FRM_ReinforcementSetList(o.RBOT)
                If f.GetVALS Then

                End If
        End Select

    End Sub
End Class
End Namespace
