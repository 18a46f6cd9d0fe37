' A modal dialog that asks for one text value, or two when the second panel is shown, and returns
' them through getValue and getValue2. The XML constructor only adds the form's controls to a
' localisation document. The one-value constructor hides the second panel and leaves showing the
' form to the caller, while the two-value constructor shows the form itself. Fields are filled
' only on OK, so a new instance returns empty strings after Cancel. VoiceOffForForm is set on load
' and cleared once the form hides.
Namespace DEEPEX2014
Public Class FRM_GenericInput
    Dim value As String = ""
    Dim value2 As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        value = txtValue.Text
        ' value2 is read only in two-value mode, so getValue2 stays empty otherwise.
        If PAN_2.Visible Then
            value2 = txtValue2.Text
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        'LOCALISATION
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByVal caption As String, ByVal question As String, ByVal initialValue As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        If LangNumber <> 1 Then
            Cancel_Button.Text = "Cancel"
        End If
        Me.Text = caption
        Me.lblText.Text = question
        Me.txtValue.Text = initialValue
        ' The caller must call ShowDialog itself.
        Me.PAN_2.Visible = False

    End Sub


    ''' <summary>
    ''' This value2 parameter hides the field, so the assignment below reads the argument.
    ''' </summary>
    Public Sub New(ByVal caption As String, ByVal question As String, ByVal initialValue As String, ByRef Param2 As String, ByRef value2 As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        If LangNumber <> 1 Then
            Cancel_Button.Text = "Cancel"
        End If
        Me.Text = caption
        Me.lblText.Text = question
        Me.txtValue.Text = initialValue
        Me.lab_Text2.Text = Param2
        Me.txtValue2.Text = value2
        Me.PAN_2.Visible = True
        ' New blocks here until the dialog closes, so the getters can be read right after
        ' construction.
        Me.ShowDialog()

    End Sub

    Public Function getValue() As String

        Return value
    End Function
    Public Function getValue2() As String

        Return value2
    End Function

    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)

    End Sub
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
