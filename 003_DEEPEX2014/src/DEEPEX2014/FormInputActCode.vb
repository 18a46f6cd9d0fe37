Namespace DEEPEX2014
''' <summary>
''' Asks for the activation code and hands it to the licence library (AltPcgi.UnlockApplication).
''' Accepted is True only when the library reports success; where no licence library is loaded
''' the code is refused. Nothing here makes or accepts a code by itself.
''' </summary>
Partial Public Class FormInputActCode

    Public Accepted As Boolean = False
    Public ResultCode As Integer = -1

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New()
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        Me.Text = "Activation code"
        LBL.Text = "Enter the activation code you received:"
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Try
            ResultCode = AltPcgi.UnlockApplication(TXT_Code.Text.Trim)
        Catch ex As Exception
            ResultCode = -1
        End Try
        Accepted = (ResultCode = 0)
        If Not Accepted Then MsgBox("The activation code was not accepted (code " & ResultCode & ").", MsgBoxStyle.Exclamation, MyProgName)
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Accepted = False
        Me.Hide()
    End Sub

End Class
End Namespace
