Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Resist_PassiveSlopeOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Resist_PassiveSlopeOptions))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_ApplyStage = New System.Windows.Forms.ComboBox()
        Me.PAN_ApplyToStages = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Stage2 = New System.Windows.Forms.ComboBox()
        Me.CBX_Stage1 = New System.Windows.Forms.ComboBox()
        Me.RB_Apply_FromStageToStage = New System.Windows.Forms.RadioButton()
        Me.RB_Apply_ToStage = New System.Windows.Forms.RadioButton()
        Me.RB_ApplyToAll = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LAB_WLF2 = New Elegant.Ui.Label()
        Me.TXT_m2 = New Elegant.Ui.TextBox()
        Me.Label6 = New Elegant.Ui.Label()
        Me.LAB_WLF1 = New Elegant.Ui.Label()
        Me.TXT_m1 = New Elegant.Ui.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.LAB_S1 = New Elegant.Ui.Label()
        Me.TXT_Po = New Elegant.Ui.TextBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.LAB_L1 = New Elegant.Ui.Label()
        Me.TXT_DepthIgnore = New Elegant.Ui.TextBox()
        Me.Label41 = New Elegant.Ui.Label()
        Me.CHK_ApplyMethod = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 258)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(694, 139)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply settings to stages"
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
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.Panel1.Location = New System.Drawing.Point(0, 397)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(694, 31)
        Me.Panel1.TabIndex = 48
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "c3e22adf-098a-45e4-9ff6-8513457e5b7c"
        Me.BTNCancel.Location = New System.Drawing.Point(611, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "fe163909-ff10-483a-9ab5-fe2a568f54d5"
        Me.BTNOk.Location = New System.Drawing.Point(547, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_ApplyMethod)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.LAB_WLF2)
        Me.GroupBox2.Controls.Add(Me.TXT_m2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.LAB_WLF1)
        Me.GroupBox2.Controls.Add(Me.TXT_m1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.LAB_S1)
        Me.GroupBox2.Controls.Add(Me.TXT_Po)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.LAB_L1)
        Me.GroupBox2.Controls.Add(Me.TXT_DepthIgnore)
        Me.GroupBox2.Controls.Add(Me.Label41)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(694, 258)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(298, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(393, 246)
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'LAB_WLF2
        '
        Me.LAB_WLF2.Location = New System.Drawing.Point(267, 145)
        Me.LAB_WLF2.Name = "LAB_WLF2"
        Me.LAB_WLF2.Size = New System.Drawing.Size(28, 13)
        Me.LAB_WLF2.TabIndex = 22
        Me.LAB_WLF2.Text = "ft"
        '
        'TXT_m2
        '
        Me.TXT_m2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_m2.Id = "c0c662c7-f1d2-4cb4-9cd3-7e853934dd9c"
        Me.TXT_m2.Location = New System.Drawing.Point(210, 141)
        Me.TXT_m2.Name = "TXT_m2"
        Me.TXT_m2.Size = New System.Drawing.Size(56, 21)
        Me.TXT_m2.TabIndex = 21
        Me.TXT_m2.TextEditorWidth = 50
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.Location = New System.Drawing.Point(6, 138)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(201, 28)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Passive pressure slope below water table m2"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_WLF1
        '
        Me.LAB_WLF1.Location = New System.Drawing.Point(267, 110)
        Me.LAB_WLF1.Name = "LAB_WLF1"
        Me.LAB_WLF1.Size = New System.Drawing.Size(28, 13)
        Me.LAB_WLF1.TabIndex = 19
        Me.LAB_WLF1.Text = "ft"
        '
        'TXT_m1
        '
        Me.TXT_m1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_m1.Id = "351b4b2b-54c2-4726-b32f-9019ccf9df16"
        Me.TXT_m1.Location = New System.Drawing.Point(210, 106)
        Me.TXT_m1.Name = "TXT_m1"
        Me.TXT_m1.Size = New System.Drawing.Size(56, 21)
        Me.TXT_m1.TabIndex = 18
        Me.TXT_m1.TextEditorWidth = 50
        '
        'Label5
        '
        Me.Label5.AutoSize = False
        Me.Label5.Location = New System.Drawing.Point(6, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(201, 28)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Passive pressure slope above water table m1"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(267, 75)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(28, 13)
        Me.LAB_S1.TabIndex = 16
        Me.LAB_S1.Text = "ft"
        '
        'TXT_Po
        '
        Me.TXT_Po.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Po.Id = "e4d1ed21-f261-43e9-aa08-ca6508b57514"
        Me.TXT_Po.Location = New System.Drawing.Point(210, 71)
        Me.TXT_Po.Name = "TXT_Po"
        Me.TXT_Po.Size = New System.Drawing.Size(56, 21)
        Me.TXT_Po.TabIndex = 15
        Me.TXT_Po.TextEditorWidth = 50
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.Location = New System.Drawing.Point(6, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(201, 21)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Passive pressure Po"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(267, 35)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L1.TabIndex = 13
        Me.LAB_L1.Text = "ft"
        '
        'TXT_DepthIgnore
        '
        Me.TXT_DepthIgnore.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DepthIgnore.Id = "91877449-cb32-416c-b8fb-807e15d586f2"
        Me.TXT_DepthIgnore.Location = New System.Drawing.Point(210, 31)
        Me.TXT_DepthIgnore.Name = "TXT_DepthIgnore"
        Me.TXT_DepthIgnore.Size = New System.Drawing.Size(56, 21)
        Me.TXT_DepthIgnore.TabIndex = 12
        Me.TXT_DepthIgnore.TextEditorWidth = 50
        '
        'Label41
        '
        Me.Label41.AutoSize = False
        Me.Label41.Location = New System.Drawing.Point(6, 19)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(201, 40)
        Me.Label41.TabIndex = 11
        Me.Label41.Text = "Depth below excavation where passive pressures start do"
        Me.Label41.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ApplyMethod
        '
        Me.CHK_ApplyMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ApplyMethod.Location = New System.Drawing.Point(26, 188)
        Me.CHK_ApplyMethod.Name = "CHK_ApplyMethod"
        Me.CHK_ApplyMethod.Size = New System.Drawing.Size(240, 49)
        Me.CHK_ApplyMethod.TabIndex = 24
        Me.CHK_ApplyMethod.Text = "Apply user defined passive pressure slope for this stage"
        Me.CHK_ApplyMethod.UseVisualStyleBackColor = True
        '
        'FRM_Resist_PassiveSlopeOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(694, 428)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Resist_PassiveSlopeOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "User defined passive pressure slope options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ApplyStage As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ApplyToStages As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Stage2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Stage1 As System.Windows.Forms.ComboBox
    Friend WithEvents RB_Apply_FromStageToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Apply_ToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ApplyToAll As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_S1 As Elegant.Ui.Label
    Friend WithEvents TXT_Po As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents LAB_L1 As Elegant.Ui.Label
    Friend WithEvents TXT_DepthIgnore As Elegant.Ui.TextBox
    Friend WithEvents Label41 As Elegant.Ui.Label
    Friend WithEvents LAB_WLF2 As Elegant.Ui.Label
    Friend WithEvents TXT_m2 As Elegant.Ui.TextBox
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents LAB_WLF1 As Elegant.Ui.Label
    Friend WithEvents TXT_m1 As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CHK_ApplyMethod As System.Windows.Forms.CheckBox
End Class
End Namespace
