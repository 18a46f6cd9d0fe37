Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SplayWiz
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_SPLAY_DATA = New System.Windows.Forms.GroupBox()
        Me.CBX_STRUT = New System.Windows.Forms.ComboBox()
        Me.Label1 = New Elegant.Ui.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LAB_L92 = New Elegant.Ui.Label()
        Me.TXT_SPLAY_MAIN_STRUT_SPACING = New Elegant.Ui.TextBox()
        Me.Label110 = New Elegant.Ui.Label()
        Me.Label108 = New Elegant.Ui.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.BTN_SPLAY = New Elegant.Ui.Button()
        Me.CBX_SPLAYS = New System.Windows.Forms.ComboBox()
        Me.LAB_L91 = New Elegant.Ui.Label()
        Me.TXT_SplayOffset = New Elegant.Ui.TextBox()
        Me.Label109 = New Elegant.Ui.Label()
        Me.Panel1.SuspendLayout()
        Me.GRB_SPLAY_DATA.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 165)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(378, 22)
        Me.Panel1.TabIndex = 3
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "4357e976-4f60-4d7b-9573-905059202c2a"
        Me.BTNOk.Location = New System.Drawing.Point(205, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 22)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(280, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 22)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "b32a6dd9-5150-4e44-bf7a-dfc2706523d9"
        Me.BTNCancel.Location = New System.Drawing.Point(303, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 22)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_SPLAY_DATA
        '
        Me.GRB_SPLAY_DATA.Controls.Add(Me.CBX_STRUT)
        Me.GRB_SPLAY_DATA.Controls.Add(Me.Label1)
        Me.GRB_SPLAY_DATA.Controls.Add(Me.Panel3)
        Me.GRB_SPLAY_DATA.Controls.Add(Me.Label108)
        Me.GRB_SPLAY_DATA.Controls.Add(Me.Panel13)
        Me.GRB_SPLAY_DATA.Controls.Add(Me.LAB_L91)
        Me.GRB_SPLAY_DATA.Controls.Add(Me.TXT_SplayOffset)
        Me.GRB_SPLAY_DATA.Controls.Add(Me.Label109)
        Me.GRB_SPLAY_DATA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_SPLAY_DATA.Location = New System.Drawing.Point(0, 0)
        Me.GRB_SPLAY_DATA.Name = "GRB_SPLAY_DATA"
        Me.GRB_SPLAY_DATA.Size = New System.Drawing.Size(378, 165)
        Me.GRB_SPLAY_DATA.TabIndex = 4
        Me.GRB_SPLAY_DATA.TabStop = False
        Me.GRB_SPLAY_DATA.Text = "Dimensions and splay options"
        '
        'CBX_STRUT
        '
        Me.CBX_STRUT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STRUT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_STRUT.Location = New System.Drawing.Point(145, 77)
        Me.CBX_STRUT.Name = "CBX_STRUT"
        Me.CBX_STRUT.Size = New System.Drawing.Size(135, 21)
        Me.CBX_STRUT.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(31, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 14)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Strut section"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LAB_L92)
        Me.Panel3.Controls.Add(Me.TXT_SPLAY_MAIN_STRUT_SPACING)
        Me.Panel3.Controls.Add(Me.Label110)
        Me.Panel3.Location = New System.Drawing.Point(12, 104)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(344, 47)
        Me.Panel3.TabIndex = 16
        Me.Panel3.Visible = False
        '
        'LAB_L92
        '
        Me.LAB_L92.Location = New System.Drawing.Point(269, 21)
        Me.LAB_L92.Name = "LAB_L92"
        Me.LAB_L92.Size = New System.Drawing.Size(36, 13)
        Me.LAB_L92.TabIndex = 13
        Me.LAB_L92.Text = "ft"
        '
        'TXT_SPLAY_MAIN_STRUT_SPACING
        '
        Me.TXT_SPLAY_MAIN_STRUT_SPACING.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SPLAY_MAIN_STRUT_SPACING.Id = "37ee2566-673e-40ac-b129-2becd867989f"
        Me.TXT_SPLAY_MAIN_STRUT_SPACING.Location = New System.Drawing.Point(208, 17)
        Me.TXT_SPLAY_MAIN_STRUT_SPACING.Name = "TXT_SPLAY_MAIN_STRUT_SPACING"
        Me.TXT_SPLAY_MAIN_STRUT_SPACING.Size = New System.Drawing.Size(57, 21)
        Me.TXT_SPLAY_MAIN_STRUT_SPACING.TabIndex = 12
        Me.TXT_SPLAY_MAIN_STRUT_SPACING.Text = "25"
        Me.TXT_SPLAY_MAIN_STRUT_SPACING.TextEditorWidth = 51
        '
        'Label110
        '
        Me.Label110.Location = New System.Drawing.Point(41, 21)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(160, 13)
        Me.Label110.TabIndex = 11
        Me.Label110.Text = "Main strut spacing"
        Me.Label110.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label108
        '
        Me.Label108.Location = New System.Drawing.Point(31, 46)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(110, 14)
        Me.Label108.TabIndex = 15
        Me.Label108.Text = "Splay section"
        Me.Label108.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BTN_SPLAY)
        Me.Panel13.Controls.Add(Me.CBX_SPLAYS)
        Me.Panel13.Location = New System.Drawing.Point(144, 41)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(212, 26)
        Me.Panel13.TabIndex = 14
        '
        'BTN_SPLAY
        '
        Me.BTN_SPLAY.Id = "83916a1d-5d25-4d8c-9e26-661cffea6c5e"
        Me.BTN_SPLAY.Location = New System.Drawing.Point(157, 1)
        Me.BTN_SPLAY.Name = "BTN_SPLAY"
        Me.BTN_SPLAY.Size = New System.Drawing.Size(50, 23)
        Me.BTN_SPLAY.TabIndex = 35
        Me.BTN_SPLAY.Text = "Edit"
        '
        'CBX_SPLAYS
        '
        Me.CBX_SPLAYS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SPLAYS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_SPLAYS.Location = New System.Drawing.Point(1, 3)
        Me.CBX_SPLAYS.Name = "CBX_SPLAYS"
        Me.CBX_SPLAYS.Size = New System.Drawing.Size(135, 21)
        Me.CBX_SPLAYS.TabIndex = 0
        '
        'LAB_L91
        '
        Me.LAB_L91.Location = New System.Drawing.Point(284, 20)
        Me.LAB_L91.Name = "LAB_L91"
        Me.LAB_L91.Size = New System.Drawing.Size(36, 13)
        Me.LAB_L91.TabIndex = 10
        Me.LAB_L91.Text = "ft"
        '
        'TXT_SplayOffset
        '
        Me.TXT_SplayOffset.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SplayOffset.Id = "f58f9d69-5106-4504-97c8-9e5a2bfe06a6"
        Me.TXT_SplayOffset.Location = New System.Drawing.Point(223, 16)
        Me.TXT_SplayOffset.Name = "TXT_SplayOffset"
        Me.TXT_SplayOffset.Size = New System.Drawing.Size(57, 21)
        Me.TXT_SplayOffset.TabIndex = 9
        Me.TXT_SplayOffset.Text = "10"
        Me.TXT_SplayOffset.TextEditorWidth = 51
        '
        'Label109
        '
        Me.Label109.Location = New System.Drawing.Point(56, 20)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(160, 13)
        Me.Label109.TabIndex = 8
        Me.Label109.Text = "Splay offset"
        Me.Label109.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_SplayWiz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(378, 187)
        Me.Controls.Add(Me.GRB_SPLAY_DATA)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SplayWiz"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Splay Wizard Options"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_SPLAY_DATA.ResumeLayout(False)
        Me.GRB_SPLAY_DATA.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_SPLAY_DATA As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_STRUT As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L92 As Elegant.Ui.Label
    Friend WithEvents TXT_SPLAY_MAIN_STRUT_SPACING As Elegant.Ui.TextBox
    Friend WithEvents Label110 As Elegant.Ui.Label
    Friend WithEvents Label108 As Elegant.Ui.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents BTN_SPLAY As Elegant.Ui.Button
    Friend WithEvents CBX_SPLAYS As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L91 As Elegant.Ui.Label
    Friend WithEvents TXT_SplayOffset As Elegant.Ui.TextBox
    Friend WithEvents Label109 As Elegant.Ui.Label
End Class
End Namespace
