Namespace DEEPEX2014
''' <summary>
''' Tells about the HoloDeepEX viewer, which opens the 3D model exported for holographic
''' viewing. Shown when the export is opened and no program is set to open it. The constructor
''' shows the dialog.
''' </summary>
Partial Public Class FRM_HoloDeepEX_About

    Public Sub New()
        InitializeComponent()
        LBL_Info.Text = "HoloDeepEX shows the 3D model of " & MyProgName & " as a hologram on a mixed-reality headset." & vbCrLf & vbCrLf &
            "Export the model with the HoloDeepEX button; the exported file opens in the HoloDeepEX viewer." & vbCrLf &
            "If the file does not open, install the HoloDeepEX viewer on this computer or on the headset and open the file from there." & vbCrLf & vbCrLf &
            "Exported files are kept in: " & HoloTempDirectory
        Me.ShowDialog()
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
