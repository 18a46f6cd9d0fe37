Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LicenseSelection
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.RB_PCguard = New System.Windows.Forms.RadioButton()
        Me.RB_USB = New System.Windows.Forms.RadioButton()
        Me.RB_NetworkUSB = New System.Windows.Forms.RadioButton()
        Me.RB_Cloud = New System.Windows.Forms.RadioButton()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.RB_PCguard.Text = "Licence on this computer"
        Me.RB_PCguard.Location = New System.Drawing.Point(16, 12)
        Me.RB_PCguard.Size = New System.Drawing.Size(280, 22)
        Me.RB_USB.Text = "USB key licence"
        Me.RB_USB.Location = New System.Drawing.Point(16, 38)
        Me.RB_USB.Size = New System.Drawing.Size(280, 22)
        Me.RB_NetworkUSB.Text = "Network USB key licence"
        Me.RB_NetworkUSB.Location = New System.Drawing.Point(16, 64)
        Me.RB_NetworkUSB.Size = New System.Drawing.Size(280, 22)
        Me.RB_Cloud.Text = "Cloud licence (user name and activation code)"
        Me.RB_Cloud.Location = New System.Drawing.Point(16, 90)
        Me.RB_Cloud.Size = New System.Drawing.Size(280, 22)
        Me.BTN_OK.Location = New System.Drawing.Point(140, 124)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_Cancel.Location = New System.Drawing.Point(221, 124)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Text = "Cancel"
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(310, 158)
        Me.Controls.Add(Me.RB_PCguard)
        Me.Controls.Add(Me.RB_USB)
        Me.Controls.Add(Me.RB_NetworkUSB)
        Me.Controls.Add(Me.RB_Cloud)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Licence type"

        Me.Name = "FRM_LicenseSelection"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents RB_PCguard As System.Windows.Forms.RadioButton
    Friend WithEvents RB_USB As System.Windows.Forms.RadioButton
    Friend WithEvents RB_NetworkUSB As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Cloud As System.Windows.Forms.RadioButton
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
End Namespace
