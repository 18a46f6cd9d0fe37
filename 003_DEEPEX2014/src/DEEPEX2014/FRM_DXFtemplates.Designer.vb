Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DXFtemplates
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
        Me.LST = New System.Windows.Forms.ListBox()
        Me.PRG = New System.Windows.Forms.PropertyGrid()
        Me.BTN_Add = New System.Windows.Forms.Button()
        Me.BTN_Remove = New System.Windows.Forms.Button()
        Me.BTN_Save = New System.Windows.Forms.Button()
        Me.BTN_Use = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.LST.Location = New System.Drawing.Point(8, 8)
        Me.LST.Size = New System.Drawing.Size(200, 360)
        Me.PRG.Location = New System.Drawing.Point(216, 8)
        Me.PRG.Size = New System.Drawing.Size(360, 360)
        Me.BTN_Add.Location = New System.Drawing.Point(8, 376)
        Me.BTN_Add.Size = New System.Drawing.Size(96, 24)
        Me.BTN_Add.Text = "Add DXF..."
        Me.BTN_Remove.Location = New System.Drawing.Point(112, 376)
        Me.BTN_Remove.Size = New System.Drawing.Size(96, 24)
        Me.BTN_Remove.Text = "Remove"
        Me.BTN_Save.Location = New System.Drawing.Point(216, 376)
        Me.BTN_Save.Size = New System.Drawing.Size(110, 24)
        Me.BTN_Save.Text = "Save settings"
        Me.BTN_Use.Location = New System.Drawing.Point(334, 376)
        Me.BTN_Use.Size = New System.Drawing.Size(130, 24)
        Me.BTN_Use.Text = "Use for this view"
        Me.BTN_OK.Location = New System.Drawing.Point(420, 410)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_Cancel.Location = New System.Drawing.Point(501, 410)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Text = "Close"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(584, 442)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LST, Me.PRG, Me.BTN_Add, Me.BTN_Remove, Me.BTN_Save, Me.BTN_Use, Me.BTN_OK, Me.BTN_Cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DXF templates"

        Me.Name = "FRM_DXFtemplates"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents PRG As System.Windows.Forms.PropertyGrid
    Friend WithEvents BTN_Add As System.Windows.Forms.Button
    Friend WithEvents BTN_Remove As System.Windows.Forms.Button
    Friend WithEvents BTN_Save As System.Windows.Forms.Button
    Friend WithEvents BTN_Use As System.Windows.Forms.Button
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
End Namespace
