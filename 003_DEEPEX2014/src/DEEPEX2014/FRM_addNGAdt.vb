Namespace DEEPEX2014
Public Class FRM_addNGAdt

    Dim dtref As Double
    Public Sub New(ByRef dt As Double)

        ' This call is required by the designer.
        InitializeComponent()
        dtref = dt
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Closes only on a positive number. IsNumeric is checked first so the comparison with 0 only
    ''' sees numeric text.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If IsNumeric(Me.TextBox1.Text) Then
            If Me.TextBox1.Text > 0 Then
                dtref = Me.TextBox1.Text
                Me.Close()
                Exit Sub
            End If
        End If
        MsgBox("Add a positive numeric value in dt.", MsgBoxStyle.Exclamation)

    End Sub
End Class
End Namespace
