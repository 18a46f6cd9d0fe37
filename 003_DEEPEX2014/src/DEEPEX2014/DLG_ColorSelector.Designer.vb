Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLG_ColorSelector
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
        Me.SColorSelector = New ACIColorSelector()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SColorSelector.Location = New System.Drawing.Point(8, 8)
        Me.SColorSelector.Size = New System.Drawing.Size(386, 300)
        Me.SColorSelector.Name = "SColorSelector"
        Me.BTN_OK.Location = New System.Drawing.Point(238, 316)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_Cancel.Location = New System.Drawing.Point(319, 316)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(402, 348)
        Me.Controls.Add(Me.SColorSelector)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select colour"

        Me.Name = "DLG_ColorSelector"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents SColorSelector As ACIColorSelector
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
End Namespace
