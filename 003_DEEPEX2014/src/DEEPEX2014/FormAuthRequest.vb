Namespace DEEPEX2014
''' <summary>
''' Asks for the authorization code that extends the licence and hands it to the licence
''' library (AltPcgi.ExtendLicense). Accepted is True only when the library reports success;
''' where no licence library is loaded the code is refused.
''' </summary>
Partial Public Class FormAuthRequest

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
        Me.Text = "Authorization"
        LBL.Text = "Enter the authorization code you received to extend the licence:"
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Try
            ResultCode = AltPcgi.ExtendLicense(TXT_Code.Text.Trim)
        Catch ex As Exception
            ResultCode = -1
        End Try
        Accepted = (ResultCode = 0)
        If Not Accepted Then MsgBox("The authorization code was not accepted (code " & ResultCode & ").", MsgBoxStyle.Exclamation, MyProgName)
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Accepted = False
        Me.Hide()
    End Sub

End Class
End Namespace
