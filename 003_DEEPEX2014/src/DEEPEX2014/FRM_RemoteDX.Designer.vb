Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RemoteDX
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_RemoteDX))
        Me.CHK_Save = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BTN_HideText = New System.Windows.Forms.Button()
        Me.BTN_ShowText = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelRetLog = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Btn_DeleteUser = New System.Windows.Forms.Button()
        Me.BTN_ICON_HIDEACTIV = New System.Windows.Forms.Button()
        Me.BTN_ICON_HIDEPASS = New System.Windows.Forms.Button()
        Me.TXT_ActCode = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Pass = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComB_UserName = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BTN_LicenseMethod_Select = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CHK_Save
        '
        Me.CHK_Save.AutoSize = True
        Me.CHK_Save.Checked = True
        Me.CHK_Save.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Save.Location = New System.Drawing.Point(-196, 81)
        Me.CHK_Save.Name = "CHK_Save"
        Me.CHK_Save.Size = New System.Drawing.Size(186, 17)
        Me.CHK_Save.TabIndex = 46
        Me.CHK_Save.Text = "Save credentials on this computer"
        Me.CHK_Save.UseVisualStyleBackColor = True
        Me.CHK_Save.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBox4)
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(676, 466)
        Me.Panel2.TabIndex = 49
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.Location = New System.Drawing.Point(12, 354)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(273, 80)
        Me.PictureBox4.TabIndex = 53
        Me.PictureBox4.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(542, 20)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(96, 82)
        Me.PictureBox2.TabIndex = 52
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(676, 466)
        Me.PictureBox1.TabIndex = 51
        Me.PictureBox1.TabStop = False
        '
        'BTN_HideText
        '
        Me.BTN_HideText.BackColor = System.Drawing.Color.DimGray
        Me.BTN_HideText.BackgroundImage = CType(resources.GetObject("BTN_HideText.BackgroundImage"), System.Drawing.Image)
        Me.BTN_HideText.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_HideText.Location = New System.Drawing.Point(-69, 61)
        Me.BTN_HideText.Name = "BTN_HideText"
        Me.BTN_HideText.Size = New System.Drawing.Size(47, 57)
        Me.BTN_HideText.TabIndex = 70
        Me.BTN_HideText.UseVisualStyleBackColor = False
        Me.BTN_HideText.Visible = False
        '
        'BTN_ShowText
        '
        Me.BTN_ShowText.BackColor = System.Drawing.Color.DimGray
        Me.BTN_ShowText.BackgroundImage = CType(resources.GetObject("BTN_ShowText.BackgroundImage"), System.Drawing.Image)
        Me.BTN_ShowText.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_ShowText.Location = New System.Drawing.Point(-63, 61)
        Me.BTN_ShowText.Name = "BTN_ShowText"
        Me.BTN_ShowText.Size = New System.Drawing.Size(52, 57)
        Me.BTN_ShowText.TabIndex = 69
        Me.BTN_ShowText.UseVisualStyleBackColor = False
        Me.BTN_ShowText.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.Controls.Add(Me.LabelRetLog)
        Me.Panel1.Controls.Add(Me.Panel7)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(682, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(326, 466)
        Me.Panel1.TabIndex = 50
        '
        'LabelRetLog
        '
        Me.LabelRetLog.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelRetLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRetLog.ForeColor = System.Drawing.Color.RosyBrown
        Me.LabelRetLog.Location = New System.Drawing.Point(0, 324)
        Me.LabelRetLog.Margin = New System.Windows.Forms.Padding(3, 0, 3, 30)
        Me.LabelRetLog.Name = "LabelRetLog"
        Me.LabelRetLog.Padding = New System.Windows.Forms.Padding(20, 15, 20, 0)
        Me.LabelRetLog.Size = New System.Drawing.Size(326, 81)
        Me.LabelRetLog.TabIndex = 66
        Me.LabelRetLog.Text = "Welcome To DeepEx "
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.BtnExit)
        Me.Panel7.Controls.Add(Me.BTNOk)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(0, 400)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Padding = New System.Windows.Forms.Padding(20)
        Me.Panel7.Size = New System.Drawing.Size(326, 66)
        Me.Panel7.TabIndex = 3
        '
        'BtnExit
        '
        Me.BtnExit.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BtnExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnExit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnExit.Location = New System.Drawing.Point(210, 20)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(96, 26)
        Me.BtnExit.TabIndex = 53
        Me.BtnExit.Text = "Exit"
        Me.BtnExit.UseVisualStyleBackColor = False
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTNOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BTNOk.Location = New System.Drawing.Point(20, 20)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(96, 26)
        Me.BTNOk.TabIndex = 52
        Me.BTNOk.Text = "Sign In"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.DimGray
        Me.Panel4.Controls.Add(Me.Btn_DeleteUser)
        Me.Panel4.Controls.Add(Me.BTN_ICON_HIDEACTIV)
        Me.Panel4.Controls.Add(Me.BTN_ICON_HIDEPASS)
        Me.Panel4.Controls.Add(Me.TXT_ActCode)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.TXT_Pass)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.ComB_UserName)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 102)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(30, 20, 60, 30)
        Me.Panel4.Size = New System.Drawing.Size(326, 222)
        Me.Panel4.TabIndex = 1
        '
        'Btn_DeleteUser
        '
        Me.Btn_DeleteUser.BackColor = System.Drawing.Color.DimGray
        Me.Btn_DeleteUser.BackgroundImage = CType(resources.GetObject("Btn_DeleteUser.BackgroundImage"), System.Drawing.Image)
        Me.Btn_DeleteUser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_DeleteUser.FlatAppearance.BorderSize = 0
        Me.Btn_DeleteUser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_DeleteUser.ForeColor = System.Drawing.Color.Transparent
        Me.Btn_DeleteUser.Location = New System.Drawing.Point(280, 49)
        Me.Btn_DeleteUser.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_DeleteUser.Name = "Btn_DeleteUser"
        Me.Btn_DeleteUser.Size = New System.Drawing.Size(37, 34)
        Me.Btn_DeleteUser.TabIndex = 80
        Me.Btn_DeleteUser.UseVisualStyleBackColor = False
        '
        'BTN_ICON_HIDEACTIV
        '
        Me.BTN_ICON_HIDEACTIV.BackColor = System.Drawing.Color.DimGray
        Me.BTN_ICON_HIDEACTIV.BackgroundImage = CType(resources.GetObject("BTN_ICON_HIDEACTIV.BackgroundImage"), System.Drawing.Image)
        Me.BTN_ICON_HIDEACTIV.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_ICON_HIDEACTIV.FlatAppearance.BorderSize = 0
        Me.BTN_ICON_HIDEACTIV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_ICON_HIDEACTIV.ForeColor = System.Drawing.Color.Transparent
        Me.BTN_ICON_HIDEACTIV.Location = New System.Drawing.Point(281, 181)
        Me.BTN_ICON_HIDEACTIV.Name = "BTN_ICON_HIDEACTIV"
        Me.BTN_ICON_HIDEACTIV.Size = New System.Drawing.Size(25, 25)
        Me.BTN_ICON_HIDEACTIV.TabIndex = 79
        Me.BTN_ICON_HIDEACTIV.UseVisualStyleBackColor = False
        '
        'BTN_ICON_HIDEPASS
        '
        Me.BTN_ICON_HIDEPASS.BackColor = System.Drawing.Color.DimGray
        Me.BTN_ICON_HIDEPASS.BackgroundImage = CType(resources.GetObject("BTN_ICON_HIDEPASS.BackgroundImage"), System.Drawing.Image)
        Me.BTN_ICON_HIDEPASS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_ICON_HIDEPASS.FlatAppearance.BorderSize = 0
        Me.BTN_ICON_HIDEPASS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_ICON_HIDEPASS.ForeColor = System.Drawing.Color.Transparent
        Me.BTN_ICON_HIDEPASS.Location = New System.Drawing.Point(281, 118)
        Me.BTN_ICON_HIDEPASS.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_ICON_HIDEPASS.Name = "BTN_ICON_HIDEPASS"
        Me.BTN_ICON_HIDEPASS.Size = New System.Drawing.Size(25, 25)
        Me.BTN_ICON_HIDEPASS.TabIndex = 78
        Me.BTN_ICON_HIDEPASS.UseVisualStyleBackColor = False
        '
        'TXT_ActCode
        '
        Me.TXT_ActCode.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_ActCode.Location = New System.Drawing.Point(30, 184)
        Me.TXT_ActCode.Name = "TXT_ActCode"
        Me.TXT_ActCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TXT_ActCode.Size = New System.Drawing.Size(236, 20)
        Me.TXT_ActCode.TabIndex = 77
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(30, 141)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 0, 3, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(236, 43)
        Me.Label6.TabIndex = 76
        Me.Label6.Text = "Activation Code"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Pass
        '
        Me.TXT_Pass.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_Pass.Location = New System.Drawing.Point(30, 121)
        Me.TXT_Pass.Name = "TXT_Pass"
        Me.TXT_Pass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TXT_Pass.Size = New System.Drawing.Size(236, 20)
        Me.TXT_Pass.TabIndex = 75
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label7.Location = New System.Drawing.Point(30, 78)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 0, 3, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(236, 43)
        Me.Label7.TabIndex = 74
        Me.Label7.Text = "Password"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComB_UserName
        '
        Me.ComB_UserName.Dock = System.Windows.Forms.DockStyle.Top
        Me.ComB_UserName.FormattingEnabled = True
        Me.ComB_UserName.Items.AddRange(New Object() {"Add User"})
        Me.ComB_UserName.Location = New System.Drawing.Point(30, 57)
        Me.ComB_UserName.Name = "ComB_UserName"
        Me.ComB_UserName.Size = New System.Drawing.Size(236, 21)
        Me.ComB_UserName.TabIndex = 73
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label8.Location = New System.Drawing.Point(30, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(236, 37)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "User Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.DimGray
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.BTN_HideText)
        Me.Panel3.Controls.Add(Me.BTN_ShowText)
        Me.Panel3.Controls.Add(Me.PictureBox3)
        Me.Panel3.Controls.Add(Me.CHK_Save)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(30, 20, 30, 20)
        Me.Panel3.Size = New System.Drawing.Size(326, 102)
        Me.Panel3.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label5.Location = New System.Drawing.Point(103, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(141, 62)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "Sign In"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BTN_LicenseMethod_Select)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(244, 20)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(5, 15, 5, 10)
        Me.Panel5.Size = New System.Drawing.Size(52, 62)
        Me.Panel5.TabIndex = 71
        '
        'BTN_LicenseMethod_Select
        '
        Me.BTN_LicenseMethod_Select.BackColor = System.Drawing.Color.DimGray
        Me.BTN_LicenseMethod_Select.BackgroundImage = CType(resources.GetObject("BTN_LicenseMethod_Select.BackgroundImage"), System.Drawing.Image)
        Me.BTN_LicenseMethod_Select.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BTN_LicenseMethod_Select.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_LicenseMethod_Select.FlatAppearance.BorderSize = 0
        Me.BTN_LicenseMethod_Select.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_LicenseMethod_Select.ForeColor = System.Drawing.Color.Transparent
        Me.BTN_LicenseMethod_Select.Location = New System.Drawing.Point(2, 15)
        Me.BTN_LicenseMethod_Select.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_LicenseMethod_Select.Name = "BTN_LicenseMethod_Select"
        Me.BTN_LicenseMethod_Select.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.BTN_LicenseMethod_Select.Size = New System.Drawing.Size(45, 37)
        Me.BTN_LicenseMethod_Select.TabIndex = 75
        Me.BTN_LicenseMethod_Select.UseVisualStyleBackColor = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox3.Location = New System.Drawing.Point(30, 20)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(99, 62)
        Me.PictureBox3.TabIndex = 52
        Me.PictureBox3.TabStop = False
        '
        'FRM_RemoteDX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1008, 466)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RemoteDX"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Deep Excavation Sign In"
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CHK_Save As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents BTN_ShowText As System.Windows.Forms.Button
    Friend WithEvents BTN_HideText As System.Windows.Forms.Button
    Friend WithEvents LabelRetLog As System.Windows.Forms.Label
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BTN_LicenseMethod_Select As System.Windows.Forms.Button
    Friend WithEvents ComB_UserName As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_ICON_HIDEACTIV As System.Windows.Forms.Button
    Friend WithEvents BTN_ICON_HIDEPASS As System.Windows.Forms.Button
    Friend WithEvents TXT_ActCode As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Pass As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents Btn_DeleteUser As Button
End Class
End Namespace
