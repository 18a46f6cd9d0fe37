Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_StrutSelectGen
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.RB_NEW = New System.Windows.Forms.RadioButton()
        Me.RB_Exist = New System.Windows.Forms.RadioButton()
        Me.PAN_EXIST = New System.Windows.Forms.Panel()
        Me.CBX_STRUTS = New System.Windows.Forms.ComboBox()
        Me.PAN_NEW = New System.Windows.Forms.Panel()
        Me.CBX_NEW = New System.Windows.Forms.ComboBox()
        Me.PAN = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_L = New Elegant.Ui.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_DIAG_CONFIG = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.PAN_EXIST.SuspendLayout()
        Me.PAN_NEW.SuspendLayout()
        Me.PAN.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 128)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(509, 32)
        Me.Panel1.TabIndex = 52
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(340, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(415, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(434, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'RB_NEW
        '
        Me.RB_NEW.AutoSize = True
        Me.RB_NEW.Location = New System.Drawing.Point(275, 12)
        Me.RB_NEW.Name = "RB_NEW"
        Me.RB_NEW.Size = New System.Drawing.Size(116, 17)
        Me.RB_NEW.TabIndex = 55
        Me.RB_NEW.Text = "Create new section"
        Me.RB_NEW.UseVisualStyleBackColor = True
        '
        'RB_Exist
        '
        Me.RB_Exist.AutoSize = True
        Me.RB_Exist.Checked = True
        Me.RB_Exist.Location = New System.Drawing.Point(12, 12)
        Me.RB_Exist.Name = "RB_Exist"
        Me.RB_Exist.Size = New System.Drawing.Size(119, 17)
        Me.RB_Exist.TabIndex = 54
        Me.RB_Exist.TabStop = True
        Me.RB_Exist.Text = "Use existing section"
        Me.RB_Exist.UseVisualStyleBackColor = True
        '
        'PAN_EXIST
        '
        Me.PAN_EXIST.Controls.Add(Me.CBX_STRUTS)
        Me.PAN_EXIST.Location = New System.Drawing.Point(5, 40)
        Me.PAN_EXIST.Name = "PAN_EXIST"
        Me.PAN_EXIST.Size = New System.Drawing.Size(241, 34)
        Me.PAN_EXIST.TabIndex = 56
        '
        'CBX_STRUTS
        '
        Me.CBX_STRUTS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STRUTS.FormattingEnabled = True
        Me.CBX_STRUTS.Location = New System.Drawing.Point(20, 6)
        Me.CBX_STRUTS.Name = "CBX_STRUTS"
        Me.CBX_STRUTS.Size = New System.Drawing.Size(164, 21)
        Me.CBX_STRUTS.TabIndex = 0
        '
        'PAN_NEW
        '
        Me.PAN_NEW.Controls.Add(Me.CBX_NEW)
        Me.PAN_NEW.Location = New System.Drawing.Point(256, 40)
        Me.PAN_NEW.Name = "PAN_NEW"
        Me.PAN_NEW.Size = New System.Drawing.Size(241, 34)
        Me.PAN_NEW.TabIndex = 57
        Me.PAN_NEW.Visible = False
        '
        'CBX_NEW
        '
        Me.CBX_NEW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_NEW.FormattingEnabled = True
        Me.CBX_NEW.Location = New System.Drawing.Point(14, 6)
        Me.CBX_NEW.Name = "CBX_NEW"
        Me.CBX_NEW.Size = New System.Drawing.Size(164, 21)
        Me.CBX_NEW.TabIndex = 1
        '
        'PAN
        '
        Me.PAN.Controls.Add(Me.CBX_DIAG_CONFIG)
        Me.PAN.Controls.Add(Me.LAB_L1)
        Me.PAN.Controls.Add(Me.TXT_L)
        Me.PAN.Controls.Add(Me.Label9)
        Me.PAN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN.Location = New System.Drawing.Point(0, 90)
        Me.PAN.Name = "PAN"
        Me.PAN.Size = New System.Drawing.Size(509, 38)
        Me.PAN.TabIndex = 58
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(438, 8)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L1.TabIndex = 90
        Me.LAB_L1.Text = "m"
        '
        'TXT_L
        '
        Me.TXT_L.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_L.Id = "68ce9ade-dfb0-4ac8-9762-6ecd98f7b5c1"
        Me.TXT_L.Location = New System.Drawing.Point(375, 4)
        Me.TXT_L.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_L.Name = "TXT_L"
        Me.TXT_L.Size = New System.Drawing.Size(59, 21)
        Me.TXT_L.TabIndex = 89
        Me.TXT_L.TextEditorWidth = 53
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(259, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 13)
        Me.Label9.TabIndex = 88
        Me.Label9.Text = "Unbraced length"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DIAG_CONFIG
        '
        Me.CBX_DIAG_CONFIG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIAG_CONFIG.FormattingEnabled = True
        Me.CBX_DIAG_CONFIG.Items.AddRange(New Object() {" /|/ Diagonal-vertical-bracing    ", "/|\|/|\ Diagonal-vertical-diagonal ", ""})
        Me.CBX_DIAG_CONFIG.Location = New System.Drawing.Point(25, 4)
        Me.CBX_DIAG_CONFIG.Name = "CBX_DIAG_CONFIG"
        Me.CBX_DIAG_CONFIG.Size = New System.Drawing.Size(221, 21)
        Me.CBX_DIAG_CONFIG.TabIndex = 91
        '
        'FRM_StrutSelectGen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(509, 160)
        Me.Controls.Add(Me.PAN)
        Me.Controls.Add(Me.PAN_NEW)
        Me.Controls.Add(Me.PAN_EXIST)
        Me.Controls.Add(Me.RB_NEW)
        Me.Controls.Add(Me.RB_Exist)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_StrutSelectGen"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select steel strut section or generate new"
        Me.Panel1.ResumeLayout(False)
        Me.PAN_EXIST.ResumeLayout(False)
        Me.PAN_NEW.ResumeLayout(False)
        Me.PAN.ResumeLayout(False)
        Me.PAN.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents RB_NEW As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Exist As System.Windows.Forms.RadioButton
    Friend WithEvents PAN_EXIST As System.Windows.Forms.Panel
    Friend WithEvents PAN_NEW As System.Windows.Forms.Panel
    Friend WithEvents CBX_STRUTS As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_NEW As System.Windows.Forms.ComboBox
    Friend WithEvents PAN As System.Windows.Forms.Panel
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_L As Elegant.Ui.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CBX_DIAG_CONFIG As System.Windows.Forms.ComboBox
End Class
End Namespace
