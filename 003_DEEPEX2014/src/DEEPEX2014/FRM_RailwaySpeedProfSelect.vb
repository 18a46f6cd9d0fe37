' Lets the user add, rename and delete railway speed profiles on a working copy of the caller's
' list. The constructor clones each profile into v, fills the grid and blocks in ShowDialog. The
' caller's list is replaced with fresh clones of v only if OK set GetVals, so Cancel leaves it
' untouched. Grid rows match v one-to-one by index, so adding, editing and deleting must keep both
' in step.
Namespace DEEPEX2014
Public Class FRM_RailwaySpeedProfSelect
    Private v As New List(Of RailwaySpeedProfile)
    Public GetVals As Boolean
    Friend Sub New(ByRef L As List(Of RailwaySpeedProfile))
        InitializeComponent()
        For Each r In L
            v.Add(r.Clone(True))
        Next

        UpdateDGV(v, DGV)
        ' ShowDialog returns once OK or Cancel hides the form, so GetVals is read only after the
        ' user has finished.
        Me.ShowDialog()
        If GetVals Then
            L.Clear()
            For Each r In v
                L.Add(r.Clone(True))
            Next
        End If
    End Sub


    Private Sub BTN_ADD_NEW_Click(sender As Object, e As EventArgs) Handles BTN_ADD_NEW.Click
        Dim r As New RailwaySpeedProfile(True)
        r.SetDefault(Project3D.GeneralInfo.UnitSystem)
        ' With three profiles the new name is "Profile 4", so names can repeat after deletions.
        r.Name = "Profile " & v.Count + 1
        v.Add(r)
        UpdateDGV(v, DGV)
    End Sub

    Private Sub UpdateDGV(ByRef L As List(Of RailwaySpeedProfile), ByRef D As DataGridView)
        D.Rows.Clear()
        Dim i% = -1
        For Each r In L
            i = i + 1
            D.Rows.Add()
            UpdateDGVRow(r, D, i)
        Next
    End Sub
    Private Sub UpdateDGVRow(ByRef O As RailwaySpeedProfile, ByRef D As DataGridView, ByRef i As Integer)
        D.Item(0, i).Value = O.Name
        D.Item(1, i).Value = "Edit"
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        Select Case e.ColumnIndex
            Case 1
                ' The row index is the list index because UpdateDGV adds rows in list order.
                Dim L As RailwaySpeedProfile = v(e.RowIndex)
                Dim F As New FRM_RailwaySpeedProfile(L)
                If F.GetVals Then
                    ' Only the name cell is refreshed, read from L, which is the object held in v.
                    DGV.Item(0, e.RowIndex).Value = L.Name
                End If
                F.Dispose()
        End Select
    End Sub

    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim n As Integer = e.Row.Index
        If n < 0 Then Exit Sub
        If n > v.Count - 1 Then Exit Sub

        ' Removing at the same index keeps v aligned with the rows that remain.
        v.RemoveAt(n)
    End Sub
End Class
End Namespace
