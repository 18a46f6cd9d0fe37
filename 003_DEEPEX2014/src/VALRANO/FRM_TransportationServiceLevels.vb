' A modal dialog for editing a list of transport service levels in a grid. The constructor copies
' the caller's list, fills the grid from the copy and blocks in ShowDialog. When the dialog
' closes, the edited copy replaces the caller's list only if OK was pressed. Row deletions and
' colour picks act on the copy right away, while the other grid edits reach it only through
' SavePoints on OK.
Imports DEEPEX2014.MOD_RoutingTransportation

Namespace DEEPEX2014
Public Class FRM_TransportationServiceLevels
    ''' <summary>
    ''' Only the OK handler sets this, and the constructor reads it after ShowDialog returns to
    ''' decide whether to write back.
    ''' </summary>
    Public GETVALS As Boolean
    ''' <summary>
    ''' Working copy of the caller's list, where grid row i stands for item i.
    ''' </summary>
    Friend TransportAvailale As New List(Of TransportAccessServiceLevel)
    ''' <summary>
    ''' ByRef lets the constructor replace the caller's list with a new clone, so the whole edit
    ''' happens inside construction.
    ''' </summary>
    Friend Sub New(ByRef o As List(Of TransportAccessServiceLevel))
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        TransportAvailale = TransportAccessServiceLevel.CloneList(o)
        LoadPoints()
        Me.ShowDialog()
        ' Hide ends the modal ShowDialog, so execution resumes here after either button.
        If GETVALS Then o = TransportAccessServiceLevel.CloneList(TransportAvailale)
    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Setting the flag before hiding means the constructor sees it once ShowDialog returns.
        GETVALS = True
        Call SavePoints()
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GETVALS stays False, so the caller's list is left as it was.
        Me.Hide()
    End Sub

    Private Sub CBX_AccesMode_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Column order 0 to 7 here must match what SavePoints reads back.
    ''' </summary>
    Sub LoadPoints()
        For i As Integer = 0 To TransportAvailale.Count - 1
            DGV_SourcePoints.Rows.Add()
            DGV_SourcePoints.Item(0, i).Value = TransportAvailale(i).Name
            ' An AccessMode other than these three leaves column 1 empty.
            Select Case TransportAvailale(i).AccessMode
                Case accessModeEnum.Walking
                    DGV_SourcePoints.Item(1, i).Value = "Walking"
                Case accessModeEnum.Car
                    DGV_SourcePoints.Item(1, i).Value = "Car"
                Case accessModeEnum.Bus
                    DGV_SourcePoints.Item(1, i).Value = "Bus"
            End Select

            DGV_SourcePoints.Item(2, i).Value = TransportAvailale(i).TimeLimitMin
            DGV_SourcePoints.Item(3, i).Value = TransportAvailale(i).PeopleServed
            DGV_SourcePoints.Item(4, i).Value = TransportAvailale(i).NumberOfAccessPoints
            DGV_SourcePoints.Item(5, i).Value = TransportAvailale(i).AnnualCostBenefit
            DGV_SourcePoints.Item(6, i).Value = TransportAvailale(i).AnnualCostBenefitTotal

            ' The colour itself lives on the item, and the cell only shows it as a back colour.
            DGV_SourcePoints.Item(7, i).Value = "Color"
            DGV_SourcePoints.Item(7, i).Style.BackColor = TransportAvailale(i).MyColor

        Next
    End Sub
    Sub SavePoints()
        For i As Integer = 0 To DGV_SourcePoints.Rows.Count - 1
            ' Skips the grid's blank placeholder row for new entries.
            If DGV_SourcePoints.Rows(i).IsNewRow = False Then
                ' A row with any of its first four cells empty is skipped, so its item keeps its
                ' earlier values.
                If DGV_SourcePoints.Item(0, i).Value IsNot Nothing And
                   DGV_SourcePoints.Item(1, i).Value IsNot Nothing And
                   DGV_SourcePoints.Item(2, i).Value IsNot Nothing And
                   DGV_SourcePoints.Item(3, i).Value IsNot Nothing Then

                    TransportAvailale(i).Name = DGV_SourcePoints.Item(0, i).Value

                    ' Text other than these three leaves AccessMode unchanged.
                    Select Case DGV_SourcePoints.Item(1, i).Value
                        Case "Walking"
                            TransportAvailale(i).AccessMode = accessModeEnum.Walking
                        Case "Car"
                            TransportAvailale(i).AccessMode = accessModeEnum.Car
                        Case "Bus"
                            TransportAvailale(i).AccessMode = accessModeEnum.Bus
                    End Select

                    TransportAvailale(i).TimeLimitMin = DGV_SourcePoints.Item(2, i).Value
                    TransportAvailale(i).PeopleServed = DGV_SourcePoints.Item(3, i).Value
                    TransportAvailale(i).NumberOfAccessPoints = DGV_SourcePoints.Item(4, i).Value
                    TransportAvailale(i).AnnualCostBenefit = DGV_SourcePoints.Item(5, i).Value
                    TransportAvailale(i).AnnualCostBenefitTotal = DGV_SourcePoints.Item(6, i).Value
                    ' Level is renumbered from grid position, so rows 0, 1 and 2 get levels 1, 2
                    ' and 3.
                    TransportAvailale(i).Level = i + 1

                End If
            End If
        Next
    End Sub
    Private Sub DGV_SourcePoints_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_SourcePoints.UserDeletingRow
        ' Rows map to list items by index, so the deleted row's item goes with it.
        If e.Row.Index >= 0 AndAlso e.Row.Index < TransportAvailale.Count Then TransportAvailale.RemoveAt(e.Row.Index)
    End Sub

    Private Sub FRM_TransportationServiceLevels_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub DGV_SourcePoints_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_SourcePoints.CellContentClick
        Select Case e.ColumnIndex
            Case 7
                ' Ignores header clicks (index -1) and rows that have no matching list item.
                If e.RowIndex < 0 OrElse e.RowIndex >= TransportAvailale.Count Then Exit Select
                Using tmpColor As New ColorDialog
                    ' The dialog opens on the item's current colour and changes the item only if
                    ' the user confirms with OK.
                    tmpColor.Color = TransportAvailale(e.RowIndex).MyColor

                    If tmpColor.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        TransportAvailale(e.RowIndex).MyColor = tmpColor.Color
                    End If
                End Using

        End Select
    End Sub
End Class
End Namespace
