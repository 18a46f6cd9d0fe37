' Edits a tunnel lining section's minimum segment offset and its list of load combinations in a
' modal dialog. The constructor works on a clone, fills the text box and grid from it, and blocks
' in ShowDialog until a button hides the form. Each grid row index matches an index in the clone's
' LOADCOMBS list, and the cell and delete handlers write through that index. Only after OK passes
' the number check is the clone copied back to the caller's reference.
Namespace DEEPEX2014
Public Class FRM_TunnelDataOptions
    Public GetVALS As Boolean

    Private val As New TunnelSegmentSectionHolder
    Friend Sub New(ByRef o As TunnelSegmentSectionHolder)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        val = o.Clone
        ' Saves the shared counter so that a cancelled session can undo any change made to it
        ' while the dialog was open.
        Dim co As Integer = SegmentalLiningLoadComb.CounterNextItem

        UpdateFRM(val)


        ShowDialog()


        ' GetVALS is set only by OK. Closing the form any other way counts as cancel, and the
        ' caller's object is left untouched.
        If GetVALS Then
            val.MinSegmentEccentricity = CDbl(TXT_MinOffset.Text)
            o = val.Clone
        Else
            SegmentalLiningLoadComb.CounterNextItem = co
        End If
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' A non-numeric offset keeps the dialog open with the text selected, so CDbl in the
        ' constructor always gets a number.
        If Not IsNumeric(TXT_MinOffset.Text) Then
            TXT_MinOffset.Focus()
            TXT_MinOffset.SelectAll()
            Exit Sub
        End If
        GetVALS = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles BTN_AddNewLC.Click
        Dim lc As New SegmentalLiningLoadComb(True)
        ' The default name follows the list count. For example, with two combinations the new one
        ' is named LC3.
        lc.Name = "LC" & val.LOADCOMBS.Count + 1
        DGV.Rows.Add()
        val.LOADCOMBS.Add(lc)
        UpdateDGVrow(DGV, lc, DGV.Rows.Count - 1)

    End Sub

    Private Sub UpdateFRM(ByRef o As TunnelSegmentSectionHolder)

        TXT_MinOffset.Text = o.MinSegmentEccentricity
        LAB_DX1.Text = Project3D.GeneralInfo.UnitD

        UpdateLCD(DGV, o)

    End Sub



    Private Sub UpdateLCD(ByRef D As DataGridView, ByRef o As TunnelSegmentSectionHolder)
        D.Rows.Clear()
        ' Starting at -1 makes the first row index 0, matching the list order.
        Dim co As Integer = -1
        For Each lc As SegmentalLiningLoadComb In o.LOADCOMBS
            D.Rows.Add()
            co += 1
            UpdateDGVrow(D, lc, co)
        Next
    End Sub

    Private Sub UpdateDGVrow(ByRef D As DataGridView, ByRef o As SegmentalLiningLoadComb, ByRef i As Integer)
        D.Item(0, i).Value = o.Name
        D.Item(1, i).Value = o.IsSLS
        D.Item(2, i).Value = o.IsEQ
        D.Item(3, i).Value = o.DeadLoadFactor
        D.Item(4, i).Value = o.GroundPressure
        D.Item(5, i).Value = o.ImposedLoad
        D.Item(6, i).Value = o.DerailmentCollision
        D.Item(7, i).Value = o.HandlingLoad
        D.Item(8, i).Value = o.TBMramShoe
        D.Item(9, i).Value = o.EQ
    End Sub


    Private Sub DGV_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim i As Integer = e.RowIndex
        Try
            ' A row with no matching list entry throws here, and the edit is refused the same way
            ' as a failed conversion.
            Dim lc As SegmentalLiningLoadComb = val.LOADCOMBS(i)
            ' Column order must match UpdateDGVrow.
            Select Case e.ColumnIndex
                Case 0
                    lc.Name = e.FormattedValue
                Case 1
                    lc.IsSLS = e.FormattedValue
                Case 2
                    lc.IsEQ = e.FormattedValue

                Case 3
                    lc.DeadLoadFactor = e.FormattedValue
                Case 4
                    lc.GroundPressure = e.FormattedValue
                Case 5
                    lc.ImposedLoad = e.FormattedValue
                Case 6
                    lc.DerailmentCollision = e.FormattedValue
                Case 7
                    lc.HandlingLoad = e.FormattedValue

                Case 8
                    lc.TBMramShoe = e.FormattedValue

                Case 9
                    lc.EQ = e.FormattedValue

            End Select
        Catch ex As Exception
            ' Cancelling keeps the user in the cell until the value converts.
            e.Cancel = True
        End Try
    End Sub

    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim i As Integer = e.Row.Index
        If i < 0 Then Exit Sub
        Try
            ' Removes the same index as the row, so the grid and the list stay aligned.
            val.LOADCOMBS.RemoveAt(i)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BTN_SET_DEFAULT_Click(sender As Object, e As EventArgs) Handles BTN_SET_DEFAULT.Click
        val.SetDefaultCombs()
        ' Rebuilds every row, because the defaults replace the list contents.
        UpdateLCD(DGV, val)
    End Sub

End Class
End Namespace
