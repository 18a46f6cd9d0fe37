Imports System.Xml
Namespace DEEPEX2014
''' <summary>
''' The constructors that take a list show the dialog modally, so val can be read once the
''' constructor returns. It is -1 after Cancel, after closing with the title-bar button, or when
''' nothing was selected.
''' </summary>
Public Class FRM_SelectFromList
    Public val As Integer = -1

    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(ByRef S() As String, ByRef nSelect As Integer, Optional ByVal Description As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        If Description <> "" Then
            Me.Text = Description
        End If
        For i = 0 To UBound(S)
            CBX.Items.Add(S(i))
        Next
        ' An nSelect past the last item makes SelectedIndex throw. The error is ignored, so the
        ' list opens with no selection.
        Try
            If nSelect >= 0 Then
                CBX.SelectedIndex = nSelect
            End If
        Catch ex As Exception

        End Try
        Me.ShowDialog()

    End Sub

    Public Sub New(ByRef S As List(Of String), ByRef nSelect As Integer, Optional ByVal Description As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        If Description <> "" Then
            Me.Text = Description
        End If
        For i = 0 To S.Count - 1
            CBX.Items.Add(S(i))
        Next
        Try
            If nSelect >= 0 Then
                CBX.SelectedIndex = nSelect
            End If
        Catch ex As Exception

        End Try
        Me.ShowDialog()

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        val = CBX.SelectedIndex
        ' Hide rather than Close so the form and val remain readable by the caller.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        val = -1
        Me.Hide()
    End Sub
End Class
End Namespace
