Namespace DEEPEX2014
Partial Class FRM_SubwayLineEditor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CHK_GEN_3D_WHEN_EXIT = New System.Windows.Forms.CheckBox()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PAN_YearsInService = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_YearsInService = New System.Windows.Forms.TextBox()
        Me.PAN_TUN_OPTS = New System.Windows.Forms.Panel()
        Me.CBX_Purpose = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CBX_Method = New System.Windows.Forms.ComboBox()
        Me.CHK_IsExisting = New System.Windows.Forms.CheckBox()
        Me.CHK_IsLocked = New System.Windows.Forms.CheckBox()
        Me.BTNColor = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.PAN_UTIL = New System.Windows.Forms.Panel()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TXT_DiamDrillPipe = New System.Windows.Forms.TextBox()
        Me.BTN_HDD_ProfileWiz = New Elegant.Ui.Button()
        Me.BTN_EDIT_UTIL_SEC = New Elegant.Ui.Button()
        Me.CBX_UtilitySection = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TXT_DiamDrill = New System.Windows.Forms.TextBox()
        Me.BTN_HYD_SETTINGS = New Elegant.Ui.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CBX_DamageProf = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CBX_MAT = New System.Windows.Forms.ComboBox()
        Me.TXT_SegmentLength = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_Condition = New System.Windows.Forms.TextBox()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_Diam = New System.Windows.Forms.TextBox()
        Me.BTN_CALC_NOW = New Elegant.Ui.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CBX_ExamineDisplacements = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CBX_UTIL_TYPE = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRB_SubwayOp = New System.Windows.Forms.GroupBox()
        Me.CBX_SubwayOperationalProf = New System.Windows.Forms.ComboBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_ST_INS = New System.Windows.Forms.TextBox()
        Me.BTN_InsertPT_AtST = New Elegant.Ui.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CHK_CreateGeoSection = New System.Windows.Forms.CheckBox()
        Me.CBX_GEOSECTION = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_SetStations = New Elegant.Ui.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BTN_RecalcEL = New Elegant.Ui.Button()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_SLOPE = New System.Windows.Forms.TextBox()
        Me.BTN_SET_FROM_START_SLOPE = New Elegant.Ui.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Depth = New System.Windows.Forms.TextBox()
        Me.BTN_SET_ELS = New Elegant.Ui.Button()
        Me.BTN_RESET_GROUND_EL = New Elegant.Ui.Button()
        Me.DGV_XYZ = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_SHAPE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_STATION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_GroundEL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GRB_VER = New System.Windows.Forms.GroupBox()
        Me.DGV_VER = New System.Windows.Forms.DataGridView()
        Me.COL_ST1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_VER_TYPE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_VER_STATION1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_VER_StartConnect = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_VER_ST2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_VER_END_PT = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_VER_EL2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_VER_SLOPE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_GENTYPE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_RV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_ConnectAll = New Elegant.Ui.Button()
        Me.CHK_UseElevationProfiles = New System.Windows.Forms.CheckBox()
        Me.BTN_VER_SEG_INSERT = New Elegant.Ui.Button()
        Me.BTN_VER_SEG_NEW = New Elegant.Ui.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LST_VER = New System.Windows.Forms.ListBox()
        Me.BTN_VER_NEW = New Elegant.Ui.Button()
        Me.BTN_VER_DEL = New Elegant.Ui.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_ST_OFFSET_DEPTH = New System.Windows.Forms.TextBox()
        Me.BTN_SET_ST_EL_DEPTHOFF = New Elegant.Ui.Button()
        Me.BTN_STATION_SET_POSX = New Elegant.Ui.Button()
        Me.DGV_STATIONS = New System.Windows.Forms.DataGridView()
        Me.COL_ST_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ST_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ST_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EL_ST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ST_TYPE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_ST_Depth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ST_EL_BASE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GRB_SEC_OPTS = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PAN_SEC_SUPP_TYPE = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_SEC_SOE_SUPPORT_TYPE = New System.Windows.Forms.ComboBox()
        Me.PAN_WALL_SEC = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CBX_WallSection = New System.Windows.Forms.ComboBox()
        Me.PAN_TUNNEL_SEC = New System.Windows.Forms.Panel()
        Me.PAN_TUNNEL_CLEAR = New System.Windows.Forms.Panel()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_ClearanceTunnels = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_TUNNEL_SEC = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_SEC_STATION_DED = New System.Windows.Forms.ComboBox()
        Me.CBX_SEC_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GRB_SEC_STATIONS = New System.Windows.Forms.GroupBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_SEC_STATION2 = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_SEC_STATION1 = New System.Windows.Forms.TextBox()
        Me.TXT_SEC_NAME = New System.Windows.Forms.TextBox()
        Me.GRB_SECTS = New System.Windows.Forms.GroupBox()
        Me.LST_SEC = New System.Windows.Forms.ListBox()
        Me.BTNNew = New Elegant.Ui.Button()
        Me.BTNdelete = New Elegant.Ui.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_YearsInService.SuspendLayout()
        Me.PAN_TUN_OPTS.SuspendLayout()
        Me.PAN_UTIL.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GRB_SubwayOp.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV_XYZ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GRB_VER.SuspendLayout()
        CType(Me.DGV_VER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DGV_STATIONS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GRB_SEC_OPTS.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.PAN_SEC_SUPP_TYPE.SuspendLayout()
        Me.PAN_WALL_SEC.SuspendLayout()
        Me.PAN_TUNNEL_SEC.SuspendLayout()
        Me.PAN_TUNNEL_CLEAR.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GRB_SEC_STATIONS.SuspendLayout()
        Me.GRB_SECTS.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CHK_GEN_3D_WHEN_EXIT)
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 727)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1126, 34)
        Me.Panel3.TabIndex = 85
        '
        'CHK_GEN_3D_WHEN_EXIT
        '
        Me.CHK_GEN_3D_WHEN_EXIT.AutoSize = True
        Me.CHK_GEN_3D_WHEN_EXIT.Location = New System.Drawing.Point(10, 9)
        Me.CHK_GEN_3D_WHEN_EXIT.Name = "CHK_GEN_3D_WHEN_EXIT"
        Me.CHK_GEN_3D_WHEN_EXIT.Size = New System.Drawing.Size(322, 17)
        Me.CHK_GEN_3D_WHEN_EXIT.TabIndex = 72
        Me.CHK_GEN_3D_WHEN_EXIT.Text = "Generate full 3D model (tunnels and stations) when form closes"
        Me.CHK_GEN_3D_WHEN_EXIT.UseVisualStyleBackColor = True
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "2077b42b-c9b6-40ef-84a5-055b7d20c42a"
        Me.BTNOk.Location = New System.Drawing.Point(957, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(1032, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "8567de11-aef8-4cd2-a3cd-79b58203cb9e"
        Me.BTNCancel.Location = New System.Drawing.Point(1051, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PAN_YearsInService)
        Me.GroupBox1.Controls.Add(Me.PAN_TUN_OPTS)
        Me.GroupBox1.Controls.Add(Me.CHK_IsExisting)
        Me.GroupBox1.Controls.Add(Me.CHK_IsLocked)
        Me.GroupBox1.Controls.Add(Me.BTNColor)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1126, 68)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name and Basic Data"
        '
        'PAN_YearsInService
        '
        Me.PAN_YearsInService.Controls.Add(Me.Label27)
        Me.PAN_YearsInService.Controls.Add(Me.TXT_YearsInService)
        Me.PAN_YearsInService.Location = New System.Drawing.Point(637, 35)
        Me.PAN_YearsInService.Name = "PAN_YearsInService"
        Me.PAN_YearsInService.Size = New System.Drawing.Size(185, 31)
        Me.PAN_YearsInService.TabIndex = 83
        Me.PAN_YearsInService.Visible = False
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(7, 7)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(112, 16)
        Me.Label27.TabIndex = 75
        Me.Label27.Text = "Years in service"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_YearsInService
        '
        Me.TXT_YearsInService.Location = New System.Drawing.Point(125, 5)
        Me.TXT_YearsInService.Name = "TXT_YearsInService"
        Me.TXT_YearsInService.Size = New System.Drawing.Size(45, 20)
        Me.TXT_YearsInService.TabIndex = 74
        Me.TXT_YearsInService.Text = "15"
        '
        'PAN_TUN_OPTS
        '
        Me.PAN_TUN_OPTS.Controls.Add(Me.CBX_Purpose)
        Me.PAN_TUN_OPTS.Controls.Add(Me.Label25)
        Me.PAN_TUN_OPTS.Controls.Add(Me.Label26)
        Me.PAN_TUN_OPTS.Controls.Add(Me.CBX_Method)
        Me.PAN_TUN_OPTS.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_TUN_OPTS.Location = New System.Drawing.Point(828, 16)
        Me.PAN_TUN_OPTS.Name = "PAN_TUN_OPTS"
        Me.PAN_TUN_OPTS.Size = New System.Drawing.Size(295, 49)
        Me.PAN_TUN_OPTS.TabIndex = 82
        '
        'CBX_Purpose
        '
        Me.CBX_Purpose.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Purpose.FormattingEnabled = True
        Me.CBX_Purpose.Items.AddRange(New Object() {"Subway", "Water", "Highway", "Microtunnel"})
        Me.CBX_Purpose.Location = New System.Drawing.Point(123, 5)
        Me.CBX_Purpose.Name = "CBX_Purpose"
        Me.CBX_Purpose.Size = New System.Drawing.Size(169, 21)
        Me.CBX_Purpose.TabIndex = 78
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(41, 31)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(79, 16)
        Me.Label25.TabIndex = 81
        Me.Label25.Text = "Method"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(41, 7)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(79, 16)
        Me.Label26.TabIndex = 79
        Me.Label26.Text = "Purpose"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Method
        '
        Me.CBX_Method.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Method.FormattingEnabled = True
        Me.CBX_Method.Items.AddRange(New Object() {"Not defined", "Conventional/NATM", "Mixed", "TBM Hard Rock", "TBM Soft Rock, Ground (shield machines, EPB)", "Microtunnel"})
        Me.CBX_Method.Location = New System.Drawing.Point(123, 29)
        Me.CBX_Method.Name = "CBX_Method"
        Me.CBX_Method.Size = New System.Drawing.Size(169, 21)
        Me.CBX_Method.TabIndex = 80
        '
        'CHK_IsExisting
        '
        Me.CHK_IsExisting.AutoSize = True
        Me.CHK_IsExisting.Location = New System.Drawing.Point(680, 12)
        Me.CHK_IsExisting.Name = "CHK_IsExisting"
        Me.CHK_IsExisting.Size = New System.Drawing.Size(72, 17)
        Me.CHK_IsExisting.TabIndex = 74
        Me.CHK_IsExisting.Text = "Is existing"
        Me.CHK_IsExisting.UseVisualStyleBackColor = True
        '
        'CHK_IsLocked
        '
        Me.CHK_IsLocked.AutoSize = True
        Me.CHK_IsLocked.Location = New System.Drawing.Point(537, 12)
        Me.CHK_IsLocked.Name = "CHK_IsLocked"
        Me.CHK_IsLocked.Size = New System.Drawing.Size(72, 17)
        Me.CHK_IsLocked.TabIndex = 73
        Me.CHK_IsLocked.Text = "Lock item"
        Me.CHK_IsLocked.UseVisualStyleBackColor = True
        '
        'BTNColor
        '
        Me.BTNColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNColor.Location = New System.Drawing.Point(303, 18)
        Me.BTNColor.Name = "BTNColor"
        Me.BTNColor.Size = New System.Drawing.Size(171, 22)
        Me.BTNColor.TabIndex = 72
        Me.BTNColor.Text = "Color"
        Me.BTNColor.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(537, 28)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "Subway lines can be used to quickly create subway alignments with stations and tun" & _
    "nels for a whole project."
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(91, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 8
        '
        'PAN_UTIL
        '
        Me.PAN_UTIL.Controls.Add(Me.LAB_DX3)
        Me.PAN_UTIL.Controls.Add(Me.Label31)
        Me.PAN_UTIL.Controls.Add(Me.TXT_DiamDrillPipe)
        Me.PAN_UTIL.Controls.Add(Me.BTN_HDD_ProfileWiz)
        Me.PAN_UTIL.Controls.Add(Me.BTN_EDIT_UTIL_SEC)
        Me.PAN_UTIL.Controls.Add(Me.CBX_UtilitySection)
        Me.PAN_UTIL.Controls.Add(Me.Label28)
        Me.PAN_UTIL.Controls.Add(Me.LAB_DX2)
        Me.PAN_UTIL.Controls.Add(Me.Label29)
        Me.PAN_UTIL.Controls.Add(Me.TXT_DiamDrill)
        Me.PAN_UTIL.Controls.Add(Me.BTN_HYD_SETTINGS)
        Me.PAN_UTIL.Controls.Add(Me.Label24)
        Me.PAN_UTIL.Controls.Add(Me.CBX_DamageProf)
        Me.PAN_UTIL.Controls.Add(Me.Label22)
        Me.PAN_UTIL.Controls.Add(Me.LAB_L10)
        Me.PAN_UTIL.Controls.Add(Me.Label23)
        Me.PAN_UTIL.Controls.Add(Me.CBX_MAT)
        Me.PAN_UTIL.Controls.Add(Me.TXT_SegmentLength)
        Me.PAN_UTIL.Controls.Add(Me.Label19)
        Me.PAN_UTIL.Controls.Add(Me.Label21)
        Me.PAN_UTIL.Controls.Add(Me.TXT_Condition)
        Me.PAN_UTIL.Controls.Add(Me.LAB_DX1)
        Me.PAN_UTIL.Controls.Add(Me.Label20)
        Me.PAN_UTIL.Controls.Add(Me.TXT_Diam)
        Me.PAN_UTIL.Controls.Add(Me.BTN_CALC_NOW)
        Me.PAN_UTIL.Controls.Add(Me.Label18)
        Me.PAN_UTIL.Controls.Add(Me.CBX_ExamineDisplacements)
        Me.PAN_UTIL.Controls.Add(Me.Label15)
        Me.PAN_UTIL.Controls.Add(Me.CBX_UTIL_TYPE)
        Me.PAN_UTIL.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_UTIL.Location = New System.Drawing.Point(673, 303)
        Me.PAN_UTIL.Name = "PAN_UTIL"
        Me.PAN_UTIL.Size = New System.Drawing.Size(436, 259)
        Me.PAN_UTIL.TabIndex = 75
        Me.PAN_UTIL.Visible = False
        '
        'LAB_DX3
        '
        Me.LAB_DX3.Location = New System.Drawing.Point(172, 235)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(44, 16)
        Me.LAB_DX3.TabIndex = 104
        Me.LAB_DX3.Text = "%"
        Me.LAB_DX3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(15, 235)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(79, 16)
        Me.Label31.TabIndex = 103
        Me.Label31.Text = "Drill pipe Dp"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DiamDrillPipe
        '
        Me.TXT_DiamDrillPipe.Location = New System.Drawing.Point(95, 233)
        Me.TXT_DiamDrillPipe.Name = "TXT_DiamDrillPipe"
        Me.TXT_DiamDrillPipe.Size = New System.Drawing.Size(75, 20)
        Me.TXT_DiamDrillPipe.TabIndex = 102
        Me.TXT_DiamDrillPipe.Text = "0"
        '
        'BTN_HDD_ProfileWiz
        '
        Me.BTN_HDD_ProfileWiz.Id = "a7edb770-01e9-4d5c-96b5-cd3533b354c6"
        Me.BTN_HDD_ProfileWiz.Location = New System.Drawing.Point(220, 179)
        Me.BTN_HDD_ProfileWiz.Name = "BTN_HDD_ProfileWiz"
        Me.BTN_HDD_ProfileWiz.Size = New System.Drawing.Size(110, 42)
        Me.BTN_HDD_ProfileWiz.TabIndex = 101
        Me.BTN_HDD_ProfileWiz.Text = "Quick HDD elevation setup"
        Me.BTN_HDD_ProfileWiz.WordWrap = True
        '
        'BTN_EDIT_UTIL_SEC
        '
        Me.BTN_EDIT_UTIL_SEC.Id = "fd5ae023-5490-4b3a-ac21-5c9175869d81"
        Me.BTN_EDIT_UTIL_SEC.Location = New System.Drawing.Point(220, 108)
        Me.BTN_EDIT_UTIL_SEC.Name = "BTN_EDIT_UTIL_SEC"
        Me.BTN_EDIT_UTIL_SEC.Size = New System.Drawing.Size(111, 21)
        Me.BTN_EDIT_UTIL_SEC.TabIndex = 100
        Me.BTN_EDIT_UTIL_SEC.Text = "Edit/Add"
        Me.BTN_EDIT_UTIL_SEC.WordWrap = True
        '
        'CBX_UtilitySection
        '
        Me.CBX_UtilitySection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_UtilitySection.FormattingEnabled = True
        Me.CBX_UtilitySection.Location = New System.Drawing.Point(95, 108)
        Me.CBX_UtilitySection.Name = "CBX_UtilitySection"
        Me.CBX_UtilitySection.Size = New System.Drawing.Size(121, 21)
        Me.CBX_UtilitySection.TabIndex = 99
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(5, 109)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(86, 16)
        Me.Label28.TabIndex = 98
        Me.Label28.Text = "Section"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Location = New System.Drawing.Point(172, 213)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(44, 16)
        Me.LAB_DX2.TabIndex = 97
        Me.LAB_DX2.Text = "%"
        Me.LAB_DX2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(15, 213)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(79, 16)
        Me.Label29.TabIndex = 96
        Me.Label29.Text = "Drill Diameter"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DiamDrill
        '
        Me.TXT_DiamDrill.Location = New System.Drawing.Point(95, 211)
        Me.TXT_DiamDrill.Name = "TXT_DiamDrill"
        Me.TXT_DiamDrill.Size = New System.Drawing.Size(75, 20)
        Me.TXT_DiamDrill.TabIndex = 95
        Me.TXT_DiamDrill.Text = "0"
        '
        'BTN_HYD_SETTINGS
        '
        Me.BTN_HYD_SETTINGS.Id = "681a37d7-ffbf-4366-aca8-0e3a350bdf96"
        Me.BTN_HYD_SETTINGS.Location = New System.Drawing.Point(220, 135)
        Me.BTN_HYD_SETTINGS.Name = "BTN_HYD_SETTINGS"
        Me.BTN_HYD_SETTINGS.Size = New System.Drawing.Size(110, 42)
        Me.BTN_HYD_SETTINGS.TabIndex = 94
        Me.BTN_HYD_SETTINGS.Text = "Edit hydraulic fracture analysis settings"
        Me.BTN_HYD_SETTINGS.WordWrap = True
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(3, 84)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(86, 16)
        Me.Label24.TabIndex = 93
        Me.Label24.Text = "Damage Profile"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DamageProf
        '
        Me.CBX_DamageProf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DamageProf.FormattingEnabled = True
        Me.CBX_DamageProf.Location = New System.Drawing.Point(95, 82)
        Me.CBX_DamageProf.Name = "CBX_DamageProf"
        Me.CBX_DamageProf.Size = New System.Drawing.Size(235, 21)
        Me.CBX_DamageProf.TabIndex = 92
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(10, 31)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(79, 16)
        Me.Label22.TabIndex = 91
        Me.Label22.Text = "Material Type"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(172, 187)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L10.TabIndex = 87
        Me.LAB_L10.Text = "%"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(15, 179)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(79, 26)
        Me.Label23.TabIndex = 89
        Me.Label23.Text = "Typ. Segment Length"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MAT
        '
        Me.CBX_MAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MAT.FormattingEnabled = True
        Me.CBX_MAT.Items.AddRange(New Object() {"Undefined", "RCP: Reinforced Concrete Pipe", "Brick", "WSP: Welded Steel Pipe", "CIP: Cast In Place concrete", "TCP: Terra Cotta Pipe", "VCP: Vitrified Clay Pipe", "DIP: Ductile Iron Pipe", "Cast Iron Pipe", "PVC"})
        Me.CBX_MAT.Location = New System.Drawing.Point(95, 29)
        Me.CBX_MAT.Name = "CBX_MAT"
        Me.CBX_MAT.Size = New System.Drawing.Size(235, 21)
        Me.CBX_MAT.TabIndex = 90
        '
        'TXT_SegmentLength
        '
        Me.TXT_SegmentLength.Location = New System.Drawing.Point(95, 185)
        Me.TXT_SegmentLength.Name = "TXT_SegmentLength"
        Me.TXT_SegmentLength.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SegmentLength.TabIndex = 88
        Me.TXT_SegmentLength.Text = "0"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(172, 161)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 16)
        Me.Label19.TabIndex = 84
        Me.Label19.Text = "%"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(15, 161)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(79, 16)
        Me.Label21.TabIndex = 86
        Me.Label21.Text = "Condition"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Condition
        '
        Me.TXT_Condition.Location = New System.Drawing.Point(95, 159)
        Me.TXT_Condition.Name = "TXT_Condition"
        Me.TXT_Condition.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Condition.TabIndex = 85
        Me.TXT_Condition.Text = "0"
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(172, 135)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(44, 16)
        Me.LAB_DX1.TabIndex = 83
        Me.LAB_DX1.Text = "%"
        Me.LAB_DX1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(15, 135)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(79, 16)
        Me.Label20.TabIndex = 82
        Me.Label20.Text = "Diameter"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Diam
        '
        Me.TXT_Diam.Location = New System.Drawing.Point(95, 133)
        Me.TXT_Diam.Name = "TXT_Diam"
        Me.TXT_Diam.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Diam.TabIndex = 81
        Me.TXT_Diam.Text = "0"
        '
        'BTN_CALC_NOW
        '
        Me.BTN_CALC_NOW.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_CALC_NOW.Id = "21022286-94f3-4d87-81dd-0321f81f7e15"
        Me.BTN_CALC_NOW.Location = New System.Drawing.Point(350, 0)
        Me.BTN_CALC_NOW.Name = "BTN_CALC_NOW"
        Me.BTN_CALC_NOW.Size = New System.Drawing.Size(86, 259)
        Me.BTN_CALC_NOW.TabIndex = 77
        Me.BTN_CALC_NOW.Text = "Calculate Displacements and Strains now"
        Me.BTN_CALC_NOW.Visible = False
        Me.BTN_CALC_NOW.WordWrap = True
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 58)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(79, 16)
        Me.Label18.TabIndex = 76
        Me.Label18.Text = "Deformations"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ExamineDisplacements
        '
        Me.CBX_ExamineDisplacements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ExamineDisplacements.FormattingEnabled = True
        Me.CBX_ExamineDisplacements.Items.AddRange(New Object() {"Don't examine displacements", "Examine from displacements at surface", "Use 2D design sections where possible"})
        Me.CBX_ExamineDisplacements.Location = New System.Drawing.Point(95, 56)
        Me.CBX_ExamineDisplacements.Name = "CBX_ExamineDisplacements"
        Me.CBX_ExamineDisplacements.Size = New System.Drawing.Size(235, 21)
        Me.CBX_ExamineDisplacements.TabIndex = 75
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 4)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(79, 16)
        Me.Label15.TabIndex = 74
        Me.Label15.Text = "Type"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_UTIL_TYPE
        '
        Me.CBX_UTIL_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_UTIL_TYPE.FormattingEnabled = True
        Me.CBX_UTIL_TYPE.Items.AddRange(New Object() {"Not defined", "Gas utility", "Water", "Sewer", "Electrical", "Communications", "Other"})
        Me.CBX_UTIL_TYPE.Location = New System.Drawing.Point(95, 2)
        Me.CBX_UTIL_TYPE.Name = "CBX_UTIL_TYPE"
        Me.CBX_UTIL_TYPE.Size = New System.Drawing.Size(235, 21)
        Me.CBX_UTIL_TYPE.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TabControl1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 68)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1126, 659)
        Me.GroupBox2.TabIndex = 87
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Data"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1120, 640)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GRB_SubwayOp)
        Me.TabPage1.Controls.Add(Me.PAN_UTIL)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.Panel4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.DGV_XYZ)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1112, 614)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "2.1 Plan Coordinates"
        '
        'GRB_SubwayOp
        '
        Me.GRB_SubwayOp.Controls.Add(Me.CBX_SubwayOperationalProf)
        Me.GRB_SubwayOp.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SubwayOp.Location = New System.Drawing.Point(673, 562)
        Me.GRB_SubwayOp.Name = "GRB_SubwayOp"
        Me.GRB_SubwayOp.Size = New System.Drawing.Size(436, 53)
        Me.GRB_SubwayOp.TabIndex = 76
        Me.GRB_SubwayOp.TabStop = False
        Me.GRB_SubwayOp.Text = "Subway Operational Profile (hours of operation and days)"
        Me.GRB_SubwayOp.Visible = False
        '
        'CBX_SubwayOperationalProf
        '
        Me.CBX_SubwayOperationalProf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SubwayOperationalProf.FormattingEnabled = True
        Me.CBX_SubwayOperationalProf.Location = New System.Drawing.Point(8, 19)
        Me.CBX_SubwayOperationalProf.Name = "CBX_SubwayOperationalProf"
        Me.CBX_SubwayOperationalProf.Size = New System.Drawing.Size(235, 21)
        Me.CBX_SubwayOperationalProf.TabIndex = 1
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.LAB_L5)
        Me.GroupBox8.Controls.Add(Me.Label17)
        Me.GroupBox8.Controls.Add(Me.TXT_ST_INS)
        Me.GroupBox8.Controls.Add(Me.BTN_InsertPT_AtST)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(673, 248)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(436, 55)
        Me.GroupBox8.TabIndex = 71
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Insert Point At Station"
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(354, 25)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L5.TabIndex = 80
        Me.LAB_L5.Text = "%"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(197, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(79, 16)
        Me.Label17.TabIndex = 79
        Me.Label17.Text = "Station"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ST_INS
        '
        Me.TXT_ST_INS.Location = New System.Drawing.Point(277, 23)
        Me.TXT_ST_INS.Name = "TXT_ST_INS"
        Me.TXT_ST_INS.Size = New System.Drawing.Size(75, 20)
        Me.TXT_ST_INS.TabIndex = 78
        Me.TXT_ST_INS.Text = "0"
        '
        'BTN_InsertPT_AtST
        '
        Me.BTN_InsertPT_AtST.Id = "4fcc6188-48e6-499e-887c-57294bcb1b64"
        Me.BTN_InsertPT_AtST.Location = New System.Drawing.Point(3, 16)
        Me.BTN_InsertPT_AtST.Name = "BTN_InsertPT_AtST"
        Me.BTN_InsertPT_AtST.Size = New System.Drawing.Size(190, 34)
        Me.BTN_InsertPT_AtST.TabIndex = 71
        Me.BTN_InsertPT_AtST.Text = "Insert Point At Station Position"
        Me.BTN_InsertPT_AtST.WordWrap = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CHK_CreateGeoSection)
        Me.GroupBox7.Controls.Add(Me.CBX_GEOSECTION)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(673, 191)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(436, 57)
        Me.GroupBox7.TabIndex = 70
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Associated Geological-Geotech Section"
        '
        'CHK_CreateGeoSection
        '
        Me.CHK_CreateGeoSection.AutoSize = True
        Me.CHK_CreateGeoSection.Location = New System.Drawing.Point(9, 39)
        Me.CHK_CreateGeoSection.Name = "CHK_CreateGeoSection"
        Me.CHK_CreateGeoSection.Size = New System.Drawing.Size(245, 17)
        Me.CHK_CreateGeoSection.TabIndex = 1
        Me.CHK_CreateGeoSection.Text = "Create or regenerate section when form closes"
        Me.CHK_CreateGeoSection.UseVisualStyleBackColor = True
        '
        'CBX_GEOSECTION
        '
        Me.CBX_GEOSECTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_GEOSECTION.FormattingEnabled = True
        Me.CBX_GEOSECTION.Location = New System.Drawing.Point(8, 15)
        Me.CBX_GEOSECTION.Name = "CBX_GEOSECTION"
        Me.CBX_GEOSECTION.Size = New System.Drawing.Size(235, 21)
        Me.CBX_GEOSECTION.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTN_SetStations)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(673, 156)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(436, 35)
        Me.Panel4.TabIndex = 72
        '
        'BTN_SetStations
        '
        Me.BTN_SetStations.Id = "06b8aad1-d74d-4632-8228-48ded74a88c8"
        Me.BTN_SetStations.Location = New System.Drawing.Point(3, 3)
        Me.BTN_SetStations.Name = "BTN_SetStations"
        Me.BTN_SetStations.Size = New System.Drawing.Size(190, 34)
        Me.BTN_SetStations.TabIndex = 69
        Me.BTN_SetStations.Text = "Reset Node Station Positions"
        Me.BTN_SetStations.WordWrap = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_RecalcEL)
        Me.GroupBox3.Controls.Add(Me.LAB_L1)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.TXT_SLOPE)
        Me.GroupBox3.Controls.Add(Me.BTN_SET_FROM_START_SLOPE)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.TXT_Depth)
        Me.GroupBox3.Controls.Add(Me.BTN_SET_ELS)
        Me.GroupBox3.Controls.Add(Me.BTN_RESET_GROUND_EL)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(673, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(436, 153)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Set Elevations From Topo"
        '
        'BTN_RecalcEL
        '
        Me.BTN_RecalcEL.Id = "3fc12a8d-9d41-4fca-912b-0a485f1e69af"
        Me.BTN_RecalcEL.Location = New System.Drawing.Point(3, 119)
        Me.BTN_RecalcEL.Name = "BTN_RecalcEL"
        Me.BTN_RecalcEL.Size = New System.Drawing.Size(190, 34)
        Me.BTN_RecalcEL.TabIndex = 78
        Me.BTN_RecalcEL.Text = "Recalculate stations and elevations (with Elev. profiles)"
        Me.BTN_RecalcEL.WordWrap = True
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(354, 53)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L1.TabIndex = 77
        Me.LAB_L1.Text = "%"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(354, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 16)
        Me.Label4.TabIndex = 73
        Me.Label4.Text = "%"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(197, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 16)
        Me.Label3.TabIndex = 76
        Me.Label3.Text = "Slope"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SLOPE
        '
        Me.TXT_SLOPE.Location = New System.Drawing.Point(277, 90)
        Me.TXT_SLOPE.Name = "TXT_SLOPE"
        Me.TXT_SLOPE.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SLOPE.TabIndex = 75
        Me.TXT_SLOPE.Text = "-2.5"
        '
        'BTN_SET_FROM_START_SLOPE
        '
        Me.BTN_SET_FROM_START_SLOPE.Id = "2914bad0-a0c4-4a9c-9b5c-98cadef90040"
        Me.BTN_SET_FROM_START_SLOPE.Location = New System.Drawing.Point(3, 85)
        Me.BTN_SET_FROM_START_SLOPE.Name = "BTN_SET_FROM_START_SLOPE"
        Me.BTN_SET_FROM_START_SLOPE.Size = New System.Drawing.Size(190, 34)
        Me.BTN_SET_FROM_START_SLOPE.TabIndex = 74
        Me.BTN_SET_FROM_START_SLOPE.Text = "Set alignment elevations from start depth with slope"
        Me.BTN_SET_FROM_START_SLOPE.WordWrap = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(197, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 16)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "Depth"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Depth
        '
        Me.TXT_Depth.Location = New System.Drawing.Point(277, 51)
        Me.TXT_Depth.Name = "TXT_Depth"
        Me.TXT_Depth.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Depth.TabIndex = 72
        Me.TXT_Depth.Text = "15"
        '
        'BTN_SET_ELS
        '
        Me.BTN_SET_ELS.Id = "7dcb9cda-fe69-47c7-84b4-6d061577f62b"
        Me.BTN_SET_ELS.Location = New System.Drawing.Point(3, 51)
        Me.BTN_SET_ELS.Name = "BTN_SET_ELS"
        Me.BTN_SET_ELS.Size = New System.Drawing.Size(190, 34)
        Me.BTN_SET_ELS.TabIndex = 71
        Me.BTN_SET_ELS.Text = "Set alignment elevations from ground minus depth"
        Me.BTN_SET_ELS.WordWrap = True
        '
        'BTN_RESET_GROUND_EL
        '
        Me.BTN_RESET_GROUND_EL.Id = "a8d7a446-9087-46c5-a676-0b46a36fef24"
        Me.BTN_RESET_GROUND_EL.Location = New System.Drawing.Point(3, 16)
        Me.BTN_RESET_GROUND_EL.Name = "BTN_RESET_GROUND_EL"
        Me.BTN_RESET_GROUND_EL.Size = New System.Drawing.Size(190, 34)
        Me.BTN_RESET_GROUND_EL.TabIndex = 70
        Me.BTN_RESET_GROUND_EL.Text = "Reset Ground Elevations from Topo"
        Me.BTN_RESET_GROUND_EL.WordWrap = True
        '
        'DGV_XYZ
        '
        Me.DGV_XYZ.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_XYZ.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Y, Me.COL_EL, Me.COL_SHAPE, Me.COL_STATION, Me.COL_GroundEL})
        Me.DGV_XYZ.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_XYZ.Location = New System.Drawing.Point(3, 3)
        Me.DGV_XYZ.Name = "DGV_XYZ"
        Me.DGV_XYZ.Size = New System.Drawing.Size(670, 608)
        Me.DGV_XYZ.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EL
        '
        Me.COL_EL.HeaderText = "EL"
        Me.COL_EL.Name = "COL_EL"
        Me.COL_EL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_SHAPE
        '
        Me.COL_SHAPE.HeaderText = "Shape Type"
        Me.COL_SHAPE.Name = "COL_SHAPE"
        '
        'COL_STATION
        '
        Me.COL_STATION.HeaderText = "Station X"
        Me.COL_STATION.Name = "COL_STATION"
        Me.COL_STATION.ReadOnly = True
        Me.COL_STATION.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_GroundEL
        '
        Me.COL_GroundEL.HeaderText = "Ground EL"
        Me.COL_GroundEL.Name = "COL_GroundEL"
        Me.COL_GroundEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GRB_VER)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1112, 614)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2.2 Elevation Profile"
        '
        'GRB_VER
        '
        Me.GRB_VER.Controls.Add(Me.DGV_VER)
        Me.GRB_VER.Controls.Add(Me.Panel1)
        Me.GRB_VER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_VER.Location = New System.Drawing.Point(292, 3)
        Me.GRB_VER.Name = "GRB_VER"
        Me.GRB_VER.Size = New System.Drawing.Size(817, 608)
        Me.GRB_VER.TabIndex = 2
        Me.GRB_VER.TabStop = False
        Me.GRB_VER.Text = "Vertical Alignment Center"
        '
        'DGV_VER
        '
        Me.DGV_VER.AllowUserToAddRows = False
        Me.DGV_VER.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_VER.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ST1, Me.COL_VER_TYPE, Me.COL_VER_STATION1, Me.COL_VER_StartConnect, Me.COL_VER_ST2, Me.COL_VER_END_PT, Me.COL_VER_EL2, Me.COL_VER_SLOPE, Me.COL_GENTYPE, Me.COL_RV})
        Me.DGV_VER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_VER.Location = New System.Drawing.Point(3, 16)
        Me.DGV_VER.Name = "DGV_VER"
        Me.DGV_VER.Size = New System.Drawing.Size(811, 533)
        Me.DGV_VER.TabIndex = 0
        '
        'COL_ST1
        '
        Me.COL_ST1.HeaderText = "1st Station Pos."
        Me.COL_ST1.Name = "COL_ST1"
        Me.COL_ST1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ST1.Width = 80
        '
        'COL_VER_TYPE
        '
        Me.COL_VER_TYPE.HeaderText = "Type"
        Me.COL_VER_TYPE.Items.AddRange(New Object() {"Elevations", "Depths"})
        Me.COL_VER_TYPE.Name = "COL_VER_TYPE"
        Me.COL_VER_TYPE.Width = 80
        '
        'COL_VER_STATION1
        '
        Me.COL_VER_STATION1.HeaderText = "Station 1 (EL or d)"
        Me.COL_VER_STATION1.Name = "COL_VER_STATION1"
        Me.COL_VER_STATION1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_VER_STATION1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_VER_STATION1.Width = 80
        '
        'COL_VER_StartConnect
        '
        Me.COL_VER_StartConnect.FalseValue = "0"
        Me.COL_VER_StartConnect.HeaderText = "Connect to previous"
        Me.COL_VER_StartConnect.IndeterminateValue = "-1"
        Me.COL_VER_StartConnect.Name = "COL_VER_StartConnect"
        Me.COL_VER_StartConnect.TrueValue = "1"
        Me.COL_VER_StartConnect.Width = 60
        '
        'COL_VER_ST2
        '
        Me.COL_VER_ST2.HeaderText = "2nd Station Pos."
        Me.COL_VER_ST2.Name = "COL_VER_ST2"
        Me.COL_VER_ST2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_VER_ST2.Width = 80
        '
        'COL_VER_END_PT
        '
        Me.COL_VER_END_PT.HeaderText = "End Elev."
        Me.COL_VER_END_PT.Items.AddRange(New Object() {"User defined", "From Slope", "Use next point"})
        Me.COL_VER_END_PT.Name = "COL_VER_END_PT"
        Me.COL_VER_END_PT.Width = 80
        '
        'COL_VER_EL2
        '
        Me.COL_VER_EL2.HeaderText = "El@ST2"
        Me.COL_VER_EL2.Name = "COL_VER_EL2"
        Me.COL_VER_EL2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_VER_EL2.Width = 80
        '
        'COL_VER_SLOPE
        '
        Me.COL_VER_SLOPE.HeaderText = "Slope %"
        Me.COL_VER_SLOPE.Name = "COL_VER_SLOPE"
        Me.COL_VER_SLOPE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_VER_SLOPE.Width = 80
        '
        'COL_GENTYPE
        '
        Me.COL_GENTYPE.FillWeight = 60.0!
        Me.COL_GENTYPE.HeaderText = "Shape"
        Me.COL_GENTYPE.Items.AddRange(New Object() {"Line", "Single radius curve"})
        Me.COL_GENTYPE.Name = "COL_GENTYPE"
        Me.COL_GENTYPE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_GENTYPE.Width = 60
        '
        'COL_RV
        '
        Me.COL_RV.FillWeight = 60.0!
        Me.COL_RV.HeaderText = "Curve Radius"
        Me.COL_RV.Name = "COL_RV"
        Me.COL_RV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_RV.Width = 60
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_ConnectAll)
        Me.Panel1.Controls.Add(Me.CHK_UseElevationProfiles)
        Me.Panel1.Controls.Add(Me.BTN_VER_SEG_INSERT)
        Me.Panel1.Controls.Add(Me.BTN_VER_SEG_NEW)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 549)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(811, 56)
        Me.Panel1.TabIndex = 1
        '
        'BTN_ConnectAll
        '
        Me.BTN_ConnectAll.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ConnectAll.Id = "183e082c-ad24-4db4-bb79-06c03a8492f5"
        Me.BTN_ConnectAll.Location = New System.Drawing.Point(152, 0)
        Me.BTN_ConnectAll.Name = "BTN_ConnectAll"
        Me.BTN_ConnectAll.Size = New System.Drawing.Size(116, 56)
        Me.BTN_ConnectAll.TabIndex = 73
        Me.BTN_ConnectAll.Text = "Connect all points to previous points"
        Me.BTN_ConnectAll.WordWrap = True
        '
        'CHK_UseElevationProfiles
        '
        Me.CHK_UseElevationProfiles.AutoSize = True
        Me.CHK_UseElevationProfiles.Location = New System.Drawing.Point(289, 0)
        Me.CHK_UseElevationProfiles.Name = "CHK_UseElevationProfiles"
        Me.CHK_UseElevationProfiles.Size = New System.Drawing.Size(265, 17)
        Me.CHK_UseElevationProfiles.TabIndex = 72
        Me.CHK_UseElevationProfiles.Text = "Use elevation profiles to determine point elevations"
        Me.CHK_UseElevationProfiles.UseVisualStyleBackColor = True
        '
        'BTN_VER_SEG_INSERT
        '
        Me.BTN_VER_SEG_INSERT.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_VER_SEG_INSERT.Id = "b896c751-c4e3-4e19-afd8-c2df4bdba0c3"
        Me.BTN_VER_SEG_INSERT.Location = New System.Drawing.Point(80, 0)
        Me.BTN_VER_SEG_INSERT.Name = "BTN_VER_SEG_INSERT"
        Me.BTN_VER_SEG_INSERT.Size = New System.Drawing.Size(72, 56)
        Me.BTN_VER_SEG_INSERT.TabIndex = 71
        Me.BTN_VER_SEG_INSERT.Text = "Insert"
        '
        'BTN_VER_SEG_NEW
        '
        Me.BTN_VER_SEG_NEW.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_VER_SEG_NEW.Id = "e8eddda2-d295-4538-af0f-e7fb8594d4f6"
        Me.BTN_VER_SEG_NEW.Location = New System.Drawing.Point(0, 0)
        Me.BTN_VER_SEG_NEW.Name = "BTN_VER_SEG_NEW"
        Me.BTN_VER_SEG_NEW.Size = New System.Drawing.Size(80, 56)
        Me.BTN_VER_SEG_NEW.TabIndex = 70
        Me.BTN_VER_SEG_NEW.Text = "New"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.LST_VER)
        Me.GroupBox6.Controls.Add(Me.BTN_VER_NEW)
        Me.GroupBox6.Controls.Add(Me.BTN_VER_DEL)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(289, 608)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "2.2.1 Position Location"
        '
        'LST_VER
        '
        Me.LST_VER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_VER.FormattingEnabled = True
        Me.LST_VER.Location = New System.Drawing.Point(3, 16)
        Me.LST_VER.Name = "LST_VER"
        Me.LST_VER.Size = New System.Drawing.Size(283, 533)
        Me.LST_VER.TabIndex = 71
        '
        'BTN_VER_NEW
        '
        Me.BTN_VER_NEW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_VER_NEW.Id = "b9c8b32d-c9ff-4ed0-bd66-4c3db8c31e7d"
        Me.BTN_VER_NEW.Location = New System.Drawing.Point(3, 549)
        Me.BTN_VER_NEW.Name = "BTN_VER_NEW"
        Me.BTN_VER_NEW.Size = New System.Drawing.Size(283, 28)
        Me.BTN_VER_NEW.TabIndex = 69
        Me.BTN_VER_NEW.Text = "New"
        '
        'BTN_VER_DEL
        '
        Me.BTN_VER_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_VER_DEL.Id = "7518afd6-d0e8-436f-a0ff-730d92354c68"
        Me.BTN_VER_DEL.Location = New System.Drawing.Point(3, 577)
        Me.BTN_VER_DEL.Name = "BTN_VER_DEL"
        Me.BTN_VER_DEL.Size = New System.Drawing.Size(283, 28)
        Me.BTN_VER_DEL.TabIndex = 70
        Me.BTN_VER_DEL.Text = "Delete"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Controls.Add(Me.BTN_SET_ST_EL_DEPTHOFF)
        Me.TabPage3.Controls.Add(Me.BTN_STATION_SET_POSX)
        Me.TabPage3.Controls.Add(Me.DGV_STATIONS)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1112, 614)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "2.3 Stations and Shafts"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_L7)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.TXT_ST_OFFSET_DEPTH)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(869, 71)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(240, 39)
        Me.Panel2.TabIndex = 83
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(182, 6)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L7.TabIndex = 81
        Me.LAB_L7.Text = "%"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(25, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 16)
        Me.Label16.TabIndex = 80
        Me.Label16.Text = "Offset Depth"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ST_OFFSET_DEPTH
        '
        Me.TXT_ST_OFFSET_DEPTH.Location = New System.Drawing.Point(105, 4)
        Me.TXT_ST_OFFSET_DEPTH.Name = "TXT_ST_OFFSET_DEPTH"
        Me.TXT_ST_OFFSET_DEPTH.Size = New System.Drawing.Size(75, 20)
        Me.TXT_ST_OFFSET_DEPTH.TabIndex = 79
        Me.TXT_ST_OFFSET_DEPTH.Text = "15"
        '
        'BTN_SET_ST_EL_DEPTHOFF
        '
        Me.BTN_SET_ST_EL_DEPTHOFF.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_SET_ST_EL_DEPTHOFF.Id = "38beb385-b1eb-487a-9488-8d5d8456b1d1"
        Me.BTN_SET_ST_EL_DEPTHOFF.Location = New System.Drawing.Point(869, 37)
        Me.BTN_SET_ST_EL_DEPTHOFF.Name = "BTN_SET_ST_EL_DEPTHOFF"
        Me.BTN_SET_ST_EL_DEPTHOFF.Size = New System.Drawing.Size(240, 34)
        Me.BTN_SET_ST_EL_DEPTHOFF.TabIndex = 78
        Me.BTN_SET_ST_EL_DEPTHOFF.Text = "Set Station Excavation Base from alingment minus depth"
        Me.BTN_SET_ST_EL_DEPTHOFF.WordWrap = True
        '
        'BTN_STATION_SET_POSX
        '
        Me.BTN_STATION_SET_POSX.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_STATION_SET_POSX.Id = "161561c1-f299-4adf-8c12-98dc5b0248e8"
        Me.BTN_STATION_SET_POSX.Location = New System.Drawing.Point(869, 3)
        Me.BTN_STATION_SET_POSX.Name = "BTN_STATION_SET_POSX"
        Me.BTN_STATION_SET_POSX.Size = New System.Drawing.Size(240, 34)
        Me.BTN_STATION_SET_POSX.TabIndex = 82
        Me.BTN_STATION_SET_POSX.Text = "Set StationX values"
        Me.BTN_STATION_SET_POSX.WordWrap = True
        '
        'DGV_STATIONS
        '
        Me.DGV_STATIONS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_STATIONS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ST_NAME, Me.COL_NAME, Me.COL_ST_X, Me.COL_ST_Y, Me.COL_EL_ST, Me.COL_ST_TYPE, Me.COL_ST_Depth, Me.COL_ST_EL_BASE})
        Me.DGV_STATIONS.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_STATIONS.Location = New System.Drawing.Point(3, 3)
        Me.DGV_STATIONS.Name = "DGV_STATIONS"
        Me.DGV_STATIONS.Size = New System.Drawing.Size(866, 608)
        Me.DGV_STATIONS.TabIndex = 0
        '
        'COL_ST_NAME
        '
        Me.COL_ST_NAME.HeaderText = "Name"
        Me.COL_ST_NAME.Name = "COL_ST_NAME"
        Me.COL_ST_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Station X"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ST_X
        '
        Me.COL_ST_X.HeaderText = "x"
        Me.COL_ST_X.Name = "COL_ST_X"
        Me.COL_ST_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ST_Y
        '
        Me.COL_ST_Y.HeaderText = "y"
        Me.COL_ST_Y.Name = "COL_ST_Y"
        Me.COL_ST_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EL_ST
        '
        Me.COL_EL_ST.HeaderText = "El."
        Me.COL_EL_ST.Name = "COL_EL_ST"
        Me.COL_EL_ST.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ST_TYPE
        '
        Me.COL_ST_TYPE.HeaderText = "Type"
        Me.COL_ST_TYPE.Name = "COL_ST_TYPE"
        Me.COL_ST_TYPE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'COL_ST_Depth
        '
        Me.COL_ST_Depth.HeaderText = "Depth"
        Me.COL_ST_Depth.Name = "COL_ST_Depth"
        Me.COL_ST_Depth.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ST_EL_BASE
        '
        Me.COL_ST_EL_BASE.HeaderText = "Exc. Base EL"
        Me.COL_ST_EL_BASE.Name = "COL_ST_EL_BASE"
        Me.COL_ST_EL_BASE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GRB_SEC_OPTS)
        Me.TabPage4.Controls.Add(Me.GRB_SECTS)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(1112, 614)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "2.4 Section Along Path"
        '
        'GRB_SEC_OPTS
        '
        Me.GRB_SEC_OPTS.Controls.Add(Me.GroupBox5)
        Me.GRB_SEC_OPTS.Controls.Add(Me.GroupBox4)
        Me.GRB_SEC_OPTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_SEC_OPTS.Enabled = False
        Me.GRB_SEC_OPTS.Location = New System.Drawing.Point(292, 3)
        Me.GRB_SEC_OPTS.Name = "GRB_SEC_OPTS"
        Me.GRB_SEC_OPTS.Size = New System.Drawing.Size(817, 608)
        Me.GRB_SEC_OPTS.TabIndex = 1
        Me.GRB_SEC_OPTS.TabStop = False
        Me.GRB_SEC_OPTS.Text = "2.4.2 Select Tunnel Section or Construction Options"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PAN_SEC_SUPP_TYPE)
        Me.GroupBox5.Controls.Add(Me.PAN_WALL_SEC)
        Me.GroupBox5.Controls.Add(Me.PAN_TUNNEL_SEC)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 180)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(811, 256)
        Me.GroupBox5.TabIndex = 78
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Construction Type Sections and Methods"
        '
        'PAN_SEC_SUPP_TYPE
        '
        Me.PAN_SEC_SUPP_TYPE.Controls.Add(Me.Label13)
        Me.PAN_SEC_SUPP_TYPE.Controls.Add(Me.CBX_SEC_SOE_SUPPORT_TYPE)
        Me.PAN_SEC_SUPP_TYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SEC_SUPP_TYPE.Location = New System.Drawing.Point(3, 80)
        Me.PAN_SEC_SUPP_TYPE.Name = "PAN_SEC_SUPP_TYPE"
        Me.PAN_SEC_SUPP_TYPE.Size = New System.Drawing.Size(805, 35)
        Me.PAN_SEC_SUPP_TYPE.TabIndex = 2
        Me.PAN_SEC_SUPP_TYPE.Visible = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(37, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 16)
        Me.Label13.TabIndex = 80
        Me.Label13.Text = "Support Type"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SEC_SOE_SUPPORT_TYPE
        '
        Me.CBX_SEC_SOE_SUPPORT_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEC_SOE_SUPPORT_TYPE.FormattingEnabled = True
        Me.CBX_SEC_SOE_SUPPORT_TYPE.Items.AddRange(New Object() {"Struts (internal bracing)", "Ground anchors", "Concrete slabs (top-down)"})
        Me.CBX_SEC_SOE_SUPPORT_TYPE.Location = New System.Drawing.Point(125, 6)
        Me.CBX_SEC_SOE_SUPPORT_TYPE.Name = "CBX_SEC_SOE_SUPPORT_TYPE"
        Me.CBX_SEC_SOE_SUPPORT_TYPE.Size = New System.Drawing.Size(216, 21)
        Me.CBX_SEC_SOE_SUPPORT_TYPE.TabIndex = 79
        '
        'PAN_WALL_SEC
        '
        Me.PAN_WALL_SEC.Controls.Add(Me.Label12)
        Me.PAN_WALL_SEC.Controls.Add(Me.CBX_WallSection)
        Me.PAN_WALL_SEC.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WALL_SEC.Location = New System.Drawing.Point(3, 48)
        Me.PAN_WALL_SEC.Name = "PAN_WALL_SEC"
        Me.PAN_WALL_SEC.Size = New System.Drawing.Size(805, 32)
        Me.PAN_WALL_SEC.TabIndex = 1
        Me.PAN_WALL_SEC.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(37, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 16)
        Me.Label12.TabIndex = 78
        Me.Label12.Text = "Wall Section"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallSection
        '
        Me.CBX_WallSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSection.FormattingEnabled = True
        Me.CBX_WallSection.Location = New System.Drawing.Point(125, 5)
        Me.CBX_WallSection.Name = "CBX_WallSection"
        Me.CBX_WallSection.Size = New System.Drawing.Size(216, 21)
        Me.CBX_WallSection.TabIndex = 77
        '
        'PAN_TUNNEL_SEC
        '
        Me.PAN_TUNNEL_SEC.Controls.Add(Me.PAN_TUNNEL_CLEAR)
        Me.PAN_TUNNEL_SEC.Controls.Add(Me.Label11)
        Me.PAN_TUNNEL_SEC.Controls.Add(Me.CBX_TUNNEL_SEC)
        Me.PAN_TUNNEL_SEC.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_TUNNEL_SEC.Location = New System.Drawing.Point(3, 16)
        Me.PAN_TUNNEL_SEC.Name = "PAN_TUNNEL_SEC"
        Me.PAN_TUNNEL_SEC.Size = New System.Drawing.Size(805, 32)
        Me.PAN_TUNNEL_SEC.TabIndex = 0
        Me.PAN_TUNNEL_SEC.Visible = False
        '
        'PAN_TUNNEL_CLEAR
        '
        Me.PAN_TUNNEL_CLEAR.Controls.Add(Me.LAB_L4)
        Me.PAN_TUNNEL_CLEAR.Controls.Add(Me.Label14)
        Me.PAN_TUNNEL_CLEAR.Controls.Add(Me.TXT_ClearanceTunnels)
        Me.PAN_TUNNEL_CLEAR.Location = New System.Drawing.Point(463, 3)
        Me.PAN_TUNNEL_CLEAR.Name = "PAN_TUNNEL_CLEAR"
        Me.PAN_TUNNEL_CLEAR.Size = New System.Drawing.Size(341, 28)
        Me.PAN_TUNNEL_CLEAR.TabIndex = 84
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(269, 5)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L4.TabIndex = 83
        Me.LAB_L4.Text = "%"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(19, 5)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(143, 16)
        Me.Label14.TabIndex = 82
        Me.Label14.Text = "Clearance between tunnels"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ClearanceTunnels
        '
        Me.TXT_ClearanceTunnels.Location = New System.Drawing.Point(163, 3)
        Me.TXT_ClearanceTunnels.Name = "TXT_ClearanceTunnels"
        Me.TXT_ClearanceTunnels.Size = New System.Drawing.Size(100, 20)
        Me.TXT_ClearanceTunnels.TabIndex = 81
        Me.TXT_ClearanceTunnels.Text = "15"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(37, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 16)
        Me.Label11.TabIndex = 78
        Me.Label11.Text = "Tunnel Section"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TUNNEL_SEC
        '
        Me.CBX_TUNNEL_SEC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TUNNEL_SEC.FormattingEnabled = True
        Me.CBX_TUNNEL_SEC.Location = New System.Drawing.Point(125, 5)
        Me.CBX_TUNNEL_SEC.Name = "CBX_TUNNEL_SEC"
        Me.CBX_TUNNEL_SEC.Size = New System.Drawing.Size(216, 21)
        Me.CBX_TUNNEL_SEC.TabIndex = 77
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.CBX_SEC_STATION_DED)
        Me.GroupBox4.Controls.Add(Me.CBX_SEC_TYPE)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.GRB_SEC_STATIONS)
        Me.GroupBox4.Controls.Add(Me.TXT_SEC_NAME)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(811, 164)
        Me.GroupBox4.TabIndex = 77
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Basic Info"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(44, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 16)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "Name"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(1, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(121, 16)
        Me.Label10.TabIndex = 76
        Me.Label10.Text = "Construction Type"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SEC_STATION_DED
        '
        Me.CBX_SEC_STATION_DED.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEC_STATION_DED.FormattingEnabled = True
        Me.CBX_SEC_STATION_DED.Items.AddRange(New Object() {"Full alignment (start to finish)", "From Station position 1 to 2 (along alignment)"})
        Me.CBX_SEC_STATION_DED.Location = New System.Drawing.Point(128, 50)
        Me.CBX_SEC_STATION_DED.Name = "CBX_SEC_STATION_DED"
        Me.CBX_SEC_STATION_DED.Size = New System.Drawing.Size(396, 21)
        Me.CBX_SEC_STATION_DED.TabIndex = 0
        '
        'CBX_SEC_TYPE
        '
        Me.CBX_SEC_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEC_TYPE.FormattingEnabled = True
        Me.CBX_SEC_TYPE.Items.AddRange(New Object() {"Single tunnel", "Double tunnel", "Support of excavation open", "Support of excavation cut & cover tunnel", "Open cut with slopes"})
        Me.CBX_SEC_TYPE.Location = New System.Drawing.Point(128, 125)
        Me.CBX_SEC_TYPE.Name = "CBX_SEC_TYPE"
        Me.CBX_SEC_TYPE.Size = New System.Drawing.Size(396, 21)
        Me.CBX_SEC_TYPE.TabIndex = 75
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(-3, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 16)
        Me.Label5.TabIndex = 71
        Me.Label5.Text = "These options apply to"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_SEC_STATIONS
        '
        Me.GRB_SEC_STATIONS.Controls.Add(Me.LAB_L3)
        Me.GRB_SEC_STATIONS.Controls.Add(Me.Label9)
        Me.GRB_SEC_STATIONS.Controls.Add(Me.TXT_SEC_STATION2)
        Me.GRB_SEC_STATIONS.Controls.Add(Me.LAB_L2)
        Me.GRB_SEC_STATIONS.Controls.Add(Me.Label7)
        Me.GRB_SEC_STATIONS.Controls.Add(Me.TXT_SEC_STATION1)
        Me.GRB_SEC_STATIONS.Location = New System.Drawing.Point(530, 50)
        Me.GRB_SEC_STATIONS.Name = "GRB_SEC_STATIONS"
        Me.GRB_SEC_STATIONS.Size = New System.Drawing.Size(262, 75)
        Me.GRB_SEC_STATIONS.TabIndex = 72
        Me.GRB_SEC_STATIONS.TabStop = False
        Me.GRB_SEC_STATIONS.Text = "Station Positions (along tunnel alignment)"
        Me.GRB_SEC_STATIONS.Visible = False
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(205, 47)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L3.TabIndex = 83
        Me.LAB_L3.Text = "%"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(19, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 16)
        Me.Label9.TabIndex = 82
        Me.Label9.Text = "Station 2"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SEC_STATION2
        '
        Me.TXT_SEC_STATION2.Location = New System.Drawing.Point(99, 45)
        Me.TXT_SEC_STATION2.Name = "TXT_SEC_STATION2"
        Me.TXT_SEC_STATION2.Size = New System.Drawing.Size(100, 20)
        Me.TXT_SEC_STATION2.TabIndex = 81
        Me.TXT_SEC_STATION2.Text = "15"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(205, 21)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L2.TabIndex = 80
        Me.LAB_L2.Text = "%"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(19, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 16)
        Me.Label7.TabIndex = 79
        Me.Label7.Text = "Station 1"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SEC_STATION1
        '
        Me.TXT_SEC_STATION1.Location = New System.Drawing.Point(99, 19)
        Me.TXT_SEC_STATION1.Name = "TXT_SEC_STATION1"
        Me.TXT_SEC_STATION1.Size = New System.Drawing.Size(100, 20)
        Me.TXT_SEC_STATION1.TabIndex = 78
        Me.TXT_SEC_STATION1.Text = "15"
        '
        'TXT_SEC_NAME
        '
        Me.TXT_SEC_NAME.Location = New System.Drawing.Point(128, 24)
        Me.TXT_SEC_NAME.Name = "TXT_SEC_NAME"
        Me.TXT_SEC_NAME.Size = New System.Drawing.Size(196, 20)
        Me.TXT_SEC_NAME.TabIndex = 73
        '
        'GRB_SECTS
        '
        Me.GRB_SECTS.Controls.Add(Me.LST_SEC)
        Me.GRB_SECTS.Controls.Add(Me.BTNNew)
        Me.GRB_SECTS.Controls.Add(Me.BTNdelete)
        Me.GRB_SECTS.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_SECTS.Location = New System.Drawing.Point(3, 3)
        Me.GRB_SECTS.Name = "GRB_SECTS"
        Me.GRB_SECTS.Size = New System.Drawing.Size(289, 608)
        Me.GRB_SECTS.TabIndex = 0
        Me.GRB_SECTS.TabStop = False
        Me.GRB_SECTS.Text = "2.4.1 Position Location"
        '
        'LST_SEC
        '
        Me.LST_SEC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_SEC.FormattingEnabled = True
        Me.LST_SEC.Location = New System.Drawing.Point(3, 16)
        Me.LST_SEC.Name = "LST_SEC"
        Me.LST_SEC.Size = New System.Drawing.Size(283, 533)
        Me.LST_SEC.TabIndex = 71
        '
        'BTNNew
        '
        Me.BTNNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTNNew.Id = "ab78820b-2d34-4dab-9d68-de19c007ae3a"
        Me.BTNNew.Location = New System.Drawing.Point(3, 549)
        Me.BTNNew.Name = "BTNNew"
        Me.BTNNew.Size = New System.Drawing.Size(283, 28)
        Me.BTNNew.TabIndex = 69
        Me.BTNNew.Text = "New"
        '
        'BTNdelete
        '
        Me.BTNdelete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTNdelete.Id = "d65aed85-925d-48a1-b84c-cfa57fc9f103"
        Me.BTNdelete.Location = New System.Drawing.Point(3, 577)
        Me.BTNdelete.Name = "BTNdelete"
        Me.BTNdelete.Size = New System.Drawing.Size(283, 28)
        Me.BTNdelete.TabIndex = 70
        Me.BTNdelete.Text = "Delete"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_SubwayLineEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1126, 761)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SubwayLineEditor"
        Me.ShowInTaskbar = False
        Me.Text = "Subway Line Editor"
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_YearsInService.ResumeLayout(False)
        Me.PAN_YearsInService.PerformLayout()
        Me.PAN_TUN_OPTS.ResumeLayout(False)
        Me.PAN_UTIL.ResumeLayout(False)
        Me.PAN_UTIL.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GRB_SubwayOp.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.DGV_XYZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GRB_VER.ResumeLayout(False)
        CType(Me.DGV_VER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DGV_STATIONS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.GRB_SEC_OPTS.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.PAN_SEC_SUPP_TYPE.ResumeLayout(False)
        Me.PAN_WALL_SEC.ResumeLayout(False)
        Me.PAN_TUNNEL_SEC.ResumeLayout(False)
        Me.PAN_TUNNEL_CLEAR.ResumeLayout(False)
        Me.PAN_TUNNEL_CLEAR.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GRB_SEC_STATIONS.ResumeLayout(False)
        Me.GRB_SEC_STATIONS.PerformLayout()
        Me.GRB_SECTS.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
