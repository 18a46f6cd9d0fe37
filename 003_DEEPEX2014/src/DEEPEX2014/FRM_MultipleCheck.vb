' Shows a modal checklist of the given strings with the listed indexes pre-checked, and on OK
' replaces the caller's index list with the checked positions.
Imports Elegant.Ui

Namespace DEEPEX2014
Public Class FRM_MultipleCheck
    Public GetVals As Boolean
    Friend Sub New(ByRef L As List(Of String), ByRef IsChk As List(Of Integer), ByRef MyDescribe As String)

        ' This call is required by the designer.
        InitializeComponent()

        If MyDescribe <> "" Then
            LAB_DESCRIBE.Text = MyDescribe
        End If
        ' Add any initialization after the InitializeComponent() call.
        Dim r As Integer = -1
        For Each lx As String In L
            CHK.Items.Add(lx)
            r += 1
            ' r starts at -1 and rises with each added item, so IsChk holds zero-based positions
            ' into L.
            If IsChk.Contains(r) Then CHK.SetItemChecked(r, True)
        Next
        ' This blocks until OK or Cancel hides the form, and only OK sets GetVals.
        Me.ShowDialog()
        If GetVals = True Then
            ' If L was empty, IsChk keeps its old contents even after OK.
            If CHK.Items.Count > 0 Then
                IsChk.Clear()
                For r = 0 To CHK.Items.Count - 1
                    If CHK.GetItemChecked(r) = True Then IsChk.Add(r)
                Next
            End If
        End If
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
