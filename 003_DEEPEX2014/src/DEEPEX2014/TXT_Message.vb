' Asks a question in a modal dialog run entirely from the constructor and returns the choice
' through MyR: 0 for yes, 1 for yes to all, 2 for no. Each button records its code and hides the
' form, which ends ShowDialog.
Namespace DEEPEX2014
Public Class TXT_Message
    ''' <summary>
    ''' Stays 2 if the dialog closes without a button.
    ''' </summary>
    Dim MyResponse As Integer = 2
    Public Sub New(ByVal MyMSG As String, ByRef MyR As Integer)
        InitializeComponent()
        Label1.Text = MyMSG
        ShowDialog()
        MyR = MyResponse
        Me.Dispose()
    End Sub

    Private Sub BTN_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Yes.Click
        MyResponse = 0
        Me.Hide()
    End Sub

    Private Sub BTN_YesToAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_YesToAll.Click
        MyResponse = 1
        Me.Hide()
    End Sub

    Private Sub BTN_No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_No.Click
        MyResponse = 2
        Me.Hide()
    End Sub
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
