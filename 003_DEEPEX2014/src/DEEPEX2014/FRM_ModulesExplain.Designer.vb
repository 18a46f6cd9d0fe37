Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ModulesExplain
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
        Me.LST = New System.Windows.Forms.ListView()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.LST.View = System.Windows.Forms.View.Details
        Me.LST.Columns.Add("Module", 260)
        Me.LST.Columns.Add("Available", 100)
        Me.LST.Location = New System.Drawing.Point(8, 8)
        Me.LST.Size = New System.Drawing.Size(384, 300)
        Me.LST.FullRowSelect = True
        Me.BTN_OK.Location = New System.Drawing.Point(317, 316)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.BTN_OK
        Me.ClientSize = New System.Drawing.Size(400, 348)
        Me.Controls.Add(Me.LST)
        Me.Controls.Add(Me.BTN_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Modules"

        Me.Name = "FRM_ModulesExplain"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LST As System.Windows.Forms.ListView
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
End Class
End Namespace
