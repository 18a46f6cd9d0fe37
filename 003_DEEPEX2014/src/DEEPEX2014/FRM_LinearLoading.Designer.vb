Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LinearLoading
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
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.BTN_editTimeHistory = New System.Windows.Forms.Button()
        Me.LBL_dyn = New System.Windows.Forms.Label()
        Me.CBX_dynamicMultipliers = New System.Windows.Forms.ComboBox()
        Me.CHBX_isdynamic = New System.Windows.Forms.CheckBox()
        Me.CBX_ForceType = New System.Windows.Forms.ComboBox()
        Me.CBX_Type = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_X2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_Y2 = New System.Windows.Forms.TextBox()
        Me.TXT_X1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Y1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GRB_F2 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_IsActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_q1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_q2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GRB_F1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_Q1 = New System.Windows.Forms.Label()
        Me.TXT_q = New System.Windows.Forms.TextBox()
        Me.CHK_IsActive = New System.Windows.Forms.CheckBox()
        Me.CHK_ApplySameAllStages = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Z1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Z2 = New System.Windows.Forms.TextBox()
        Me.PAN_Z = New System.Windows.Forms.Panel()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GRB_F2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_F1.SuspendLayout()
        Me.PAN_Z.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.BTN_editTimeHistory)
        Me.GroupBox4.Controls.Add(Me.LBL_dyn)
        Me.GroupBox4.Controls.Add(Me.CBX_dynamicMultipliers)
        Me.GroupBox4.Controls.Add(Me.CHBX_isdynamic)
        Me.GroupBox4.Controls.Add(Me.CBX_ForceType)
        Me.GroupBox4.Controls.Add(Me.CBX_Type)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 112)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(389, 132)
        Me.GroupBox4.TabIndex = 51
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "2. Load Type"
        '
        'BTN_editTimeHistory
        '
        Me.BTN_editTimeHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_editTimeHistory.Location = New System.Drawing.Point(232, 100)
        Me.BTN_editTimeHistory.Name = "BTN_editTimeHistory"
        Me.BTN_editTimeHistory.Size = New System.Drawing.Size(41, 21)
        Me.BTN_editTimeHistory.TabIndex = 50
        Me.BTN_editTimeHistory.Text = "Edit"
        Me.BTN_editTimeHistory.UseVisualStyleBackColor = False
        Me.BTN_editTimeHistory.Visible = False
        '
        'LBL_dyn
        '
        Me.LBL_dyn.Location = New System.Drawing.Point(17, 102)
        Me.LBL_dyn.Name = "LBL_dyn"
        Me.LBL_dyn.Size = New System.Drawing.Size(80, 19)
        Me.LBL_dyn.TabIndex = 49
        Me.LBL_dyn.Text = "time history:"
        Me.LBL_dyn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LBL_dyn.Visible = False
        '
        'CBX_dynamicMultipliers
        '
        Me.CBX_dynamicMultipliers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_dynamicMultipliers.FormattingEnabled = True
        Me.CBX_dynamicMultipliers.Location = New System.Drawing.Point(100, 100)
        Me.CBX_dynamicMultipliers.Name = "CBX_dynamicMultipliers"
        Me.CBX_dynamicMultipliers.Size = New System.Drawing.Size(126, 21)
        Me.CBX_dynamicMultipliers.TabIndex = 48
        Me.CBX_dynamicMultipliers.Visible = False
        '
        'CHBX_isdynamic
        '
        Me.CHBX_isdynamic.AutoSize = True
        Me.CHBX_isdynamic.Location = New System.Drawing.Point(26, 75)
        Me.CHBX_isdynamic.Name = "CHBX_isdynamic"
        Me.CHBX_isdynamic.Size = New System.Drawing.Size(105, 17)
        Me.CHBX_isdynamic.TabIndex = 47
        Me.CHBX_isdynamic.Text = "Is Dynamic Load"
        Me.CHBX_isdynamic.UseVisualStyleBackColor = True
        '
        'CBX_ForceType
        '
        Me.CBX_ForceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ForceType.FormattingEnabled = True
        Me.CBX_ForceType.Items.AddRange(New Object() {"Vertical force (+ down)", "Horizontal X force", "Horizontal Y force", "Moment in XX direction", "Moment in YY direction", "Moment about vertical axis"})
        Me.CBX_ForceType.Location = New System.Drawing.Point(40, 19)
        Me.CBX_ForceType.Name = "CBX_ForceType"
        Me.CBX_ForceType.Size = New System.Drawing.Size(221, 21)
        Me.CBX_ForceType.TabIndex = 1
        '
        'CBX_Type
        '
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Location = New System.Drawing.Point(40, 47)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(221, 21)
        Me.CBX_Type.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_Z)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TXT_X2)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.TXT_Y2)
        Me.GroupBox3.Controls.Add(Me.TXT_X1)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.TXT_Y1)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.TXT_Name)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(389, 112)
        Me.GroupBox3.TabIndex = 50
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "1. Name"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(165, 68)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 16)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Y2"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X2
        '
        Me.TXT_X2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_X2.Location = New System.Drawing.Point(189, 45)
        Me.TXT_X2.Name = "TXT_X2"
        Me.TXT_X2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X2.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(165, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 16)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "X2"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Y2
        '
        Me.TXT_Y2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Y2.Location = New System.Drawing.Point(189, 67)
        Me.TXT_Y2.Name = "TXT_Y2"
        Me.TXT_Y2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Y2.TabIndex = 10
        '
        'TXT_X1
        '
        Me.TXT_X1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_X1.Location = New System.Drawing.Point(40, 45)
        Me.TXT_X1.Name = "TXT_X1"
        Me.TXT_X1.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Y1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Y1
        '
        Me.TXT_Y1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Y1.Location = New System.Drawing.Point(40, 66)
        Me.TXT_Y1.Name = "TXT_Y1"
        Me.TXT_Y1.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Y1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "X1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(361, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 473)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(389, 32)
        Me.Panel1.TabIndex = 52
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(220, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(295, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(314, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GRB_F2)
        Me.GroupBox5.Controls.Add(Me.GRB_F1)
        Me.GroupBox5.Controls.Add(Me.CHK_IsActive)
        Me.GroupBox5.Controls.Add(Me.CHK_ApplySameAllStages)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(0, 244)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(389, 229)
        Me.GroupBox5.TabIndex = 53
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "3. Load magnitude"
        '
        'GRB_F2
        '
        Me.GRB_F2.Controls.Add(Me.DGV)
        Me.GRB_F2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_F2.Location = New System.Drawing.Point(3, 86)
        Me.GRB_F2.Name = "GRB_F2"
        Me.GRB_F2.Size = New System.Drawing.Size(383, 140)
        Me.GRB_F2.TabIndex = 47
        Me.GRB_F2.TabStop = False
        Me.GRB_F2.Text = "Load for every stage"
        Me.GRB_F2.Visible = False
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_IsActive, Me.COL_q1, Me.COL_q2})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersWidth = 100
        Me.DGV.Size = New System.Drawing.Size(377, 121)
        Me.DGV.TabIndex = 0
        '
        'COL_IsActive
        '
        Me.COL_IsActive.FalseValue = "0"
        Me.COL_IsActive.HeaderText = "Active"
        Me.COL_IsActive.IndeterminateValue = "-1"
        Me.COL_IsActive.MinimumWidth = 6
        Me.COL_IsActive.Name = "COL_IsActive"
        Me.COL_IsActive.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_IsActive.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.COL_IsActive.TrueValue = "1"
        Me.COL_IsActive.Width = 60
        '
        'COL_q1
        '
        Me.COL_q1.HeaderText = "Start Load"
        Me.COL_q1.MinimumWidth = 6
        Me.COL_q1.Name = "COL_q1"
        Me.COL_q1.Width = 80
        '
        'COL_q2
        '
        Me.COL_q2.HeaderText = "End Load"
        Me.COL_q2.MinimumWidth = 6
        Me.COL_q2.Name = "COL_q2"
        Me.COL_q2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_q2.Width = 125
        '
        'GRB_F1
        '
        Me.GRB_F1.Controls.Add(Me.Label3)
        Me.GRB_F1.Controls.Add(Me.LAB_Q1)
        Me.GRB_F1.Controls.Add(Me.TXT_q)
        Me.GRB_F1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_F1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_F1.Location = New System.Drawing.Point(3, 50)
        Me.GRB_F1.Name = "GRB_F1"
        Me.GRB_F1.Size = New System.Drawing.Size(383, 36)
        Me.GRB_F1.TabIndex = 46
        Me.GRB_F1.TabStop = False
        Me.GRB_F1.Text = "3.1. Forces"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Load"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Q1
        '
        Me.LAB_Q1.Location = New System.Drawing.Point(161, 12)
        Me.LAB_Q1.Name = "LAB_Q1"
        Me.LAB_Q1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Q1.TabIndex = 5
        Me.LAB_Q1.Text = "ksf"
        Me.LAB_Q1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_q
        '
        Me.TXT_q.Location = New System.Drawing.Point(97, 12)
        Me.TXT_q.Name = "TXT_q"
        Me.TXT_q.Size = New System.Drawing.Size(64, 20)
        Me.TXT_q.TabIndex = 2
        '
        'CHK_IsActive
        '
        Me.CHK_IsActive.AutoSize = True
        Me.CHK_IsActive.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IsActive.Location = New System.Drawing.Point(3, 33)
        Me.CHK_IsActive.Name = "CHK_IsActive"
        Me.CHK_IsActive.Size = New System.Drawing.Size(383, 17)
        Me.CHK_IsActive.TabIndex = 7
        Me.CHK_IsActive.Text = "Activate for current stage"
        Me.CHK_IsActive.UseVisualStyleBackColor = True
        '
        'CHK_ApplySameAllStages
        '
        Me.CHK_ApplySameAllStages.AutoSize = True
        Me.CHK_ApplySameAllStages.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ApplySameAllStages.Location = New System.Drawing.Point(3, 16)
        Me.CHK_ApplySameAllStages.Name = "CHK_ApplySameAllStages"
        Me.CHK_ApplySameAllStages.Size = New System.Drawing.Size(383, 17)
        Me.CHK_ApplySameAllStages.TabIndex = 6
        Me.CHK_ApplySameAllStages.Text = "Apply same load on all stages"
        Me.CHK_ApplySameAllStages.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(158, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "z2"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z1
        '
        Me.TXT_Z1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Z1.Location = New System.Drawing.Point(37, 1)
        Me.TXT_Z1.Name = "TXT_Z1"
        Me.TXT_Z1.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z1.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "z1"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z2
        '
        Me.TXT_Z2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Z2.Location = New System.Drawing.Point(185, 2)
        Me.TXT_Z2.Name = "TXT_Z2"
        Me.TXT_Z2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z2.TabIndex = 14
        '
        'PAN_Z
        '
        Me.PAN_Z.Controls.Add(Me.Label4)
        Me.PAN_Z.Controls.Add(Me.TXT_Z1)
        Me.PAN_Z.Controls.Add(Me.Label5)
        Me.PAN_Z.Controls.Add(Me.TXT_Z2)
        Me.PAN_Z.Location = New System.Drawing.Point(3, 89)
        Me.PAN_Z.Name = "PAN_Z"
        Me.PAN_Z.Size = New System.Drawing.Size(304, 23)
        Me.PAN_Z.TabIndex = 16
        Me.PAN_Z.Visible = False
        '
        'FRM_LinearLoading
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(389, 505)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LinearLoading"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Linear Loading"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GRB_F2.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_F1.ResumeLayout(False)
        Me.GRB_F1.PerformLayout()
        Me.PAN_Z.ResumeLayout(False)
        Me.PAN_Z.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents TXT_X1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Y1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_ForceType As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_X2 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_Y2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_F2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_IsActive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_q1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_q2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GRB_F1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_Q1 As System.Windows.Forms.Label
    Friend WithEvents TXT_q As System.Windows.Forms.TextBox
    Friend WithEvents CHK_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ApplySameAllStages As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_editTimeHistory As Button
    Friend WithEvents LBL_dyn As Label
    Friend WithEvents CBX_dynamicMultipliers As ComboBox
    Friend WithEvents CHBX_isdynamic As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TXT_Z1 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_Z2 As TextBox
    Friend WithEvents PAN_Z As Panel
End Class
End Namespace
