Imports MOD_UtilityDamageClassification
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_UtilityDamageClassification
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CBX_MAT = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.GRB_SET = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.BTN_ADD_NEW_CAT = New Elegant.Ui.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_CAT = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_COLOR = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.COL_TENS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_CompStrain = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Pullout = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_JointRot = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_SETTL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Hor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CHK_HorizontalLimits = New System.Windows.Forms.CheckBox()
        Me.CHK_Settlement = New System.Windows.Forms.CheckBox()
        Me.CHK_JointRotation = New System.Windows.Forms.CheckBox()
        Me.CHK_PulloutLimts = New System.Windows.Forms.CheckBox()
        Me.CHK_CompStrains = New System.Windows.Forms.CheckBox()
        Me.CHK_TensileStrains = New System.Windows.Forms.CheckBox()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_Diam = New System.Windows.Forms.TextBox()
        Me.BTN_ADD_PROF = New Elegant.Ui.Button()
        Me.BTN_DEL_PROF = New Elegant.Ui.Button()
        Me.BTN_RESET_DEFAULT = New Elegant.Ui.Button()
        Me.CHK_DEG = New System.Windows.Forms.CheckBox()
        Me.Panel3.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.GRB_SET.SuspendLayout
        Me.GroupBox4.SuspendLayout
        CType(Me.DGV,System.ComponentModel.ISupportInitialize).BeginInit
        Me.Panel1.SuspendLayout
        Me.SuspendLayout
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 408)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(996, 34)
        Me.Panel3.TabIndex = 86
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "cc2870ef-0cfa-4903-af30-a4b8fdf08ac5"
        Me.BTNOk.Location = New System.Drawing.Point(827, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(902, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "a9253ee0-2c42-402e-84f7-0855cbc8afc9"
        Me.BTNCancel.Location = New System.Drawing.Point(921, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_RESET_DEFAULT)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.CBX_MAT)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(996, 43)
        Me.GroupBox1.TabIndex = 87
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "1. Name and Basic Data"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(348, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(79, 16)
        Me.Label22.TabIndex = 93
        Me.Label22.Text = "Material Type"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MAT
        '
        Me.CBX_MAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MAT.FormattingEnabled = true
        Me.CBX_MAT.Items.AddRange(New Object() {"Undefined", "RCP: Reinforced Concrete Pipe", "Brick", "WSP: Welded Steel Pipe", "CIP: Cast In Place concrete", "TCP: Terra Cotta Pipe", "VCP: Vitrified Clay Pipe", "DIP: Ductile Iron Pipe", "Cast Iron Pipe", "PVC"})
        Me.CBX_MAT.Location = New System.Drawing.Point(433, 17)
        Me.CBX_MAT.Name = "CBX_MAT"
        Me.CBX_MAT.Size = New System.Drawing.Size(235, 21)
        Me.CBX_MAT.TabIndex = 92
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(91, 20)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 8
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LST)
        Me.GroupBox2.Controls.Add(Me.BTN_ADD_PROF)
        Me.GroupBox2.Controls.Add(Me.BTN_DEL_PROF)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(0, 43)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(112, 365)
        Me.GroupBox2.TabIndex = 88
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Profiles"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = true
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(106, 292)
        Me.LST.TabIndex = 0
        '
        'GRB_SET
        '
        Me.GRB_SET.Controls.Add(Me.GroupBox4)
        Me.GRB_SET.Controls.Add(Me.Panel1)
        Me.GRB_SET.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_SET.Enabled = false
        Me.GRB_SET.Location = New System.Drawing.Point(112, 43)
        Me.GRB_SET.Name = "GRB_SET"
        Me.GRB_SET.Size = New System.Drawing.Size(884, 365)
        Me.GRB_SET.TabIndex = 89
        Me.GRB_SET.TabStop = false
        Me.GRB_SET.Text = "Damage Profile Set"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.BTN_ADD_NEW_CAT)
        Me.GroupBox4.Controls.Add(Me.DGV)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(3, 68)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(878, 294)
        Me.GroupBox4.TabIndex = 88
        Me.GroupBox4.TabStop = false
        Me.GroupBox4.Text = "Categories"
        '
        'BTN_ADD_NEW_CAT
        '
        Me.BTN_ADD_NEW_CAT.Id = "0ec7e052-27dc-4ffa-a052-d2e054a0e4e6"
        Me.BTN_ADD_NEW_CAT.Location = New System.Drawing.Point(3, 264)
        Me.BTN_ADD_NEW_CAT.Name = "BTN_ADD_NEW_CAT"
        Me.BTN_ADD_NEW_CAT.Size = New System.Drawing.Size(133, 27)
        Me.BTN_ADD_NEW_CAT.TabIndex = 1
        Me.BTN_ADD_NEW_CAT.Text = "Add Category"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = false
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CAT, Me.COL_COLOR, Me.COL_TENS, Me.COL_CompStrain, Me.COL_Pullout, Me.COL_JointRot, Me.COL_SETTL, Me.COL_Hor})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(872, 245)
        Me.DGV.TabIndex = 0
        '
        'COL_CAT
        '
        Me.COL_CAT.HeaderText = "Category"
        Me.COL_CAT.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.COL_CAT.Name = "COL_CAT"
        '
        'COL_COLOR
        '
        Me.COL_COLOR.HeaderText = "Color"
        Me.COL_COLOR.Name = "COL_COLOR"
        '
        'COL_TENS
        '
        Me.COL_TENS.HeaderText = "Tension Strain"
        Me.COL_TENS.Name = "COL_TENS"
        Me.COL_TENS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_CompStrain
        '
        Me.COL_CompStrain.HeaderText = "Compression Strain"
        Me.COL_CompStrain.Name = "COL_CompStrain"
        '
        'COL_Pullout
        '
        Me.COL_Pullout.HeaderText = "Pullout Limits"
        Me.COL_Pullout.Name = "COL_Pullout"
        '
        'COL_JointRot
        '
        Me.COL_JointRot.HeaderText = "Joint Rotation"
        Me.COL_JointRot.Name = "COL_JointRot"
        '
        'COL_SETTL
        '
        Me.COL_SETTL.HeaderText = "Settlement Limits"
        Me.COL_SETTL.Name = "COL_SETTL"
        '
        'COL_Hor
        '
        Me.COL_Hor.HeaderText = "Horizontal Displacement"
        Me.COL_Hor.Name = "COL_Hor"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_DEG)
        Me.Panel1.Controls.Add(Me.CHK_HorizontalLimits)
        Me.Panel1.Controls.Add(Me.CHK_Settlement)
        Me.Panel1.Controls.Add(Me.CHK_JointRotation)
        Me.Panel1.Controls.Add(Me.CHK_PulloutLimts)
        Me.Panel1.Controls.Add(Me.CHK_CompStrains)
        Me.Panel1.Controls.Add(Me.CHK_TensileStrains)
        Me.Panel1.Controls.Add(Me.LAB_DX1)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.TXT_Diam)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(878, 52)
        Me.Panel1.TabIndex = 87
        '
        'CHK_HorizontalLimits
        '
        Me.CHK_HorizontalLimits.AutoSize = true
        Me.CHK_HorizontalLimits.Checked = true
        Me.CHK_HorizontalLimits.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_HorizontalLimits.Location = New System.Drawing.Point(351, 30)
        Me.CHK_HorizontalLimits.Name = "CHK_HorizontalLimits"
        Me.CHK_HorizontalLimits.Size = New System.Drawing.Size(119, 17)
        Me.CHK_HorizontalLimits.TabIndex = 92
        Me.CHK_HorizontalLimits.Text = "Horizontal Dxy limits"
        Me.CHK_HorizontalLimits.UseVisualStyleBackColor = true
        '
        'CHK_Settlement
        '
        Me.CHK_Settlement.AutoSize = true
        Me.CHK_Settlement.Checked = true
        Me.CHK_Settlement.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Settlement.Location = New System.Drawing.Point(236, 30)
        Me.CHK_Settlement.Name = "CHK_Settlement"
        Me.CHK_Settlement.Size = New System.Drawing.Size(101, 17)
        Me.CHK_Settlement.TabIndex = 91
        Me.CHK_Settlement.Text = "Settlement limits"
        Me.CHK_Settlement.UseVisualStyleBackColor = true
        '
        'CHK_JointRotation
        '
        Me.CHK_JointRotation.AutoSize = true
        Me.CHK_JointRotation.Checked = true
        Me.CHK_JointRotation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_JointRotation.Location = New System.Drawing.Point(126, 30)
        Me.CHK_JointRotation.Name = "CHK_JointRotation"
        Me.CHK_JointRotation.Size = New System.Drawing.Size(91, 17)
        Me.CHK_JointRotation.TabIndex = 90
        Me.CHK_JointRotation.Text = "Joint Rotation"
        Me.CHK_JointRotation.UseVisualStyleBackColor = true
        '
        'CHK_PulloutLimts
        '
        Me.CHK_PulloutLimts.AutoSize = true
        Me.CHK_PulloutLimts.Checked = true
        Me.CHK_PulloutLimts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_PulloutLimts.Location = New System.Drawing.Point(11, 29)
        Me.CHK_PulloutLimts.Name = "CHK_PulloutLimts"
        Me.CHK_PulloutLimts.Size = New System.Drawing.Size(83, 17)
        Me.CHK_PulloutLimts.TabIndex = 89
        Me.CHK_PulloutLimts.Text = "Pullout limits"
        Me.CHK_PulloutLimts.UseVisualStyleBackColor = true
        '
        'CHK_CompStrains
        '
        Me.CHK_CompStrains.AutoSize = true
        Me.CHK_CompStrains.Checked = true
        Me.CHK_CompStrains.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_CompStrains.Location = New System.Drawing.Point(351, 6)
        Me.CHK_CompStrains.Name = "CHK_CompStrains"
        Me.CHK_CompStrains.Size = New System.Drawing.Size(119, 17)
        Me.CHK_CompStrains.TabIndex = 88
        Me.CHK_CompStrains.Text = "Compression strains"
        Me.CHK_CompStrains.UseVisualStyleBackColor = true
        '
        'CHK_TensileStrains
        '
        Me.CHK_TensileStrains.AutoSize = true
        Me.CHK_TensileStrains.Checked = true
        Me.CHK_TensileStrains.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_TensileStrains.Location = New System.Drawing.Point(236, 6)
        Me.CHK_TensileStrains.Name = "CHK_TensileStrains"
        Me.CHK_TensileStrains.Size = New System.Drawing.Size(97, 17)
        Me.CHK_TensileStrains.TabIndex = 87
        Me.CHK_TensileStrains.Text = "Tension strains"
        Me.CHK_TensileStrains.UseVisualStyleBackColor = true
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(165, 5)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(44, 16)
        Me.LAB_DX1.TabIndex = 86
        Me.LAB_DX1.Text = "%"
        Me.LAB_DX1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 5)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(79, 16)
        Me.Label20.TabIndex = 85
        Me.Label20.Text = "Diameter"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Diam
        '
        Me.TXT_Diam.Location = New System.Drawing.Point(88, 3)
        Me.TXT_Diam.Name = "TXT_Diam"
        Me.TXT_Diam.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Diam.TabIndex = 84
        Me.TXT_Diam.Text = "0"
        '
        'BTN_ADD_PROF
        '
        Me.BTN_ADD_PROF.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_PROF.Id = "27be98f0-a945-41bb-bd12-cea3712a4988"
        Me.BTN_ADD_PROF.Location = New System.Drawing.Point(3, 308)
        Me.BTN_ADD_PROF.Name = "BTN_ADD_PROF"
        Me.BTN_ADD_PROF.Size = New System.Drawing.Size(106, 27)
        Me.BTN_ADD_PROF.TabIndex = 2
        Me.BTN_ADD_PROF.Text = "Add Profile"
        '
        'BTN_DEL_PROF
        '
        Me.BTN_DEL_PROF.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DEL_PROF.Id = "63c543de-e6bb-4d9f-904b-319de67f1e4a"
        Me.BTN_DEL_PROF.Location = New System.Drawing.Point(3, 335)
        Me.BTN_DEL_PROF.Name = "BTN_DEL_PROF"
        Me.BTN_DEL_PROF.Size = New System.Drawing.Size(106, 27)
        Me.BTN_DEL_PROF.TabIndex = 3
        Me.BTN_DEL_PROF.Text = "Delete Profile"
        '
        'BTN_RESET_DEFAULT
        '
        Me.BTN_RESET_DEFAULT.Id = "a7556e6e-93ad-4b09-a15c-9476bb019fa9"
        Me.BTN_RESET_DEFAULT.Location = New System.Drawing.Point(671, 16)
        Me.BTN_RESET_DEFAULT.Name = "BTN_RESET_DEFAULT"
        Me.BTN_RESET_DEFAULT.Size = New System.Drawing.Size(250, 24)
        Me.BTN_RESET_DEFAULT.TabIndex = 94
        Me.BTN_RESET_DEFAULT.Text = "Reset to default based on utility material"
        Me.BTN_RESET_DEFAULT.WordWrap = true
        '
        'CHK_DEG
        '
        Me.CHK_DEG.AutoSize = true
        Me.CHK_DEG.Checked = true
        Me.CHK_DEG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_DEG.Location = New System.Drawing.Point(556, 6)
        Me.CHK_DEG.Name = "CHK_DEG"
        Me.CHK_DEG.Size = New System.Drawing.Size(153, 17)
        Me.CHK_DEG.TabIndex = 93
        Me.CHK_DEG.Text = "Report rotations in degrees"
        Me.CHK_DEG.UseVisualStyleBackColor = true
        '
        'FRM_UtilityDamageClassification
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(243,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(996, 442)
        Me.Controls.Add(Me.GRB_SET)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FRM_UtilityDamageClassification"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.Text = "Utility Damage Classification"
        Me.Panel3.ResumeLayout(false)
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GRB_SET.ResumeLayout(false)
        Me.GroupBox4.ResumeLayout(false)
        CType(Me.DGV,System.ComponentModel.ISupportInitialize).EndInit
        Me.Panel1.ResumeLayout(false)
        Me.Panel1.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CBX_MAT As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents GRB_SET As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_Diam As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CHK_TensileStrains As System.Windows.Forms.CheckBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents CHK_HorizontalLimits As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Settlement As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_JointRotation As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_PulloutLimts As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_CompStrains As System.Windows.Forms.CheckBox
    Friend WithEvents COL_CAT As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_COLOR As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents COL_TENS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CompStrain As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Pullout As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_JointRot As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SETTL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_ADD_NEW_CAT As Elegant.Ui.Button
    Friend WithEvents BTN_ADD_PROF As Elegant.Ui.Button
    Friend WithEvents BTN_DEL_PROF As Elegant.Ui.Button
    Friend WithEvents BTN_RESET_DEFAULT As Elegant.Ui.Button
    Friend WithEvents CHK_DEG As System.Windows.Forms.CheckBox
End Class
End Namespace
