' Checks and stores edits in DGV_GFRP, whose rows mirror the DiamCombos list of the material
' selected in LST_GFRP. Validation checks the text of each edited cell. The validated handler then
' writes column 0 to d and column 1 to fy of the entry at the same row index, and deleting a row
' removes the matching entry. Errors in each handler are caught and dropped.
Imports MOD_GFRP_Material
Namespace DEEPEX2014
    Partial Public Class FRM_StructuralMaterials
        Inherits System.Windows.Forms.Form

        Private Sub DGV_GFRP_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV_GFRP.CellValidating
            Dim MyCol, MyRow As Integer
            Dim MyText As String
            Dim MyValue As Double
            Dim MyMinValue As Double = 0.0

            Try
                MyCol = e.ColumnIndex : MyRow = e.RowIndex
                ' The blank row for new entries is left unchecked until the user types in it.
                If sender.Rows(MyRow).IsNewRow Then Exit Try
                ' The edited text is read from the formatted value, not the stored cell value.
                MyText = e.FormattedValue.ToString

                Select Case MyCol
                    Case 0
                        ' An empty entry in column 0 is replaced by a single space and written
                        ' back, so that column never holds empty text.
                        If MyText = "" Then MyText = " "
                        Me.DGV_GFRP(MyCol, MyRow).Value = MyText
                    Case 1
                        ' Text that cannot be read as a number, or a negative value, is refused.
                        ' Zero passes.
                        If Not Double.TryParse(MyText, MyValue) OrElse MyValue < MyMinValue Then
                            e.Cancel = True
                            ' The throw only leaves the Try early; it is caught below, while
                            ' e.Cancel keeps focus in the cell.
                            Throw New Exception
                        End If
                End Select

            Catch ex As Exception

            End Try

        End Sub

        Private Sub DGV_GFRP_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_GFRP.CellValidated
            Dim MyCol, MyRow As Integer
            Dim MyText As String
            Dim MyMinValue As Double = 0.0
            ' m is the selected material; with nothing selected it is -1 and the write below fails
            ' inside the Try.
            Dim m As Integer = LST_GFRP.SelectedIndex

            Try
                MyCol = e.ColumnIndex : MyRow = e.RowIndex
                MyText = sender(MyCol, MyRow).Value.ToString

                Select Case MyCol
                    Case 0
                        ' A column 0 value of " " from validation cannot pass CDbl, so d keeps its
                        ' previous value.
                        Mgfrp(m).DiamCombos(MyRow).d = CDbl(MyText)
                    Case 1
                        Mgfrp(m).DiamCombos(MyRow).fy = CDbl(MyText)
                End Select

            Catch ex As Exception

            End Try

        End Sub

        Private Sub DGV_GFRP_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_GFRP.UserDeletingRow
            Dim nR, myIndex As Integer

            Dim m As Integer = LST_GFRP.SelectedIndex

            Try

                ' With two rows nR is 1 and the deletion proceeds; with one row or none, nR is 0
                ' or less and the deletion is cancelled.
                nR = sender.Rows.Count - 1

                If nR <= 0 Then
                    e.Cancel = True
                Else
                    myIndex = e.Row.Index
                    ' Removing the entry at the row's index keeps DiamCombos in step with the grid
                    ' rows.
                    Mgfrp(m).DiamCombos.RemoveAt(myIndex)

                End If

            Catch ex As Exception

            End Try

        End Sub

    End Class
End Namespace
