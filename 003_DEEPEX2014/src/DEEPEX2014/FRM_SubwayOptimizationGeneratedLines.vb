' Shows generated lines in a grid, one row per cost entry with a check column, and opens itself
' modally from the constructor. The caller reads FRM_checked once New returns: OK copies each
' row's check state into it, and Cancel sets every entry False.
Namespace DEEPEX2014
Public Class FRM_SubwayOptimizationGeneratedLines
    Public FRM_checked As List(Of Boolean) = New List(Of Boolean)

    Public Sub New(ByRef costs As List(Of Double), ByRef stations As List(Of Integer), ByRef names As List(Of String), ByRef smoothed As List(Of Boolean))

        InitializeComponent()

        ' The costs count sets the row count, so names, stations and smoothed need at least as
        ' many items.
        For i = 0 To costs.Count - 1
            FRM_checked.Add(True)
            Sub_Al_DGV.Rows.Add()
            Sub_Al_DGV.Item(0, i).Value = names(i)
            Sub_Al_DGV.Item(1, i).Value = stations(i)
            ' A cost of -12.5 is shown as 12.5.
            Sub_Al_DGV.Item(2, i).Value = Math.Abs(costs(i))
            Sub_Al_DGV.Item(3, i).Value = smoothed(i).ToString
            Sub_Al_DGV.Item(4, i).Value = True
            ' The Tag keeps the entry's list index, and OK uses it to write each row's state back
            ' to the matching FRM_checked slot.
            Sub_Al_DGV.Rows(i).Tag = i
        Next i

        ' ShowDialog blocks until a button hides the form.
        Me.ShowDialog()
    End Sub

    Private Sub BTN_OK1_Click(sender As Object, e As EventArgs) Handles BTN_OK1.Click

        '' Button Okay clicked
        For i = 0 To FRM_checked.Count - 1
            If Sub_Al_DGV.Item(4, i).Value = True Then
                FRM_checked(CInt(Sub_Al_DGV.Rows(i).Tag)) = True
            Else
                FRM_checked(CInt(Sub_Al_DGV.Rows(i).Tag)) = False
            End If
        Next

        Me.Hide()


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        '' Cancel button clicked

        For i = 0 To FRM_checked.Count - 1
            FRM_checked(i) = False
        Next
        Me.Hide()
    End Sub


End Class
End Namespace
