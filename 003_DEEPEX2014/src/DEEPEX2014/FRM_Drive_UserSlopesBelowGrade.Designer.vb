Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Drive_UserSlopesBelowGrade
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Drive_UserSlopesBelowGrade))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LAB_WLF2 = New Elegant.Ui.Label()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel_m = New System.Windows.Forms.Panel()
        Me.TXT_mH = New Elegant.Ui.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.Panel_Pao = New System.Windows.Forms.Panel()
        Me.TXT_Po = New Elegant.Ui.TextBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.LAB_S1 = New Elegant.Ui.Label()
        Me.CHK_UseH = New System.Windows.Forms.CheckBox()
        Me.CHK_ApplyMethod = New System.Windows.Forms.CheckBox()
        Me.TXT_m2 = New Elegant.Ui.TextBox()
        Me.Label6 = New Elegant.Ui.Label()
        Me.LAB_WLF1 = New Elegant.Ui.Label()
        Me.TXT_m1 = New Elegant.Ui.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.CBX_ApplyStage = New System.Windows.Forms.ComboBox()
        Me.PAN_ApplyToStages = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Stage2 = New System.Windows.Forms.ComboBox()
        Me.CBX_Stage1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_Apply_FromStageToStage = New System.Windows.Forms.RadioButton()
        Me.RB_Apply_ToStage = New System.Windows.Forms.RadioButton()
        Me.RB_ApplyToAll = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New Elegant.Ui.Panel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Panel_m.SuspendLayout()
        Me.Panel_Pao.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(292, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(431, 227)
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'LAB_WLF2
        '
        Me.LAB_WLF2.Location = New System.Drawing.Point(267, 157)
        Me.LAB_WLF2.Name = "LAB_WLF2"
        Me.LAB_WLF2.Size = New System.Drawing.Size(28, 13)
        Me.LAB_WLF2.TabIndex = 22
        Me.LAB_WLF2.Text = "ft"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "34bca13f-ade2-432d-aad8-b5827e9123aa"
        Me.BTNCancel.Location = New System.Drawing.Point(643, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel_m)
        Me.GroupBox2.Controls.Add(Me.Panel_Pao)
        Me.GroupBox2.Controls.Add(Me.CHK_UseH)
        Me.GroupBox2.Controls.Add(Me.CHK_ApplyMethod)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.LAB_WLF2)
        Me.GroupBox2.Controls.Add(Me.TXT_m2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.LAB_WLF1)
        Me.GroupBox2.Controls.Add(Me.TXT_m1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(727, 268)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'Panel_m
        '
        Me.Panel_m.Controls.Add(Me.TXT_mH)
        Me.Panel_m.Controls.Add(Me.Label3)
        Me.Panel_m.Location = New System.Drawing.Point(12, 72)
        Me.Panel_m.Name = "Panel_m"
        Me.Panel_m.Size = New System.Drawing.Size(276, 25)
        Me.Panel_m.TabIndex = 28
        Me.Panel_m.Visible = False
        '
        'TXT_mH
        '
        Me.TXT_mH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mH.Id = "80a2c7ff-c3a6-4e4c-993a-594bd9738931"
        Me.TXT_mH.Location = New System.Drawing.Point(198, 0)
        Me.TXT_mH.Name = "TXT_mH"
        Me.TXT_mH.Size = New System.Drawing.Size(56, 21)
        Me.TXT_mH.TabIndex = 15
        Me.TXT_mH.TextEditorWidth = 50
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.Location = New System.Drawing.Point(22, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(173, 21)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Factor for m"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_Pao
        '
        Me.Panel_Pao.Controls.Add(Me.TXT_Po)
        Me.Panel_Pao.Controls.Add(Me.Label4)
        Me.Panel_Pao.Controls.Add(Me.LAB_S1)
        Me.Panel_Pao.Location = New System.Drawing.Point(12, 41)
        Me.Panel_Pao.Name = "Panel_Pao"
        Me.Panel_Pao.Size = New System.Drawing.Size(283, 25)
        Me.Panel_Pao.TabIndex = 27
        '
        'TXT_Po
        '
        Me.TXT_Po.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Po.Id = "6c14ab74-013a-4f91-bd66-338c371e7266"
        Me.TXT_Po.Location = New System.Drawing.Point(198, 2)
        Me.TXT_Po.Name = "TXT_Po"
        Me.TXT_Po.Size = New System.Drawing.Size(56, 21)
        Me.TXT_Po.TabIndex = 15
        Me.TXT_Po.TextEditorWidth = 50
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.Location = New System.Drawing.Point(22, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(173, 21)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Active pressure Pao"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(255, 8)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(28, 13)
        Me.LAB_S1.TabIndex = 16
        Me.LAB_S1.Text = "ft"
        '
        'CHK_UseH
        '
        Me.CHK_UseH.AutoSize = True
        Me.CHK_UseH.Location = New System.Drawing.Point(12, 19)
        Me.CHK_UseH.Name = "CHK_UseH"
        Me.CHK_UseH.Size = New System.Drawing.Size(242, 17)
        Me.CHK_UseH.TabIndex = 26
        Me.CHK_UseH.Text = "Define in terms of excavation height m x Hexc" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CHK_UseH.UseVisualStyleBackColor = True
        '
        'CHK_ApplyMethod
        '
        Me.CHK_ApplyMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ApplyMethod.Location = New System.Drawing.Point(12, 179)
        Me.CHK_ApplyMethod.Name = "CHK_ApplyMethod"
        Me.CHK_ApplyMethod.Size = New System.Drawing.Size(240, 49)
        Me.CHK_ApplyMethod.TabIndex = 25
        Me.CHK_ApplyMethod.Text = "Apply user defined active pressure slope method for this stage"
        Me.CHK_ApplyMethod.UseVisualStyleBackColor = True
        '
        'TXT_m2
        '
        Me.TXT_m2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_m2.Id = "b6a45c5b-d34a-46ef-a113-95c3fbb5943c"
        Me.TXT_m2.Location = New System.Drawing.Point(210, 153)
        Me.TXT_m2.Name = "TXT_m2"
        Me.TXT_m2.Size = New System.Drawing.Size(56, 21)
        Me.TXT_m2.TabIndex = 21
        Me.TXT_m2.TextEditorWidth = 50
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.Location = New System.Drawing.Point(6, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(201, 28)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Active pressure slope below water table ma2"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_WLF1
        '
        Me.LAB_WLF1.Location = New System.Drawing.Point(267, 122)
        Me.LAB_WLF1.Name = "LAB_WLF1"
        Me.LAB_WLF1.Size = New System.Drawing.Size(28, 13)
        Me.LAB_WLF1.TabIndex = 19
        Me.LAB_WLF1.Text = "ft"
        '
        'TXT_m1
        '
        Me.TXT_m1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_m1.Id = "f12860c0-2a25-4c15-bf5e-7ef667ccb23c"
        Me.TXT_m1.Location = New System.Drawing.Point(210, 118)
        Me.TXT_m1.Name = "TXT_m1"
        Me.TXT_m1.Size = New System.Drawing.Size(56, 21)
        Me.TXT_m1.TabIndex = 18
        Me.TXT_m1.TextEditorWidth = 50
        '
        'Label5
        '
        Me.Label5.AutoSize = False
        Me.Label5.Location = New System.Drawing.Point(6, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(201, 28)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Active pressure slope above water table ma1"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTNOk
        '
        Me.BTNOk.Id = "739ad597-2c22-41a0-af0a-2438ed27adc3"
        Me.BTNOk.Location = New System.Drawing.Point(579, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'CBX_ApplyStage
        '
        Me.CBX_ApplyStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyStage.Enabled = False
        Me.CBX_ApplyStage.FormattingEnabled = True
        Me.CBX_ApplyStage.Location = New System.Drawing.Point(140, 46)
        Me.CBX_ApplyStage.Name = "CBX_ApplyStage"
        Me.CBX_ApplyStage.Size = New System.Drawing.Size(289, 21)
        Me.CBX_ApplyStage.TabIndex = 4
        '
        'PAN_ApplyToStages
        '
        Me.PAN_ApplyToStages.Controls.Add(Me.Label2)
        Me.PAN_ApplyToStages.Controls.Add(Me.Label1)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage2)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage1)
        Me.PAN_ApplyToStages.Enabled = False
        Me.PAN_ApplyToStages.Location = New System.Drawing.Point(121, 74)
        Me.PAN_ApplyToStages.Name = "PAN_ApplyToStages"
        Me.PAN_ApplyToStages.Size = New System.Drawing.Size(320, 58)
        Me.PAN_ApplyToStages.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 19)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "From stage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stage2
        '
        Me.CBX_Stage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage2.FormattingEnabled = True
        Me.CBX_Stage2.Location = New System.Drawing.Point(89, 30)
        Me.CBX_Stage2.Name = "CBX_Stage2"
        Me.CBX_Stage2.Size = New System.Drawing.Size(219, 21)
        Me.CBX_Stage2.TabIndex = 6
        '
        'CBX_Stage1
        '
        Me.CBX_Stage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage1.FormattingEnabled = True
        Me.CBX_Stage1.Location = New System.Drawing.Point(89, 3)
        Me.CBX_Stage1.Name = "CBX_Stage1"
        Me.CBX_Stage1.Size = New System.Drawing.Size(220, 21)
        Me.CBX_Stage1.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 268)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(727, 139)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply settings to stages"
        '
        'RB_Apply_FromStageToStage
        '
        Me.RB_Apply_FromStageToStage.Location = New System.Drawing.Point(6, 74)
        Me.RB_Apply_FromStageToStage.Name = "RB_Apply_FromStageToStage"
        Me.RB_Apply_FromStageToStage.Size = New System.Drawing.Size(185, 20)
        Me.RB_Apply_FromStageToStage.TabIndex = 2
        Me.RB_Apply_FromStageToStage.Text = "Apply to stages"
        Me.RB_Apply_FromStageToStage.UseVisualStyleBackColor = True
        '
        'RB_Apply_ToStage
        '
        Me.RB_Apply_ToStage.Location = New System.Drawing.Point(6, 45)
        Me.RB_Apply_ToStage.Name = "RB_Apply_ToStage"
        Me.RB_Apply_ToStage.Size = New System.Drawing.Size(185, 21)
        Me.RB_Apply_ToStage.TabIndex = 1
        Me.RB_Apply_ToStage.Text = "Apply to one stage"
        Me.RB_Apply_ToStage.UseVisualStyleBackColor = True
        '
        'RB_ApplyToAll
        '
        Me.RB_ApplyToAll.AutoSize = True
        Me.RB_ApplyToAll.Checked = True
        Me.RB_ApplyToAll.Location = New System.Drawing.Point(6, 19)
        Me.RB_ApplyToAll.Name = "RB_ApplyToAll"
        Me.RB_ApplyToAll.Size = New System.Drawing.Size(110, 17)
        Me.RB_ApplyToAll.TabIndex = 0
        Me.RB_ApplyToAll.TabStop = True
        Me.RB_ApplyToAll.Text = "Apply to all stages"
        Me.RB_ApplyToAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 407)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(727, 31)
        Me.Panel1.TabIndex = 51
        Me.Panel1.Text = "Panel1"
        '
        'FRM_Drive_UserSlopesBelowGrade
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(727, 438)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Drive_UserSlopesBelowGrade"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Set driving pressures below grade with pressure and pressure slope"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel_m.ResumeLayout(False)
        Me.Panel_m.PerformLayout()
        Me.Panel_Pao.ResumeLayout(False)
        Me.Panel_Pao.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_WLF2 As Elegant.Ui.Label
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_m2 As Elegant.Ui.TextBox
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents LAB_WLF1 As Elegant.Ui.Label
    Friend WithEvents TXT_m1 As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents LAB_S1 As Elegant.Ui.Label
    Friend WithEvents TXT_Po As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents CBX_ApplyStage As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ApplyToStages As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Stage2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Stage1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Apply_FromStageToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Apply_ToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ApplyToAll As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents CHK_ApplyMethod As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_UseH As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_m As System.Windows.Forms.Panel
    Friend WithEvents TXT_mH As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents Panel_Pao As System.Windows.Forms.Panel
End Class
End Namespace
