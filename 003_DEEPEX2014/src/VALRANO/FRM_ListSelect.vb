' Modal list picker: the constructor fills the combo box, preselects an index and blocks in
' ShowDialog until OK or Cancel hides the form, so SelectIndx is already set when New returns.
Imports System.Windows.Forms

Namespace DEEPEX2014
Public Class FRM_ListSelect
    Public SelectIndx As Integer = -1
    Public Sub New(ByRef o As List(Of String), Optional OverrideTitle As String = "", Optional SelectedIndx1 As Integer = -1)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If OverrideTitle <> "" Then
            Me.Text = OverrideTitle
        End If
        For Each s As String In o
            CBX.Items.Add(s)
        Next
        If SelectedIndx1 >= 0 Then CBX.SelectedIndex = SelectedIndx1
        Me.ShowDialog()
    End Sub

    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        ' Only OK writes SelectIndx, so Cancel or closing leaves -1; OK with nothing chosen also
        ' yields -1.
        Me.SelectIndx = CBX.SelectedIndex
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
