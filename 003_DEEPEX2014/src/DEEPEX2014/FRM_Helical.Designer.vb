Namespace DEEPEX2014
Partial Class FRM_Helical
    Inherits System.Windows.Forms.Form

    'NOTA: La procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Helical))
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_Save_ALL_ToDatabase = New Elegant.Ui.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Panel_PlateTable = New Elegant.Ui.Panel()
        Me.DGV_Plates = New System.Windows.Forms.DataGridView()
        Me.COL_Dh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_B = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Bext = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_S = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AEFF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Qs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_AddConfig = New Elegant.Ui.Button()
        Me.Button2 = New Elegant.Ui.Button()
        Me.BTN_SaveConfig = New Elegant.Ui.Button()
        Me.BTN_DelPlate = New Elegant.Ui.Button()
        Me.BTN_AddPlate = New Elegant.Ui.Button()
        Me.Panel_Plate_Single = New Elegant.Ui.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_S = New System.Windows.Forms.TextBox()
        Me.TXT_Aeffect = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Dhelix = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.LAB_D6 = New System.Windows.Forms.Label()
        Me.TXT_Qs = New System.Windows.Forms.TextBox()
        Me.TXT_Pitch = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_D5 = New System.Windows.Forms.Label()
        Me.TXT_Th = New System.Windows.Forms.TextBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_SelectConfig = New Elegant.Ui.Button()
        Me.CBX_Configs = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.PAN_Nplates = New System.Windows.Forms.Panel()
        Me.TXT_Nhelix = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.CHK_UseDifferentPlates = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TXT_InitialOffset = New System.Windows.Forms.TextBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.CBX_PlateShape = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CBX_SectionType = New System.Windows.Forms.ComboBox()
        Me.LAB_Sx4 = New System.Windows.Forms.Label()
        Me.TXT_Sxy = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.PAN_PERIMETER = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_PERuser = New System.Windows.Forms.TextBox()
        Me.LAB_DX6 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.CHK_HasMechanicalConnection = New System.Windows.Forms.CheckBox()
        Me.LAB_F11 = New System.Windows.Forms.Label()
        Me.TXT_Qut = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_Qshaft = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Telastic = New System.Windows.Forms.TextBox()
        Me.LAB_M2 = New System.Windows.Forms.Label()
        Me.LAB_M1 = New System.Windows.Forms.Label()
        Me.TXT_Tplastic = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_Sx3 = New System.Windows.Forms.Label()
        Me.TXT_Zxx = New System.Windows.Forms.TextBox()
        Me.D_Zxx = New System.Windows.Forms.Label()
        Me.D_j = New System.Windows.Forms.Label()
        Me.TXT_J = New System.Windows.Forms.TextBox()
        Me.LAB_I3 = New System.Windows.Forms.Label()
        Me.D_rx = New System.Windows.Forms.Label()
        Me.TXT_rX = New System.Windows.Forms.TextBox()
        Me.LAB_D3 = New System.Windows.Forms.Label()
        Me.D_Ixx = New System.Windows.Forms.Label()
        Me.TXT_Ixx = New System.Windows.Forms.TextBox()
        Me.LAB_Sx1 = New System.Windows.Forms.Label()
        Me.LAB_I1 = New System.Windows.Forms.Label()
        Me.TXT_Sxx = New System.Windows.Forms.TextBox()
        Me.D_Sxx = New System.Windows.Forms.Label()
        Me.TXT_Tp = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_D2 = New System.Windows.Forms.Label()
        Me.TXT_Dp = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_E2 = New System.Windows.Forms.Label()
        Me.LAB_Fc1 = New System.Windows.Forms.Label()
        Me.LAB_Fc2 = New System.Windows.Forms.Label()
        Me.TXT_Apipe = New System.Windows.Forms.TextBox()
        Me.CBX_Fu = New System.Windows.Forms.ComboBox()
        Me.CBX_fy = New System.Windows.Forms.ComboBox()
        Me.TXT_Efree = New System.Windows.Forms.TextBox()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PAN_MECHANICAL_QU = New System.Windows.Forms.Panel()
        Me.LAB_F12 = New System.Windows.Forms.Label()
        Me.TXT_QyMechanical = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_WEB = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TXT_TEL = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_MAN = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox_ShearResistance = New System.Windows.Forms.GroupBox()
        Me.GRB_Torque = New System.Windows.Forms.GroupBox()
        Me.BTN_KT_EST = New Elegant.Ui.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TXT_Kt = New System.Windows.Forms.TextBox()
        Me.TXT_TorqueRating = New System.Windows.Forms.TextBox()
        Me.EfgGroupBox15 = New System.Windows.Forms.GroupBox()
        Me.CHK_UseWire = New System.Windows.Forms.CheckBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.BTN_EditRC = New Elegant.Ui.Button()
        Me.CHK_UseRC = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_FC11 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CBX_Fc = New System.Windows.Forms.ComboBox()
        Me.TXT_Ec = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GRB_Casing = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_PIPE_J = New System.Windows.Forms.TextBox()
        Me.LAB_IX6 = New System.Windows.Forms.Label()
        Me.LAB_SX6 = New System.Windows.Forms.Label()
        Me.TXT_PIPE_Zxx = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TXT_PIPE_rx = New System.Windows.Forms.TextBox()
        Me.LAB_DX22 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TXT_PIPE_Ixx = New System.Windows.Forms.TextBox()
        Me.LAB_SX5 = New System.Windows.Forms.Label()
        Me.LAB_IX5 = New System.Windows.Forms.Label()
        Me.TXT_PIPE_Sxx = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TXT_PIPE_Tp = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.LAB_DX21 = New System.Windows.Forms.Label()
        Me.TXT_PIPE_D = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.LAB_DX20 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TXT_PIPE_Ap = New System.Windows.Forms.TextBox()
        Me.LAB_A3 = New System.Windows.Forms.Label()
        Me.CHK_HasExternalPipe = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.Button1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.BTN_Chance = New Elegant.Ui.Button()
        Me.BTN_Ideal = New Elegant.Ui.Button()
        Me.LST_Tiebacks = New System.Windows.Forms.ListBox()
        Me.BTN_Magnum = New Elegant.Ui.Button()
        Me.BTN_RamJack = New Elegant.Ui.Button()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.CNTM_Kt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InchKt10ftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InchKt9ft30mToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InchKt8ft26mToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InchKt7ft23mToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NCClayKt10ft33mToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OCClayKt12ftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SensitiveClayKt10ftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SandsKt12ft396mToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel_PlateTable.SuspendLayout()
        CType(Me.DGV_Plates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel_Plate_Single.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PAN_Nplates.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_PERIMETER.SuspendLayout()
        Me.PAN_MECHANICAL_QU.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.EfgGroupBox_ShearResistance.SuspendLayout()
        Me.GRB_Torque.SuspendLayout()
        Me.EfgGroupBox15.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GRB_Casing.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CNTM_Kt.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel3.Controls.Add(Me.BTN_Save_ALL_ToDatabase)
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel3.Controls.Add(Me.BTN_DataBase)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(779, 611)
        Me.Panel3.TabIndex = 52
        '
        'BTN_Save_ALL_ToDatabase
        '
        Me.BTN_Save_ALL_ToDatabase.Id = "013f7890-8e6a-41d8-a23e-baf979320a10"
        Me.BTN_Save_ALL_ToDatabase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Save_ALL_ToDatabase.Location = New System.Drawing.Point(264, 535)
        Me.BTN_Save_ALL_ToDatabase.Name = "BTN_Save_ALL_ToDatabase"
        Me.BTN_Save_ALL_ToDatabase.Size = New System.Drawing.Size(160, 27)
        Me.BTN_Save_ALL_ToDatabase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Save_ALL_ToDatabase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Save_ALL_ToDatabase.TabIndex = 75
        Me.BTN_Save_ALL_ToDatabase.Text = "Database all"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.TabControl1)
        Me.Panel5.Controls.Add(Me.GroupBox1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(779, 530)
        Me.Panel5.TabIndex = 74
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(193, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(586, 530)
        Me.TabControl1.TabIndex = 16
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(578, 504)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Panel_PlateTable)
        Me.GroupBox4.Controls.Add(Me.Panel_Plate_Single)
        Me.GroupBox4.Controls.Add(Me.Panel1)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 298)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(572, 203)
        Me.GroupBox4.TabIndex = 46
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "3. Helix dimensions and properties"
        '
        'Panel_PlateTable
        '
        Me.Panel_PlateTable.Controls.Add(Me.DGV_Plates)
        Me.Panel_PlateTable.Controls.Add(Me.Panel4)
        Me.Panel_PlateTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_PlateTable.Location = New System.Drawing.Point(3, 90)
        Me.Panel_PlateTable.Name = "Panel_PlateTable"
        Me.Panel_PlateTable.Size = New System.Drawing.Size(566, 110)
        Me.Panel_PlateTable.TabIndex = 118
        Me.Panel_PlateTable.Text = "Panel4"
        '
        'DGV_Plates
        '
        Me.DGV_Plates.AllowUserToAddRows = False
        Me.DGV_Plates.AllowUserToDeleteRows = False
        Me.DGV_Plates.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Plates.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Dh, Me.COL_B, Me.COL_Bext, Me.COL_S, Me.COL_TH, Me.COL_AEFF, Me.COL_Qs})
        Me.DGV_Plates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Plates.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Plates.Name = "DGV_Plates"
        Me.DGV_Plates.RowHeadersWidth = 50
        Me.DGV_Plates.Size = New System.Drawing.Size(566, 82)
        Me.DGV_Plates.TabIndex = 0
        '
        'COL_Dh
        '
        Me.COL_Dh.HeaderText = "Diameter"
        Me.COL_Dh.Name = "COL_Dh"
        Me.COL_Dh.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Dh.Width = 70
        '
        'COL_B
        '
        Me.COL_B.HeaderText = "B"
        Me.COL_B.Name = "COL_B"
        Me.COL_B.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_B.Width = 60
        '
        'COL_Bext
        '
        Me.COL_Bext.HeaderText = "Bext"
        Me.COL_Bext.Name = "COL_Bext"
        Me.COL_Bext.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Bext.Width = 60
        '
        'COL_S
        '
        Me.COL_S.HeaderText = "Spacing"
        Me.COL_S.Name = "COL_S"
        Me.COL_S.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_S.Width = 80
        '
        'COL_TH
        '
        Me.COL_TH.HeaderText = "Thick"
        Me.COL_TH.Name = "COL_TH"
        Me.COL_TH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_TH.Width = 70
        '
        'COL_AEFF
        '
        Me.COL_AEFF.HeaderText = "Effective Area"
        Me.COL_AEFF.Name = "COL_AEFF"
        Me.COL_AEFF.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_AEFF.Width = 90
        '
        'COL_Qs
        '
        Me.COL_Qs.HeaderText = "Ult. Capacity"
        Me.COL_Qs.Name = "COL_Qs"
        Me.COL_Qs.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Qs.Width = 90
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTN_AddConfig)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.BTN_SaveConfig)
        Me.Panel4.Controls.Add(Me.BTN_DelPlate)
        Me.Panel4.Controls.Add(Me.BTN_AddPlate)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 82)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(566, 28)
        Me.Panel4.TabIndex = 1
        '
        'BTN_AddConfig
        '
        Me.BTN_AddConfig.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddConfig.Id = "904316af-5d92-433c-948c-55ff85e7a996"
        Me.BTN_AddConfig.Location = New System.Drawing.Point(410, 0)
        Me.BTN_AddConfig.Name = "BTN_AddConfig"
        Me.BTN_AddConfig.Size = New System.Drawing.Size(106, 28)
        Me.BTN_AddConfig.TabIndex = 123
        Me.BTN_AddConfig.Text = "Add configuration"
        Me.BTN_AddConfig.WordWrap = True
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button2.Id = "2b61cc5c-47c7-436d-8c9d-515b71fa6085"
        Me.Button2.Location = New System.Drawing.Point(337, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(73, 28)
        Me.Button2.TabIndex = 122
        Me.Button2.Text = "Delete config."
        Me.Button2.WordWrap = True
        '
        'BTN_SaveConfig
        '
        Me.BTN_SaveConfig.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SaveConfig.Id = "a30c80e9-e119-4970-95b3-0d186a33e497"
        Me.BTN_SaveConfig.Location = New System.Drawing.Point(231, 0)
        Me.BTN_SaveConfig.Name = "BTN_SaveConfig"
        Me.BTN_SaveConfig.Size = New System.Drawing.Size(106, 28)
        Me.BTN_SaveConfig.TabIndex = 121
        Me.BTN_SaveConfig.Text = "Save configuration"
        Me.BTN_SaveConfig.WordWrap = True
        '
        'BTN_DelPlate
        '
        Me.BTN_DelPlate.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_DelPlate.Id = "ddde6e4d-54f8-4323-b005-6cec475d56b6"
        Me.BTN_DelPlate.Location = New System.Drawing.Point(116, 0)
        Me.BTN_DelPlate.Name = "BTN_DelPlate"
        Me.BTN_DelPlate.Size = New System.Drawing.Size(115, 28)
        Me.BTN_DelPlate.TabIndex = 52
        Me.BTN_DelPlate.Text = "Delete selected plate"
        Me.BTN_DelPlate.WordWrap = True
        '
        'BTN_AddPlate
        '
        Me.BTN_AddPlate.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddPlate.Id = "76b19f82-7960-4145-abd8-fb4a121320e0"
        Me.BTN_AddPlate.Location = New System.Drawing.Point(0, 0)
        Me.BTN_AddPlate.Name = "BTN_AddPlate"
        Me.BTN_AddPlate.Size = New System.Drawing.Size(116, 28)
        Me.BTN_AddPlate.TabIndex = 51
        Me.BTN_AddPlate.Text = "Add a new plate"
        Me.BTN_AddPlate.WordWrap = True
        '
        'Panel_Plate_Single
        '
        Me.Panel_Plate_Single.Controls.Add(Me.Label3)
        Me.Panel_Plate_Single.Controls.Add(Me.LAB_L1)
        Me.Panel_Plate_Single.Controls.Add(Me.Label23)
        Me.Panel_Plate_Single.Controls.Add(Me.Label26)
        Me.Panel_Plate_Single.Controls.Add(Me.Label15)
        Me.Panel_Plate_Single.Controls.Add(Me.TXT_S)
        Me.Panel_Plate_Single.Controls.Add(Me.TXT_Aeffect)
        Me.Panel_Plate_Single.Controls.Add(Me.LAB_L2)
        Me.Panel_Plate_Single.Controls.Add(Me.TXT_Dhelix)
        Me.Panel_Plate_Single.Controls.Add(Me.Label19)
        Me.Panel_Plate_Single.Controls.Add(Me.LAB_A1)
        Me.Panel_Plate_Single.Controls.Add(Me.LAB_D6)
        Me.Panel_Plate_Single.Controls.Add(Me.TXT_Qs)
        Me.Panel_Plate_Single.Controls.Add(Me.TXT_Pitch)
        Me.Panel_Plate_Single.Controls.Add(Me.Label24)
        Me.Panel_Plate_Single.Controls.Add(Me.Label5)
        Me.Panel_Plate_Single.Controls.Add(Me.Label16)
        Me.Panel_Plate_Single.Controls.Add(Me.LAB_D5)
        Me.Panel_Plate_Single.Controls.Add(Me.TXT_Th)
        Me.Panel_Plate_Single.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Plate_Single.Location = New System.Drawing.Point(3, 66)
        Me.Panel_Plate_Single.Name = "Panel_Plate_Single"
        Me.Panel_Plate_Single.Size = New System.Drawing.Size(566, 24)
        Me.Panel_Plate_Single.TabIndex = 117
        Me.Panel_Plate_Single.Text = "Panel4"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(3, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 19)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Helix diameter"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(150, 12)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L1.TabIndex = 4
        Me.LAB_L1.Text = "in"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(464, 65)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(48, 19)
        Me.Label23.TabIndex = 104
        Me.Label23.Text = "kip"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(3, 36)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(82, 19)
        Me.Label26.TabIndex = 106
        Me.Label26.Text = "Helix spacing"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(189, 6)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 26)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Effective helix area Ah"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_S
        '
        Me.TXT_S.Location = New System.Drawing.Point(91, 35)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(55, 20)
        Me.TXT_S.TabIndex = 107
        '
        'TXT_Aeffect
        '
        Me.TXT_Aeffect.Location = New System.Drawing.Point(274, 8)
        Me.TXT_Aeffect.Name = "TXT_Aeffect"
        Me.TXT_Aeffect.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Aeffect.TabIndex = 13
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(150, 39)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L2.TabIndex = 108
        Me.LAB_L2.Text = "in"
        '
        'TXT_Dhelix
        '
        Me.TXT_Dhelix.Location = New System.Drawing.Point(91, 8)
        Me.TXT_Dhelix.Name = "TXT_Dhelix"
        Me.TXT_Dhelix.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Dhelix.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(370, 28)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(142, 27)
        Me.Label19.TabIndex = 105
        Me.Label19.Text = "Ultimate tension capacity" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "For one helix"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(333, 11)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A1.TabIndex = 14
        Me.LAB_A1.Text = "in^2"
        '
        'LAB_D6
        '
        Me.LAB_D6.Location = New System.Drawing.Point(333, 40)
        Me.LAB_D6.Name = "LAB_D6"
        Me.LAB_D6.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D6.TabIndex = 17
        Me.LAB_D6.Text = "in"
        '
        'TXT_Qs
        '
        Me.TXT_Qs.Location = New System.Drawing.Point(409, 63)
        Me.TXT_Qs.Name = "TXT_Qs"
        Me.TXT_Qs.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Qs.TabIndex = 103
        '
        'TXT_Pitch
        '
        Me.TXT_Pitch.Location = New System.Drawing.Point(274, 36)
        Me.TXT_Pitch.Name = "TXT_Pitch"
        Me.TXT_Pitch.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Pitch.TabIndex = 16
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(386, 10)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 18)
        Me.Label24.TabIndex = 102
        Me.Label24.Text = "Qhelix"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(186, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 19)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Helix pitch"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(1, 62)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(82, 19)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Helix thickness"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D5
        '
        Me.LAB_D5.Location = New System.Drawing.Point(148, 65)
        Me.LAB_D5.Name = "LAB_D5"
        Me.LAB_D5.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D5.TabIndex = 20
        Me.LAB_D5.Text = "in"
        '
        'TXT_Th
        '
        Me.TXT_Th.Location = New System.Drawing.Point(89, 61)
        Me.TXT_Th.Name = "TXT_Th"
        Me.TXT_Th.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Th.TabIndex = 19
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_SelectConfig)
        Me.Panel1.Controls.Add(Me.CBX_Configs)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Controls.Add(Me.PAN_Nplates)
        Me.Panel1.Controls.Add(Me.CHK_UseDifferentPlates)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Controls.Add(Me.TXT_InitialOffset)
        Me.Panel1.Controls.Add(Me.LAB_L4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(566, 50)
        Me.Panel1.TabIndex = 116
        Me.Panel1.Text = "Panel1"
        '
        'BTN_SelectConfig
        '
        Me.BTN_SelectConfig.Id = "a9526988-fbb1-4c06-a001-dec9870290d1"
        Me.BTN_SelectConfig.Location = New System.Drawing.Point(457, 1)
        Me.BTN_SelectConfig.Name = "BTN_SelectConfig"
        Me.BTN_SelectConfig.Size = New System.Drawing.Size(69, 23)
        Me.BTN_SelectConfig.TabIndex = 120
        Me.BTN_SelectConfig.Text = "Select"
        '
        'CBX_Configs
        '
        Me.CBX_Configs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Configs.FormattingEnabled = True
        Me.CBX_Configs.Location = New System.Drawing.Point(289, 2)
        Me.CBX_Configs.Name = "CBX_Configs"
        Me.CBX_Configs.Size = New System.Drawing.Size(167, 21)
        Me.CBX_Configs.TabIndex = 119
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Location = New System.Drawing.Point(152, 2)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(139, 16)
        Me.Label44.TabIndex = 118
        Me.Label44.Text = "Available configurations"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_Nplates
        '
        Me.PAN_Nplates.Controls.Add(Me.TXT_Nhelix)
        Me.PAN_Nplates.Controls.Add(Me.Label31)
        Me.PAN_Nplates.Location = New System.Drawing.Point(3, 20)
        Me.PAN_Nplates.Name = "PAN_Nplates"
        Me.PAN_Nplates.Size = New System.Drawing.Size(320, 28)
        Me.PAN_Nplates.TabIndex = 117
        '
        'TXT_Nhelix
        '
        Me.TXT_Nhelix.Location = New System.Drawing.Point(252, 6)
        Me.TXT_Nhelix.Name = "TXT_Nhelix"
        Me.TXT_Nhelix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Nhelix.TabIndex = 110
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Location = New System.Drawing.Point(3, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(234, 27)
        Me.Label31.TabIndex = 112
        Me.Label31.Text = "Number of helix plates" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(recommend 1 to 6)"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseDifferentPlates
        '
        Me.CHK_UseDifferentPlates.AutoSize = True
        Me.CHK_UseDifferentPlates.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseDifferentPlates.Location = New System.Drawing.Point(6, 3)
        Me.CHK_UseDifferentPlates.Name = "CHK_UseDifferentPlates"
        Me.CHK_UseDifferentPlates.Size = New System.Drawing.Size(138, 17)
        Me.CHK_UseDifferentPlates.TabIndex = 116
        Me.CHK_UseDifferentPlates.Text = "Use different size plates"
        Me.CHK_UseDifferentPlates.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(324, 26)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(82, 19)
        Me.Label34.TabIndex = 113
        Me.Label34.Text = "End offset"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_InitialOffset
        '
        Me.TXT_InitialOffset.Location = New System.Drawing.Point(409, 25)
        Me.TXT_InitialOffset.Name = "TXT_InitialOffset"
        Me.TXT_InitialOffset.Size = New System.Drawing.Size(49, 20)
        Me.TXT_InitialOffset.TabIndex = 114
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(459, 27)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L4.TabIndex = 115
        Me.LAB_L4.Text = "in"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label47)
        Me.GroupBox3.Controls.Add(Me.CBX_PlateShape)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.CBX_SectionType)
        Me.GroupBox3.Controls.Add(Me.LAB_Sx4)
        Me.GroupBox3.Controls.Add(Me.TXT_Sxy)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.PAN_PERIMETER)
        Me.GroupBox3.Controls.Add(Me.CHK_HasMechanicalConnection)
        Me.GroupBox3.Controls.Add(Me.LAB_F11)
        Me.GroupBox3.Controls.Add(Me.TXT_Qut)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TXT_Qshaft)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TXT_Telastic)
        Me.GroupBox3.Controls.Add(Me.LAB_M2)
        Me.GroupBox3.Controls.Add(Me.LAB_M1)
        Me.GroupBox3.Controls.Add(Me.TXT_Tplastic)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.LAB_Sx3)
        Me.GroupBox3.Controls.Add(Me.TXT_Zxx)
        Me.GroupBox3.Controls.Add(Me.D_Zxx)
        Me.GroupBox3.Controls.Add(Me.D_j)
        Me.GroupBox3.Controls.Add(Me.TXT_J)
        Me.GroupBox3.Controls.Add(Me.LAB_I3)
        Me.GroupBox3.Controls.Add(Me.D_rx)
        Me.GroupBox3.Controls.Add(Me.TXT_rX)
        Me.GroupBox3.Controls.Add(Me.LAB_D3)
        Me.GroupBox3.Controls.Add(Me.D_Ixx)
        Me.GroupBox3.Controls.Add(Me.TXT_Ixx)
        Me.GroupBox3.Controls.Add(Me.LAB_Sx1)
        Me.GroupBox3.Controls.Add(Me.LAB_I1)
        Me.GroupBox3.Controls.Add(Me.TXT_Sxx)
        Me.GroupBox3.Controls.Add(Me.D_Sxx)
        Me.GroupBox3.Controls.Add(Me.TXT_Tp)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.LAB_D2)
        Me.GroupBox3.Controls.Add(Me.TXT_Dp)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.LAB_D1)
        Me.GroupBox3.Controls.Add(Me.Label46)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.LAB_E2)
        Me.GroupBox3.Controls.Add(Me.LAB_Fc1)
        Me.GroupBox3.Controls.Add(Me.LAB_Fc2)
        Me.GroupBox3.Controls.Add(Me.TXT_Apipe)
        Me.GroupBox3.Controls.Add(Me.CBX_Fu)
        Me.GroupBox3.Controls.Add(Me.CBX_fy)
        Me.GroupBox3.Controls.Add(Me.TXT_Efree)
        Me.GroupBox3.Controls.Add(Me.LAB_A2)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.PAN_MECHANICAL_QU)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 65)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(572, 233)
        Me.GroupBox3.TabIndex = 45
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. Shaft-pipe dimensions and properties"
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(16, 208)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(72, 16)
        Me.Label47.TabIndex = 127
        Me.Label47.Text = "Plates"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_PlateShape
        '
        Me.CBX_PlateShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PlateShape.FormattingEnabled = True
        Me.CBX_PlateShape.Items.AddRange(New Object() {"Circula", "Square", "Rectangular", "Two blade rectangular"})
        Me.CBX_PlateShape.Location = New System.Drawing.Point(94, 203)
        Me.CBX_PlateShape.Name = "CBX_PlateShape"
        Me.CBX_PlateShape.Size = New System.Drawing.Size(130, 21)
        Me.CBX_PlateShape.TabIndex = 126
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(16, 70)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(72, 16)
        Me.Label29.TabIndex = 125
        Me.Label29.Text = "Section"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SectionType
        '
        Me.CBX_SectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SectionType.FormattingEnabled = True
        Me.CBX_SectionType.Items.AddRange(New Object() {"Pipe", "Square Solid (SS)", "Square Hollow"})
        Me.CBX_SectionType.Location = New System.Drawing.Point(94, 67)
        Me.CBX_SectionType.Name = "CBX_SectionType"
        Me.CBX_SectionType.Size = New System.Drawing.Size(130, 21)
        Me.CBX_SectionType.TabIndex = 124
        '
        'LAB_Sx4
        '
        Me.LAB_Sx4.Location = New System.Drawing.Point(305, 147)
        Me.LAB_Sx4.Name = "LAB_Sx4"
        Me.LAB_Sx4.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Sx4.TabIndex = 123
        Me.LAB_Sx4.Text = "in^3"
        '
        'TXT_Sxy
        '
        Me.TXT_Sxy.Location = New System.Drawing.Point(257, 145)
        Me.TXT_Sxy.Name = "TXT_Sxy"
        Me.TXT_Sxy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sxy.TabIndex = 122
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(224, 146)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(33, 18)
        Me.Label32.TabIndex = 121
        Me.Label32.Text = "Sxy"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_PERIMETER
        '
        Me.PAN_PERIMETER.Controls.Add(Me.Label30)
        Me.PAN_PERIMETER.Controls.Add(Me.TXT_PERuser)
        Me.PAN_PERIMETER.Controls.Add(Me.LAB_DX6)
        Me.PAN_PERIMETER.Controls.Add(Me.Label22)
        Me.PAN_PERIMETER.Controls.Add(Me.Label28)
        Me.PAN_PERIMETER.Location = New System.Drawing.Point(14, 170)
        Me.PAN_PERIMETER.Name = "PAN_PERIMETER"
        Me.PAN_PERIMETER.Size = New System.Drawing.Size(185, 27)
        Me.PAN_PERIMETER.TabIndex = 120
        Me.PAN_PERIMETER.Visible = False
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(2, 4)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 16)
        Me.Label30.TabIndex = 53
        Me.Label30.Text = "Perimeter"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PERuser
        '
        Me.TXT_PERuser.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PERuser.Location = New System.Drawing.Point(80, 3)
        Me.TXT_PERuser.Name = "TXT_PERuser"
        Me.TXT_PERuser.Size = New System.Drawing.Size(55, 20)
        Me.TXT_PERuser.TabIndex = 54
        '
        'LAB_DX6
        '
        Me.LAB_DX6.Location = New System.Drawing.Point(138, 6)
        Me.LAB_DX6.Name = "LAB_DX6"
        Me.LAB_DX6.Size = New System.Drawing.Size(32, 14)
        Me.LAB_DX6.TabIndex = 52
        Me.LAB_DX6.Text = "in"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(3, 4)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 16)
        Me.Label22.TabIndex = 53
        Me.Label22.Text = "Diameter"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(140, 6)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(32, 14)
        Me.Label28.TabIndex = 52
        Me.Label28.Text = "in"
        '
        'CHK_HasMechanicalConnection
        '
        Me.CHK_HasMechanicalConnection.BackColor = System.Drawing.Color.Transparent
        Me.CHK_HasMechanicalConnection.Location = New System.Drawing.Point(342, 169)
        Me.CHK_HasMechanicalConnection.Name = "CHK_HasMechanicalConnection"
        Me.CHK_HasMechanicalConnection.Size = New System.Drawing.Size(180, 32)
        Me.CHK_HasMechanicalConnection.TabIndex = 118
        Me.CHK_HasMechanicalConnection.Text = "Define mechanical connection tension strength"
        Me.CHK_HasMechanicalConnection.UseVisualStyleBackColor = False
        '
        'LAB_F11
        '
        Me.LAB_F11.Location = New System.Drawing.Point(461, 150)
        Me.LAB_F11.Name = "LAB_F11"
        Me.LAB_F11.Size = New System.Drawing.Size(48, 17)
        Me.LAB_F11.TabIndex = 111
        Me.LAB_F11.Text = "kip"
        '
        'TXT_Qut
        '
        Me.TXT_Qut.Location = New System.Drawing.Point(413, 148)
        Me.TXT_Qut.Name = "TXT_Qut"
        Me.TXT_Qut.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Qut.TabIndex = 110
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(336, 149)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 18)
        Me.Label18.TabIndex = 109
        Me.Label18.Text = "Qultimate"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(461, 127)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 17)
        Me.Label10.TabIndex = 100
        Me.Label10.Text = "kip"
        '
        'TXT_Qshaft
        '
        Me.TXT_Qshaft.Location = New System.Drawing.Point(413, 125)
        Me.TXT_Qshaft.Name = "TXT_Qshaft"
        Me.TXT_Qshaft.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Qshaft.TabIndex = 99
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(336, 126)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 18)
        Me.Label12.TabIndex = 98
        Me.Label12.Text = "Qyield"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(346, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 16)
        Me.Label8.TabIndex = 92
        Me.Label8.Text = "Telastic"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Telastic
        '
        Me.TXT_Telastic.Location = New System.Drawing.Point(413, 66)
        Me.TXT_Telastic.Name = "TXT_Telastic"
        Me.TXT_Telastic.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Telastic.TabIndex = 93
        '
        'LAB_M2
        '
        Me.LAB_M2.Location = New System.Drawing.Point(461, 90)
        Me.LAB_M2.Name = "LAB_M2"
        Me.LAB_M2.Size = New System.Drawing.Size(51, 19)
        Me.LAB_M2.TabIndex = 97
        Me.LAB_M2.Text = "in^3"
        '
        'LAB_M1
        '
        Me.LAB_M1.Location = New System.Drawing.Point(461, 66)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M1.TabIndex = 94
        Me.LAB_M1.Text = "in^4"
        '
        'TXT_Tplastic
        '
        Me.TXT_Tplastic.Location = New System.Drawing.Point(413, 90)
        Me.TXT_Tplastic.Name = "TXT_Tplastic"
        Me.TXT_Tplastic.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Tplastic.TabIndex = 96
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(336, 91)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 18)
        Me.Label13.TabIndex = 95
        Me.Label13.Text = "Tplastic"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(360, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(143, 12)
        Me.Label7.TabIndex = 91
        Me.Label7.Text = "Torsional pipe capacity"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_Sx3
        '
        Me.LAB_Sx3.Location = New System.Drawing.Point(305, 67)
        Me.LAB_Sx3.Name = "LAB_Sx3"
        Me.LAB_Sx3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Sx3.TabIndex = 90
        Me.LAB_Sx3.Text = "in^3"
        '
        'TXT_Zxx
        '
        Me.TXT_Zxx.Location = New System.Drawing.Point(257, 67)
        Me.TXT_Zxx.Name = "TXT_Zxx"
        Me.TXT_Zxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Zxx.TabIndex = 89
        '
        'D_Zxx
        '
        Me.D_Zxx.Location = New System.Drawing.Point(223, 67)
        Me.D_Zxx.Name = "D_Zxx"
        Me.D_Zxx.Size = New System.Drawing.Size(34, 20)
        Me.D_Zxx.TabIndex = 88
        Me.D_Zxx.Text = "Zxx"
        Me.D_Zxx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_j
        '
        Me.D_j.Location = New System.Drawing.Point(233, 121)
        Me.D_j.Name = "D_j"
        Me.D_j.Size = New System.Drawing.Size(24, 16)
        Me.D_j.TabIndex = 85
        Me.D_j.Text = "J"
        Me.D_j.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_J
        '
        Me.TXT_J.Location = New System.Drawing.Point(257, 119)
        Me.TXT_J.Name = "TXT_J"
        Me.TXT_J.Size = New System.Drawing.Size(48, 20)
        Me.TXT_J.TabIndex = 86
        '
        'LAB_I3
        '
        Me.LAB_I3.Location = New System.Drawing.Point(305, 122)
        Me.LAB_I3.Name = "LAB_I3"
        Me.LAB_I3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I3.TabIndex = 87
        Me.LAB_I3.Text = "in^4"
        '
        'D_rx
        '
        Me.D_rx.Location = New System.Drawing.Point(231, 95)
        Me.D_rx.Name = "D_rx"
        Me.D_rx.Size = New System.Drawing.Size(24, 16)
        Me.D_rx.TabIndex = 76
        Me.D_rx.Text = "rx"
        Me.D_rx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_rX
        '
        Me.TXT_rX.Location = New System.Drawing.Point(258, 94)
        Me.TXT_rX.Name = "TXT_rX"
        Me.TXT_rX.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rX.TabIndex = 77
        '
        'LAB_D3
        '
        Me.LAB_D3.Location = New System.Drawing.Point(306, 97)
        Me.LAB_D3.Name = "LAB_D3"
        Me.LAB_D3.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D3.TabIndex = 78
        Me.LAB_D3.Text = "in"
        '
        'D_Ixx
        '
        Me.D_Ixx.Location = New System.Drawing.Point(233, 15)
        Me.D_Ixx.Name = "D_Ixx"
        Me.D_Ixx.Size = New System.Drawing.Size(24, 16)
        Me.D_Ixx.TabIndex = 70
        Me.D_Ixx.Text = "Ixx"
        Me.D_Ixx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ixx
        '
        Me.TXT_Ixx.Location = New System.Drawing.Point(257, 15)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 71
        '
        'LAB_Sx1
        '
        Me.LAB_Sx1.Location = New System.Drawing.Point(305, 39)
        Me.LAB_Sx1.Name = "LAB_Sx1"
        Me.LAB_Sx1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Sx1.TabIndex = 75
        Me.LAB_Sx1.Text = "in^3"
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New System.Drawing.Point(305, 15)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_I1.TabIndex = 72
        Me.LAB_I1.Text = "in^4"
        '
        'TXT_Sxx
        '
        Me.TXT_Sxx.Location = New System.Drawing.Point(257, 39)
        Me.TXT_Sxx.Name = "TXT_Sxx"
        Me.TXT_Sxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sxx.TabIndex = 74
        '
        'D_Sxx
        '
        Me.D_Sxx.Location = New System.Drawing.Point(224, 40)
        Me.D_Sxx.Name = "D_Sxx"
        Me.D_Sxx.Size = New System.Drawing.Size(33, 18)
        Me.D_Sxx.TabIndex = 73
        Me.D_Sxx.Text = "Sxx"
        Me.D_Sxx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Tp
        '
        Me.TXT_Tp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Tp.Location = New System.Drawing.Point(94, 119)
        Me.TXT_Tp.Name = "TXT_Tp"
        Me.TXT_Tp.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Tp.TabIndex = 54
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 53
        Me.Label2.Text = "Thickness"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D2
        '
        Me.LAB_D2.Location = New System.Drawing.Point(153, 122)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New System.Drawing.Size(32, 14)
        Me.LAB_D2.TabIndex = 52
        Me.LAB_D2.Text = "in"
        '
        'TXT_Dp
        '
        Me.TXT_Dp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Dp.Location = New System.Drawing.Point(94, 93)
        Me.TXT_Dp.Name = "TXT_Dp"
        Me.TXT_Dp.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Dp.TabIndex = 51
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(396, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 16)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "E"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 94)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 16)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Diameter"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D1
        '
        Me.LAB_D1.Location = New System.Drawing.Point(153, 96)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(32, 14)
        Me.LAB_D1.TabIndex = 15
        Me.LAB_D1.Text = "in"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(77, 43)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(16, 16)
        Me.Label46.TabIndex = 8
        Me.Label46.Text = "fu"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(78, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 16)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "fy"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 149)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 18)
        Me.Label20.TabIndex = 19
        Me.Label20.Text = "Area Apipe"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_E2
        '
        Me.LAB_E2.Location = New System.Drawing.Point(461, 16)
        Me.LAB_E2.Name = "LAB_E2"
        Me.LAB_E2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_E2.TabIndex = 14
        Me.LAB_E2.Text = "ksi"
        '
        'LAB_Fc1
        '
        Me.LAB_Fc1.Location = New System.Drawing.Point(159, 43)
        Me.LAB_Fc1.Name = "LAB_Fc1"
        Me.LAB_Fc1.Size = New System.Drawing.Size(39, 16)
        Me.LAB_Fc1.TabIndex = 10
        Me.LAB_Fc1.Text = "ksi"
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(160, 16)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(39, 16)
        Me.LAB_Fc2.TabIndex = 10
        Me.LAB_Fc2.Text = "ksi"
        '
        'TXT_Apipe
        '
        Me.TXT_Apipe.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Apipe.Location = New System.Drawing.Point(94, 147)
        Me.TXT_Apipe.Name = "TXT_Apipe"
        Me.TXT_Apipe.Size = New System.Drawing.Size(53, 20)
        Me.TXT_Apipe.TabIndex = 20
        '
        'CBX_Fu
        '
        Me.CBX_Fu.Items.AddRange(New Object() {"60", "75", "120", "150", "270"})
        Me.CBX_Fu.Location = New System.Drawing.Point(93, 43)
        Me.CBX_Fu.Name = "CBX_Fu"
        Me.CBX_Fu.Size = New System.Drawing.Size(64, 21)
        Me.CBX_Fu.TabIndex = 22
        '
        'CBX_fy
        '
        Me.CBX_fy.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_fy.Items.AddRange(New Object() {"60", "75", "120", "150", "270"})
        Me.CBX_fy.Location = New System.Drawing.Point(94, 16)
        Me.CBX_fy.Name = "CBX_fy"
        Me.CBX_fy.Size = New System.Drawing.Size(64, 21)
        Me.CBX_fy.TabIndex = 22
        '
        'TXT_Efree
        '
        Me.TXT_Efree.Location = New System.Drawing.Point(413, 15)
        Me.TXT_Efree.Name = "TXT_Efree"
        Me.TXT_Efree.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Efree.TabIndex = 13
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(153, 147)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A2.TabIndex = 21
        Me.LAB_A2.Text = "in^2"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(361, 107)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(148, 19)
        Me.Label14.TabIndex = 101
        Me.Label14.Text = "Tensile shaft capacity"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'PAN_MECHANICAL_QU
        '
        Me.PAN_MECHANICAL_QU.Controls.Add(Me.LAB_F12)
        Me.PAN_MECHANICAL_QU.Controls.Add(Me.TXT_QyMechanical)
        Me.PAN_MECHANICAL_QU.Controls.Add(Me.Label25)
        Me.PAN_MECHANICAL_QU.Location = New System.Drawing.Point(311, 205)
        Me.PAN_MECHANICAL_QU.Name = "PAN_MECHANICAL_QU"
        Me.PAN_MECHANICAL_QU.Size = New System.Drawing.Size(212, 27)
        Me.PAN_MECHANICAL_QU.TabIndex = 119
        Me.PAN_MECHANICAL_QU.Visible = False
        '
        'LAB_F12
        '
        Me.LAB_F12.Location = New System.Drawing.Point(150, 6)
        Me.LAB_F12.Name = "LAB_F12"
        Me.LAB_F12.Size = New System.Drawing.Size(48, 17)
        Me.LAB_F12.TabIndex = 114
        Me.LAB_F12.Text = "kip"
        '
        'TXT_QyMechanical
        '
        Me.TXT_QyMechanical.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_QyMechanical.Location = New System.Drawing.Point(102, 4)
        Me.TXT_QyMechanical.Name = "TXT_QyMechanical"
        Me.TXT_QyMechanical.Size = New System.Drawing.Size(48, 20)
        Me.TXT_QyMechanical.TabIndex = 113
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(5, 5)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(97, 18)
        Me.Label25.TabIndex = 112
        Me.Label25.Text = "Qy.mechanical"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_WEB)
        Me.GroupBox2.Controls.Add(Me.Label36)
        Me.GroupBox2.Controls.Add(Me.TXT_TEL)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.TXT_MAN)
        Me.GroupBox2.Controls.Add(Me.Label35)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(572, 62)
        Me.GroupBox2.TabIndex = 44
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Name"
        '
        'TXT_WEB
        '
        Me.TXT_WEB.Location = New System.Drawing.Point(330, 37)
        Me.TXT_WEB.Name = "TXT_WEB"
        Me.TXT_WEB.Size = New System.Drawing.Size(172, 20)
        Me.TXT_WEB.TabIndex = 60
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(246, 40)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(80, 16)
        Me.Label36.TabIndex = 59
        Me.Label36.Text = "web"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TEL
        '
        Me.TXT_TEL.Location = New System.Drawing.Point(82, 36)
        Me.TXT_TEL.Name = "TXT_TEL"
        Me.TXT_TEL.Size = New System.Drawing.Size(152, 20)
        Me.TXT_TEL.TabIndex = 58
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(6, 38)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(72, 16)
        Me.Label27.TabIndex = 57
        Me.Label27.Text = "Tel:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MAN
        '
        Me.TXT_MAN.Location = New System.Drawing.Point(329, 14)
        Me.TXT_MAN.Name = "TXT_MAN"
        Me.TXT_MAN.Size = New System.Drawing.Size(172, 20)
        Me.TXT_MAN.TabIndex = 56
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(234, 17)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(94, 17)
        Me.Label35.TabIndex = 55
        Me.Label35.Text = "Manufacturer"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 14)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(228, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.EfgGroupBox_ShearResistance)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(568, 504)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Geotechnical capacity options"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'EfgGroupBox_ShearResistance
        '
        Me.EfgGroupBox_ShearResistance.Controls.Add(Me.GRB_Torque)
        Me.EfgGroupBox_ShearResistance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox_ShearResistance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox_ShearResistance.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox_ShearResistance.Name = "EfgGroupBox_ShearResistance"
        Me.EfgGroupBox_ShearResistance.Size = New System.Drawing.Size(562, 498)
        Me.EfgGroupBox_ShearResistance.TabIndex = 46
        Me.EfgGroupBox_ShearResistance.TabStop = False
        Me.EfgGroupBox_ShearResistance.Text = "3. Estimate geotechnical capacity"
        '
        'GRB_Torque
        '
        Me.GRB_Torque.Controls.Add(Me.BTN_KT_EST)
        Me.GRB_Torque.Controls.Add(Me.Label39)
        Me.GRB_Torque.Controls.Add(Me.Label37)
        Me.GRB_Torque.Controls.Add(Me.Label38)
        Me.GRB_Torque.Controls.Add(Me.TXT_Kt)
        Me.GRB_Torque.Controls.Add(Me.TXT_TorqueRating)
        Me.GRB_Torque.Controls.Add(Me.EfgGroupBox15)
        Me.GRB_Torque.Controls.Add(Me.Label41)
        Me.GRB_Torque.Controls.Add(Me.Label42)
        Me.GRB_Torque.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Torque.Location = New System.Drawing.Point(3, 16)
        Me.GRB_Torque.Name = "GRB_Torque"
        Me.GRB_Torque.Size = New System.Drawing.Size(556, 392)
        Me.GRB_Torque.TabIndex = 49
        Me.GRB_Torque.TabStop = False
        Me.GRB_Torque.Text = "A. Torque rating method"
        '
        'BTN_KT_EST
        '
        Me.BTN_KT_EST.Id = "fd9cdb28-3b20-477a-af3d-7147c8cf95eb"
        Me.BTN_KT_EST.Location = New System.Drawing.Point(131, 113)
        Me.BTN_KT_EST.Name = "BTN_KT_EST"
        Me.BTN_KT_EST.Size = New System.Drawing.Size(20, 20)
        Me.BTN_KT_EST.TabIndex = 111
        Me.BTN_KT_EST.Text = ">"
        '
        'Label39
        '
        Me.Label39.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label39.Location = New System.Drawing.Point(3, 163)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(550, 226)
        Me.Label39.TabIndex = 110
        Me.Label39.Text = resources.GetString("Label39.Text")
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(6, 88)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(145, 21)
        Me.Label37.TabIndex = 109
        Me.Label37.Text = "Torque installation factor kT"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(78, 115)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(44, 19)
        Me.Label38.TabIndex = 108
        Me.Label38.Text = "kip"
        '
        'TXT_Kt
        '
        Me.TXT_Kt.Location = New System.Drawing.Point(11, 112)
        Me.TXT_Kt.Name = "TXT_Kt"
        Me.TXT_Kt.Size = New System.Drawing.Size(61, 20)
        Me.TXT_Kt.TabIndex = 107
        '
        'TXT_TorqueRating
        '
        Me.TXT_TorqueRating.Location = New System.Drawing.Point(9, 49)
        Me.TXT_TorqueRating.Name = "TXT_TorqueRating"
        Me.TXT_TorqueRating.Size = New System.Drawing.Size(63, 20)
        Me.TXT_TorqueRating.TabIndex = 104
        '
        'EfgGroupBox15
        '
        Me.EfgGroupBox15.Controls.Add(Me.CHK_UseWire)
        Me.EfgGroupBox15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox15.Location = New System.Drawing.Point(72, 289)
        Me.EfgGroupBox15.Name = "EfgGroupBox15"
        Me.EfgGroupBox15.Size = New System.Drawing.Size(406, 52)
        Me.EfgGroupBox15.TabIndex = 53
        Me.EfgGroupBox15.TabStop = False
        Me.EfgGroupBox15.Text = "B. Beam-on-elastic-foundations Option"
        Me.EfgGroupBox15.Visible = False
        '
        'CHK_UseWire
        '
        Me.CHK_UseWire.ForeColor = System.Drawing.Color.Red
        Me.CHK_UseWire.Location = New System.Drawing.Point(36, 19)
        Me.CHK_UseWire.Name = "CHK_UseWire"
        Me.CHK_UseWire.Size = New System.Drawing.Size(400, 33)
        Me.CHK_UseWire.TabIndex = 5
        Me.CHK_UseWire.Text = "Ignore capacities for spring methods (Spring WILL NOT FAIL). Equivalent to WIRE c" &
    "ommand."
        Me.CHK_UseWire.UseVisualStyleBackColor = True
        Me.CHK_UseWire.Visible = False
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(78, 53)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(40, 16)
        Me.Label41.TabIndex = 105
        Me.Label41.Text = "in^4"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(5, 21)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(159, 25)
        Me.Label42.TabIndex = 102
        Me.Label42.Text = "Torque rating (by manufacturer)"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.BTN_EditRC)
        Me.TabPage3.Controls.Add(Me.CHK_UseRC)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.LAB_FC11)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.CBX_Fc)
        Me.TabPage3.Controls.Add(Me.TXT_Ec)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(578, 504)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "C. Concrete"
        '
        'BTN_EditRC
        '
        Me.BTN_EditRC.Id = "de7ec122-3ee8-42b2-952b-3e40d1f7ae44"
        Me.BTN_EditRC.Location = New System.Drawing.Point(36, 107)
        Me.BTN_EditRC.Name = "BTN_EditRC"
        Me.BTN_EditRC.Size = New System.Drawing.Size(254, 23)
        Me.BTN_EditRC.TabIndex = 59
        Me.BTN_EditRC.Text = "Edit top reinforced concrete section"
        '
        'CHK_UseRC
        '
        Me.CHK_UseRC.AutoSize = True
        Me.CHK_UseRC.Location = New System.Drawing.Point(36, 87)
        Me.CHK_UseRC.Name = "CHK_UseRC"
        Me.CHK_UseRC.Size = New System.Drawing.Size(254, 17)
        Me.CHK_UseRC.TabIndex = 58
        Me.CHK_UseRC.Text = "Use external reinforced concrete circular section"
        Me.CHK_UseRC.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Location = New System.Drawing.Point(3, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(572, 38)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(142, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 15)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "Ec"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(20, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 16)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "fc"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FC11
        '
        Me.LAB_FC11.Location = New System.Drawing.Point(221, 62)
        Me.LAB_FC11.Name = "LAB_FC11"
        Me.LAB_FC11.Size = New System.Drawing.Size(32, 16)
        Me.LAB_FC11.TabIndex = 54
        Me.LAB_FC11.Text = "ksi"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(103, 62)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(39, 16)
        Me.Label21.TabIndex = 52
        Me.Label21.Text = "ksi"
        '
        'CBX_Fc
        '
        Me.CBX_Fc.Items.AddRange(New Object() {"60", "75", "120", "150", "270"})
        Me.CBX_Fc.Location = New System.Drawing.Point(36, 60)
        Me.CBX_Fc.Name = "CBX_Fc"
        Me.CBX_Fc.Size = New System.Drawing.Size(64, 21)
        Me.CBX_Fc.TabIndex = 55
        '
        'TXT_Ec
        '
        Me.TXT_Ec.Location = New System.Drawing.Point(171, 60)
        Me.TXT_Ec.Name = "TXT_Ec"
        Me.TXT_Ec.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ec.TabIndex = 53
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GRB_Casing)
        Me.TabPage4.Controls.Add(Me.CHK_HasExternalPipe)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(578, 504)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "D. External casing"
        '
        'GRB_Casing
        '
        Me.GRB_Casing.Controls.Add(Me.Label40)
        Me.GRB_Casing.Controls.Add(Me.TXT_PIPE_J)
        Me.GRB_Casing.Controls.Add(Me.LAB_IX6)
        Me.GRB_Casing.Controls.Add(Me.LAB_SX6)
        Me.GRB_Casing.Controls.Add(Me.TXT_PIPE_Zxx)
        Me.GRB_Casing.Controls.Add(Me.Label49)
        Me.GRB_Casing.Controls.Add(Me.Label50)
        Me.GRB_Casing.Controls.Add(Me.TXT_PIPE_rx)
        Me.GRB_Casing.Controls.Add(Me.LAB_DX22)
        Me.GRB_Casing.Controls.Add(Me.Label52)
        Me.GRB_Casing.Controls.Add(Me.TXT_PIPE_Ixx)
        Me.GRB_Casing.Controls.Add(Me.LAB_SX5)
        Me.GRB_Casing.Controls.Add(Me.LAB_IX5)
        Me.GRB_Casing.Controls.Add(Me.TXT_PIPE_Sxx)
        Me.GRB_Casing.Controls.Add(Me.Label55)
        Me.GRB_Casing.Controls.Add(Me.TXT_PIPE_Tp)
        Me.GRB_Casing.Controls.Add(Me.Label33)
        Me.GRB_Casing.Controls.Add(Me.LAB_DX21)
        Me.GRB_Casing.Controls.Add(Me.TXT_PIPE_D)
        Me.GRB_Casing.Controls.Add(Me.Label43)
        Me.GRB_Casing.Controls.Add(Me.LAB_DX20)
        Me.GRB_Casing.Controls.Add(Me.Label45)
        Me.GRB_Casing.Controls.Add(Me.TXT_PIPE_Ap)
        Me.GRB_Casing.Controls.Add(Me.LAB_A3)
        Me.GRB_Casing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Casing.Enabled = False
        Me.GRB_Casing.Location = New System.Drawing.Point(3, 20)
        Me.GRB_Casing.Name = "GRB_Casing"
        Me.GRB_Casing.Size = New System.Drawing.Size(572, 481)
        Me.GRB_Casing.TabIndex = 0
        Me.GRB_Casing.TabStop = False
        Me.GRB_Casing.Text = "External casing properties"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(213, 126)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(24, 16)
        Me.Label40.TabIndex = 103
        Me.Label40.Text = "J"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PIPE_J
        '
        Me.TXT_PIPE_J.Location = New System.Drawing.Point(237, 124)
        Me.TXT_PIPE_J.Name = "TXT_PIPE_J"
        Me.TXT_PIPE_J.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PIPE_J.TabIndex = 104
        '
        'LAB_IX6
        '
        Me.LAB_IX6.Location = New System.Drawing.Point(285, 127)
        Me.LAB_IX6.Name = "LAB_IX6"
        Me.LAB_IX6.Size = New System.Drawing.Size(32, 16)
        Me.LAB_IX6.TabIndex = 105
        Me.LAB_IX6.Text = "in^4"
        '
        'LAB_SX6
        '
        Me.LAB_SX6.Location = New System.Drawing.Point(284, 71)
        Me.LAB_SX6.Name = "LAB_SX6"
        Me.LAB_SX6.Size = New System.Drawing.Size(40, 16)
        Me.LAB_SX6.TabIndex = 102
        Me.LAB_SX6.Text = "in^3"
        '
        'TXT_PIPE_Zxx
        '
        Me.TXT_PIPE_Zxx.Location = New System.Drawing.Point(236, 71)
        Me.TXT_PIPE_Zxx.Name = "TXT_PIPE_Zxx"
        Me.TXT_PIPE_Zxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PIPE_Zxx.TabIndex = 101
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(202, 71)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(34, 20)
        Me.Label49.TabIndex = 100
        Me.Label49.Text = "Zxx"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(210, 99)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(24, 16)
        Me.Label50.TabIndex = 97
        Me.Label50.Text = "rx"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PIPE_rx
        '
        Me.TXT_PIPE_rx.Location = New System.Drawing.Point(237, 98)
        Me.TXT_PIPE_rx.Name = "TXT_PIPE_rx"
        Me.TXT_PIPE_rx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PIPE_rx.TabIndex = 98
        '
        'LAB_DX22
        '
        Me.LAB_DX22.Location = New System.Drawing.Point(285, 101)
        Me.LAB_DX22.Name = "LAB_DX22"
        Me.LAB_DX22.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX22.TabIndex = 99
        Me.LAB_DX22.Text = "in"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(212, 19)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(24, 16)
        Me.Label52.TabIndex = 91
        Me.Label52.Text = "Ixx"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PIPE_Ixx
        '
        Me.TXT_PIPE_Ixx.Location = New System.Drawing.Point(236, 19)
        Me.TXT_PIPE_Ixx.Name = "TXT_PIPE_Ixx"
        Me.TXT_PIPE_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PIPE_Ixx.TabIndex = 92
        '
        'LAB_SX5
        '
        Me.LAB_SX5.Location = New System.Drawing.Point(284, 43)
        Me.LAB_SX5.Name = "LAB_SX5"
        Me.LAB_SX5.Size = New System.Drawing.Size(32, 16)
        Me.LAB_SX5.TabIndex = 96
        Me.LAB_SX5.Text = "in^3"
        '
        'LAB_IX5
        '
        Me.LAB_IX5.Location = New System.Drawing.Point(284, 19)
        Me.LAB_IX5.Name = "LAB_IX5"
        Me.LAB_IX5.Size = New System.Drawing.Size(40, 16)
        Me.LAB_IX5.TabIndex = 93
        Me.LAB_IX5.Text = "in^4"
        '
        'TXT_PIPE_Sxx
        '
        Me.TXT_PIPE_Sxx.Location = New System.Drawing.Point(236, 43)
        Me.TXT_PIPE_Sxx.Name = "TXT_PIPE_Sxx"
        Me.TXT_PIPE_Sxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PIPE_Sxx.TabIndex = 95
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(203, 44)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(33, 18)
        Me.Label55.TabIndex = 94
        Me.Label55.Text = "Sxx"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PIPE_Tp
        '
        Me.TXT_PIPE_Tp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PIPE_Tp.Location = New System.Drawing.Point(98, 45)
        Me.TXT_PIPE_Tp.Name = "TXT_PIPE_Tp"
        Me.TXT_PIPE_Tp.Size = New System.Drawing.Size(55, 20)
        Me.TXT_PIPE_Tp.TabIndex = 63
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(20, 46)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(72, 16)
        Me.Label33.TabIndex = 62
        Me.Label33.Text = "Thickness"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX21
        '
        Me.LAB_DX21.Location = New System.Drawing.Point(157, 48)
        Me.LAB_DX21.Name = "LAB_DX21"
        Me.LAB_DX21.Size = New System.Drawing.Size(32, 14)
        Me.LAB_DX21.TabIndex = 61
        Me.LAB_DX21.Text = "in"
        '
        'TXT_PIPE_D
        '
        Me.TXT_PIPE_D.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PIPE_D.Location = New System.Drawing.Point(98, 19)
        Me.TXT_PIPE_D.Name = "TXT_PIPE_D"
        Me.TXT_PIPE_D.Size = New System.Drawing.Size(55, 20)
        Me.TXT_PIPE_D.TabIndex = 60
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(20, 20)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(72, 16)
        Me.Label43.TabIndex = 56
        Me.Label43.Text = "Diameter"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX20
        '
        Me.LAB_DX20.Location = New System.Drawing.Point(157, 22)
        Me.LAB_DX20.Name = "LAB_DX20"
        Me.LAB_DX20.Size = New System.Drawing.Size(32, 14)
        Me.LAB_DX20.TabIndex = 55
        Me.LAB_DX20.Text = "in"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(7, 75)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(88, 18)
        Me.Label45.TabIndex = 57
        Me.Label45.Text = "Area Apipe"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PIPE_Ap
        '
        Me.TXT_PIPE_Ap.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PIPE_Ap.Location = New System.Drawing.Point(98, 73)
        Me.TXT_PIPE_Ap.Name = "TXT_PIPE_Ap"
        Me.TXT_PIPE_Ap.Size = New System.Drawing.Size(53, 20)
        Me.TXT_PIPE_Ap.TabIndex = 58
        '
        'LAB_A3
        '
        Me.LAB_A3.Location = New System.Drawing.Point(157, 73)
        Me.LAB_A3.Name = "LAB_A3"
        Me.LAB_A3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A3.TabIndex = 59
        Me.LAB_A3.Text = "in^2"
        '
        'CHK_HasExternalPipe
        '
        Me.CHK_HasExternalPipe.AutoSize = True
        Me.CHK_HasExternalPipe.BackColor = System.Drawing.Color.Transparent
        Me.CHK_HasExternalPipe.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_HasExternalPipe.Location = New System.Drawing.Point(3, 3)
        Me.CHK_HasExternalPipe.Name = "CHK_HasExternalPipe"
        Me.CHK_HasExternalPipe.Size = New System.Drawing.Size(572, 17)
        Me.CHK_HasExternalPipe.TabIndex = 117
        Me.CHK_HasExternalPipe.Text = "Use an external casing (check that diameter is greater than inner section)"
        Me.CHK_HasExternalPipe.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(193, 530)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Helical sections"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RBTN_New1)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.RBTN_Delete1)
        Me.Panel2.Controls.Add(Me.BTN_Chance)
        Me.Panel2.Controls.Add(Me.BTN_Ideal)
        Me.Panel2.Controls.Add(Me.LST_Tiebacks)
        Me.Panel2.Controls.Add(Me.BTN_Magnum)
        Me.Panel2.Controls.Add(Me.BTN_RamJack)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(187, 511)
        Me.Panel2.TabIndex = 21
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "a3c52003-8cd3-4306-be8a-bb5a8a33e956"
        Me.RBTN_New1.Location = New System.Drawing.Point(0, 270)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(187, 30)
        Me.RBTN_New1.TabIndex = 19
        Me.RBTN_New1.Text = "Add new helical section"
        Me.RBTN_New1.WordWrap = True
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button1.Id = "2baa9c33-7153-4ec8-8d62-7511e5ad66e9"
        Me.Button1.Location = New System.Drawing.Point(0, 300)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(187, 30)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "Delete all"
        Me.Button1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "39ba7509-34df-442e-a44d-a06b5ba1f8fd"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(0, 330)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(187, 43)
        Me.RBTN_Delete1.TabIndex = 20
        Me.RBTN_Delete1.Text = "Delete selected helical section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'BTN_Chance
        '
        Me.BTN_Chance.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Chance.Id = "d5372336-bfb5-4f75-8914-402ffbdc00c9"
        Me.BTN_Chance.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.BTN_Chance.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Chance.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_Chance.Location = New System.Drawing.Point(0, 373)
        Me.BTN_Chance.Name = "BTN_Chance"
        Me.BTN_Chance.Size = New System.Drawing.Size(187, 39)
        Me.BTN_Chance.TabIndex = 25
        Me.BTN_Chance.WordWrap = True
        '
        'BTN_Ideal
        '
        Me.BTN_Ideal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Ideal.Id = "3448b0d0-6d5d-41c9-ba7c-b5b0bbd86ae9"
        Me.BTN_Ideal.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.BTN_Ideal.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Ideal.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_Ideal.Location = New System.Drawing.Point(0, 412)
        Me.BTN_Ideal.Name = "BTN_Ideal"
        Me.BTN_Ideal.Size = New System.Drawing.Size(187, 39)
        Me.BTN_Ideal.TabIndex = 26
        Me.BTN_Ideal.WordWrap = True
        '
        'LST_Tiebacks
        '
        Me.LST_Tiebacks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Tiebacks.FormattingEnabled = True
        Me.LST_Tiebacks.Location = New System.Drawing.Point(0, 0)
        Me.LST_Tiebacks.Name = "LST_Tiebacks"
        Me.LST_Tiebacks.Size = New System.Drawing.Size(187, 451)
        Me.LST_Tiebacks.TabIndex = 17
        '
        'BTN_Magnum
        '
        Me.BTN_Magnum.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Magnum.Id = "5a4937ec-4bb9-43d2-ac68-b1267abae7ef"
        Me.BTN_Magnum.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.BTN_Magnum.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Magnum.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_Magnum.Location = New System.Drawing.Point(0, 451)
        Me.BTN_Magnum.Name = "BTN_Magnum"
        Me.BTN_Magnum.Size = New System.Drawing.Size(187, 30)
        Me.BTN_Magnum.TabIndex = 23
        Me.BTN_Magnum.WordWrap = True
        '
        'BTN_RamJack
        '
        Me.BTN_RamJack.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_RamJack.Id = "aaf59235-f0ee-430a-aaed-86c90979314e"
        Me.BTN_RamJack.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.BTN_RamJack.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_RamJack.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_RamJack.Location = New System.Drawing.Point(0, 481)
        Me.BTN_RamJack.Name = "BTN_RamJack"
        Me.BTN_RamJack.Size = New System.Drawing.Size(187, 30)
        Me.BTN_RamJack.TabIndex = 24
        Me.BTN_RamJack.WordWrap = True
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "aa829997-5088-4491-b717-da57b7cd9d52"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(129, 535)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 73
        Me.BTN_DataBaseSave.Text = "Database"
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "136f084e-fc40-4b05-97e2-b7f8f05bb59d"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(9, 535)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 72
        Me.BTN_DataBase.Text = "Database"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "192be411-9d48-4a97-8387-b04ef8175f07"
        Me.BTNCancel.Location = New System.Drawing.Point(652, 537)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 51
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "fd75827d-925c-42c5-9279-cf6ddac23702"
        Me.BTNOk.Location = New System.Drawing.Point(564, 537)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(69, 23)
        Me.BTNOk.TabIndex = 50
        Me.BTNOk.Text = "OK"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'CNTM_Kt
        '
        Me.CNTM_Kt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InchKt10ftToolStripMenuItem, Me.InchKt9ft30mToolStripMenuItem, Me.InchKt8ft26mToolStripMenuItem, Me.InchKt7ft23mToolStripMenuItem, Me.NCClayKt10ft33mToolStripMenuItem, Me.OCClayKt12ftToolStripMenuItem, Me.SensitiveClayKt10ftToolStripMenuItem, Me.SandsKt12ft396mToolStripMenuItem})
        Me.CNTM_Kt.Name = "CNTM_Kt"
        Me.CNTM_Kt.Size = New System.Drawing.Size(222, 180)
        '
        'InchKt10ftToolStripMenuItem
        '
        Me.InchKt10ftToolStripMenuItem.Name = "InchKt10ftToolStripMenuItem"
        Me.InchKt10ftToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.InchKt10ftToolStripMenuItem.Tag = "10"
        Me.InchKt10ftToolStripMenuItem.Text = "2.4 inch Kt = 10/ft  (33/m) "
        '
        'InchKt9ft30mToolStripMenuItem
        '
        Me.InchKt9ft30mToolStripMenuItem.Name = "InchKt9ft30mToolStripMenuItem"
        Me.InchKt9ft30mToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.InchKt9ft30mToolStripMenuItem.Tag = "9"
        Me.InchKt9ft30mToolStripMenuItem.Text = "2.735 inch Kt= 9/ft (30/m)"
        '
        'InchKt8ft26mToolStripMenuItem
        '
        Me.InchKt8ft26mToolStripMenuItem.Name = "InchKt8ft26mToolStripMenuItem"
        Me.InchKt8ft26mToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.InchKt8ft26mToolStripMenuItem.Tag = "8"
        Me.InchKt8ft26mToolStripMenuItem.Text = "3.0 inch Kt= 8/ft (26/m)"
        '
        'InchKt7ft23mToolStripMenuItem
        '
        Me.InchKt7ft23mToolStripMenuItem.Name = "InchKt7ft23mToolStripMenuItem"
        Me.InchKt7ft23mToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.InchKt7ft23mToolStripMenuItem.Tag = "7"
        Me.InchKt7ft23mToolStripMenuItem.Text = "3.5 inch Kt= 7/ft (23/m)"
        '
        'NCClayKt10ft33mToolStripMenuItem
        '
        Me.NCClayKt10ft33mToolStripMenuItem.Name = "NCClayKt10ft33mToolStripMenuItem"
        Me.NCClayKt10ft33mToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.NCClayKt10ft33mToolStripMenuItem.Tag = "10"
        Me.NCClayKt10ft33mToolStripMenuItem.Text = "NC Clay Kt = 10/ft (33/m)"
        '
        'OCClayKt12ftToolStripMenuItem
        '
        Me.OCClayKt12ftToolStripMenuItem.Name = "OCClayKt12ftToolStripMenuItem"
        Me.OCClayKt12ftToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.OCClayKt12ftToolStripMenuItem.Tag = "12"
        Me.OCClayKt12ftToolStripMenuItem.Text = "OC Clay Kt = 12/ft (39.6/m)"
        '
        'SensitiveClayKt10ftToolStripMenuItem
        '
        Me.SensitiveClayKt10ftToolStripMenuItem.Name = "SensitiveClayKt10ftToolStripMenuItem"
        Me.SensitiveClayKt10ftToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.SensitiveClayKt10ftToolStripMenuItem.Tag = "5"
        Me.SensitiveClayKt10ftToolStripMenuItem.Text = "Sensitive clay Kt<10/ft use 5"
        '
        'SandsKt12ft396mToolStripMenuItem
        '
        Me.SandsKt12ft396mToolStripMenuItem.Name = "SandsKt12ft396mToolStripMenuItem"
        Me.SandsKt12ft396mToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.SandsKt12ft396mToolStripMenuItem.Tag = "12"
        Me.SandsKt12ft396mToolStripMenuItem.Text = "Sands Kt= 12/ft (39.6/m)"
        '
        'FRM_Helical
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(779, 611)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Helical"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Helical anchor sections"
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel_PlateTable.ResumeLayout(False)
        CType(Me.DGV_Plates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel_Plate_Single.ResumeLayout(False)
        Me.Panel_Plate_Single.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PAN_Nplates.ResumeLayout(False)
        Me.PAN_Nplates.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PAN_PERIMETER.ResumeLayout(False)
        Me.PAN_PERIMETER.PerformLayout()
        Me.PAN_MECHANICAL_QU.ResumeLayout(False)
        Me.PAN_MECHANICAL_QU.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.EfgGroupBox_ShearResistance.ResumeLayout(False)
        Me.GRB_Torque.ResumeLayout(False)
        Me.GRB_Torque.PerformLayout()
        Me.EfgGroupBox15.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GRB_Casing.ResumeLayout(False)
        Me.GRB_Casing.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CNTM_Kt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
