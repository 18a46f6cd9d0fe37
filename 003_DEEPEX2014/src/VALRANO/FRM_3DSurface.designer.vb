Namespace DEEPEX2014
Partial Class FRM_3DSurface
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.GRB_1 = New System.Windows.Forms.GroupBox()
        Me.TAB_NODES = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BTN_GEN_FROM_DS = New Elegant.Ui.Button()
        Me.BTN_LimitElevations = New Elegant.Ui.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_Surv_Zref = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_Surv_Yref = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_Surv_Xref = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_AngleRef = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Zref = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Yref = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Txt_Xref = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BTN_ROTATE = New Elegant.Ui.Button()
        Me.BTN_TRANSPOSE = New Elegant.Ui.Button()
        Me.DGV_TOPO = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_h = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_Zvar = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CHK_Zvar = New System.Windows.Forms.CheckBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.Col_N1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DGR2 = New System.Windows.Forms.DataGridView()
        Me.COL_Nvar = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TXT_Zfix = New System.Windows.Forms.TextBox()
        Me.CHK_ForceZfix = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GRB_STAGE_TOPO_OPTS = New System.Windows.Forms.GroupBox()
        Me.BTN_STAGETOPO_SET_BERM = New Elegant.Ui.Button()
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN = New Elegant.Ui.Button()
        Me.DGV_STAGE_TOPO = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GRB_ = New System.Windows.Forms.GroupBox()
        Me.CBX_STAGE_TOPO_ActiveType = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_STAGE_TOPO_STAGE = New System.Windows.Forms.TextBox()
        Me.GRB_STAGETOPO = New System.Windows.Forms.GroupBox()
        Me.BTN_STAGE_TOPO_DEL = New Elegant.Ui.Button()
        Me.BTN_STAGE_TOPO_ADD = New Elegant.Ui.Button()
        Me.LST_STAGE_TOPO = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CBX_ExcavationType = New System.Windows.Forms.ComboBox()
        Me.CHK_AdjustExc = New System.Windows.Forms.CheckBox()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.CBX_WP_Index = New System.Windows.Forms.ComboBox()
        Me.CHK_UseWallOffset = New System.Windows.Forms.CheckBox()
        Me.TXT_Zper = New System.Windows.Forms.TextBox()
        Me.CHK_Zper = New System.Windows.Forms.CheckBox()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.CHK_Zall = New System.Windows.Forms.CheckBox()
        Me.BTNColor = New System.Windows.Forms.Button()
        Me.CBX_Perimeter = New System.Windows.Forms.ComboBox()
        Me.CHK_UsePerimeter = New System.Windows.Forms.CheckBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Zuser = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_UserZ = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.BTNDelete = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTN_ImportDTM = New Elegant.Ui.Button()
        Me.BTN_ImportSurvey = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_APPLY_Z_TO_ALL = New Elegant.Ui.Button()
        Me.GRB_1.SuspendLayout()
        Me.TAB_NODES.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV_TOPO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGR2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GRB_STAGE_TOPO_OPTS.SuspendLayout()
        CType(Me.DGV_STAGE_TOPO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_.SuspendLayout()
        Me.GRB_STAGETOPO.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_Act.SuspendLayout()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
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
        Me.LST.Size = New System.Drawing.Size(117, 264)
        Me.LST.TabIndex = 37
        '
        'GRB_1
        '
        Me.GRB_1.Controls.Add(Me.TAB_NODES)
        Me.GRB_1.Controls.Add(Me.Panel1)
        Me.GRB_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_1.Enabled = False
        Me.GRB_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_1.Location = New System.Drawing.Point(117, 0)
        Me.GRB_1.Name = "GRB_1"
        Me.GRB_1.Size = New System.Drawing.Size(562, 641)
        Me.GRB_1.TabIndex = 39
        Me.GRB_1.TabStop = False
        Me.GRB_1.Text = "Surface Data"
        '
        'TAB_NODES
        '
        Me.TAB_NODES.Controls.Add(Me.TabPage1)
        Me.TAB_NODES.Controls.Add(Me.TabPage2)
        Me.TAB_NODES.Controls.Add(Me.TabPage3)
        Me.TAB_NODES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_NODES.Location = New System.Drawing.Point(3, 187)
        Me.TAB_NODES.Name = "TAB_NODES"
        Me.TAB_NODES.SelectedIndex = 0
        Me.TAB_NODES.Size = New System.Drawing.Size(556, 451)
        Me.TAB_NODES.TabIndex = 63
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.BTN_GEN_FROM_DS)
        Me.TabPage1.Controls.Add(Me.BTN_LimitElevations)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.BTN_ROTATE)
        Me.TabPage1.Controls.Add(Me.BTN_TRANSPOSE)
        Me.TabPage1.Controls.Add(Me.DGV_TOPO)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(548, 425)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Topo points"
        '
        'BTN_GEN_FROM_DS
        '
        Me.BTN_GEN_FROM_DS.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_GEN_FROM_DS.Id = "ceb6bbdf-4c93-4e17-9481-c5bf4a916efc"
        Me.BTN_GEN_FROM_DS.Location = New System.Drawing.Point(256, 367)
        Me.BTN_GEN_FROM_DS.Name = "BTN_GEN_FROM_DS"
        Me.BTN_GEN_FROM_DS.Size = New System.Drawing.Size(289, 32)
        Me.BTN_GEN_FROM_DS.TabIndex = 56
        Me.BTN_GEN_FROM_DS.Text = "Generate from design section at regular intervals"
        Me.BTN_GEN_FROM_DS.WordWrap = True
        '
        'BTN_LimitElevations
        '
        Me.BTN_LimitElevations.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_LimitElevations.Id = "51571cc4-a929-41fd-ba97-7354f66ec24c"
        Me.BTN_LimitElevations.Location = New System.Drawing.Point(256, 335)
        Me.BTN_LimitElevations.Name = "BTN_LimitElevations"
        Me.BTN_LimitElevations.Size = New System.Drawing.Size(289, 32)
        Me.BTN_LimitElevations.TabIndex = 55
        Me.BTN_LimitElevations.Text = "Limit elevations"
        Me.BTN_LimitElevations.WordWrap = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TXT_Surv_Zref)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TXT_Surv_Yref)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.TXT_Surv_Xref)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TXT_AngleRef)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TXT_Zref)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.TXT_Yref)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Txt_Xref)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(256, 70)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(289, 265)
        Me.GroupBox3.TabIndex = 54
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Reference Point"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(9, 124)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(148, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Survey coordinates"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(9, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(148, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Project coordinates"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Surv_Zref
        '
        Me.TXT_Surv_Zref.Location = New System.Drawing.Point(56, 193)
        Me.TXT_Surv_Zref.Name = "TXT_Surv_Zref"
        Me.TXT_Surv_Zref.Size = New System.Drawing.Size(101, 20)
        Me.TXT_Surv_Zref.TabIndex = 13
        Me.TXT_Surv_Zref.Text = "0"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(9, 196)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 13)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "EL."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Surv_Yref
        '
        Me.TXT_Surv_Yref.Location = New System.Drawing.Point(56, 167)
        Me.TXT_Surv_Yref.Name = "TXT_Surv_Yref"
        Me.TXT_Surv_Yref.Size = New System.Drawing.Size(101, 20)
        Me.TXT_Surv_Yref.TabIndex = 11
        Me.TXT_Surv_Yref.Text = "0"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(9, 170)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "y"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Surv_Xref
        '
        Me.TXT_Surv_Xref.Location = New System.Drawing.Point(56, 140)
        Me.TXT_Surv_Xref.Name = "TXT_Surv_Xref"
        Me.TXT_Surv_Xref.Size = New System.Drawing.Size(101, 20)
        Me.TXT_Surv_Xref.TabIndex = 9
        Me.TXT_Surv_Xref.Text = "0"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(9, 143)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "x"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AngleRef
        '
        Me.TXT_AngleRef.Location = New System.Drawing.Point(56, 234)
        Me.TXT_AngleRef.Name = "TXT_AngleRef"
        Me.TXT_AngleRef.Size = New System.Drawing.Size(101, 20)
        Me.TXT_AngleRef.TabIndex = 7
        Me.TXT_AngleRef.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(0, 235)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 17)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Rotation"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Zref
        '
        Me.TXT_Zref.Location = New System.Drawing.Point(56, 88)
        Me.TXT_Zref.Name = "TXT_Zref"
        Me.TXT_Zref.Size = New System.Drawing.Size(101, 20)
        Me.TXT_Zref.TabIndex = 5
        Me.TXT_Zref.Text = "0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(9, 91)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "EL."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Yref
        '
        Me.TXT_Yref.Location = New System.Drawing.Point(56, 62)
        Me.TXT_Yref.Name = "TXT_Yref"
        Me.TXT_Yref.Size = New System.Drawing.Size(101, 20)
        Me.TXT_Yref.TabIndex = 3
        Me.TXT_Yref.Text = "0"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(9, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "y"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Xref
        '
        Me.Txt_Xref.Location = New System.Drawing.Point(56, 35)
        Me.Txt_Xref.Name = "Txt_Xref"
        Me.Txt_Xref.Size = New System.Drawing.Size(101, 20)
        Me.Txt_Xref.TabIndex = 1
        Me.Txt_Xref.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "x"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_ROTATE
        '
        Me.BTN_ROTATE.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_ROTATE.Id = "7e0faba1-6d8e-4f68-a45d-e69ad9f79e1c"
        Me.BTN_ROTATE.Location = New System.Drawing.Point(256, 38)
        Me.BTN_ROTATE.Name = "BTN_ROTATE"
        Me.BTN_ROTATE.Size = New System.Drawing.Size(289, 32)
        Me.BTN_ROTATE.TabIndex = 53
        Me.BTN_ROTATE.Text = "Rotate Points"
        Me.BTN_ROTATE.WordWrap = True
        '
        'BTN_TRANSPOSE
        '
        Me.BTN_TRANSPOSE.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_TRANSPOSE.Id = "a94159bc-9bb2-4437-9285-4cf0bca1b658"
        Me.BTN_TRANSPOSE.Location = New System.Drawing.Point(256, 3)
        Me.BTN_TRANSPOSE.Name = "BTN_TRANSPOSE"
        Me.BTN_TRANSPOSE.Size = New System.Drawing.Size(289, 35)
        Me.BTN_TRANSPOSE.TabIndex = 52
        Me.BTN_TRANSPOSE.Text = "Transpose Points"
        Me.BTN_TRANSPOSE.WordWrap = True
        '
        'DGV_TOPO
        '
        Me.DGV_TOPO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_TOPO.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Y, Me.COL_h})
        Me.DGV_TOPO.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_TOPO.Location = New System.Drawing.Point(3, 3)
        Me.DGV_TOPO.Name = "DGV_TOPO"
        Me.DGV_TOPO.Size = New System.Drawing.Size(253, 419)
        Me.DGV_TOPO.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_X.Width = 60
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Y.Width = 60
        '
        'COL_h
        '
        Me.COL_h.HeaderText = "h"
        Me.COL_h.Name = "COL_h"
        Me.COL_h.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_h.Width = 60
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.TXT_Zvar)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.CHK_Zvar)
        Me.TabPage2.Controls.Add(Me.DGR)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.DGR2)
        Me.TabPage2.Controls.Add(Me.TXT_Zfix)
        Me.TabPage2.Controls.Add(Me.CHK_ForceZfix)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(538, 415)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Interior Nodes"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(200, 166)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "User Z"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(34, 163)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 13)
        Me.Label12.TabIndex = 55
        Me.Label12.Text = "User Z"
        '
        'TXT_Zvar
        '
        Me.TXT_Zvar.Location = New System.Drawing.Point(243, 165)
        Me.TXT_Zvar.Name = "TXT_Zvar"
        Me.TXT_Zvar.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Zvar.TabIndex = 54
        Me.TXT_Zvar.Text = "0"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(43, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 11)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Fixed Nodes"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CHK_Zvar
        '
        Me.CHK_Zvar.AutoSize = True
        Me.CHK_Zvar.Location = New System.Drawing.Point(171, 148)
        Me.CHK_Zvar.Name = "CHK_Zvar"
        Me.CHK_Zvar.Size = New System.Drawing.Size(129, 17)
        Me.CHK_Zvar.TabIndex = 52
        Me.CHK_Zvar.Text = "User Z for Var. Nodes"
        Me.CHK_Zvar.UseVisualStyleBackColor = True
        '
        'DGR
        '
        Me.DGR.AllowUserToResizeColumns = False
        Me.DGR.AllowUserToResizeRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_N1})
        Me.DGR.Location = New System.Drawing.Point(2, 19)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(140, 124)
        Me.DGR.TabIndex = 47
        '
        'Col_N1
        '
        Me.Col_N1.HeaderText = "Node"
        Me.Col_N1.Name = "Col_N1"
        Me.Col_N1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_N1.ToolTipText = "Perimeter Node"
        Me.Col_N1.Width = 90
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(165, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(142, 18)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Variable Z Nodes"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'DGR2
        '
        Me.DGR2.AllowUserToResizeColumns = False
        Me.DGR2.AllowUserToResizeRows = False
        Me.DGR2.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Nvar})
        Me.DGR2.Location = New System.Drawing.Point(168, 23)
        Me.DGR2.Name = "DGR2"
        Me.DGR2.Size = New System.Drawing.Size(140, 123)
        Me.DGR2.TabIndex = 48
        '
        'COL_Nvar
        '
        Me.COL_Nvar.HeaderText = "Node"
        Me.COL_Nvar.Name = "COL_Nvar"
        Me.COL_Nvar.Width = 90
        '
        'TXT_Zfix
        '
        Me.TXT_Zfix.Location = New System.Drawing.Point(77, 161)
        Me.TXT_Zfix.Name = "TXT_Zfix"
        Me.TXT_Zfix.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Zfix.TabIndex = 53
        Me.TXT_Zfix.Text = "0"
        '
        'CHK_ForceZfix
        '
        Me.CHK_ForceZfix.AutoSize = True
        Me.CHK_ForceZfix.Location = New System.Drawing.Point(4, 144)
        Me.CHK_ForceZfix.Name = "CHK_ForceZfix"
        Me.CHK_ForceZfix.Size = New System.Drawing.Size(135, 17)
        Me.CHK_ForceZfix.TabIndex = 51
        Me.CHK_ForceZfix.Text = "User Z for Fixed Nodes"
        Me.CHK_ForceZfix.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GRB_STAGE_TOPO_OPTS)
        Me.TabPage3.Controls.Add(Me.GRB_STAGETOPO)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(538, 415)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Stage modifications"
        '
        'GRB_STAGE_TOPO_OPTS
        '
        Me.GRB_STAGE_TOPO_OPTS.Controls.Add(Me.BTN_STAGETOPO_SET_BERM)
        Me.GRB_STAGE_TOPO_OPTS.Controls.Add(Me.BTN_STAGETOPO_CLONE_FROM_MAIN)
        Me.GRB_STAGE_TOPO_OPTS.Controls.Add(Me.DGV_STAGE_TOPO)
        Me.GRB_STAGE_TOPO_OPTS.Controls.Add(Me.GRB_)
        Me.GRB_STAGE_TOPO_OPTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_STAGE_TOPO_OPTS.Enabled = False
        Me.GRB_STAGE_TOPO_OPTS.Location = New System.Drawing.Point(162, 3)
        Me.GRB_STAGE_TOPO_OPTS.Name = "GRB_STAGE_TOPO_OPTS"
        Me.GRB_STAGE_TOPO_OPTS.Size = New System.Drawing.Size(373, 409)
        Me.GRB_STAGE_TOPO_OPTS.TabIndex = 1
        Me.GRB_STAGE_TOPO_OPTS.TabStop = False
        Me.GRB_STAGE_TOPO_OPTS.Text = "Data Points and Modifications"
        Me.GRB_STAGE_TOPO_OPTS.Visible = False
        '
        'BTN_STAGETOPO_SET_BERM
        '
        Me.BTN_STAGETOPO_SET_BERM.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_STAGETOPO_SET_BERM.Id = "95d57ddd-e8e1-4f30-8996-4077c9855a19"
        Me.BTN_STAGETOPO_SET_BERM.Location = New System.Drawing.Point(239, 95)
        Me.BTN_STAGETOPO_SET_BERM.Name = "BTN_STAGETOPO_SET_BERM"
        Me.BTN_STAGETOPO_SET_BERM.Size = New System.Drawing.Size(131, 32)
        Me.BTN_STAGETOPO_SET_BERM.TabIndex = 50
        Me.BTN_STAGETOPO_SET_BERM.Text = "Set berm from perimeter"
        Me.BTN_STAGETOPO_SET_BERM.WordWrap = True
        '
        'BTN_STAGETOPO_CLONE_FROM_MAIN
        '
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN.Id = "bddf8d97-c0b8-41ed-808f-3766c41d3fbb"
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN.Location = New System.Drawing.Point(239, 63)
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN.Name = "BTN_STAGETOPO_CLONE_FROM_MAIN"
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN.Size = New System.Drawing.Size(131, 32)
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN.TabIndex = 49
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN.Text = "Clone from main topo points"
        Me.BTN_STAGETOPO_CLONE_FROM_MAIN.WordWrap = True
        '
        'DGV_STAGE_TOPO
        '
        Me.DGV_STAGE_TOPO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_STAGE_TOPO.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.DGV_STAGE_TOPO.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_STAGE_TOPO.Location = New System.Drawing.Point(3, 63)
        Me.DGV_STAGE_TOPO.Name = "DGV_STAGE_TOPO"
        Me.DGV_STAGE_TOPO.Size = New System.Drawing.Size(236, 343)
        Me.DGV_STAGE_TOPO.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "x"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "y"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 60
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "h"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 60
        '
        'GRB_
        '
        Me.GRB_.Controls.Add(Me.CBX_STAGE_TOPO_ActiveType)
        Me.GRB_.Controls.Add(Me.Label16)
        Me.GRB_.Controls.Add(Me.TXT_STAGE_TOPO_STAGE)
        Me.GRB_.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_.Location = New System.Drawing.Point(3, 16)
        Me.GRB_.Name = "GRB_"
        Me.GRB_.Size = New System.Drawing.Size(367, 47)
        Me.GRB_.TabIndex = 0
        Me.GRB_.TabStop = False
        Me.GRB_.Text = "Stage Options"
        '
        'CBX_STAGE_TOPO_ActiveType
        '
        Me.CBX_STAGE_TOPO_ActiveType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STAGE_TOPO_ActiveType.FormattingEnabled = True
        Me.CBX_STAGE_TOPO_ActiveType.Items.AddRange(New Object() {"Active from this stage", "Active only on selected stage"})
        Me.CBX_STAGE_TOPO_ActiveType.Location = New System.Drawing.Point(170, 18)
        Me.CBX_STAGE_TOPO_ActiveType.Name = "CBX_STAGE_TOPO_ActiveType"
        Me.CBX_STAGE_TOPO_ActiveType.Size = New System.Drawing.Size(151, 21)
        Me.CBX_STAGE_TOPO_ActiveType.TabIndex = 62
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(78, 13)
        Me.Label16.TabIndex = 61
        Me.Label16.Text = "Stage"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_STAGE_TOPO_STAGE
        '
        Me.TXT_STAGE_TOPO_STAGE.Location = New System.Drawing.Point(90, 19)
        Me.TXT_STAGE_TOPO_STAGE.Name = "TXT_STAGE_TOPO_STAGE"
        Me.TXT_STAGE_TOPO_STAGE.Size = New System.Drawing.Size(64, 20)
        Me.TXT_STAGE_TOPO_STAGE.TabIndex = 60
        Me.TXT_STAGE_TOPO_STAGE.Text = "0"
        '
        'GRB_STAGETOPO
        '
        Me.GRB_STAGETOPO.Controls.Add(Me.BTN_STAGE_TOPO_DEL)
        Me.GRB_STAGETOPO.Controls.Add(Me.BTN_STAGE_TOPO_ADD)
        Me.GRB_STAGETOPO.Controls.Add(Me.LST_STAGE_TOPO)
        Me.GRB_STAGETOPO.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_STAGETOPO.Location = New System.Drawing.Point(3, 3)
        Me.GRB_STAGETOPO.Name = "GRB_STAGETOPO"
        Me.GRB_STAGETOPO.Size = New System.Drawing.Size(159, 409)
        Me.GRB_STAGETOPO.TabIndex = 0
        Me.GRB_STAGETOPO.TabStop = False
        Me.GRB_STAGETOPO.Text = "Stages"
        '
        'BTN_STAGE_TOPO_DEL
        '
        Me.BTN_STAGE_TOPO_DEL.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_STAGE_TOPO_DEL.Id = "af63165f-e7c8-42ab-aeff-f23235e75f18"
        Me.BTN_STAGE_TOPO_DEL.Location = New System.Drawing.Point(3, 299)
        Me.BTN_STAGE_TOPO_DEL.Name = "BTN_STAGE_TOPO_DEL"
        Me.BTN_STAGE_TOPO_DEL.Size = New System.Drawing.Size(153, 32)
        Me.BTN_STAGE_TOPO_DEL.TabIndex = 49
        Me.BTN_STAGE_TOPO_DEL.Text = "Delete Selected Modification"
        Me.BTN_STAGE_TOPO_DEL.WordWrap = True
        '
        'BTN_STAGE_TOPO_ADD
        '
        Me.BTN_STAGE_TOPO_ADD.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_STAGE_TOPO_ADD.Id = "11bbb0be-fbb3-446b-bb17-7be5bdd3431c"
        Me.BTN_STAGE_TOPO_ADD.Location = New System.Drawing.Point(3, 267)
        Me.BTN_STAGE_TOPO_ADD.Name = "BTN_STAGE_TOPO_ADD"
        Me.BTN_STAGE_TOPO_ADD.Size = New System.Drawing.Size(153, 32)
        Me.BTN_STAGE_TOPO_ADD.TabIndex = 48
        Me.BTN_STAGE_TOPO_ADD.Text = "Add New Modification"
        Me.BTN_STAGE_TOPO_ADD.WordWrap = True
        '
        'LST_STAGE_TOPO
        '
        Me.LST_STAGE_TOPO.Dock = System.Windows.Forms.DockStyle.Top
        Me.LST_STAGE_TOPO.Enabled = False
        Me.LST_STAGE_TOPO.FormattingEnabled = True
        Me.LST_STAGE_TOPO.Location = New System.Drawing.Point(3, 16)
        Me.LST_STAGE_TOPO.Name = "LST_STAGE_TOPO"
        Me.LST_STAGE_TOPO.Size = New System.Drawing.Size(153, 251)
        Me.LST_STAGE_TOPO.TabIndex = 38
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CBX_ExcavationType)
        Me.Panel1.Controls.Add(Me.CHK_AdjustExc)
        Me.Panel1.Controls.Add(Me.CBX_TYPE)
        Me.Panel1.Controls.Add(Me.CBX_WP_Index)
        Me.Panel1.Controls.Add(Me.CHK_UseWallOffset)
        Me.Panel1.Controls.Add(Me.TXT_Zper)
        Me.Panel1.Controls.Add(Me.CHK_Zper)
        Me.Panel1.Controls.Add(Me.TXT_Z)
        Me.Panel1.Controls.Add(Me.CHK_Zall)
        Me.Panel1.Controls.Add(Me.BTNColor)
        Me.Panel1.Controls.Add(Me.CBX_Perimeter)
        Me.Panel1.Controls.Add(Me.CHK_UsePerimeter)
        Me.Panel1.Controls.Add(Me.TXT_Name)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(556, 171)
        Me.Panel1.TabIndex = 64
        '
        'CBX_ExcavationType
        '
        Me.CBX_ExcavationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ExcavationType.FormattingEnabled = True
        Me.CBX_ExcavationType.Items.AddRange(New Object() {"Grade ground to surface", "Cut to grade (excavate only)", "Backfill to grade"})
        Me.CBX_ExcavationType.Location = New System.Drawing.Point(9, 47)
        Me.CBX_ExcavationType.Name = "CBX_ExcavationType"
        Me.CBX_ExcavationType.Size = New System.Drawing.Size(244, 21)
        Me.CBX_ExcavationType.TabIndex = 64
        Me.CBX_ExcavationType.Visible = False
        '
        'CHK_AdjustExc
        '
        Me.CHK_AdjustExc.Location = New System.Drawing.Point(339, 23)
        Me.CHK_AdjustExc.Name = "CHK_AdjustExc"
        Me.CHK_AdjustExc.Size = New System.Drawing.Size(118, 32)
        Me.CHK_AdjustExc.TabIndex = 63
        Me.CHK_AdjustExc.Text = "Adjust surface due to excavations"
        Me.CHK_AdjustExc.UseVisualStyleBackColor = True
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Natural surface", "Excavation", "Water", "Topographical (survey points)"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(8, 26)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(245, 21)
        Me.CBX_TYPE.TabIndex = 62
        '
        'CBX_WP_Index
        '
        Me.CBX_WP_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WP_Index.Enabled = False
        Me.CBX_WP_Index.FormattingEnabled = True
        Me.CBX_WP_Index.Location = New System.Drawing.Point(196, 97)
        Me.CBX_WP_Index.Name = "CBX_WP_Index"
        Me.CBX_WP_Index.Size = New System.Drawing.Size(137, 21)
        Me.CBX_WP_Index.TabIndex = 61
        '
        'CHK_UseWallOffset
        '
        Me.CHK_UseWallOffset.AutoSize = True
        Me.CHK_UseWallOffset.Location = New System.Drawing.Point(50, 100)
        Me.CHK_UseWallOffset.Name = "CHK_UseWallOffset"
        Me.CHK_UseWallOffset.Size = New System.Drawing.Size(141, 17)
        Me.CHK_UseWallOffset.TabIndex = 60
        Me.CHK_UseWallOffset.Text = "Use wall perimeter offset"
        Me.CHK_UseWallOffset.UseVisualStyleBackColor = True
        '
        'TXT_Zper
        '
        Me.TXT_Zper.Location = New System.Drawing.Point(196, 121)
        Me.TXT_Zper.Name = "TXT_Zper"
        Me.TXT_Zper.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Zper.TabIndex = 59
        Me.TXT_Zper.Text = "0"
        '
        'CHK_Zper
        '
        Me.CHK_Zper.Location = New System.Drawing.Point(8, 124)
        Me.CHK_Zper.Name = "CHK_Zper"
        Me.CHK_Zper.Size = New System.Drawing.Size(184, 17)
        Me.CHK_Zper.TabIndex = 58
        Me.CHK_Zper.Text = "User Z for Perimeter Var NODES"
        Me.CHK_Zper.UseVisualStyleBackColor = True
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(196, 142)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Z.TabIndex = 57
        Me.TXT_Z.Text = "0"
        '
        'CHK_Zall
        '
        Me.CHK_Zall.AutoSize = True
        Me.CHK_Zall.Location = New System.Drawing.Point(8, 145)
        Me.CHK_Zall.Name = "CHK_Zall"
        Me.CHK_Zall.Size = New System.Drawing.Size(127, 17)
        Me.CHK_Zall.TabIndex = 56
        Me.CHK_Zall.Text = "User Z for all NODES"
        Me.CHK_Zall.UseVisualStyleBackColor = True
        '
        'BTNColor
        '
        Me.BTNColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTNColor.Location = New System.Drawing.Point(259, 26)
        Me.BTNColor.Name = "BTNColor"
        Me.BTNColor.Size = New System.Drawing.Size(73, 24)
        Me.BTNColor.TabIndex = 30
        Me.BTNColor.Text = "Color"
        Me.BTNColor.UseVisualStyleBackColor = False
        '
        'CBX_Perimeter
        '
        Me.CBX_Perimeter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Perimeter.FormattingEnabled = True
        Me.CBX_Perimeter.Location = New System.Drawing.Point(196, 72)
        Me.CBX_Perimeter.Name = "CBX_Perimeter"
        Me.CBX_Perimeter.Size = New System.Drawing.Size(137, 21)
        Me.CBX_Perimeter.TabIndex = 27
        '
        'CHK_UsePerimeter
        '
        Me.CHK_UsePerimeter.AutoSize = True
        Me.CHK_UsePerimeter.Location = New System.Drawing.Point(8, 74)
        Me.CHK_UsePerimeter.Name = "CHK_UsePerimeter"
        Me.CHK_UsePerimeter.Size = New System.Drawing.Size(184, 17)
        Me.CHK_UsePerimeter.TabIndex = 26
        Me.CHK_UsePerimeter.Text = "Include a Perimeter in the surface"
        Me.CHK_UsePerimeter.UseVisualStyleBackColor = True
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(43, 4)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(289, 20)
        Me.TXT_Name.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Name"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "3D Surfaces"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GRB_Act
        '
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.Controls.Add(Me.BTN_APPLY_Z_TO_ALL)
        Me.GRB_Act.Controls.Add(Me.CHK_UserZ)
        Me.GRB_Act.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_Act.Enabled = False
        Me.GRB_Act.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Act.Location = New System.Drawing.Point(679, 0)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(196, 641)
        Me.GRB_Act.TabIndex = 44
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate and Elevations"
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT, Me.Zuser})
        Me.DGR_ACT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_ACT.Location = New System.Drawing.Point(3, 54)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(190, 552)
        Me.DGR_ACT.TabIndex = 48
        '
        'COL_ACT
        '
        Me.COL_ACT.FalseValue = "0"
        Me.COL_ACT.HeaderText = "Stage"
        Me.COL_ACT.IndeterminateValue = "-1"
        Me.COL_ACT.Name = "COL_ACT"
        Me.COL_ACT.TrueValue = "1"
        Me.COL_ACT.Width = 60
        '
        'Zuser
        '
        Me.Zuser.HeaderText = "Zuser"
        Me.Zuser.Name = "Zuser"
        Me.Zuser.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Zuser.Width = 60
        '
        'CHK_UserZ
        '
        Me.CHK_UserZ.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UserZ.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UserZ.Name = "CHK_UserZ"
        Me.CHK_UserZ.Size = New System.Drawing.Size(190, 38)
        Me.CHK_UserZ.TabIndex = 60
        Me.CHK_UserZ.Text = "Use Zuser on perimeter fixed nodes for each stage"
        Me.CHK_UserZ.UseVisualStyleBackColor = True
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RBTN_New1.Id = "700d885a-4d89-46fc-956e-dc9081d0eccc"
        Me.RBTN_New1.Location = New System.Drawing.Point(0, 277)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(117, 32)
        Me.RBTN_New1.TabIndex = 46
        Me.RBTN_New1.Text = "Add New 3D Surface"
        Me.RBTN_New1.WordWrap = True
        '
        'BTNDelete
        '
        Me.BTNDelete.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTNDelete.Id = "00f045a0-4f36-4268-b745-6de39d1464d7"
        Me.BTNDelete.Location = New System.Drawing.Point(0, 309)
        Me.BTNDelete.Name = "BTNDelete"
        Me.BTNDelete.Size = New System.Drawing.Size(117, 32)
        Me.BTNDelete.TabIndex = 47
        Me.BTNDelete.Text = "Delete Selected 3D Surface"
        Me.BTNDelete.WordWrap = True
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "4260d5dc-6a8f-4cb2-bf59-d5895500cd3c"
        Me.BTNCancel.Location = New System.Drawing.Point(800, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 35)
        Me.BTNCancel.TabIndex = 49
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "d0fa9c24-6eac-48df-8550-8af498f8b22d"
        Me.BTNOk.Location = New System.Drawing.Point(711, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 35)
        Me.BTNOk.TabIndex = 48
        Me.BTNOk.Text = "OK"
        '
        'BTN_ImportDTM
        '
        Me.BTN_ImportDTM.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ImportDTM.Id = "4324d65b-d732-4931-91dd-a33293c4edaf"
        Me.BTN_ImportDTM.Location = New System.Drawing.Point(114, 0)
        Me.BTN_ImportDTM.Name = "BTN_ImportDTM"
        Me.BTN_ImportDTM.Size = New System.Drawing.Size(118, 35)
        Me.BTN_ImportDTM.TabIndex = 50
        Me.BTN_ImportDTM.Text = "Import DTM"
        Me.BTN_ImportDTM.WordWrap = True
        '
        'BTN_ImportSurvey
        '
        Me.BTN_ImportSurvey.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ImportSurvey.Id = "bde95cd8-7fe9-47da-8a40-a5672f108578"
        Me.BTN_ImportSurvey.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ImportSurvey.Name = "BTN_ImportSurvey"
        Me.BTN_ImportSurvey.Size = New System.Drawing.Size(114, 35)
        Me.BTN_ImportSurvey.TabIndex = 51
        Me.BTN_ImportSurvey.Text = "Import Survey"
        Me.BTN_ImportSurvey.WordWrap = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTNDelete)
        Me.Panel2.Controls.Add(Me.RBTN_New1)
        Me.Panel2.Controls.Add(Me.LST)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(117, 641)
        Me.Panel2.TabIndex = 52
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.BTN_ImportDTM)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Controls.Add(Me.BTN_ImportSurvey)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 641)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(875, 35)
        Me.Panel3.TabIndex = 53
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(786, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(14, 35)
        Me.Panel4.TabIndex = 52
        '
        'BTN_APPLY_Z_TO_ALL
        '
        Me.BTN_APPLY_Z_TO_ALL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_APPLY_Z_TO_ALL.Id = "5aee3a65-78cf-43f1-9109-89c0189c2cdb"
        Me.BTN_APPLY_Z_TO_ALL.Location = New System.Drawing.Point(3, 606)
        Me.BTN_APPLY_Z_TO_ALL.Name = "BTN_APPLY_Z_TO_ALL"
        Me.BTN_APPLY_Z_TO_ALL.Size = New System.Drawing.Size(190, 32)
        Me.BTN_APPLY_Z_TO_ALL.TabIndex = 61
        Me.BTN_APPLY_Z_TO_ALL.Text = "Same elevation for all stages"
        Me.BTN_APPLY_Z_TO_ALL.WordWrap = True
        '
        'FRM_3DSurface
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(875, 676)
        Me.Controls.Add(Me.GRB_1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GRB_Act)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3DSurface"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Surfaces"
        Me.GRB_1.ResumeLayout(False)
        Me.TAB_NODES.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.DGV_TOPO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGR2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GRB_STAGE_TOPO_OPTS.ResumeLayout(False)
        CType(Me.DGV_STAGE_TOPO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_.ResumeLayout(False)
        Me.GRB_.PerformLayout()
        Me.GRB_STAGETOPO.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_Act.ResumeLayout(False)
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
