' Lets the user choose a license method, coded 0 to 3, and returns it in VAL. The constructor
' preselects the option matching MyVal, blocks in ShowDialog, and then reads the radio buttons
' into VAL only when GetVals is True.
Namespace DEEPEX2014
Public Class FRM_LicenseMethod
    Public VAL As Integer
    Public GetVals As Boolean

    Public Sub New(ByRef MyVal As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Select Case MyVal
            ' Codes 0 to 2 also tick CHK_OtherOptions, and code 3 does not.
            Case 0
                RB_PC_GUARD.Checked = True
                CHK_OtherOptions.Checked = True
            Case 2
                RB_USB_NET.Checked = True
                CHK_OtherOptions.Checked = True
            Case 1
                RB_USB.Checked = True
                CHK_OtherOptions.Checked = True
            Case 3
                RB_DX_CLOUD.Checked = True
        End Select

        VAL = MyVal

        ' Blocks until the form is hidden or closed.
        ShowDialog()

        ' Closing without OK leaves VAL equal to MyVal.
        If GetVals = True Then
            If RB_PC_GUARD.Checked = True Then VAL = 0
            If RB_USB.Checked = True Then VAL = 1
            If RB_USB_NET.Checked = True Then VAL = 2
            If RB_DX_CLOUD.Checked = True Then VAL = 3
        End If


    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub CHK_OtherOptions_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_OtherOptions.CheckedChanged
        RB_USB.Visible = CHK_OtherOptions.Checked
        RB_USB_NET.Visible = CHK_OtherOptions.Checked
    End Sub
End Class
End Namespace
