Namespace DEEPEX2014
''' <summary>
''' Tells how a helical pile row can be marked as tapered, shown when a row cannot be (the
''' caller shows it modally).
''' </summary>
Partial Public Class FRM_TaperedInstructions

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
