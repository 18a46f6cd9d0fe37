' Edits a list of strut length points in a grid, working on a private copy and writing it back
' into the caller's list only when the dialog closes through OK. The constructor fills the grid
' while IsUpdating suppresses row events, then shows the form modally. Rows the user adds or
' deletes are applied to the copy, so copy index i always matches grid row i. Cancel restores the
' project's next-point counter saved before editing.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_StrutLengthPoints
    Public GetVals As Boolean
    Dim S2 As New List(Of StrutLengthPoint)
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Private IsUpdating As Boolean
    Private OrigStrptNextItem As Integer
    Public Sub New(ByRef S3 As Object)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        COL_POS.HeaderText = COL_POS.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"

        OrigStrptNextItem = Project3D.CounterNextStrutLengthPoint
        IsUpdating = True
        S2.AddRange(S3)
        UpdateFRM(S2, DGV)
        IsUpdating = False
        ShowDialog()
        ' GetVals is set only by OK, so Cancel or closing the window leaves it False and discards
        ' every edit.
        If GetVals = True Then
            GetFRM(S2, DGV)
            S3.Clear()
            S3.AddRange(S2)
            Me.Hide()
        Else
            Project3D.CounterNextStrutLengthPoint = OrigStrptNextItem
        End If

    End Sub
    Private Sub UpdateFRM(ByRef L As List(Of StrutLengthPoint), ByRef D As DataGridView)
        If L.Count > 0 Then
            For i = 0 To L.Count - 1
                D.Rows.Add()
                D(0, i).Value = L(i).ID
                D(1, i).Value = L(i).L
                ' FixityMode serves as an index into the combo column's items; GetFRM maps the
                ' cell text back to that index.
                D(2, i).Value = COL_FixityMode.Items(L(i).FixityMode).ToString
            Next
        End If
    End Sub

    Private Sub DGV_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV.UserAddedRow

        If IsUpdating Then
        Else
            Dim S As New StrutLengthPoint(True)
            S2.Add(S)
        End If
    End Sub
    Private DeletingRowIndex As Integer
    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        ' The index is captured here because the row is already gone when UserDeletedRow fires,
        ' and that handler needs it to remove the matching entry from S2.
        DeletingRowIndex = e.Row.Index
    End Sub
    Private Sub DGV_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV.UserDeletedRow
        If IsUpdating Then
        Else
            Dim n As Integer
            n = DeletingRowIndex
            S2.RemoveAt(n)

        End If
    End Sub
    Private Sub GetFRM(ByRef L As List(Of StrutLengthPoint), ByRef D As DataGridView)

        ' The trailing new-row placeholder has no list entry, so it is skipped. If the cell text
        ' matches no combo item, FixityMode keeps its previous value.
        For i = 0 To D.Rows.Count - 1
            If D.Rows(i).IsNewRow Then
            Else
                L(i).ID = D.Item(0, i).Value
                L(i).L = D.Item(1, i).Value
                For j = 0 To COL_FixityMode.Items.Count - 1
                    If D.Item(2, i).Value = COL_FixityMode.Items(j).ToString Then
                        L(i).FixityMode = j
                        Exit For
                    End If
                Next
            End If
        Next


    End Sub


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
