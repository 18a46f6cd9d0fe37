Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_AreaSurcharge
    Inherits System.Windows.Forms.Form

    'Le form substitue Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Zuser = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_qZ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button1 = New Elegant.Ui.Button()
        Me.BTN_MAKE_UNIFORM = New Elegant.Ui.Button()
        Me.BTN_ADD_STAGE = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTNColor = New Elegant.Ui.Button()
        Me.CHK_IsPerm = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.BTNdelete = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNnew1 = New Elegant.Ui.Button()
        Me.CHK_LoadIsGlobal = New System.Windows.Forms.CheckBox()
        Me.GRB_Act.SuspendLayout()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Top
        Me.LST.Enabled = False
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(0, 13)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(107, 277)
        Me.LST.TabIndex = 42
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Area Surcharge"
        '
        'GRB_Act
        '
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.Controls.Add(Me.Button1)
        Me.GRB_Act.Controls.Add(Me.BTN_MAKE_UNIFORM)
        Me.GRB_Act.Controls.Add(Me.BTN_ADD_STAGE)
        Me.GRB_Act.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Act.Enabled = False
        Me.GRB_Act.Location = New System.Drawing.Point(299, 69)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(274, 368)
        Me.GRB_Act.TabIndex = 48
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate and Elevations"
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToAddRows = False
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT, Me.Zuser, Me.COL_qZ})
        Me.DGR_ACT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_ACT.Location = New System.Drawing.Point(3, 85)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(268, 280)
        Me.DGR_ACT.TabIndex = 48
        '
        'COL_ACT
        '
        Me.COL_ACT.FalseValue = "0"
        Me.COL_ACT.HeaderText = "Stage"
        Me.COL_ACT.IndeterminateValue = "-1"
        Me.COL_ACT.Name = "COL_ACT"
        Me.COL_ACT.ToolTipText = "Activate for current stage"
        Me.COL_ACT.TrueValue = "1"
        Me.COL_ACT.Width = 60
        '
        'Zuser
        '
        Me.Zuser.HeaderText = "Z"
        Me.Zuser.Name = "Zuser"
        Me.Zuser.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Zuser.ToolTipText = "Elevation"
        Me.Zuser.Width = 60
        '
        'COL_qZ
        '
        Me.COL_qZ.FillWeight = 60.0!
        Me.COL_qZ.HeaderText = "qZ"
        Me.COL_qZ.Name = "COL_qZ"
        Me.COL_qZ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_qZ.ToolTipText = "Vertical surcharge pressure"
        Me.COL_qZ.Width = 60
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button1.Id = "736edc1a-a210-4426-b75f-2559050b5253"
        Me.Button1.Location = New System.Drawing.Point(3, 62)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(268, 23)
        Me.Button1.TabIndex = 55
        Me.Button1.Text = "Use the same elevations as stage 0"
        '
        'BTN_MAKE_UNIFORM
        '
        Me.BTN_MAKE_UNIFORM.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_MAKE_UNIFORM.Id = "bc9657b1-546b-445d-b64c-74474e4c43a4"
        Me.BTN_MAKE_UNIFORM.Location = New System.Drawing.Point(3, 39)
        Me.BTN_MAKE_UNIFORM.Name = "BTN_MAKE_UNIFORM"
        Me.BTN_MAKE_UNIFORM.Size = New System.Drawing.Size(268, 23)
        Me.BTN_MAKE_UNIFORM.TabIndex = 54
        Me.BTN_MAKE_UNIFORM.Text = "Use the same surcharge as stage 0"
        '
        'BTN_ADD_STAGE
        '
        Me.BTN_ADD_STAGE.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_ADD_STAGE.Id = "1a2748e8-6023-4dfe-92ee-df0282dc2779"
        Me.BTN_ADD_STAGE.Location = New System.Drawing.Point(3, 16)
        Me.BTN_ADD_STAGE.Name = "BTN_ADD_STAGE"
        Me.BTN_ADD_STAGE.Size = New System.Drawing.Size(268, 23)
        Me.BTN_ADD_STAGE.TabIndex = 53
        Me.BTN_ADD_STAGE.Text = "Add stage"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGR)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(107, 69)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 368)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Plane Coordinates X Y"
        '
        'DGR
        '
        Me.DGR.AllowUserToResizeColumns = False
        Me.DGR.AllowUserToResizeRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewTextBoxColumn1})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(186, 349)
        Me.DGR.TabIndex = 48
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "X"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewCheckBoxColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Y"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_LoadIsGlobal)
        Me.GroupBox2.Controls.Add(Me.BTNColor)
        Me.GroupBox2.Controls.Add(Me.CHK_IsPerm)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(107, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(466, 69)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Load Name and Type"
        '
        'BTNColor
        '
        Me.BTNColor.Id = "774c3147-7a1b-401b-8fd0-3f41400df60d"
        Me.BTNColor.Location = New System.Drawing.Point(344, 16)
        Me.BTNColor.Name = "BTNColor"
        Me.BTNColor.Size = New System.Drawing.Size(95, 23)
        Me.BTNColor.TabIndex = 32
        Me.BTNColor.Text = "Color"
        '
        'CHK_IsPerm
        '
        Me.CHK_IsPerm.Location = New System.Drawing.Point(208, 10)
        Me.CHK_IsPerm.Name = "CHK_IsPerm"
        Me.CHK_IsPerm.Size = New System.Drawing.Size(123, 34)
        Me.CHK_IsPerm.TabIndex = 2
        Me.CHK_IsPerm.Text = "Load is permanent (building or other)"
        Me.CHK_IsPerm.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(54, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(148, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'BTNdelete
        '
        Me.BTNdelete.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTNdelete.Enabled = False
        Me.BTNdelete.Id = "626bb592-0fa3-452e-b5fe-978b0933fcce"
        Me.BTNdelete.Location = New System.Drawing.Point(0, 313)
        Me.BTNdelete.Name = "BTNdelete"
        Me.BTNdelete.Size = New System.Drawing.Size(107, 23)
        Me.BTNdelete.TabIndex = 53
        Me.BTNdelete.Text = "Delete"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "60d8ca36-12a6-417c-b3e2-88a8b919e8de"
        Me.BTNCancel.Location = New System.Drawing.Point(498, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 27)
        Me.BTNCancel.TabIndex = 55
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "eb59012e-a3d4-4557-8e81-9491edfbbed8"
        Me.BTNOk.Location = New System.Drawing.Point(410, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 27)
        Me.BTNOk.TabIndex = 54
        Me.BTNOk.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 437)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(573, 27)
        Me.Panel1.TabIndex = 56
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(485, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(13, 27)
        Me.Panel2.TabIndex = 56
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNdelete)
        Me.Panel3.Controls.Add(Me.BTNnew1)
        Me.Panel3.Controls.Add(Me.LST)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(107, 437)
        Me.Panel3.TabIndex = 57
        '
        'BTNnew1
        '
        Me.BTNnew1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTNnew1.Id = "a695ee32-3a3f-4984-845d-b7e213d31513"
        Me.BTNnew1.Location = New System.Drawing.Point(0, 290)
        Me.BTNnew1.Name = "BTNnew1"
        Me.BTNnew1.Size = New System.Drawing.Size(107, 23)
        Me.BTNnew1.TabIndex = 52
        Me.BTNnew1.Text = "New"
        '
        'CHK_LoadIsGlobal
        '
        Me.CHK_LoadIsGlobal.Location = New System.Drawing.Point(56, 46)
        Me.CHK_LoadIsGlobal.Name = "CHK_LoadIsGlobal"
        Me.CHK_LoadIsGlobal.Size = New System.Drawing.Size(397, 19)
        Me.CHK_LoadIsGlobal.TabIndex = 33
        Me.CHK_LoadIsGlobal.Text = "Load is only global (does not affect 2D design sections)"
        Me.CHK_LoadIsGlobal.UseVisualStyleBackColor = True
        '
        'FRM_AreaSurcharge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(573, 464)
        Me.Controls.Add(Me.GRB_Act)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_AreaSurcharge"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Uniform Area 3D Surcharges"
        Me.GRB_Act.ResumeLayout(False)
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Zuser As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_qZ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CHK_IsPerm As System.Windows.Forms.CheckBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents BTNdelete As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNColor As Elegant.Ui.Button
    Friend WithEvents BTN_ADD_STAGE As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTNnew1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_MAKE_UNIFORM As Elegant.Ui.Button
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents CHK_LoadIsGlobal As System.Windows.Forms.CheckBox
End Class
End Namespace
