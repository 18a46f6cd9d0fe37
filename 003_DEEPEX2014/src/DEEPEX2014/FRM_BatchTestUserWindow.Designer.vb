Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BatchTestUserWindow
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.TXT_Folder = New System.Windows.Forms.TextBox()
        Me.BTN_Browse = New System.Windows.Forms.Button()
        Me.LST_Files = New System.Windows.Forms.CheckedListBox()
        Me.BTN_Run = New System.Windows.Forms.Button()
        Me.TXT_Log = New System.Windows.Forms.TextBox()
        Me.TXT_Folder.Location = New System.Drawing.Point(8, 8)
        Me.TXT_Folder.Size = New System.Drawing.Size(420, 20)
        Me.TXT_Folder.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.BTN_Browse.Location = New System.Drawing.Point(436, 6)
        Me.BTN_Browse.Size = New System.Drawing.Size(90, 24)
        Me.BTN_Browse.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.BTN_Browse.Text = "Folder..."
        Me.LST_Files.Location = New System.Drawing.Point(8, 36)
        Me.LST_Files.Size = New System.Drawing.Size(518, 200)
        Me.LST_Files.CheckOnClick = True
        Me.LST_Files.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.BTN_Run.Location = New System.Drawing.Point(8, 242)
        Me.BTN_Run.Size = New System.Drawing.Size(150, 24)
        Me.BTN_Run.Text = "Open and calculate"
        Me.TXT_Log.Location = New System.Drawing.Point(8, 272)
        Me.TXT_Log.Size = New System.Drawing.Size(518, 180)
        Me.TXT_Log.Multiline = True
        Me.TXT_Log.ReadOnly = True
        Me.TXT_Log.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Log.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TXT_Folder, Me.BTN_Browse, Me.LST_Files, Me.BTN_Run, Me.TXT_Log})
        Me.Size = New System.Drawing.Size(534, 460)

        Me.Name = "FRM_BatchTestUserWindow"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents TXT_Folder As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Browse As System.Windows.Forms.Button
    Friend WithEvents LST_Files As System.Windows.Forms.CheckedListBox
    Friend WithEvents BTN_Run As System.Windows.Forms.Button
    Friend WithEvents TXT_Log As System.Windows.Forms.TextBox
End Class
End Namespace
