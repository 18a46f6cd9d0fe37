Imports DEEPEX2014.MOD_DeepSpeech

Namespace DEEPEX2014
Public Class FRM_SpeechWhatCanIsay

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateFromVCcommands(DeepSpeech)
        ' Blocks here; the caller continues only after the dialog closes.
        Me.ShowDialog()

    End Sub

    Private Sub UpdateFromVCcommands(ByRef MyD As DeepSpeechClass)

        For i As Integer = 0 To MyD.MyVoiceActions.Count - 1

            If MyD.MyVoiceActions(i).MyExample.Count > 0 Then

                For k As Integer = 0 To MyD.MyVoiceActions(i).MyExample.Count - 1
                    ' One example per line; actions without examples add nothing.
                    TXT_What.Text &= MyD.MyVoiceActions(i).MyExample(k) & vbCrLf
                Next

            End If

        Next

    End Sub

    'to avoid voice when a form is visible
    Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    'to avoid voice when a form is visible
    Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Closing hides the modal dialog, which lets voice resume.
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
