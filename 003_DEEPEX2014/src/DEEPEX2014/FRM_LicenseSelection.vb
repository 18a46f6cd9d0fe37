Namespace DEEPEX2014
''' <summary>
''' Chooses how the licence is looked for (DXremoteCheck.LicenseMode_*). The constructor shows
''' the dialog; GetVals tells OK from Cancel and val is the mode chosen (the mode handed in on
''' Cancel). Choosing a mode lets nothing pass the licence check, which runs afterwards.
''' </summary>
Partial Public Class FRM_LicenseSelection

    Public val As Integer
    Public GetVals As Boolean = False

    Public Sub New(ByVal CurrentMode As Integer)
        InitializeComponent()
        val = CurrentMode
        Select Case CurrentMode
            Case DXremoteCheck.LicenseMode_PCguard : RB_PCguard.Checked = True
            Case DXremoteCheck.LicenseMode_USB : RB_USB.Checked = True
            Case DXremoteCheck.LicenseMode_NetworkUSB : RB_NetworkUSB.Checked = True
            Case Else : RB_Cloud.Checked = True
        End Select
        Me.ShowDialog()
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        If RB_PCguard.Checked Then val = DXremoteCheck.LicenseMode_PCguard
        If RB_USB.Checked Then val = DXremoteCheck.LicenseMode_USB
        If RB_NetworkUSB.Checked Then val = DXremoteCheck.LicenseMode_NetworkUSB
        If RB_Cloud.Checked Then val = DXremoteCheck.LicenseMode_DeepEXcloud
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        GetVals = False
        Me.Hide()
    End Sub

End Class
End Namespace
