' Shows a two-dimensional string array in a grid and lets the user copy the whole table, headers
' included, to the clipboard. The constructor fills and sizes the grid, then blocks in ShowDialog
' until the form closes.
Imports System.Windows.Forms


Namespace DEEPEX2014
Public Class FRM_Table


    Public Sub New(ByRef s(,) As String, Optional Title As String = "")

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If Title <> "" Then
            Me.Text = Title
        End If
        ' With a null array the grid is not filled here, yet the dialog still opens.
        If Not s Is Nothing Then Call MOD_DesignSections.GenerateGridFromString(Me.DGV, s, True, False)
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.RowHeadersWidth = 100

        Dim C As DataGridViewColumn
        ' Fill makes all columns share the grid's width.
        For Each C In Me.DGV.Columns

            C.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Next

        Me.ShowDialog()

    End Sub

    Private Sub BTN_CopyTable_Click(sender As Object, e As EventArgs) Handles BTN_CopyTable.Click

        Call CopyDataGridToClipBoard1(Me.DGV)

    End Sub

    Private Sub CopyDataGridToClipBoard1(ByRef DGR As DataGridView)

        'Get the selection.
        Try
            System.Windows.Forms.Clipboard.Clear()
            DGR.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            ' SelectAll makes GetClipboardContent cover every cell rather than the user's
            ' selection; any clipboard error is swallowed.
            DGR.SelectAll()
            ' Copy to clipboard.
            Windows.Forms.Clipboard.SetDataObject(DGR.GetClipboardContent())

        Catch ex As Exception

        End Try

    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' The voice flag is set on load and cleared when the form is hidden.
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
