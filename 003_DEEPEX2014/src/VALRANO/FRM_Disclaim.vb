' Shows a dismissable localized form that sets the shared VoiceOffForForm flag when it first loads
' and clears the flag whenever the form is hidden.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_Disclaim

    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Call InitFormLocale()
        ' Only this constructor passes the form's controls to the XML document, and it does so
        ' after localization.
        Call AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Call InitFormLocale()

    End Sub

    Private Sub BTNok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click
        ' This hides the form rather than closing it, so the instance can be shown again.
        Me.Hide()
    End Sub

    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub


    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        ' Load runs once per instance, so showing the form again after a hide leaves the flag
        ' False.
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
