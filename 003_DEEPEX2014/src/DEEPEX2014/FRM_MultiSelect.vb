' The constructor shows a modal checklist of the given strings; after OK, val holds the checked
' item indices, and after Cancel it stays empty.
Imports System.Windows.Forms

Namespace DEEPEX2014
Public Class FRM_MultiSelect
    Public val As New List(Of Integer)
    Public getVals As Boolean = False
    Public Sub New(ByRef L As List(Of String), ByRef InitVAL As Boolean,
                   Optional ByRef HeaderText As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        If Not HeaderText = "" Then Me.Text = HeaderText
        For Each AA As String In L
            LST.Items.Add(AA, InitVAL)
        Next

        ' Blocks until a button hides the form, so the loop below reads the user's final choices.
        Me.ShowDialog()
        If getVals Then
            For I As Integer = 0 To LST.Items.Count - 1
                If LST.GetItemChecked(I) Then
                    ' Indices follow the order of L: checking the first and third of three strings
                    ' gives 0 and 2.
                    val.Add(I)
                End If
            Next
        End If
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub
End Class
End Namespace
