Imports System.Speech.Recognition
Imports DEEPEX2014.MOD_DeepSpeech

Namespace DEEPEX2014
Public Class FRM_SpeechIntro

    Public VoiceIsOn As Boolean = False

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetCultureOptions()
        ' Blocks until Proceed hides the form; closing it any other way leaves VoiceIsOn False.
        Me.ShowDialog()

        DeepVoiceIsOn = VoiceIsOn

        Dim MyDeepSpeechClass As New DeepSpeechClass(True)
        MyDeepSpeechClass.WritefileForVoiceOnOff(VoiceDirect & "vstart.txt")

    End Sub

    Private Sub SetCultureOptions()

        Try

            For Each recognizer In SpeechRecognitionEngine.InstalledRecognizers()
                'Add item to the select recognizer if it is English.
                If recognizer.Culture.Name.StartsWith("en") Then
                    CBX_CULTURE.Items.Add(recognizer.Culture.Name)
                End If
            Next

            ' With no English recognizer installed, or if the query throws, the list stays empty.
            If CBX_CULTURE.Items.Count > 0 Then CBX_CULTURE.SelectedIndex = 0

        Catch ax As Exception

        End Try

    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click

        If RB_OFF.Checked = True Then VoiceIsOn = False
        If RB_ON.Checked = True Then VoiceIsOn = True

        ' An empty list leaves DEEPVOICECULTURE at its previous value.
        If CBX_CULTURE.Text <> "" Then DEEPVOICECULTURE = CBX_CULTURE.Text

        Me.Hide()

    End Sub

    'to avoid voice when a form is visible
    Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    'to avoid voice when a form is visible
    Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Hide in BTN_OK raises this, so voice resumes once the dialog closes.
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
