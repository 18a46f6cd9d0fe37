' Declares a connection-status form whose load handler does nothing.
Namespace DEEPEX2014
Public Class FRM_ConnectingToServer
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
End Namespace
