Namespace DEEPEX2014
Partial Class FRM_TunnelInstance
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_TunnelInstance))
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CHK_PassDataOnAllDS = New System.Windows.Forms.CheckBox()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_SECTION = New System.Windows.Forms.ComboBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_x = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV_linings = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGV_areas = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DGV_C = New System.Windows.Forms.DataGridView()
        Me.COL_STG = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_PERM = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_PERMEAB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_SpecifyTime = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_Has_Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TreatAsPermeable = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_DrawDownPercent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LEM_SOILLOSS = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_LM_SOILLOSS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DGVS = New System.Windows.Forms.DataGridView()
        Me.COL_STAGE_S = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_STIFFMODE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_UserStiffness = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_nJOINTS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_JointStiff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_Gasket_MaxDX = New System.Windows.Forms.TextBox()
        Me.LAB_Offset1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_GasketRelaxPercent = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DGV_GASKET_OFF = New System.Windows.Forms.DataGridView()
        Me.COL_GASKET_OFF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TAB_TRACK = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_CTA_SetTwoTracks = New Elegant.Ui.Button()
        Me.BTN_CTA_Single_Crane = New Elegant.Ui.Button()
        Me.BTN_CTA_NORMAL = New Elegant.Ui.Button()
        Me.BTN_SetStandardSingleTrack = New Elegant.Ui.Button()
        Me.BTN_SET_E80 = New Elegant.Ui.Button()
        Me.BTN_SetSubwayTrack = New Elegant.Ui.Button()
        Me.BTN_AddTrack = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_TRACK_ROT = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_TrackRotation = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CHK_Override_TrackRotatio = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.DGV_Fire = New System.Windows.Forms.DataGridView()
        Me.COL_FIRE_STAGE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_IsActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_FireMin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.DGV_LineLoads = New System.Windows.Forms.DataGridView()
        Me.COL_LOAD_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LOAD_TYPE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_Load_IsActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_LOAD_POS = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_LOAD_OFFSET_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LOAD_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LOAD_DIST_WIDTH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.BTN_AddNewCollisionLoad = New Elegant.Ui.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.DGV_GasketResults = New System.Windows.Forms.DataGridView()
        Me.CHK_CalculateCrackWidths = New System.Windows.Forms.CheckBox()
        Me.BTN_editSections = New Elegant.Ui.Button()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_EDIT_TBM = New Elegant.Ui.Button()
        Me.CBX_TBM_Profile = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GRB_RINGS = New System.Windows.Forms.GroupBox()
        Me.DGV_RINGS = New System.Windows.Forms.DataGridView()
        Me.COL_RING = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_RING_THETA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_jz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT_RING = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BTN_EDIT_ADD_RING_TEMPLATES = New Elegant.Ui.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_MinSegmentOffset = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CBX_waterBoundaries = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Tab_results = New System.Windows.Forms.TabPage()
        Me.TBC_OTHER_RES = New System.Windows.Forms.TabControl()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GRB_CrackRes = New System.Windows.Forms.GroupBox()
        Me.DGV_CrackW = New System.Windows.Forms.DataGridView()
        Me.GRB_SEG_JOINT_RES = New System.Windows.Forms.GroupBox()
        Me.DGV_SEG_RES = New System.Windows.Forms.DataGridView()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.DGV_ERECTION_BOLT_RES = New System.Windows.Forms.DataGridView()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.DGV_GASKET_BOLT_RES = New System.Windows.Forms.DataGridView()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.DGV_WATER = New System.Windows.Forms.DataGridView()
        Me.EfgGroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Panel_WalerSupportR = New System.Windows.Forms.Panel()
        Me.TXT_Rnormal = New System.Windows.Forms.Label()
        Me.LAB_F22 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.LAB_MUC1 = New System.Windows.Forms.Label()
        Me.LAB_M12 = New System.Windows.Forms.Label()
        Me.TXT_MuC = New System.Windows.Forms.Label()
        Me.TAB_SlabResults = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TXT_Ubotton = New System.Windows.Forms.Label()
        Me.LAB_WL1 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_M11 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_MRfactored = New System.Windows.Forms.Label()
        Me.TXT_MR = New System.Windows.Forms.Label()
        Me.LAB_M10 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LAB_M9 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_MLfactored = New System.Windows.Forms.Label()
        Me.TXT_ML = New System.Windows.Forms.Label()
        Me.LAB_M8 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LAB_M7 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TXT_VcapL = New System.Windows.Forms.Label()
        Me.LAB_F14 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TXT_VCapR = New System.Windows.Forms.Label()
        Me.LAB_F17 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_VRdesign = New System.Windows.Forms.Label()
        Me.TXT_VR = New System.Windows.Forms.Label()
        Me.LAB_F16 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.LAB_F15 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TXT_VLdesign = New System.Windows.Forms.Label()
        Me.TXT_VL = New System.Windows.Forms.Label()
        Me.LAB_F13 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.LAB_F12 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.LAB_M1 = New System.Windows.Forms.Label()
        Me.label121 = New System.Windows.Forms.Label()
        Me.TXT_Flat = New System.Windows.Forms.Label()
        Me.TXT_M = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Paxial = New System.Windows.Forms.Label()
        Me.LAB_F9 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_FL2 = New System.Windows.Forms.Label()
        Me.LAB_FL1 = New System.Windows.Forms.Label()
        Me.TXT_PaxialLF = New System.Windows.Forms.Label()
        Me.TXT_FlatLF = New System.Windows.Forms.Label()
        Me.COL_x = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_xABS = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_W = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_F = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TRAIN_NAME = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_TrainIsActive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Panel3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV_linings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV_areas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGV_C, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.DGVS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DGV_GASKET_OFF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_TRACK.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_TRACK_ROT.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        CType(Me.DGV_Fire, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        CType(Me.DGV_LineLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DGV_GasketResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_RINGS.SuspendLayout()
        CType(Me.DGV_RINGS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Tab_results.SuspendLayout()
        Me.TBC_OTHER_RES.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GRB_CrackRes.SuspendLayout()
        CType(Me.DGV_CrackW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_SEG_JOINT_RES.SuspendLayout()
        CType(Me.DGV_SEG_RES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.DGV_ERECTION_BOLT_RES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.DGV_GASKET_BOLT_RES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage13.SuspendLayout()
        CType(Me.DGV_WATER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox6.SuspendLayout()
        Me.Panel_WalerSupportR.SuspendLayout()
        Me.TAB_SlabResults.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CHK_PassDataOnAllDS)
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 555)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(856, 34)
        Me.Panel3.TabIndex = 84
        '
        'CHK_PassDataOnAllDS
        '
        Me.CHK_PassDataOnAllDS.AutoSize = True
        Me.CHK_PassDataOnAllDS.Location = New System.Drawing.Point(16, 7)
        Me.CHK_PassDataOnAllDS.Name = "CHK_PassDataOnAllDS"
        Me.CHK_PassDataOnAllDS.Size = New System.Drawing.Size(277, 17)
        Me.CHK_PassDataOnAllDS.TabIndex = 72
        Me.CHK_PassDataOnAllDS.Text = "Pass stage options to all tunnels in all design sections"
        Me.CHK_PassDataOnAllDS.UseVisualStyleBackColor = True
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "134fcf45-9ef0-4ca8-b9e8-6d8066a91fb0"
        Me.BTNOk.Location = New System.Drawing.Point(687, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(762, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "b7f0c284-44a1-4417-84c3-5309978e1f24"
        Me.BTNCancel.Location = New System.Drawing.Point(781, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(4, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 16)
        Me.Label9.TabIndex = 88
        Me.Label9.Text = "Tunnel section"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(36, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 87
        Me.Label8.Text = "Section name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SECTION
        '
        Me.CBX_SECTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SECTION.FormattingEnabled = True
        Me.CBX_SECTION.Location = New System.Drawing.Point(120, 39)
        Me.CBX_SECTION.Name = "CBX_SECTION"
        Me.CBX_SECTION.Size = New System.Drawing.Size(195, 21)
        Me.CBX_SECTION.TabIndex = 86
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(120, 13)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 85
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(187, 95)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L1.TabIndex = 91
        Me.LAB_L1.Text = "ft"
        '
        'TXT_x
        '
        Me.TXT_x.Location = New System.Drawing.Point(122, 92)
        Me.TXT_x.Name = "TXT_x"
        Me.TXT_x.Size = New System.Drawing.Size(59, 20)
        Me.TXT_x.TabIndex = 90
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(82, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 17)
        Me.Label1.TabIndex = 89
        Me.Label1.Text = "x"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(329, 95)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L2.TabIndex = 94
        Me.LAB_L2.Text = "ft"
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(264, 92)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Z.TabIndex = 93
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(224, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 17)
        Me.Label3.TabIndex = 92
        Me.Label3.Text = "Elev."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TAB_TRACK)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(3, 217)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(842, 314)
        Me.TabControl1.TabIndex = 96
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(834, 288)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Current Stage Options"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGV_linings)
        Me.GroupBox3.Location = New System.Drawing.Point(2, 154)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(447, 132)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Lining Segments"
        '
        'DGV_linings
        '
        Me.DGV_linings.AllowUserToAddRows = False
        Me.DGV_linings.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV_linings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_linings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewCheckBoxColumn2, Me.DataGridViewTextBoxColumn6})
        Me.DGV_linings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_linings.Location = New System.Drawing.Point(3, 16)
        Me.DGV_linings.Name = "DGV_linings"
        Me.DGV_linings.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_linings.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGV_linings.Size = New System.Drawing.Size(441, 113)
        Me.DGV_linings.TabIndex = 2
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn4.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn4.HeaderText = "Segment Name"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Internal Pressure"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.FalseValue = "0"
        Me.DataGridViewCheckBoxColumn2.HeaderText = "Activate Contraction"
        Me.DataGridViewCheckBoxColumn2.IndeterminateValue = "-1"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.TrueValue = "1"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "Contraction (%)"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGV_areas)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(444, 145)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Soil Areas"
        '
        'DGV_areas
        '
        Me.DGV_areas.AllowUserToAddRows = False
        Me.DGV_areas.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV_areas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_areas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewCheckBoxColumn1, Me.DataGridViewTextBoxColumn3})
        Me.DGV_areas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_areas.Location = New System.Drawing.Point(3, 16)
        Me.DGV_areas.Name = "DGV_areas"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_areas.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_areas.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_areas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGV_areas.Size = New System.Drawing.Size(438, 126)
        Me.DGV_areas.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn1.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "Area Name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Internal Pressure"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.FalseValue = "0"
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Partial Deactivation"
        Me.DataGridViewCheckBoxColumn1.IndeterminateValue = "-1"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.TrueValue = "1"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Percent Deactivation(%)"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.DGV_C)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(834, 288)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "3. Consolidation"
        '
        'DGV_C
        '
        Me.DGV_C.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_C.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_STG, Me.COL_PERM, Me.COL_PERMEAB, Me.COL_SpecifyTime, Me.COL_Has_Time, Me.COL_TreatAsPermeable, Me.COL_DrawDownPercent, Me.COL_LEM_SOILLOSS, Me.COL_LM_SOILLOSS})
        Me.DGV_C.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_C.Location = New System.Drawing.Point(3, 3)
        Me.DGV_C.Name = "DGV_C"
        Me.DGV_C.Size = New System.Drawing.Size(828, 282)
        Me.DGV_C.TabIndex = 0
        '
        'COL_STG
        '
        Me.COL_STG.Frozen = True
        Me.COL_STG.HeaderText = "Stage"
        Me.COL_STG.Name = "COL_STG"
        '
        'COL_PERM
        '
        Me.COL_PERM.FalseValue = "0"
        Me.COL_PERM.FillWeight = 80.0!
        Me.COL_PERM.Frozen = True
        Me.COL_PERM.HeaderText = "User Permeability"
        Me.COL_PERM.IndeterminateValue = "-1"
        Me.COL_PERM.Name = "COL_PERM"
        Me.COL_PERM.TrueValue = "1"
        Me.COL_PERM.Width = 80
        '
        'COL_PERMEAB
        '
        Me.COL_PERMEAB.FillWeight = 80.0!
        Me.COL_PERMEAB.Frozen = True
        Me.COL_PERMEAB.HeaderText = "Permeability /day"
        Me.COL_PERMEAB.Name = "COL_PERMEAB"
        Me.COL_PERMEAB.Width = 80
        '
        'COL_SpecifyTime
        '
        Me.COL_SpecifyTime.FalseValue = "0"
        Me.COL_SpecifyTime.FillWeight = 80.0!
        Me.COL_SpecifyTime.Frozen = True
        Me.COL_SpecifyTime.HeaderText = "Specify consolidation time"
        Me.COL_SpecifyTime.IndeterminateValue = "-1"
        Me.COL_SpecifyTime.Name = "COL_SpecifyTime"
        Me.COL_SpecifyTime.TrueValue = "1"
        Me.COL_SpecifyTime.Width = 80
        '
        'COL_Has_Time
        '
        Me.COL_Has_Time.FillWeight = 80.0!
        Me.COL_Has_Time.Frozen = True
        Me.COL_Has_Time.HeaderText = "Total consolidation time"
        Me.COL_Has_Time.Name = "COL_Has_Time"
        Me.COL_Has_Time.Width = 80
        '
        'COL_TreatAsPermeable
        '
        Me.COL_TreatAsPermeable.FalseValue = "0"
        Me.COL_TreatAsPermeable.FillWeight = 80.0!
        Me.COL_TreatAsPermeable.HeaderText = "Treat as permeable"
        Me.COL_TreatAsPermeable.IndeterminateValue = "-1"
        Me.COL_TreatAsPermeable.Name = "COL_TreatAsPermeable"
        Me.COL_TreatAsPermeable.TrueValue = "1"
        Me.COL_TreatAsPermeable.Width = 80
        '
        'COL_DrawDownPercent
        '
        Me.COL_DrawDownPercent.FillWeight = 80.0!
        Me.COL_DrawDownPercent.HeaderText = "Drawdown %"
        Me.COL_DrawDownPercent.Name = "COL_DrawDownPercent"
        Me.COL_DrawDownPercent.Width = 80
        '
        'COL_LEM_SOILLOSS
        '
        Me.COL_LEM_SOILLOSS.FalseValue = "0"
        Me.COL_LEM_SOILLOSS.FillWeight = 60.0!
        Me.COL_LEM_SOILLOSS.HeaderText = "LEM Soil Loss"
        Me.COL_LEM_SOILLOSS.IndeterminateValue = "-1"
        Me.COL_LEM_SOILLOSS.Name = "COL_LEM_SOILLOSS"
        Me.COL_LEM_SOILLOSS.TrueValue = "1"
        Me.COL_LEM_SOILLOSS.Width = 60
        '
        'COL_LM_SOILLOSS
        '
        Me.COL_LM_SOILLOSS.FillWeight = 80.0!
        Me.COL_LM_SOILLOSS.HeaderText = "LEM Soil Loss (%)"
        Me.COL_LM_SOILLOSS.Name = "COL_LM_SOILLOSS"
        Me.COL_LM_SOILLOSS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_LM_SOILLOSS.Width = 80
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.DGVS)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(834, 288)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "4. Stiffness Adjustments"
        '
        'DGVS
        '
        Me.DGVS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_STAGE_S, Me.COL_STIFFMODE, Me.COL_UserStiffness, Me.COL_nJOINTS, Me.COL_JointStiff})
        Me.DGVS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVS.Location = New System.Drawing.Point(3, 3)
        Me.DGVS.Name = "DGVS"
        Me.DGVS.Size = New System.Drawing.Size(828, 282)
        Me.DGVS.TabIndex = 0
        '
        'COL_STAGE_S
        '
        Me.COL_STAGE_S.HeaderText = "Stage"
        Me.COL_STAGE_S.Name = "COL_STAGE_S"
        Me.COL_STAGE_S.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'COL_STIFFMODE
        '
        Me.COL_STIFFMODE.HeaderText = "Stiffness mode"
        Me.COL_STIFFMODE.Name = "COL_STIFFMODE"
        '
        'COL_UserStiffness
        '
        Me.COL_UserStiffness.HeaderText = "User stiffness multiplier"
        Me.COL_UserStiffness.Name = "COL_UserStiffness"
        Me.COL_UserStiffness.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_UserStiffness.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_nJOINTS
        '
        Me.COL_nJOINTS.HeaderText = "No. Joints"
        Me.COL_nJOINTS.Name = "COL_nJOINTS"
        Me.COL_nJOINTS.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_nJOINTS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_JointStiff
        '
        Me.COL_JointStiff.HeaderText = "Joint Stiffness (%)"
        Me.COL_JointStiff.Name = "COL_JointStiff"
        Me.COL_JointStiff.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_JointStiff.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.TXT_Gasket_MaxDX)
        Me.TabPage5.Controls.Add(Me.LAB_Offset1)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.TXT_GasketRelaxPercent)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(834, 288)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "5. Gasket Data"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(183, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(225, 31)
        Me.Label13.TabIndex = 95
        Me.Label13.Text = "User defined maximum allowable gasket deformation (overwrite ring template data)"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Gasket_MaxDX
        '
        Me.TXT_Gasket_MaxDX.Location = New System.Drawing.Point(411, 94)
        Me.TXT_Gasket_MaxDX.Name = "TXT_Gasket_MaxDX"
        Me.TXT_Gasket_MaxDX.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Gasket_MaxDX.TabIndex = 96
        '
        'LAB_Offset1
        '
        Me.LAB_Offset1.AutoSize = True
        Me.LAB_Offset1.Location = New System.Drawing.Point(476, 98)
        Me.LAB_Offset1.Name = "LAB_Offset1"
        Me.LAB_Offset1.Size = New System.Drawing.Size(23, 13)
        Me.LAB_Offset1.TabIndex = 97
        Me.LAB_Offset1.Text = "mm"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(279, 62)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(129, 17)
        Me.Label11.TabIndex = 92
        Me.Label11.Text = "Long Term Relaxation"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_GasketRelaxPercent
        '
        Me.TXT_GasketRelaxPercent.Location = New System.Drawing.Point(411, 61)
        Me.TXT_GasketRelaxPercent.Name = "TXT_GasketRelaxPercent"
        Me.TXT_GasketRelaxPercent.Size = New System.Drawing.Size(59, 20)
        Me.TXT_GasketRelaxPercent.TabIndex = 93
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(476, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 13)
        Me.Label12.TabIndex = 94
        Me.Label12.Text = "%"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DGV_GASKET_OFF)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox4.Location = New System.Drawing.Point(3, 45)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(174, 240)
        Me.GroupBox4.TabIndex = 89
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Specify Gasket Seal Offsets"
        '
        'DGV_GASKET_OFF
        '
        Me.DGV_GASKET_OFF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_GASKET_OFF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_GASKET_OFF})
        Me.DGV_GASKET_OFF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_GASKET_OFF.Location = New System.Drawing.Point(3, 16)
        Me.DGV_GASKET_OFF.Name = "DGV_GASKET_OFF"
        Me.DGV_GASKET_OFF.Size = New System.Drawing.Size(168, 221)
        Me.DGV_GASKET_OFF.TabIndex = 0
        '
        'COL_GASKET_OFF
        '
        Me.COL_GASKET_OFF.HeaderText = "Offset"
        Me.COL_GASKET_OFF.Name = "COL_GASKET_OFF"
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label10.Location = New System.Drawing.Point(3, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(828, 42)
        Me.Label10.TabIndex = 88
        Me.Label10.Text = resources.GetString("Label10.Text")
        '
        'TAB_TRACK
        '
        Me.TAB_TRACK.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TAB_TRACK.Controls.Add(Me.GroupBox8)
        Me.TAB_TRACK.Controls.Add(Me.Panel2)
        Me.TAB_TRACK.Controls.Add(Me.Label14)
        Me.TAB_TRACK.Location = New System.Drawing.Point(4, 22)
        Me.TAB_TRACK.Name = "TAB_TRACK"
        Me.TAB_TRACK.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_TRACK.Size = New System.Drawing.Size(834, 288)
        Me.TAB_TRACK.TabIndex = 5
        Me.TAB_TRACK.Text = "6. Track and Base"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.DGV)
        Me.GroupBox8.Controls.Add(Me.Panel4)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox8.Location = New System.Drawing.Point(3, 72)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(828, 213)
        Me.GroupBox8.TabIndex = 105
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Train Tracks"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_x, Me.COL_xABS, Me.COL_W, Me.COL_F, Me.COL_TRAIN_NAME, Me.COL_TrainIsActive})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(822, 154)
        Me.DGV.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTN_CTA_SetTwoTracks)
        Me.Panel4.Controls.Add(Me.BTN_CTA_Single_Crane)
        Me.Panel4.Controls.Add(Me.BTN_CTA_NORMAL)
        Me.Panel4.Controls.Add(Me.BTN_SetStandardSingleTrack)
        Me.Panel4.Controls.Add(Me.BTN_SET_E80)
        Me.Panel4.Controls.Add(Me.BTN_SetSubwayTrack)
        Me.Panel4.Controls.Add(Me.BTN_AddTrack)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(3, 170)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(822, 40)
        Me.Panel4.TabIndex = 1
        '
        'BTN_CTA_SetTwoTracks
        '
        Me.BTN_CTA_SetTwoTracks.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_CTA_SetTwoTracks.Id = "ddd1319f-8304-4d08-8798-348684257f9e"
        Me.BTN_CTA_SetTwoTracks.Location = New System.Drawing.Point(613, 0)
        Me.BTN_CTA_SetTwoTracks.Name = "BTN_CTA_SetTwoTracks"
        Me.BTN_CTA_SetTwoTracks.Size = New System.Drawing.Size(105, 40)
        Me.BTN_CTA_SetTwoTracks.TabIndex = 45
        Me.BTN_CTA_SetTwoTracks.Text = "CTA: Set Two Tracks (mix)"
        Me.BTN_CTA_SetTwoTracks.WordWrap = True
        '
        'BTN_CTA_Single_Crane
        '
        Me.BTN_CTA_Single_Crane.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_CTA_Single_Crane.Id = "a11b28be-6851-4b87-8e83-fe1bf98a609b"
        Me.BTN_CTA_Single_Crane.Location = New System.Drawing.Point(508, 0)
        Me.BTN_CTA_Single_Crane.Name = "BTN_CTA_Single_Crane"
        Me.BTN_CTA_Single_Crane.Size = New System.Drawing.Size(105, 40)
        Me.BTN_CTA_Single_Crane.TabIndex = 44
        Me.BTN_CTA_Single_Crane.Text = "CTA: Set Track Crane"
        Me.BTN_CTA_Single_Crane.WordWrap = True
        '
        'BTN_CTA_NORMAL
        '
        Me.BTN_CTA_NORMAL.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_CTA_NORMAL.Id = "72d90b7b-6d07-4eb8-b611-f1404d0b30a4"
        Me.BTN_CTA_NORMAL.Location = New System.Drawing.Point(403, 0)
        Me.BTN_CTA_NORMAL.Name = "BTN_CTA_NORMAL"
        Me.BTN_CTA_NORMAL.Size = New System.Drawing.Size(105, 40)
        Me.BTN_CTA_NORMAL.TabIndex = 43
        Me.BTN_CTA_NORMAL.Text = "CTA: Set Track Normal Operating"
        Me.BTN_CTA_NORMAL.WordWrap = True
        '
        'BTN_SetStandardSingleTrack
        '
        Me.BTN_SetStandardSingleTrack.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SetStandardSingleTrack.Id = "ad5938c4-48e4-41d3-b811-8f108271bcd8"
        Me.BTN_SetStandardSingleTrack.Location = New System.Drawing.Point(263, 0)
        Me.BTN_SetStandardSingleTrack.Name = "BTN_SetStandardSingleTrack"
        Me.BTN_SetStandardSingleTrack.Size = New System.Drawing.Size(140, 40)
        Me.BTN_SetStandardSingleTrack.TabIndex = 42
        Me.BTN_SetStandardSingleTrack.Text = "Set standard single track"
        Me.BTN_SetStandardSingleTrack.WordWrap = True
        '
        'BTN_SET_E80
        '
        Me.BTN_SET_E80.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SET_E80.Id = "1a5ce9c3-399c-4c92-b729-8a2b350f0915"
        Me.BTN_SET_E80.Location = New System.Drawing.Point(158, 0)
        Me.BTN_SET_E80.Name = "BTN_SET_E80"
        Me.BTN_SET_E80.Size = New System.Drawing.Size(105, 40)
        Me.BTN_SET_E80.TabIndex = 41
        Me.BTN_SET_E80.Text = "Set all trains to Cooper E80 (US)"
        Me.BTN_SET_E80.WordWrap = True
        '
        'BTN_SetSubwayTrack
        '
        Me.BTN_SetSubwayTrack.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SetSubwayTrack.Id = "bc57a19d-d765-4167-9c5c-d5718d583f00"
        Me.BTN_SetSubwayTrack.Location = New System.Drawing.Point(79, 0)
        Me.BTN_SetSubwayTrack.Name = "BTN_SetSubwayTrack"
        Me.BTN_SetSubwayTrack.Size = New System.Drawing.Size(79, 40)
        Me.BTN_SetSubwayTrack.TabIndex = 46
        Me.BTN_SetSubwayTrack.Text = "Set Typical Subway Track"
        Me.BTN_SetSubwayTrack.WordWrap = True
        '
        'BTN_AddTrack
        '
        Me.BTN_AddTrack.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddTrack.Id = "023a3e4b-3739-4275-bbef-0beae7e5ee88"
        Me.BTN_AddTrack.Location = New System.Drawing.Point(0, 0)
        Me.BTN_AddTrack.Name = "BTN_AddTrack"
        Me.BTN_AddTrack.Size = New System.Drawing.Size(79, 40)
        Me.BTN_AddTrack.TabIndex = 40
        Me.BTN_AddTrack.Text = "Add Track"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_TRACK_ROT)
        Me.Panel2.Controls.Add(Me.CHK_Override_TrackRotatio)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 33)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(828, 39)
        Me.Panel2.TabIndex = 104
        '
        'PAN_TRACK_ROT
        '
        Me.PAN_TRACK_ROT.Controls.Add(Me.Label16)
        Me.PAN_TRACK_ROT.Controls.Add(Me.TXT_TrackRotation)
        Me.PAN_TRACK_ROT.Controls.Add(Me.Label17)
        Me.PAN_TRACK_ROT.Location = New System.Drawing.Point(240, 3)
        Me.PAN_TRACK_ROT.Name = "PAN_TRACK_ROT"
        Me.PAN_TRACK_ROT.Size = New System.Drawing.Size(308, 35)
        Me.PAN_TRACK_ROT.TabIndex = 1
        Me.PAN_TRACK_ROT.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(151, 10)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(126, 13)
        Me.Label16.TabIndex = 97
        Me.Label16.Text = "deg (+counter clockwise)"
        '
        'TXT_TrackRotation
        '
        Me.TXT_TrackRotation.Location = New System.Drawing.Point(86, 7)
        Me.TXT_TrackRotation.Name = "TXT_TrackRotation"
        Me.TXT_TrackRotation.Size = New System.Drawing.Size(59, 20)
        Me.TXT_TrackRotation.TabIndex = 96
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(46, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(37, 17)
        Me.Label17.TabIndex = 95
        Me.Label17.Text = "Tilt"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Override_TrackRotatio
        '
        Me.CHK_Override_TrackRotatio.AutoSize = True
        Me.CHK_Override_TrackRotatio.Location = New System.Drawing.Point(21, 10)
        Me.CHK_Override_TrackRotatio.Name = "CHK_Override_TrackRotatio"
        Me.CHK_Override_TrackRotatio.Size = New System.Drawing.Size(188, 17)
        Me.CHK_Override_TrackRotatio.TabIndex = 0
        Me.CHK_Override_TrackRotatio.Text = "Specify user defined track base tilt"
        Me.CHK_Override_TrackRotatio.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label14.Location = New System.Drawing.Point(3, 3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(828, 30)
        Me.Label14.TabIndex = 103
        Me.Label14.Text = resources.GetString("Label14.Text")
        '
        'TabPage11
        '
        Me.TabPage11.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage11.Controls.Add(Me.DGV_Fire)
        Me.TabPage11.Controls.Add(Me.Panel5)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(834, 288)
        Me.TabPage11.TabIndex = 6
        Me.TabPage11.Text = "7. Fire"
        '
        'DGV_Fire
        '
        Me.DGV_Fire.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Fire.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_FIRE_STAGE, Me.COL_IsActive, Me.COL_FireMin})
        Me.DGV_Fire.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Fire.Location = New System.Drawing.Point(3, 33)
        Me.DGV_Fire.Name = "DGV_Fire"
        Me.DGV_Fire.Size = New System.Drawing.Size(828, 252)
        Me.DGV_Fire.TabIndex = 0
        '
        'COL_FIRE_STAGE
        '
        Me.COL_FIRE_STAGE.HeaderText = "Stage"
        Me.COL_FIRE_STAGE.Name = "COL_FIRE_STAGE"
        Me.COL_FIRE_STAGE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'COL_IsActive
        '
        Me.COL_IsActive.FalseValue = "False"
        Me.COL_IsActive.HeaderText = "Model Fire (yes/No)"
        Me.COL_IsActive.IndeterminateValue = ""
        Me.COL_IsActive.Name = "COL_IsActive"
        Me.COL_IsActive.TrueValue = "True"
        '
        'COL_FireMin
        '
        Me.COL_FireMin.HeaderText = "Fire Duration (min)"
        Me.COL_FireMin.Name = "COL_FireMin"
        Me.COL_FireMin.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label18)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(828, 30)
        Me.Panel5.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label18.Location = New System.Drawing.Point(0, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(828, 27)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Fire calculations use approximate method with section loss in EC2 1992.1.2.4. Ste" &
    "el strength is reduced for all steel which is the most conservative option. Time" &
    " durations should not exceed 240 min."
        '
        'TabPage12
        '
        Me.TabPage12.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage12.Controls.Add(Me.DGV_LineLoads)
        Me.TabPage12.Controls.Add(Me.Panel7)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(834, 288)
        Me.TabPage12.TabIndex = 7
        Me.TabPage12.Text = "8. Collision Loads etc"
        '
        'DGV_LineLoads
        '
        Me.DGV_LineLoads.AllowUserToAddRows = False
        Me.DGV_LineLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_LineLoads.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_LOAD_NAME, Me.COL_LOAD_TYPE, Me.COL_Load_IsActive, Me.COL_LOAD_POS, Me.COL_LOAD_OFFSET_Z, Me.COL_LOAD_X, Me.COL_LOAD_DIST_WIDTH})
        Me.DGV_LineLoads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_LineLoads.Location = New System.Drawing.Point(3, 3)
        Me.DGV_LineLoads.Name = "DGV_LineLoads"
        Me.DGV_LineLoads.Size = New System.Drawing.Size(828, 242)
        Me.DGV_LineLoads.TabIndex = 0
        '
        'COL_LOAD_NAME
        '
        Me.COL_LOAD_NAME.HeaderText = "Load Name"
        Me.COL_LOAD_NAME.Name = "COL_LOAD_NAME"
        Me.COL_LOAD_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_LOAD_TYPE
        '
        Me.COL_LOAD_TYPE.HeaderText = "Load Type"
        Me.COL_LOAD_TYPE.Name = "COL_LOAD_TYPE"
        '
        'COL_Load_IsActive
        '
        Me.COL_Load_IsActive.FalseValue = "False"
        Me.COL_Load_IsActive.HeaderText = "Is Active"
        Me.COL_Load_IsActive.Name = "COL_Load_IsActive"
        Me.COL_Load_IsActive.TrueValue = "True"
        Me.COL_Load_IsActive.Width = 80
        '
        'COL_LOAD_POS
        '
        Me.COL_LOAD_POS.FalseValue = "False"
        Me.COL_LOAD_POS.HeaderText = "Position on left"
        Me.COL_LOAD_POS.Name = "COL_LOAD_POS"
        Me.COL_LOAD_POS.TrueValue = "True"
        Me.COL_LOAD_POS.Width = 80
        '
        'COL_LOAD_OFFSET_Z
        '
        Me.COL_LOAD_OFFSET_Z.HeaderText = "Offset from tunnel z.center"
        Me.COL_LOAD_OFFSET_Z.Name = "COL_LOAD_OFFSET_Z"
        Me.COL_LOAD_OFFSET_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_LOAD_OFFSET_Z.Width = 80
        '
        'COL_LOAD_X
        '
        Me.COL_LOAD_X.HeaderText = "Load in x direction"
        Me.COL_LOAD_X.Name = "COL_LOAD_X"
        Me.COL_LOAD_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_LOAD_X.Width = 80
        '
        'COL_LOAD_DIST_WIDTH
        '
        Me.COL_LOAD_DIST_WIDTH.HeaderText = "Distribution width"
        Me.COL_LOAD_DIST_WIDTH.Name = "COL_LOAD_DIST_WIDTH"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.BTN_AddNewCollisionLoad)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(3, 245)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(828, 40)
        Me.Panel7.TabIndex = 1
        '
        'BTN_AddNewCollisionLoad
        '
        Me.BTN_AddNewCollisionLoad.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddNewCollisionLoad.Id = "9f6500ac-dcc4-4860-8763-dab7ffef38e3"
        Me.BTN_AddNewCollisionLoad.Location = New System.Drawing.Point(0, 0)
        Me.BTN_AddNewCollisionLoad.Name = "BTN_AddNewCollisionLoad"
        Me.BTN_AddNewCollisionLoad.Size = New System.Drawing.Size(193, 40)
        Me.BTN_AddNewCollisionLoad.TabIndex = 41
        Me.BTN_AddNewCollisionLoad.Text = "Add New Train Collision Load"
        Me.BTN_AddNewCollisionLoad.WordWrap = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.DGV_GasketResults)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(828, 324)
        Me.GroupBox5.TabIndex = 98
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "1.5.1 Gasket-Bolt Results"
        '
        'DGV_GasketResults
        '
        Me.DGV_GasketResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_GasketResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_GasketResults.Location = New System.Drawing.Point(3, 16)
        Me.DGV_GasketResults.Name = "DGV_GasketResults"
        Me.DGV_GasketResults.ReadOnly = True
        Me.DGV_GasketResults.Size = New System.Drawing.Size(822, 305)
        Me.DGV_GasketResults.TabIndex = 0
        '
        'CHK_CalculateCrackWidths
        '
        Me.CHK_CalculateCrackWidths.Location = New System.Drawing.Point(4, 145)
        Me.CHK_CalculateCrackWidths.Name = "CHK_CalculateCrackWidths"
        Me.CHK_CalculateCrackWidths.Size = New System.Drawing.Size(311, 35)
        Me.CHK_CalculateCrackWidths.TabIndex = 104
        Me.CHK_CalculateCrackWidths.Text = "Calculate crack widths (for all stages, segmental tunnel ring must be assigned)"
        Me.CHK_CalculateCrackWidths.UseVisualStyleBackColor = True
        '
        'BTN_editSections
        '
        Me.BTN_editSections.Id = "cf354138-150f-411d-8c8a-9f550492b645"
        Me.BTN_editSections.Location = New System.Drawing.Point(334, 16)
        Me.BTN_editSections.Name = "BTN_editSections"
        Me.BTN_editSections.Size = New System.Drawing.Size(105, 42)
        Me.BTN_editSections.TabIndex = 97
        Me.BTN_editSections.Text = "Edit tunnel sections"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.Tab_results)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(856, 555)
        Me.TabControl2.TabIndex = 98
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.TabControl1)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(848, 529)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_CalculateCrackWidths)
        Me.GroupBox1.Controls.Add(Me.BTN_EDIT_TBM)
        Me.GroupBox1.Controls.Add(Me.CBX_TBM_Profile)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.GRB_RINGS)
        Me.GroupBox1.Controls.Add(Me.CBX_waterBoundaries)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.BTN_editSections)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Controls.Add(Me.CBX_SECTION)
        Me.GroupBox1.Controls.Add(Me.LAB_L2)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TXT_Z)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_x)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(842, 214)
        Me.GroupBox1.TabIndex = 98
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Basic Properties"
        '
        'BTN_EDIT_TBM
        '
        Me.BTN_EDIT_TBM.Id = "0a866a0e-1a26-4624-ad72-c3a5a5de3b4e"
        Me.BTN_EDIT_TBM.Location = New System.Drawing.Point(334, 118)
        Me.BTN_EDIT_TBM.Name = "BTN_EDIT_TBM"
        Me.BTN_EDIT_TBM.Size = New System.Drawing.Size(105, 21)
        Me.BTN_EDIT_TBM.TabIndex = 103
        Me.BTN_EDIT_TBM.Text = "Edit TBM Profiles"
        '
        'CBX_TBM_Profile
        '
        Me.CBX_TBM_Profile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TBM_Profile.FormattingEnabled = True
        Me.CBX_TBM_Profile.Location = New System.Drawing.Point(122, 118)
        Me.CBX_TBM_Profile.Name = "CBX_TBM_Profile"
        Me.CBX_TBM_Profile.Size = New System.Drawing.Size(195, 21)
        Me.CBX_TBM_Profile.TabIndex = 101
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(111, 16)
        Me.Label6.TabIndex = 102
        Me.Label6.Text = "TBM Machine"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_RINGS
        '
        Me.GRB_RINGS.Controls.Add(Me.DGV_RINGS)
        Me.GRB_RINGS.Controls.Add(Me.Panel1)
        Me.GRB_RINGS.Controls.Add(Me.Panel6)
        Me.GRB_RINGS.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_RINGS.Location = New System.Drawing.Point(457, 16)
        Me.GRB_RINGS.Name = "GRB_RINGS"
        Me.GRB_RINGS.Size = New System.Drawing.Size(382, 195)
        Me.GRB_RINGS.TabIndex = 100
        Me.GRB_RINGS.TabStop = False
        Me.GRB_RINGS.Text = "Segmental Ring Arrangements"
        '
        'DGV_RINGS
        '
        Me.DGV_RINGS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_RINGS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_RING, Me.COL_RING_THETA, Me.col_jz, Me.COL_EDIT_RING})
        Me.DGV_RINGS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_RINGS.Location = New System.Drawing.Point(3, 16)
        Me.DGV_RINGS.Name = "DGV_RINGS"
        Me.DGV_RINGS.Size = New System.Drawing.Size(376, 136)
        Me.DGV_RINGS.TabIndex = 0
        '
        'COL_RING
        '
        Me.COL_RING.HeaderText = "Ring Template"
        Me.COL_RING.Name = "COL_RING"
        '
        'COL_RING_THETA
        '
        Me.COL_RING_THETA.HeaderText = "Theta from vertical (deg)"
        Me.COL_RING_THETA.Name = "COL_RING_THETA"
        Me.COL_RING_THETA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_jz
        '
        Me.col_jz.HeaderText = "Joint m.z"
        Me.col_jz.Name = "col_jz"
        Me.col_jz.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_jz.Width = 60
        '
        'COL_EDIT_RING
        '
        Me.COL_EDIT_RING.HeaderText = "Edit"
        Me.COL_EDIT_RING.Name = "COL_EDIT_RING"
        Me.COL_EDIT_RING.Width = 60
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.BTN_EDIT_ADD_RING_TEMPLATES)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 152)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(376, 19)
        Me.Panel1.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(172, 19)
        Me.Label7.TabIndex = 90
        Me.Label7.Text = "Mjoint = M.analysis (1+m.z)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_EDIT_ADD_RING_TEMPLATES
        '
        Me.BTN_EDIT_ADD_RING_TEMPLATES.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_EDIT_ADD_RING_TEMPLATES.Id = "84d0b4b0-9003-4000-b5e0-c1759f5d1a40"
        Me.BTN_EDIT_ADD_RING_TEMPLATES.Location = New System.Drawing.Point(220, 0)
        Me.BTN_EDIT_ADD_RING_TEMPLATES.Name = "BTN_EDIT_ADD_RING_TEMPLATES"
        Me.BTN_EDIT_ADD_RING_TEMPLATES.Size = New System.Drawing.Size(156, 19)
        Me.BTN_EDIT_ADD_RING_TEMPLATES.TabIndex = 69
        Me.BTN_EDIT_ADD_RING_TEMPLATES.Text = "Edit/Add Ring Templates"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.LAB_DX2)
        Me.Panel6.Controls.Add(Me.TXT_MinSegmentOffset)
        Me.Panel6.Controls.Add(Me.Label21)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(3, 171)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(376, 21)
        Me.Panel6.TabIndex = 2
        '
        'LAB_DX2
        '
        Me.LAB_DX2.AutoSize = True
        Me.LAB_DX2.Location = New System.Drawing.Point(285, 3)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(13, 13)
        Me.LAB_DX2.TabIndex = 97
        Me.LAB_DX2.Text = "ft"
        '
        'TXT_MinSegmentOffset
        '
        Me.TXT_MinSegmentOffset.Location = New System.Drawing.Point(222, 1)
        Me.TXT_MinSegmentOffset.Name = "TXT_MinSegmentOffset"
        Me.TXT_MinSegmentOffset.Size = New System.Drawing.Size(59, 20)
        Me.TXT_MinSegmentOffset.TabIndex = 96
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(26, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(191, 17)
        Me.Label21.TabIndex = 95
        Me.Label21.Text = "Assumed joint offset"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_waterBoundaries
        '
        Me.CBX_waterBoundaries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_waterBoundaries.FormattingEnabled = True
        Me.CBX_waterBoundaries.Items.AddRange(New Object() {"Impermeable for all stages", "Permeable for all stages", "User defined permeablity per Stage (default impermeable)"})
        Me.CBX_waterBoundaries.Location = New System.Drawing.Point(121, 65)
        Me.CBX_waterBoundaries.Name = "CBX_waterBoundaries"
        Me.CBX_waterBoundaries.Size = New System.Drawing.Size(318, 21)
        Me.CBX_waterBoundaries.TabIndex = 98
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 16)
        Me.Label5.TabIndex = 99
        Me.Label5.Text = "Flow Boundaries"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Tab_results
        '
        Me.Tab_results.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Tab_results.Controls.Add(Me.TBC_OTHER_RES)
        Me.Tab_results.Controls.Add(Me.EfgGroupBox6)
        Me.Tab_results.Location = New System.Drawing.Point(4, 22)
        Me.Tab_results.Name = "Tab_results"
        Me.Tab_results.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_results.Size = New System.Drawing.Size(848, 529)
        Me.Tab_results.TabIndex = 1
        Me.Tab_results.Text = "B. Results"
        '
        'TBC_OTHER_RES
        '
        Me.TBC_OTHER_RES.Controls.Add(Me.TabPage8)
        Me.TBC_OTHER_RES.Controls.Add(Me.TabPage9)
        Me.TBC_OTHER_RES.Controls.Add(Me.TabPage10)
        Me.TBC_OTHER_RES.Controls.Add(Me.TabPage13)
        Me.TBC_OTHER_RES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBC_OTHER_RES.Location = New System.Drawing.Point(3, 170)
        Me.TBC_OTHER_RES.Name = "TBC_OTHER_RES"
        Me.TBC_OTHER_RES.SelectedIndex = 0
        Me.TBC_OTHER_RES.Size = New System.Drawing.Size(842, 356)
        Me.TBC_OTHER_RES.TabIndex = 17
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.GRB_CrackRes)
        Me.TabPage8.Controls.Add(Me.GRB_SEG_JOINT_RES)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(834, 330)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "1.3-1.4 Segmental Joint, TBM, and cracking"
        '
        'GRB_CrackRes
        '
        Me.GRB_CrackRes.Controls.Add(Me.DGV_CrackW)
        Me.GRB_CrackRes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_CrackRes.Location = New System.Drawing.Point(526, 3)
        Me.GRB_CrackRes.Name = "GRB_CrackRes"
        Me.GRB_CrackRes.Size = New System.Drawing.Size(305, 324)
        Me.GRB_CrackRes.TabIndex = 16
        Me.GRB_CrackRes.TabStop = False
        Me.GRB_CrackRes.Text = "1.4 Crack width"
        '
        'DGV_CrackW
        '
        Me.DGV_CrackW.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_CrackW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_CrackW.Location = New System.Drawing.Point(3, 16)
        Me.DGV_CrackW.Name = "DGV_CrackW"
        Me.DGV_CrackW.ReadOnly = True
        Me.DGV_CrackW.RowHeadersVisible = False
        Me.DGV_CrackW.Size = New System.Drawing.Size(299, 305)
        Me.DGV_CrackW.TabIndex = 1
        '
        'GRB_SEG_JOINT_RES
        '
        Me.GRB_SEG_JOINT_RES.Controls.Add(Me.DGV_SEG_RES)
        Me.GRB_SEG_JOINT_RES.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_SEG_JOINT_RES.Location = New System.Drawing.Point(3, 3)
        Me.GRB_SEG_JOINT_RES.Name = "GRB_SEG_JOINT_RES"
        Me.GRB_SEG_JOINT_RES.Size = New System.Drawing.Size(523, 324)
        Me.GRB_SEG_JOINT_RES.TabIndex = 15
        Me.GRB_SEG_JOINT_RES.TabStop = False
        Me.GRB_SEG_JOINT_RES.Text = "1.3 Segmental Joint and Other TBM Checks"
        '
        'DGV_SEG_RES
        '
        Me.DGV_SEG_RES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SEG_RES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_SEG_RES.Location = New System.Drawing.Point(3, 16)
        Me.DGV_SEG_RES.Name = "DGV_SEG_RES"
        Me.DGV_SEG_RES.ReadOnly = True
        Me.DGV_SEG_RES.RowHeadersVisible = False
        Me.DGV_SEG_RES.Size = New System.Drawing.Size(517, 305)
        Me.DGV_SEG_RES.TabIndex = 0
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage9.Controls.Add(Me.GroupBox5)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(834, 330)
        Me.TabPage9.TabIndex = 1
        Me.TabPage9.Text = "1.5 Gasket Results"
        '
        'TabPage10
        '
        Me.TabPage10.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage10.Controls.Add(Me.GroupBox7)
        Me.TabPage10.Controls.Add(Me.GroupBox6)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(834, 330)
        Me.TabPage10.TabIndex = 2
        Me.TabPage10.Text = "1.6 Bolt Results"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.DGV_ERECTION_BOLT_RES)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.Location = New System.Drawing.Point(391, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(440, 324)
        Me.GroupBox7.TabIndex = 100
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "1.6.3 Panel Erection Bolt Checks"
        '
        'DGV_ERECTION_BOLT_RES
        '
        Me.DGV_ERECTION_BOLT_RES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ERECTION_BOLT_RES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ERECTION_BOLT_RES.Location = New System.Drawing.Point(3, 16)
        Me.DGV_ERECTION_BOLT_RES.Name = "DGV_ERECTION_BOLT_RES"
        Me.DGV_ERECTION_BOLT_RES.Size = New System.Drawing.Size(434, 305)
        Me.DGV_ERECTION_BOLT_RES.TabIndex = 1
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.DGV_GASKET_BOLT_RES)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(388, 324)
        Me.GroupBox6.TabIndex = 99
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "1.6.2 Gasket Bolt Results"
        '
        'DGV_GASKET_BOLT_RES
        '
        Me.DGV_GASKET_BOLT_RES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_GASKET_BOLT_RES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_GASKET_BOLT_RES.Location = New System.Drawing.Point(3, 16)
        Me.DGV_GASKET_BOLT_RES.Name = "DGV_GASKET_BOLT_RES"
        Me.DGV_GASKET_BOLT_RES.Size = New System.Drawing.Size(382, 305)
        Me.DGV_GASKET_BOLT_RES.TabIndex = 0
        '
        'TabPage13
        '
        Me.TabPage13.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage13.Controls.Add(Me.DGV_WATER)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage13.Size = New System.Drawing.Size(834, 330)
        Me.TabPage13.TabIndex = 3
        Me.TabPage13.Text = "1.7 Water Inflows"
        '
        'DGV_WATER
        '
        Me.DGV_WATER.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_WATER.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_WATER.Location = New System.Drawing.Point(3, 3)
        Me.DGV_WATER.Name = "DGV_WATER"
        Me.DGV_WATER.Size = New System.Drawing.Size(503, 324)
        Me.DGV_WATER.TabIndex = 0
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.Label4)
        Me.EfgGroupBox6.Controls.Add(Me.ComboBox1)
        Me.EfgGroupBox6.Controls.Add(Me.Panel_WalerSupportR)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_MUC1)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M12)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_MuC)
        Me.EfgGroupBox6.Controls.Add(Me.TAB_SlabResults)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M1)
        Me.EfgGroupBox6.Controls.Add(Me.label121)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Flat)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_M)
        Me.EfgGroupBox6.Controls.Add(Me.Label2)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Paxial)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F9)
        Me.EfgGroupBox6.Controls.Add(Me.Label35)
        Me.EfgGroupBox6.Controls.Add(Me.Label34)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F1)
        Me.EfgGroupBox6.Controls.Add(Me.Label15)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_FL2)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_FL1)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_PaxialLF)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_FlatLF)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(842, 167)
        Me.EfgGroupBox6.TabIndex = 14
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "1. Support Reactions and Loads"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(13, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 16)
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "Lining:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(77, 18)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(195, 21)
        Me.ComboBox1.TabIndex = 87
        '
        'Panel_WalerSupportR
        '
        Me.Panel_WalerSupportR.Controls.Add(Me.TXT_Rnormal)
        Me.Panel_WalerSupportR.Controls.Add(Me.LAB_F22)
        Me.Panel_WalerSupportR.Controls.Add(Me.Label36)
        Me.Panel_WalerSupportR.Location = New System.Drawing.Point(604, 11)
        Me.Panel_WalerSupportR.Name = "Panel_WalerSupportR"
        Me.Panel_WalerSupportR.Size = New System.Drawing.Size(177, 33)
        Me.Panel_WalerSupportR.TabIndex = 42
        Me.Panel_WalerSupportR.Visible = False
        '
        'TXT_Rnormal
        '
        Me.TXT_Rnormal.Location = New System.Drawing.Point(85, 4)
        Me.TXT_Rnormal.Name = "TXT_Rnormal"
        Me.TXT_Rnormal.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Rnormal.TabIndex = 32
        Me.TXT_Rnormal.Text = "N/C"
        Me.TXT_Rnormal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F22
        '
        Me.LAB_F22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F22.Location = New System.Drawing.Point(147, 5)
        Me.LAB_F22.Name = "LAB_F22"
        Me.LAB_F22.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F22.TabIndex = 33
        Me.LAB_F22.Text = "k"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(5, 3)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(74, 19)
        Me.Label36.TabIndex = 30
        Me.Label36.Text = "Rnormal ="
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_MUC1
        '
        Me.LAB_MUC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MUC1.Location = New System.Drawing.Point(506, 53)
        Me.LAB_MUC1.Name = "LAB_MUC1"
        Me.LAB_MUC1.Size = New System.Drawing.Size(37, 19)
        Me.LAB_MUC1.TabIndex = 41
        Me.LAB_MUC1.Text = "Mu ="
        Me.LAB_MUC1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_MUC1.Visible = False
        '
        'LAB_M12
        '
        Me.LAB_M12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M12.Location = New System.Drawing.Point(605, 55)
        Me.LAB_M12.Name = "LAB_M12"
        Me.LAB_M12.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M12.TabIndex = 40
        Me.LAB_M12.Text = "k-ft"
        Me.LAB_M12.Visible = False
        '
        'TXT_MuC
        '
        Me.TXT_MuC.Location = New System.Drawing.Point(542, 54)
        Me.TXT_MuC.Name = "TXT_MuC"
        Me.TXT_MuC.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MuC.TabIndex = 39
        Me.TXT_MuC.Text = "N/C"
        Me.TXT_MuC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MuC.Visible = False
        '
        'TAB_SlabResults
        '
        Me.TAB_SlabResults.Controls.Add(Me.TabPage6)
        Me.TAB_SlabResults.Controls.Add(Me.TabPage7)
        Me.TAB_SlabResults.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TAB_SlabResults.Location = New System.Drawing.Point(3, 76)
        Me.TAB_SlabResults.Name = "TAB_SlabResults"
        Me.TAB_SlabResults.SelectedIndex = 0
        Me.TAB_SlabResults.Size = New System.Drawing.Size(836, 88)
        Me.TAB_SlabResults.TabIndex = 38
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.TXT_Ubotton)
        Me.TabPage6.Controls.Add(Me.LAB_WL1)
        Me.TabPage6.Controls.Add(Me.Label39)
        Me.TabPage6.Controls.Add(Me.Label19)
        Me.TabPage6.Controls.Add(Me.LAB_M11)
        Me.TabPage6.Controls.Add(Me.Label27)
        Me.TabPage6.Controls.Add(Me.TXT_MRfactored)
        Me.TabPage6.Controls.Add(Me.TXT_MR)
        Me.TabPage6.Controls.Add(Me.LAB_M10)
        Me.TabPage6.Controls.Add(Me.Label38)
        Me.TabPage6.Controls.Add(Me.LAB_M9)
        Me.TabPage6.Controls.Add(Me.Label40)
        Me.TabPage6.Controls.Add(Me.TXT_MLfactored)
        Me.TabPage6.Controls.Add(Me.TXT_ML)
        Me.TabPage6.Controls.Add(Me.LAB_M8)
        Me.TabPage6.Controls.Add(Me.Label26)
        Me.TabPage6.Controls.Add(Me.LAB_M7)
        Me.TabPage6.Controls.Add(Me.Label31)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(828, 62)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "1.1 Lining Moments"
        '
        'TXT_Ubotton
        '
        Me.TXT_Ubotton.Location = New System.Drawing.Point(684, 6)
        Me.TXT_Ubotton.Name = "TXT_Ubotton"
        Me.TXT_Ubotton.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Ubotton.TabIndex = 54
        Me.TXT_Ubotton.Text = "N/C"
        Me.TXT_Ubotton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_WL1
        '
        Me.LAB_WL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_WL1.Location = New System.Drawing.Point(749, 8)
        Me.LAB_WL1.Name = "LAB_WL1"
        Me.LAB_WL1.Size = New System.Drawing.Size(42, 17)
        Me.LAB_WL1.TabIndex = 55
        Me.LAB_WL1.Text = "k-ft"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(440, 5)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(247, 19)
        Me.Label39.TabIndex = 53
        Me.Label39.Text = "Water pressure SLS Ubottom ="
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(250, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 16)
        Me.Label19.TabIndex = 51
        Me.Label19.Text = "N/C"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M11
        '
        Me.LAB_M11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M11.Location = New System.Drawing.Point(315, 37)
        Me.LAB_M11.Name = "LAB_M11"
        Me.LAB_M11.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M11.TabIndex = 52
        Me.LAB_M11.Text = "k-ft"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(144, 34)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(109, 19)
        Me.Label27.TabIndex = 50
        Me.Label27.Text = "MCapacityTop ="
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MRfactored
        '
        Me.TXT_MRfactored.Location = New System.Drawing.Point(250, 19)
        Me.TXT_MRfactored.Name = "TXT_MRfactored"
        Me.TXT_MRfactored.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MRfactored.TabIndex = 48
        Me.TXT_MRfactored.Text = "N/C"
        Me.TXT_MRfactored.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MR
        '
        Me.TXT_MR.Location = New System.Drawing.Point(250, 2)
        Me.TXT_MR.Name = "TXT_MR"
        Me.TXT_MR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MR.TabIndex = 45
        Me.TXT_MR.Text = "N/C"
        Me.TXT_MR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M10
        '
        Me.LAB_M10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M10.Location = New System.Drawing.Point(315, 20)
        Me.LAB_M10.Name = "LAB_M10"
        Me.LAB_M10.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M10.TabIndex = 49
        Me.LAB_M10.Text = "k-ft"
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(183, 1)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(70, 19)
        Me.Label38.TabIndex = 44
        Me.Label38.Text = "Mright ="
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M9
        '
        Me.LAB_M9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M9.Location = New System.Drawing.Point(315, 4)
        Me.LAB_M9.Name = "LAB_M9"
        Me.LAB_M9.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M9.TabIndex = 46
        Me.LAB_M9.Text = "k-ft"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(178, 19)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(75, 19)
        Me.Label40.TabIndex = 47
        Me.Label40.Text = "MRdesign ="
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MLfactored
        '
        Me.TXT_MLfactored.Location = New System.Drawing.Point(76, 20)
        Me.TXT_MLfactored.Name = "TXT_MLfactored"
        Me.TXT_MLfactored.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MLfactored.TabIndex = 42
        Me.TXT_MLfactored.Text = "N/C"
        Me.TXT_MLfactored.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ML
        '
        Me.TXT_ML.Location = New System.Drawing.Point(76, 3)
        Me.TXT_ML.Name = "TXT_ML"
        Me.TXT_ML.Size = New System.Drawing.Size(56, 16)
        Me.TXT_ML.TabIndex = 39
        Me.TXT_ML.Text = "N/C"
        Me.TXT_ML.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M8
        '
        Me.LAB_M8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M8.Location = New System.Drawing.Point(141, 22)
        Me.LAB_M8.Name = "LAB_M8"
        Me.LAB_M8.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M8.TabIndex = 43
        Me.LAB_M8.Text = "k-ft"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(9, 2)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(70, 19)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "Mleft ="
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M7
        '
        Me.LAB_M7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M7.Location = New System.Drawing.Point(141, 5)
        Me.LAB_M7.Name = "LAB_M7"
        Me.LAB_M7.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M7.TabIndex = 40
        Me.LAB_M7.Text = "k-ft"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(4, 19)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(75, 19)
        Me.Label31.TabIndex = 41
        Me.Label31.Text = "MLdesign ="
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.TXT_VcapL)
        Me.TabPage7.Controls.Add(Me.LAB_F14)
        Me.TabPage7.Controls.Add(Me.Label37)
        Me.TabPage7.Controls.Add(Me.TXT_VCapR)
        Me.TabPage7.Controls.Add(Me.LAB_F17)
        Me.TabPage7.Controls.Add(Me.Label33)
        Me.TabPage7.Controls.Add(Me.TXT_VRdesign)
        Me.TabPage7.Controls.Add(Me.TXT_VR)
        Me.TabPage7.Controls.Add(Me.LAB_F16)
        Me.TabPage7.Controls.Add(Me.Label41)
        Me.TabPage7.Controls.Add(Me.LAB_F15)
        Me.TabPage7.Controls.Add(Me.Label43)
        Me.TabPage7.Controls.Add(Me.TXT_VLdesign)
        Me.TabPage7.Controls.Add(Me.TXT_VL)
        Me.TabPage7.Controls.Add(Me.LAB_F13)
        Me.TabPage7.Controls.Add(Me.Label47)
        Me.TabPage7.Controls.Add(Me.LAB_F12)
        Me.TabPage7.Controls.Add(Me.Label49)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(828, 62)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "1.2 Lining Shear"
        '
        'TXT_VcapL
        '
        Me.TXT_VcapL.Location = New System.Drawing.Point(80, 44)
        Me.TXT_VcapL.Name = "TXT_VcapL"
        Me.TXT_VcapL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VcapL.TabIndex = 69
        Me.TXT_VcapL.Text = "N/C"
        Me.TXT_VcapL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F14
        '
        Me.LAB_F14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F14.Location = New System.Drawing.Point(145, 46)
        Me.LAB_F14.Name = "LAB_F14"
        Me.LAB_F14.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F14.TabIndex = 70
        Me.LAB_F14.Text = "k-ft"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(8, 43)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(75, 19)
        Me.Label37.TabIndex = 68
        Me.Label37.Text = "VLcap="
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VCapR
        '
        Me.TXT_VCapR.Location = New System.Drawing.Point(254, 44)
        Me.TXT_VCapR.Name = "TXT_VCapR"
        Me.TXT_VCapR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VCapR.TabIndex = 66
        Me.TXT_VCapR.Text = "N/C"
        Me.TXT_VCapR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F17
        '
        Me.LAB_F17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F17.Location = New System.Drawing.Point(319, 46)
        Me.LAB_F17.Name = "LAB_F17"
        Me.LAB_F17.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F17.TabIndex = 67
        Me.LAB_F17.Text = "k-ft"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(185, 43)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(72, 19)
        Me.Label33.TabIndex = 65
        Me.Label33.Text = "VRcap="
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VRdesign
        '
        Me.TXT_VRdesign.Location = New System.Drawing.Point(254, 28)
        Me.TXT_VRdesign.Name = "TXT_VRdesign"
        Me.TXT_VRdesign.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VRdesign.TabIndex = 63
        Me.TXT_VRdesign.Text = "N/C"
        Me.TXT_VRdesign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VR
        '
        Me.TXT_VR.Location = New System.Drawing.Point(254, 11)
        Me.TXT_VR.Name = "TXT_VR"
        Me.TXT_VR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VR.TabIndex = 60
        Me.TXT_VR.Text = "N/C"
        Me.TXT_VR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F16
        '
        Me.LAB_F16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F16.Location = New System.Drawing.Point(319, 29)
        Me.LAB_F16.Name = "LAB_F16"
        Me.LAB_F16.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F16.TabIndex = 64
        Me.LAB_F16.Text = "k-ft"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(187, 10)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(70, 19)
        Me.Label41.TabIndex = 59
        Me.Label41.Text = "Vright ="
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F15
        '
        Me.LAB_F15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F15.Location = New System.Drawing.Point(319, 13)
        Me.LAB_F15.Name = "LAB_F15"
        Me.LAB_F15.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F15.TabIndex = 61
        Me.LAB_F15.Text = "k-ft"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(182, 28)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(75, 19)
        Me.Label43.TabIndex = 62
        Me.Label43.Text = "VRdesign ="
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VLdesign
        '
        Me.TXT_VLdesign.Location = New System.Drawing.Point(80, 29)
        Me.TXT_VLdesign.Name = "TXT_VLdesign"
        Me.TXT_VLdesign.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VLdesign.TabIndex = 57
        Me.TXT_VLdesign.Text = "N/C"
        Me.TXT_VLdesign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VL
        '
        Me.TXT_VL.Location = New System.Drawing.Point(80, 12)
        Me.TXT_VL.Name = "TXT_VL"
        Me.TXT_VL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VL.TabIndex = 54
        Me.TXT_VL.Text = "N/C"
        Me.TXT_VL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F13
        '
        Me.LAB_F13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F13.Location = New System.Drawing.Point(145, 31)
        Me.LAB_F13.Name = "LAB_F13"
        Me.LAB_F13.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F13.TabIndex = 58
        Me.LAB_F13.Text = "k-ft"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(13, 11)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(70, 19)
        Me.Label47.TabIndex = 53
        Me.Label47.Text = "Vleft ="
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F12
        '
        Me.LAB_F12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F12.Location = New System.Drawing.Point(145, 14)
        Me.LAB_F12.Name = "LAB_F12"
        Me.LAB_F12.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F12.TabIndex = 55
        Me.LAB_F12.Text = "k-ft"
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(8, 28)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(75, 19)
        Me.Label49.TabIndex = 56
        Me.Label49.Text = "VLdesign ="
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M1
        '
        Me.LAB_M1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M1.Location = New System.Drawing.Point(468, 55)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M1.TabIndex = 37
        Me.LAB_M1.Text = "k-ft"
        '
        'label121
        '
        Me.label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label121.Location = New System.Drawing.Point(358, 18)
        Me.label121.Name = "label121"
        Me.label121.Size = New System.Drawing.Size(57, 16)
        Me.label121.TabIndex = 0
        Me.label121.Text = "Paxial ="
        '
        'TXT_Flat
        '
        Me.TXT_Flat.Location = New System.Drawing.Point(406, 36)
        Me.TXT_Flat.Name = "TXT_Flat"
        Me.TXT_Flat.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Flat.TabIndex = 30
        Me.TXT_Flat.Text = "N/C"
        Me.TXT_Flat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_M
        '
        Me.TXT_M.Location = New System.Drawing.Point(405, 54)
        Me.TXT_M.Name = "TXT_M"
        Me.TXT_M.Size = New System.Drawing.Size(56, 16)
        Me.TXT_M.TabIndex = 36
        Me.TXT_M.Text = "N/C"
        Me.TXT_M.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(281, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 19)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Lateral Force Flat ="
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Paxial
        '
        Me.TXT_Paxial.Location = New System.Drawing.Point(406, 16)
        Me.TXT_Paxial.Name = "TXT_Paxial"
        Me.TXT_Paxial.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Paxial.TabIndex = 1
        Me.TXT_Paxial.Text = "N/C"
        Me.TXT_Paxial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F9
        '
        Me.LAB_F9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F9.Location = New System.Drawing.Point(468, 38)
        Me.LAB_F9.Name = "LAB_F9"
        Me.LAB_F9.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F9.TabIndex = 31
        Me.LAB_F9.Text = "k"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(311, 52)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(98, 19)
        Me.Label35.TabIndex = 35
        Me.Label35.Text = "Moment M ="
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(496, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(16, 16)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "="
        '
        'LAB_F1
        '
        Me.LAB_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F1.Location = New System.Drawing.Point(470, 18)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F1.TabIndex = 2
        Me.LAB_F1.Text = "k"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(494, 38)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "="
        '
        'LAB_FL2
        '
        Me.LAB_FL2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FL2.Location = New System.Drawing.Point(567, 38)
        Me.LAB_FL2.Name = "LAB_FL2"
        Me.LAB_FL2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_FL2.TabIndex = 34
        Me.LAB_FL2.Text = "klf"
        '
        'LAB_FL1
        '
        Me.LAB_FL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FL1.Location = New System.Drawing.Point(566, 17)
        Me.LAB_FL1.Name = "LAB_FL1"
        Me.LAB_FL1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_FL1.TabIndex = 4
        Me.LAB_FL1.Text = "klf"
        '
        'TXT_PaxialLF
        '
        Me.TXT_PaxialLF.Location = New System.Drawing.Point(510, 15)
        Me.TXT_PaxialLF.Name = "TXT_PaxialLF"
        Me.TXT_PaxialLF.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PaxialLF.TabIndex = 3
        Me.TXT_PaxialLF.Text = "N/C"
        Me.TXT_PaxialLF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FlatLF
        '
        Me.TXT_FlatLF.Location = New System.Drawing.Point(510, 36)
        Me.TXT_FlatLF.Name = "TXT_FlatLF"
        Me.TXT_FlatLF.Size = New System.Drawing.Size(56, 16)
        Me.TXT_FlatLF.TabIndex = 33
        Me.TXT_FlatLF.Text = "N/C"
        Me.TXT_FlatLF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'COL_x
        '
        Me.COL_x.HeaderText = "xCenter"
        Me.COL_x.Name = "COL_x"
        Me.COL_x.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_xABS
        '
        Me.COL_xABS.FalseValue = "0"
        Me.COL_xABS.HeaderText = "Use Absolute x coordinates"
        Me.COL_xABS.IndeterminateValue = "-1"
        Me.COL_xABS.Name = "COL_xABS"
        Me.COL_xABS.TrueValue = "1"
        '
        'COL_W
        '
        Me.COL_W.HeaderText = "Track Spacing"
        Me.COL_W.Name = "COL_W"
        Me.COL_W.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_F
        '
        Me.COL_F.HeaderText = "Track Load"
        Me.COL_F.Name = "COL_F"
        Me.COL_F.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_TRAIN_NAME
        '
        Me.COL_TRAIN_NAME.HeaderText = "Train Designation"
        Me.COL_TRAIN_NAME.Name = "COL_TRAIN_NAME"
        Me.COL_TRAIN_NAME.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'COL_TrainIsActive
        '
        Me.COL_TrainIsActive.FalseValue = "0"
        Me.COL_TrainIsActive.HeaderText = "Active"
        Me.COL_TrainIsActive.IndeterminateValue = "-1"
        Me.COL_TrainIsActive.Name = "COL_TrainIsActive"
        Me.COL_TrainIsActive.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_TrainIsActive.TrueValue = "1"
        Me.COL_TrainIsActive.Width = 70
        '
        'FRM_TunnelInstance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(856, 589)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TunnelInstance"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Tunnel Properties"
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGV_linings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV_areas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGV_C, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DGVS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DGV_GASKET_OFF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_TRACK.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.PAN_TRACK_ROT.ResumeLayout(False)
        Me.PAN_TRACK_ROT.PerformLayout()
        Me.TabPage11.ResumeLayout(False)
        CType(Me.DGV_Fire, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        CType(Me.DGV_LineLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel7.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.DGV_GasketResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GRB_RINGS.ResumeLayout(False)
        CType(Me.DGV_RINGS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Tab_results.ResumeLayout(False)
        Me.TBC_OTHER_RES.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.GRB_CrackRes.ResumeLayout(False)
        CType(Me.DGV_CrackW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_SEG_JOINT_RES.ResumeLayout(False)
        CType(Me.DGV_SEG_RES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.DGV_ERECTION_BOLT_RES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.DGV_GASKET_BOLT_RES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage13.ResumeLayout(False)
        CType(Me.DGV_WATER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox6.ResumeLayout(False)
        Me.Panel_WalerSupportR.ResumeLayout(False)
        Me.TAB_SlabResults.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
