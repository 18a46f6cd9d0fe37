Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TAB = New System.Windows.Forms.TabControl()
        Me.PAGE_About = New System.Windows.Forms.TabPage()
        Me.PAGE_System = New System.Windows.Forms.TabPage()
        Me.TXT_About = New System.Windows.Forms.TextBox()
        Me.TXT_System = New System.Windows.Forms.TextBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.TAB.Location = New System.Drawing.Point(8, 8)
        Me.TAB.Size = New System.Drawing.Size(420, 220)
        Me.TAB.TabPages.Add(Me.PAGE_About)
        Me.TAB.TabPages.Add(Me.PAGE_System)
        Me.PAGE_About.Text = "About"
        Me.PAGE_System.Text = "System"
        Me.PAGE_About.Controls.Add(Me.TXT_About)
        Me.PAGE_System.Controls.Add(Me.TXT_System)
        Me.TXT_About.Multiline = True
        Me.TXT_About.ReadOnly = True
        Me.TXT_About.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_System.Multiline = True
        Me.TXT_System.ReadOnly = True
        Me.TXT_System.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTN_OK.Location = New System.Drawing.Point(353, 234)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.BTN_OK
        Me.ClientSize = New System.Drawing.Size(436, 266)
        Me.Controls.Add(Me.TAB)
        Me.Controls.Add(Me.BTN_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents TAB As System.Windows.Forms.TabControl
    Friend WithEvents PAGE_About As System.Windows.Forms.TabPage
    Friend WithEvents PAGE_System As System.Windows.Forms.TabPage
    Friend WithEvents TXT_About As System.Windows.Forms.TextBox
    Friend WithEvents TXT_System As System.Windows.Forms.TextBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
End Class
End Namespace
