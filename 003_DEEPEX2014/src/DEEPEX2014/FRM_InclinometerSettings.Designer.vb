Namespace DEEPEX2014
Partial Class FRM_InclinometerSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_InclinometerSettings))
        Me.TXT_ZposDescribe = New System.Windows.Forms.TextBox()
        Me.TXT_YposDescribe = New System.Windows.Forms.TextBox()
        Me.TXT_XposDescribe = New System.Windows.Forms.TextBox()
        Me.TXT_Step = New System.Windows.Forms.TextBox()
        Me.TBX_Zpos = New System.Windows.Forms.TextBox()
        Me.TBX_Ypos = New System.Windows.Forms.TextBox()
        Me.TBX_InstDate = New System.Windows.Forms.TextBox()
        Me.TBX_InstDepth = New System.Windows.Forms.TextBox()
        Me.TBX_Xpos = New System.Windows.Forms.TextBox()
        Me.TBX_InstName = New System.Windows.Forms.TextBox()
        Me.TBX_InstAlpha = New System.Windows.Forms.TextBox()
        Me.LBL_InstLay1 = New System.Windows.Forms.Label()
        Me.LBL_Zpos = New System.Windows.Forms.Label()
        Me.TBX_InstId = New System.Windows.Forms.TextBox()
        Me.LBL_InstStatus = New System.Windows.Forms.Label()
        Me.LBL_Ypos = New System.Windows.Forms.Label()
        Me.LBL_InstDepth = New System.Windows.Forms.Label()
        Me.LBL_InstDate = New System.Windows.Forms.Label()
        Me.LBL_Xpos = New System.Windows.Forms.Label()
        Me.LBL_InstAlpha = New System.Windows.Forms.Label()
        Me.LBL_InstName = New System.Windows.Forms.Label()
        Me.LBL_InstType = New System.Windows.Forms.Label()
        Me.LBL_InstId = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_Process = New System.Windows.Forms.CheckBox()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.CHK_SumFromTop = New System.Windows.Forms.CheckBox()
        Me.LST_FileChoosen = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New Elegant.Ui.Label()
        Me.BTN_Color = New System.Windows.Forms.Button()
        Me.Label4 = New Elegant.Ui.Label()
        Me.CBX_Marker = New System.Windows.Forms.ComboBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PAN_Probes = New System.Windows.Forms.Panel()
        Me.BTN_PassProbeNow = New Elegant.Ui.Button()
        Me.Label6 = New Elegant.Ui.Label()
        Me.CBX_Probes = New System.Windows.Forms.ComboBox()
        Me.CHK_UseProbeFile = New System.Windows.Forms.CheckBox()
        Me.formFrameSkinner = New Elegant.Ui.FormFrameSkinner()
        Me.TXT_ProbeConstant = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CHK_HasSection = New System.Windows.Forms.CheckBox()
        Me.PAN_Section = New System.Windows.Forms.Panel()
        Me.CBX_WaterLevels = New System.Windows.Forms.ComboBox()
        Me.CBX_ExcLevels = New System.Windows.Forms.ComboBox()
        Me.TXT_Xrelative = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New Elegant.Ui.Label()
        Me.CBX_Sections = New System.Windows.Forms.ComboBox()
        Me.CBX_Brand = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PAN_BRAND = New System.Windows.Forms.Panel()
        Me.PAN_DATABASE = New System.Windows.Forms.Panel()
        Me.CHK_ABS_DATABASE = New System.Windows.Forms.CheckBox()
        Me.PAN_DB2 = New System.Windows.Forms.Panel()
        Me.TXT_DB_POINTER = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.BTN_DB_SELECT = New Elegant.Ui.Button()
        Me.TXT_DataBaseName = New System.Windows.Forms.TextBox()
        Me.CHK_ConnectedToDatabase = New System.Windows.Forms.CheckBox()
        Me.PAN_DATE_FORMAT = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.CBX_DateFormat = New System.Windows.Forms.ComboBox()
        Me.PAN_SISGEO_SEQ = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CBX_SisgeoSequence = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.L1 = New System.Windows.Forms.Label()
        Me.L2 = New System.Windows.Forms.Label()
        Me.L3 = New System.Windows.Forms.Label()
        Me.L4 = New System.Windows.Forms.Label()
        Me.L5 = New System.Windows.Forms.Label()
        Me.CBX_InstStatus = New System.Windows.Forms.ComboBox()
        Me.CBX_InstType = New System.Windows.Forms.ComboBox()
        Me.CHK_UseSpiralCorrection = New System.Windows.Forms.CheckBox()
        Me.Panel_Spiral = New System.Windows.Forms.Panel()
        Me.BTN_Spiral_Edit = New Elegant.Ui.Button()
        Me.Label10 = New Elegant.Ui.Label()
        Me.CBX_Spiral = New System.Windows.Forms.ComboBox()
        Me.CHK_UseRotated = New System.Windows.Forms.CheckBox()
        Me.PAN_ROT = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_RotatedAlpha = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabControl1 = New Elegant.Ui.TabControl()
        Me.TabPage4 = New Elegant.Ui.TabPage()
        Me.CBX_MarkerSize = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CHK_UseZeroPoint = New System.Windows.Forms.CheckBox()
        Me.CHK_ReportDepths = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New Elegant.Ui.TabPage()
        Me.PAN_BASE_READ = New System.Windows.Forms.Panel()
        Me.Label17 = New Elegant.Ui.Label()
        Me.CBX_BASE_READ = New System.Windows.Forms.ComboBox()
        Me.CHK_UseCustomBaseReading = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New Elegant.Ui.TabPage()
        Me.TabPage2 = New Elegant.Ui.TabPage()
        Me.PAN_Transpose = New System.Windows.Forms.Panel()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_TransposeB = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_TransposeA = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CHK_TransposeBase = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New Elegant.Ui.TabPage()
        Me.PAN_TransposeCorrections = New System.Windows.Forms.Panel()
        Me.BTN_TranposeEdit = New Elegant.Ui.Button()
        Me.Label13 = New Elegant.Ui.Label()
        Me.CBX_TransposeIndex = New System.Windows.Forms.ComboBox()
        Me.CHK_UseTransposeCorrection = New System.Windows.Forms.CheckBox()
        Me.Tab_Graph = New Elegant.Ui.TabPage()
        Me.CBX_FontLegend = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CBX_Font = New System.Windows.Forms.ComboBox()
        Me.PAN_CustomELEV = New System.Windows.Forms.Panel()
        Me.BTN_GETELS = New System.Windows.Forms.Button()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_CustomBottomEL = New System.Windows.Forms.TextBox()
        Me.TXT_CustomTopEL = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CHK_UseCustomElev = New System.Windows.Forms.CheckBox()
        Me.PAN_AxisScale = New System.Windows.Forms.Panel()
        Me.LAB_DX6 = New System.Windows.Forms.Label()
        Me.LAB_DX5 = New System.Windows.Forms.Label()
        Me.TXT_MajorUnit = New System.Windows.Forms.TextBox()
        Me.TXT_MinorUnit = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LAB_DX4 = New System.Windows.Forms.Label()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.TXT_Xmax = New System.Windows.Forms.TextBox()
        Me.TXT_xMin = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CHK_CustomX = New System.Windows.Forms.CheckBox()
        Me.TabPage6 = New Elegant.Ui.TabPage()
        Me.CHK_UseDifferentElevations = New System.Windows.Forms.CheckBox()
        Me.PAN_AdditionalCasing = New System.Windows.Forms.Panel()
        Me.CBX_DepthType_Dif = New System.Windows.Forms.ComboBox()
        Me.Label20 = New Elegant.Ui.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TAB_DIR = New Elegant.Ui.TabPage()
        Me.PAN_SISGEO_DIR = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New Elegant.Ui.Label()
        Me.Label24 = New Elegant.Ui.Label()
        Me.CBX_DIR_B = New System.Windows.Forms.ComboBox()
        Me.CBX_DIR_A = New System.Windows.Forms.ComboBox()
        Me.TabPage7 = New Elegant.Ui.TabPage()
        Me.BTN_WarningLevels = New Elegant.Ui.Button()
        Me.CHK_UseCustomWarning = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TXT_LAT = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TXT_Longitude = New System.Windows.Forms.TextBox()
        Me.PAN_NOTE = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_QuickDescribe = New System.Windows.Forms.TextBox()
        Me.CHK_ShowDecribe = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CHK_IsHorizontal = New System.Windows.Forms.CheckBox()
        Me.Button1 = New Elegant.Ui.Button()
        Me.CNTM_Probe = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Geokon20000ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sisgeo20000ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Geosense20000ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDB = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CBX_DUX_FORMAT = New System.Windows.Forms.ComboBox()
        Me.Panel2.SuspendLayout()
        Me.PAN_Probes.SuspendLayout()
        Me.PAN_Section.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_BRAND.SuspendLayout()
        Me.PAN_DATABASE.SuspendLayout()
        Me.PAN_DB2.SuspendLayout()
        Me.PAN_DATE_FORMAT.SuspendLayout()
        Me.PAN_SISGEO_SEQ.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel_Spiral.SuspendLayout()
        Me.PAN_ROT.SuspendLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.PAN_BASE_READ.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.PAN_Transpose.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.PAN_TransposeCorrections.SuspendLayout()
        Me.Tab_Graph.SuspendLayout()
        Me.PAN_CustomELEV.SuspendLayout()
        Me.PAN_AxisScale.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.PAN_AdditionalCasing.SuspendLayout()
        Me.TAB_DIR.SuspendLayout()
        Me.PAN_SISGEO_DIR.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_NOTE.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.CNTM_Probe.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXT_ZposDescribe
        '
        Me.TXT_ZposDescribe.BackColor = System.Drawing.Color.White
        Me.TXT_ZposDescribe.Location = New System.Drawing.Point(275, 39)
        Me.TXT_ZposDescribe.Name = "TXT_ZposDescribe"
        Me.TXT_ZposDescribe.Size = New System.Drawing.Size(287, 20)
        Me.TXT_ZposDescribe.TabIndex = 47
        '
        'TXT_YposDescribe
        '
        Me.TXT_YposDescribe.BackColor = System.Drawing.Color.White
        Me.TXT_YposDescribe.Enabled = False
        Me.TXT_YposDescribe.Location = New System.Drawing.Point(1057, 115)
        Me.TXT_YposDescribe.Name = "TXT_YposDescribe"
        Me.TXT_YposDescribe.Size = New System.Drawing.Size(133, 20)
        Me.TXT_YposDescribe.TabIndex = 48
        '
        'TXT_XposDescribe
        '
        Me.TXT_XposDescribe.BackColor = System.Drawing.Color.White
        Me.TXT_XposDescribe.Enabled = False
        Me.TXT_XposDescribe.Location = New System.Drawing.Point(1057, 152)
        Me.TXT_XposDescribe.Name = "TXT_XposDescribe"
        Me.TXT_XposDescribe.Size = New System.Drawing.Size(128, 20)
        Me.TXT_XposDescribe.TabIndex = 45
        '
        'TXT_Step
        '
        Me.TXT_Step.BackColor = System.Drawing.Color.White
        Me.TXT_Step.Location = New System.Drawing.Point(99, 226)
        Me.TXT_Step.Name = "TXT_Step"
        Me.TXT_Step.Size = New System.Drawing.Size(89, 20)
        Me.TXT_Step.TabIndex = 36
        Me.TXT_Step.Text = "0"
        '
        'TBX_Zpos
        '
        Me.TBX_Zpos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_Zpos.Location = New System.Drawing.Point(101, 15)
        Me.TBX_Zpos.Name = "TBX_Zpos"
        Me.TBX_Zpos.Size = New System.Drawing.Size(88, 20)
        Me.TBX_Zpos.TabIndex = 37
        Me.TBX_Zpos.Text = "zpos"
        '
        'TBX_Ypos
        '
        Me.TBX_Ypos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_Ypos.Location = New System.Drawing.Point(452, 14)
        Me.TBX_Ypos.Name = "TBX_Ypos"
        Me.TBX_Ypos.Size = New System.Drawing.Size(88, 20)
        Me.TBX_Ypos.TabIndex = 42
        Me.TBX_Ypos.Text = "ypos"
        '
        'TBX_InstDate
        '
        Me.TBX_InstDate.BackColor = System.Drawing.Color.White
        Me.TBX_InstDate.Location = New System.Drawing.Point(100, 69)
        Me.TBX_InstDate.Name = "TBX_InstDate"
        Me.TBX_InstDate.Size = New System.Drawing.Size(100, 20)
        Me.TBX_InstDate.TabIndex = 43
        Me.TBX_InstDate.Text = "Installation date"
        '
        'TBX_InstDepth
        '
        Me.TBX_InstDepth.BackColor = System.Drawing.Color.White
        Me.TBX_InstDepth.Location = New System.Drawing.Point(99, 200)
        Me.TBX_InstDepth.Name = "TBX_InstDepth"
        Me.TBX_InstDepth.Size = New System.Drawing.Size(89, 20)
        Me.TBX_InstDepth.TabIndex = 39
        Me.TBX_InstDepth.Text = "0"
        '
        'TBX_Xpos
        '
        Me.TBX_Xpos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_Xpos.Location = New System.Drawing.Point(277, 15)
        Me.TBX_Xpos.Name = "TBX_Xpos"
        Me.TBX_Xpos.Size = New System.Drawing.Size(88, 20)
        Me.TBX_Xpos.TabIndex = 40
        Me.TBX_Xpos.Text = "xpos"
        '
        'TBX_InstName
        '
        Me.TBX_InstName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_InstName.Location = New System.Drawing.Point(99, 43)
        Me.TBX_InstName.Name = "TBX_InstName"
        Me.TBX_InstName.Size = New System.Drawing.Size(100, 20)
        Me.TBX_InstName.TabIndex = 41
        Me.TBX_InstName.Text = "Inst Name"
        '
        'TBX_InstAlpha
        '
        Me.TBX_InstAlpha.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_InstAlpha.Location = New System.Drawing.Point(100, 174)
        Me.TBX_InstAlpha.Name = "TBX_InstAlpha"
        Me.TBX_InstAlpha.Size = New System.Drawing.Size(71, 20)
        Me.TBX_InstAlpha.TabIndex = 28
        Me.TBX_InstAlpha.Text = "0"
        '
        'LBL_InstLay1
        '
        Me.LBL_InstLay1.Location = New System.Drawing.Point(23, 226)
        Me.LBL_InstLay1.Name = "LBL_InstLay1"
        Me.LBL_InstLay1.Size = New System.Drawing.Size(70, 16)
        Me.LBL_InstLay1.TabIndex = 23
        Me.LBL_InstLay1.Text = "Step"
        Me.LBL_InstLay1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_Zpos
        '
        Me.LBL_Zpos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Zpos.Location = New System.Drawing.Point(10, 16)
        Me.LBL_Zpos.Name = "LBL_Zpos"
        Me.LBL_Zpos.Size = New System.Drawing.Size(85, 16)
        Me.LBL_Zpos.TabIndex = 24
        Me.LBL_Zpos.Text = "Elevation"
        Me.LBL_Zpos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBX_InstId
        '
        Me.TBX_InstId.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_InstId.Location = New System.Drawing.Point(100, 17)
        Me.TBX_InstId.Name = "TBX_InstId"
        Me.TBX_InstId.Size = New System.Drawing.Size(100, 20)
        Me.TBX_InstId.TabIndex = 30
        Me.TBX_InstId.Text = "0"
        '
        'LBL_InstStatus
        '
        Me.LBL_InstStatus.Location = New System.Drawing.Point(14, 97)
        Me.LBL_InstStatus.Name = "LBL_InstStatus"
        Me.LBL_InstStatus.Size = New System.Drawing.Size(83, 17)
        Me.LBL_InstStatus.TabIndex = 27
        Me.LBL_InstStatus.Text = "Status"
        Me.LBL_InstStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_Ypos
        '
        Me.LBL_Ypos.Location = New System.Drawing.Point(411, 17)
        Me.LBL_Ypos.Name = "LBL_Ypos"
        Me.LBL_Ypos.Size = New System.Drawing.Size(39, 17)
        Me.LBL_Ypos.TabIndex = 19
        Me.LBL_Ypos.Text = "Y"
        Me.LBL_Ypos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstDepth
        '
        Me.LBL_InstDepth.Location = New System.Drawing.Point(13, 200)
        Me.LBL_InstDepth.Name = "LBL_InstDepth"
        Me.LBL_InstDepth.Size = New System.Drawing.Size(83, 16)
        Me.LBL_InstDepth.TabIndex = 15
        Me.LBL_InstDepth.Text = "Depth"
        Me.LBL_InstDepth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstDate
        '
        Me.LBL_InstDate.Location = New System.Drawing.Point(8, 71)
        Me.LBL_InstDate.Name = "LBL_InstDate"
        Me.LBL_InstDate.Size = New System.Drawing.Size(87, 18)
        Me.LBL_InstDate.TabIndex = 20
        Me.LBL_InstDate.Text = "Date"
        Me.LBL_InstDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_Xpos
        '
        Me.LBL_Xpos.Location = New System.Drawing.Point(228, 14)
        Me.LBL_Xpos.Name = "LBL_Xpos"
        Me.LBL_Xpos.Size = New System.Drawing.Size(46, 20)
        Me.LBL_Xpos.TabIndex = 14
        Me.LBL_Xpos.Text = "X"
        Me.LBL_Xpos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstAlpha
        '
        Me.LBL_InstAlpha.Location = New System.Drawing.Point(17, 176)
        Me.LBL_InstAlpha.Name = "LBL_InstAlpha"
        Me.LBL_InstAlpha.Size = New System.Drawing.Size(78, 16)
        Me.LBL_InstAlpha.TabIndex = 11
        Me.LBL_InstAlpha.Text = "Alpha"
        Me.LBL_InstAlpha.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstName
        '
        Me.LBL_InstName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_InstName.Location = New System.Drawing.Point(14, 44)
        Me.LBL_InstName.Name = "LBL_InstName"
        Me.LBL_InstName.Size = New System.Drawing.Size(79, 17)
        Me.LBL_InstName.TabIndex = 17
        Me.LBL_InstName.Text = "Name"
        Me.LBL_InstName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstType
        '
        Me.LBL_InstType.Location = New System.Drawing.Point(16, 122)
        Me.LBL_InstType.Name = "LBL_InstType"
        Me.LBL_InstType.Size = New System.Drawing.Size(77, 19)
        Me.LBL_InstType.TabIndex = 10
        Me.LBL_InstType.Text = "Type"
        Me.LBL_InstType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstId
        '
        Me.LBL_InstId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_InstId.Location = New System.Drawing.Point(9, 18)
        Me.LBL_InstId.Name = "LBL_InstId"
        Me.LBL_InstId.Size = New System.Drawing.Size(85, 17)
        Me.LBL_InstId.TabIndex = 12
        Me.LBL_InstId.Text = "Inst ID"
        Me.LBL_InstId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_Process)
        Me.Panel2.Controls.Add(Me.BTN_Cancel)
        Me.Panel2.Controls.Add(Me.BTN_Ok)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 575)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(685, 33)
        Me.Panel2.TabIndex = 56
        '
        'CHK_Process
        '
        Me.CHK_Process.AutoSize = True
        Me.CHK_Process.Location = New System.Drawing.Point(18, 6)
        Me.CHK_Process.Name = "CHK_Process"
        Me.CHK_Process.Size = New System.Drawing.Size(202, 17)
        Me.CHK_Process.TabIndex = 3
        Me.CHK_Process.Text = "Process dates after closing the dialog"
        Me.CHK_Process.UseVisualStyleBackColor = True
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Id = "5a259d0b-013e-480a-99c3-20f6b9499c21"
        Me.BTN_Cancel.Location = New System.Drawing.Point(589, 3)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Id = "f7d30582-6d92-4fb0-8625-d6f8e8827158"
        Me.BTN_Ok.Location = New System.Drawing.Point(509, 2)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Ok.TabIndex = 0
        Me.BTN_Ok.Text = "OK"
        '
        'CHK_SumFromTop
        '
        Me.CHK_SumFromTop.AutoSize = True
        Me.CHK_SumFromTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SumFromTop.Location = New System.Drawing.Point(3, 142)
        Me.CHK_SumFromTop.Name = "CHK_SumFromTop"
        Me.CHK_SumFromTop.Size = New System.Drawing.Size(401, 17)
        Me.CHK_SumFromTop.TabIndex = 2
        Me.CHK_SumFromTop.Text = "Sum displacements from top"
        Me.CHK_SumFromTop.UseVisualStyleBackColor = True
        '
        'LST_FileChoosen
        '
        Me.LST_FileChoosen.FormattingEnabled = True
        Me.LST_FileChoosen.HorizontalScrollbar = True
        Me.LST_FileChoosen.Location = New System.Drawing.Point(1145, 153)
        Me.LST_FileChoosen.Name = "LST_FileChoosen"
        Me.LST_FileChoosen.ScrollAlwaysVisible = True
        Me.LST_FileChoosen.Size = New System.Drawing.Size(309, 82)
        Me.LST_FileChoosen.TabIndex = 55
        Me.LST_FileChoosen.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(41, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(233, 19)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Description"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 21)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Line color"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_Color
        '
        Me.BTN_Color.Location = New System.Drawing.Point(100, 30)
        Me.BTN_Color.Name = "BTN_Color"
        Me.BTN_Color.Size = New System.Drawing.Size(99, 23)
        Me.BTN_Color.TabIndex = 61
        Me.BTN_Color.Text = "Color"
        Me.BTN_Color.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 21)
        Me.Label4.TabIndex = 60
        Me.Label4.Text = "Marker style"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Marker
        '
        Me.CBX_Marker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Marker.FormattingEnabled = True
        Me.CBX_Marker.Items.AddRange(New Object() {"Square", "Diamond", "Triangle", "Circle", "XCross", "TriangleDown", "Plus", "Star", "HDash", "VDash"})
        Me.CBX_Marker.Location = New System.Drawing.Point(100, 3)
        Me.CBX_Marker.Name = "CBX_Marker"
        Me.CBX_Marker.Size = New System.Drawing.Size(98, 21)
        Me.CBX_Marker.TabIndex = 59
        '
        'ColorDialog1
        '
        Me.ColorDialog1.FullOpen = True
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 16)
        Me.Label5.TabIndex = 63
        Me.Label5.Text = "Brand"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_Probes
        '
        Me.PAN_Probes.Controls.Add(Me.BTN_PassProbeNow)
        Me.PAN_Probes.Controls.Add(Me.Label6)
        Me.PAN_Probes.Controls.Add(Me.CBX_Probes)
        Me.PAN_Probes.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Probes.Location = New System.Drawing.Point(3, 176)
        Me.PAN_Probes.Name = "PAN_Probes"
        Me.PAN_Probes.Size = New System.Drawing.Size(401, 31)
        Me.PAN_Probes.TabIndex = 65
        Me.PAN_Probes.Visible = False
        '
        'BTN_PassProbeNow
        '
        Me.BTN_PassProbeNow.Id = "702d0c9a-3f03-40fb-94b1-ba64e2680f14"
        Me.BTN_PassProbeNow.Location = New System.Drawing.Point(229, 2)
        Me.BTN_PassProbeNow.Name = "BTN_PassProbeNow"
        Me.BTN_PassProbeNow.Size = New System.Drawing.Size(120, 22)
        Me.BTN_PassProbeNow.TabIndex = 62
        Me.BTN_PassProbeNow.Text = "Pass probe data now"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 21)
        Me.Label6.TabIndex = 61
        Me.Label6.Text = "Select probe"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Probes
        '
        Me.CBX_Probes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Probes.FormattingEnabled = True
        Me.CBX_Probes.Location = New System.Drawing.Point(86, 3)
        Me.CBX_Probes.Name = "CBX_Probes"
        Me.CBX_Probes.Size = New System.Drawing.Size(133, 21)
        Me.CBX_Probes.TabIndex = 0
        '
        'CHK_UseProbeFile
        '
        Me.CHK_UseProbeFile.AutoSize = True
        Me.CHK_UseProbeFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseProbeFile.Location = New System.Drawing.Point(3, 159)
        Me.CHK_UseProbeFile.Name = "CHK_UseProbeFile"
        Me.CHK_UseProbeFile.Size = New System.Drawing.Size(401, 17)
        Me.CHK_UseProbeFile.TabIndex = 66
        Me.CHK_UseProbeFile.Tag = ""
        Me.CHK_UseProbeFile.Text = "Use custom probe file"
        Me.CHK_UseProbeFile.UseVisualStyleBackColor = True
        '
        'formFrameSkinner
        '
        Me.formFrameSkinner.Form = Me
        '
        'TXT_ProbeConstant
        '
        Me.TXT_ProbeConstant.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_ProbeConstant.Location = New System.Drawing.Point(100, 148)
        Me.TXT_ProbeConstant.Name = "TXT_ProbeConstant"
        Me.TXT_ProbeConstant.Size = New System.Drawing.Size(98, 20)
        Me.TXT_ProbeConstant.TabIndex = 68
        Me.TXT_ProbeConstant.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(11, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 27)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "Probe constant"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_HasSection
        '
        Me.CHK_HasSection.AutoSize = True
        Me.CHK_HasSection.Location = New System.Drawing.Point(6, 16)
        Me.CHK_HasSection.Name = "CHK_HasSection"
        Me.CHK_HasSection.Size = New System.Drawing.Size(183, 17)
        Me.CHK_HasSection.TabIndex = 70
        Me.CHK_HasSection.Tag = ""
        Me.CHK_HasSection.Text = "Use a cross section in the reports"
        Me.CHK_HasSection.UseVisualStyleBackColor = True
        '
        'PAN_Section
        '
        Me.PAN_Section.Controls.Add(Me.CBX_WaterLevels)
        Me.PAN_Section.Controls.Add(Me.CBX_ExcLevels)
        Me.PAN_Section.Controls.Add(Me.TXT_Xrelative)
        Me.PAN_Section.Controls.Add(Me.Label2)
        Me.PAN_Section.Controls.Add(Me.Label8)
        Me.PAN_Section.Controls.Add(Me.CBX_Sections)
        Me.PAN_Section.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Section.Location = New System.Drawing.Point(3, 33)
        Me.PAN_Section.Name = "PAN_Section"
        Me.PAN_Section.Size = New System.Drawing.Size(401, 81)
        Me.PAN_Section.TabIndex = 69
        Me.PAN_Section.Visible = False
        '
        'CBX_WaterLevels
        '
        Me.CBX_WaterLevels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WaterLevels.FormattingEnabled = True
        Me.CBX_WaterLevels.Items.AddRange(New Object() {"Do not plot water on time graphs", "Plot left side water level", "Plot right side water level", "Plot depth to water"})
        Me.CBX_WaterLevels.Location = New System.Drawing.Point(176, 54)
        Me.CBX_WaterLevels.Name = "CBX_WaterLevels"
        Me.CBX_WaterLevels.Size = New System.Drawing.Size(163, 21)
        Me.CBX_WaterLevels.TabIndex = 65
        '
        'CBX_ExcLevels
        '
        Me.CBX_ExcLevels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ExcLevels.FormattingEnabled = True
        Me.CBX_ExcLevels.Items.AddRange(New Object() {"Do not plot excavation on time graphs", "Plot left side elevation", "Plot right side elevation", "Plot excavation depths"})
        Me.CBX_ExcLevels.Location = New System.Drawing.Point(3, 54)
        Me.CBX_ExcLevels.Name = "CBX_ExcLevels"
        Me.CBX_ExcLevels.Size = New System.Drawing.Size(163, 21)
        Me.CBX_ExcLevels.TabIndex = 64
        '
        'TXT_Xrelative
        '
        Me.TXT_Xrelative.BackColor = System.Drawing.Color.White
        Me.TXT_Xrelative.Location = New System.Drawing.Point(242, 27)
        Me.TXT_Xrelative.Name = "TXT_Xrelative"
        Me.TXT_Xrelative.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Xrelative.TabIndex = 63
        Me.TXT_Xrelative.Text = "0"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(140, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 20)
        Me.Label2.TabIndex = 62
        Me.Label2.Text = "Relative x location"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(27, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(143, 21)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Select cross-section"
        Me.Label8.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Sections
        '
        Me.CBX_Sections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Sections.FormattingEnabled = True
        Me.CBX_Sections.Location = New System.Drawing.Point(173, 1)
        Me.CBX_Sections.Name = "CBX_Sections"
        Me.CBX_Sections.Size = New System.Drawing.Size(180, 21)
        Me.CBX_Sections.TabIndex = 0
        '
        'CBX_Brand
        '
        Me.CBX_Brand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Brand.FormattingEnabled = True
        Me.CBX_Brand.Items.AddRange(New Object() {"Not selected", "DigiTilt", "Encardio", "Geokon", "ITMsoil", "RST Digital", "Sinco", "Sisgeo (2012+ Format)", "Sisgeo (Older format)", "OTR", "Automatic MM/dd/yyyy", "Tecnopenta", "DigitTilt .dux files", "Geosense", "Slope Indicator", "Sisgeo XML"})
        Me.CBX_Brand.Location = New System.Drawing.Point(86, 0)
        Me.CBX_Brand.Name = "CBX_Brand"
        Me.CBX_Brand.Size = New System.Drawing.Size(203, 21)
        Me.CBX_Brand.TabIndex = 71
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.CBX_DUX_FORMAT)
        Me.GroupBox1.Controls.Add(Me.PAN_Probes)
        Me.GroupBox1.Controls.Add(Me.CHK_UseProbeFile)
        Me.GroupBox1.Controls.Add(Me.CHK_SumFromTop)
        Me.GroupBox1.Controls.Add(Me.PAN_BRAND)
        Me.GroupBox1.Location = New System.Drawing.Point(275, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(407, 204)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2. Specify Inclinometer brand or configuration file"
        '
        'PAN_BRAND
        '
        Me.PAN_BRAND.Controls.Add(Me.PAN_DATABASE)
        Me.PAN_BRAND.Controls.Add(Me.PAN_DATE_FORMAT)
        Me.PAN_BRAND.Controls.Add(Me.PAN_SISGEO_SEQ)
        Me.PAN_BRAND.Controls.Add(Me.Label5)
        Me.PAN_BRAND.Controls.Add(Me.CBX_Brand)
        Me.PAN_BRAND.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_BRAND.Location = New System.Drawing.Point(3, 16)
        Me.PAN_BRAND.Name = "PAN_BRAND"
        Me.PAN_BRAND.Size = New System.Drawing.Size(401, 126)
        Me.PAN_BRAND.TabIndex = 73
        '
        'PAN_DATABASE
        '
        Me.PAN_DATABASE.Controls.Add(Me.CHK_ABS_DATABASE)
        Me.PAN_DATABASE.Controls.Add(Me.PAN_DB2)
        Me.PAN_DATABASE.Controls.Add(Me.CHK_ConnectedToDatabase)
        Me.PAN_DATABASE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_DATABASE.Location = New System.Drawing.Point(0, 24)
        Me.PAN_DATABASE.Name = "PAN_DATABASE"
        Me.PAN_DATABASE.Size = New System.Drawing.Size(401, 42)
        Me.PAN_DATABASE.TabIndex = 75
        Me.PAN_DATABASE.Visible = False
        '
        'CHK_ABS_DATABASE
        '
        Me.CHK_ABS_DATABASE.Location = New System.Drawing.Point(3, 20)
        Me.CHK_ABS_DATABASE.Name = "CHK_ABS_DATABASE"
        Me.CHK_ABS_DATABASE.Size = New System.Drawing.Size(142, 22)
        Me.CHK_ABS_DATABASE.TabIndex = 33
        Me.CHK_ABS_DATABASE.Text = "Use absolute file path"
        Me.CHK_ABS_DATABASE.UseVisualStyleBackColor = True
        Me.CHK_ABS_DATABASE.Visible = False
        '
        'PAN_DB2
        '
        Me.PAN_DB2.Controls.Add(Me.TXT_DB_POINTER)
        Me.PAN_DB2.Controls.Add(Me.Label34)
        Me.PAN_DB2.Controls.Add(Me.BTN_DB_SELECT)
        Me.PAN_DB2.Controls.Add(Me.TXT_DataBaseName)
        Me.PAN_DB2.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_DB2.Location = New System.Drawing.Point(151, 0)
        Me.PAN_DB2.Name = "PAN_DB2"
        Me.PAN_DB2.Size = New System.Drawing.Size(250, 42)
        Me.PAN_DB2.TabIndex = 32
        Me.PAN_DB2.Visible = False
        '
        'TXT_DB_POINTER
        '
        Me.TXT_DB_POINTER.BackColor = System.Drawing.Color.White
        Me.TXT_DB_POINTER.Location = New System.Drawing.Point(143, 22)
        Me.TXT_DB_POINTER.Name = "TXT_DB_POINTER"
        Me.TXT_DB_POINTER.Size = New System.Drawing.Size(48, 20)
        Me.TXT_DB_POINTER.TabIndex = 64
        Me.TXT_DB_POINTER.Text = "0"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(56, 23)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(85, 17)
        Me.Label34.TabIndex = 33
        Me.Label34.Text = "Pointer"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_DB_SELECT
        '
        Me.BTN_DB_SELECT.Id = "f76e0a56-80fb-4284-b1f9-b2e4d01c3556"
        Me.BTN_DB_SELECT.Location = New System.Drawing.Point(193, 2)
        Me.BTN_DB_SELECT.Name = "BTN_DB_SELECT"
        Me.BTN_DB_SELECT.Size = New System.Drawing.Size(35, 20)
        Me.BTN_DB_SELECT.TabIndex = 32
        Me.BTN_DB_SELECT.Text = "..."
        '
        'TXT_DataBaseName
        '
        Me.TXT_DataBaseName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_DataBaseName.Enabled = False
        Me.TXT_DataBaseName.Location = New System.Drawing.Point(21, 2)
        Me.TXT_DataBaseName.Name = "TXT_DataBaseName"
        Me.TXT_DataBaseName.Size = New System.Drawing.Size(170, 20)
        Me.TXT_DataBaseName.TabIndex = 31
        Me.TXT_DataBaseName.Text = "0"
        '
        'CHK_ConnectedToDatabase
        '
        Me.CHK_ConnectedToDatabase.Location = New System.Drawing.Point(3, 2)
        Me.CHK_ConnectedToDatabase.Name = "CHK_ConnectedToDatabase"
        Me.CHK_ConnectedToDatabase.Size = New System.Drawing.Size(142, 15)
        Me.CHK_ConnectedToDatabase.TabIndex = 0
        Me.CHK_ConnectedToDatabase.Text = "Connected to database"
        Me.CHK_ConnectedToDatabase.UseVisualStyleBackColor = True
        '
        'PAN_DATE_FORMAT
        '
        Me.PAN_DATE_FORMAT.Controls.Add(Me.Label28)
        Me.PAN_DATE_FORMAT.Controls.Add(Me.CBX_DateFormat)
        Me.PAN_DATE_FORMAT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_DATE_FORMAT.Location = New System.Drawing.Point(0, 66)
        Me.PAN_DATE_FORMAT.Margin = New System.Windows.Forms.Padding(2)
        Me.PAN_DATE_FORMAT.Name = "PAN_DATE_FORMAT"
        Me.PAN_DATE_FORMAT.Size = New System.Drawing.Size(401, 20)
        Me.PAN_DATE_FORMAT.TabIndex = 74
        Me.PAN_DATE_FORMAT.Visible = False
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(69, 2)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(145, 20)
        Me.Label28.TabIndex = 75
        Me.Label28.Text = "Date format"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DateFormat
        '
        Me.CBX_DateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DateFormat.FormattingEnabled = True
        Me.CBX_DateFormat.Items.AddRange(New Object() {"US (MM/DD/YYYY)", "EU (DD/MM/YYYY)"})
        Me.CBX_DateFormat.Location = New System.Drawing.Point(224, 2)
        Me.CBX_DateFormat.Name = "CBX_DateFormat"
        Me.CBX_DateFormat.Size = New System.Drawing.Size(118, 21)
        Me.CBX_DateFormat.TabIndex = 74
        '
        'PAN_SISGEO_SEQ
        '
        Me.PAN_SISGEO_SEQ.Controls.Add(Me.Label23)
        Me.PAN_SISGEO_SEQ.Controls.Add(Me.CBX_SisgeoSequence)
        Me.PAN_SISGEO_SEQ.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SISGEO_SEQ.Location = New System.Drawing.Point(0, 86)
        Me.PAN_SISGEO_SEQ.Name = "PAN_SISGEO_SEQ"
        Me.PAN_SISGEO_SEQ.Size = New System.Drawing.Size(401, 40)
        Me.PAN_SISGEO_SEQ.TabIndex = 73
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(3, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(216, 39)
        Me.Label23.TabIndex = 73
        Me.Label23.Text = "Reading sequence for 4 data points." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A1A3B1B3A2A4B2B4 use specified set."
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SisgeoSequence
        '
        Me.CBX_SisgeoSequence.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SisgeoSequence.FormattingEnabled = True
        Me.CBX_SisgeoSequence.Items.AddRange(New Object() {"A1A3A2A4", "A1A3B1B3", "A2A4B2B4", "B1B3B2B4"})
        Me.CBX_SisgeoSequence.Location = New System.Drawing.Point(222, 8)
        Me.CBX_SisgeoSequence.Name = "CBX_SisgeoSequence"
        Me.CBX_SisgeoSequence.Size = New System.Drawing.Size(120, 21)
        Me.CBX_SisgeoSequence.TabIndex = 72
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.CHK_HasSection)
        Me.GroupBox2.Controls.Add(Me.PAN_Section)
        Me.GroupBox2.Location = New System.Drawing.Point(272, 214)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(407, 117)
        Me.GroupBox2.TabIndex = 73
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "3. Cross-section options for plotting (optional)"
        '
        'L1
        '
        Me.L1.AutoSize = True
        Me.L1.Location = New System.Drawing.Point(190, 204)
        Me.L1.Name = "L1"
        Me.L1.Size = New System.Drawing.Size(9, 13)
        Me.L1.TabIndex = 74
        Me.L1.Text = "l"
        '
        'L2
        '
        Me.L2.AutoSize = True
        Me.L2.Location = New System.Drawing.Point(190, 229)
        Me.L2.Name = "L2"
        Me.L2.Size = New System.Drawing.Size(9, 13)
        Me.L2.TabIndex = 75
        Me.L2.Text = "l"
        '
        'L3
        '
        Me.L3.AutoSize = True
        Me.L3.Location = New System.Drawing.Point(368, 18)
        Me.L3.Name = "L3"
        Me.L3.Size = New System.Drawing.Size(9, 13)
        Me.L3.TabIndex = 76
        Me.L3.Text = "l"
        '
        'L4
        '
        Me.L4.AutoSize = True
        Me.L4.Location = New System.Drawing.Point(543, 17)
        Me.L4.Name = "L4"
        Me.L4.Size = New System.Drawing.Size(9, 13)
        Me.L4.TabIndex = 77
        Me.L4.Text = "l"
        '
        'L5
        '
        Me.L5.AutoSize = True
        Me.L5.Location = New System.Drawing.Point(192, 18)
        Me.L5.Name = "L5"
        Me.L5.Size = New System.Drawing.Size(9, 13)
        Me.L5.TabIndex = 78
        Me.L5.Text = "l"
        '
        'CBX_InstStatus
        '
        Me.CBX_InstStatus.FormattingEnabled = True
        Me.CBX_InstStatus.Items.AddRange(New Object() {"Active", "Abandoned", "Destroyed"})
        Me.CBX_InstStatus.Location = New System.Drawing.Point(99, 95)
        Me.CBX_InstStatus.Name = "CBX_InstStatus"
        Me.CBX_InstStatus.Size = New System.Drawing.Size(100, 21)
        Me.CBX_InstStatus.TabIndex = 79
        '
        'CBX_InstType
        '
        Me.CBX_InstType.FormattingEnabled = True
        Me.CBX_InstType.Items.AddRange(New Object() {"Soil", "Pile", "Wall", "In slope", "Other", "Diaphragm wall", "Secant pile wall", "Tangent pile wall"})
        Me.CBX_InstType.Location = New System.Drawing.Point(99, 121)
        Me.CBX_InstType.Name = "CBX_InstType"
        Me.CBX_InstType.Size = New System.Drawing.Size(99, 21)
        Me.CBX_InstType.TabIndex = 80
        '
        'CHK_UseSpiralCorrection
        '
        Me.CHK_UseSpiralCorrection.AutoSize = True
        Me.CHK_UseSpiralCorrection.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseSpiralCorrection.Location = New System.Drawing.Point(6, 3)
        Me.CHK_UseSpiralCorrection.Name = "CHK_UseSpiralCorrection"
        Me.CHK_UseSpiralCorrection.Size = New System.Drawing.Size(122, 17)
        Me.CHK_UseSpiralCorrection.TabIndex = 71
        Me.CHK_UseSpiralCorrection.Tag = ""
        Me.CHK_UseSpiralCorrection.Text = "Use spiral correction"
        Me.CHK_UseSpiralCorrection.UseVisualStyleBackColor = False
        '
        'Panel_Spiral
        '
        Me.Panel_Spiral.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Spiral.Controls.Add(Me.BTN_Spiral_Edit)
        Me.Panel_Spiral.Controls.Add(Me.Label10)
        Me.Panel_Spiral.Controls.Add(Me.CBX_Spiral)
        Me.Panel_Spiral.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Spiral.Location = New System.Drawing.Point(0, 23)
        Me.Panel_Spiral.Name = "Panel_Spiral"
        Me.Panel_Spiral.Size = New System.Drawing.Size(649, 56)
        Me.Panel_Spiral.TabIndex = 70
        Me.Panel_Spiral.Visible = False
        '
        'BTN_Spiral_Edit
        '
        Me.BTN_Spiral_Edit.Id = "0ba0e913-70e1-49dc-81be-d70c316274c4"
        Me.BTN_Spiral_Edit.Location = New System.Drawing.Point(234, 28)
        Me.BTN_Spiral_Edit.Name = "BTN_Spiral_Edit"
        Me.BTN_Spiral_Edit.Size = New System.Drawing.Size(88, 22)
        Me.BTN_Spiral_Edit.TabIndex = 63
        Me.BTN_Spiral_Edit.Text = "Edit"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(100, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(173, 22)
        Me.Label10.TabIndex = 61
        Me.Label10.Text = "Select correction"
        Me.Label10.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_Spiral
        '
        Me.CBX_Spiral.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Spiral.Enabled = False
        Me.CBX_Spiral.FormattingEnabled = True
        Me.CBX_Spiral.Location = New System.Drawing.Point(100, 29)
        Me.CBX_Spiral.Name = "CBX_Spiral"
        Me.CBX_Spiral.Size = New System.Drawing.Size(130, 21)
        Me.CBX_Spiral.TabIndex = 0
        '
        'CHK_UseRotated
        '
        Me.CHK_UseRotated.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseRotated.Location = New System.Drawing.Point(371, -2)
        Me.CHK_UseRotated.Name = "CHK_UseRotated"
        Me.CHK_UseRotated.Size = New System.Drawing.Size(291, 22)
        Me.CHK_UseRotated.TabIndex = 82
        Me.CHK_UseRotated.Tag = ""
        Me.CHK_UseRotated.Text = "Report rotated displacements on angle"
        Me.CHK_UseRotated.UseVisualStyleBackColor = False
        '
        'PAN_ROT
        '
        Me.PAN_ROT.BackColor = System.Drawing.Color.Transparent
        Me.PAN_ROT.Controls.Add(Me.Label11)
        Me.PAN_ROT.Controls.Add(Me.TXT_RotatedAlpha)
        Me.PAN_ROT.Controls.Add(Me.Label9)
        Me.PAN_ROT.Location = New System.Drawing.Point(370, 23)
        Me.PAN_ROT.Name = "PAN_ROT"
        Me.PAN_ROT.Size = New System.Drawing.Size(284, 28)
        Me.PAN_ROT.TabIndex = 83
        Me.PAN_ROT.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(174, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(27, 13)
        Me.Label11.TabIndex = 75
        Me.Label11.Text = "Deg"
        '
        'TXT_RotatedAlpha
        '
        Me.TXT_RotatedAlpha.BackColor = System.Drawing.Color.White
        Me.TXT_RotatedAlpha.Location = New System.Drawing.Point(122, 5)
        Me.TXT_RotatedAlpha.Name = "TXT_RotatedAlpha"
        Me.TXT_RotatedAlpha.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RotatedAlpha.TabIndex = 30
        Me.TXT_RotatedAlpha.Text = "0"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(9, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 16)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Alpha Rotated"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(174, 177)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(27, 13)
        Me.Label12.TabIndex = 84
        Me.Label12.Text = "Deg"
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(0, 462)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabPage = Me.TabPage4
        Me.TabControl1.Size = New System.Drawing.Size(685, 113)
        Me.TabControl1.TabIndex = 85
        Me.TabControl1.TabPages.AddRange(New Elegant.Ui.TabPage() {Me.TabPage4, Me.TabPage5, Me.TabPage1, Me.TabPage2, Me.TabPage3, Me.Tab_Graph, Me.TabPage6, Me.TAB_DIR, Me.TabPage7})
        Me.TabControl1.Text = "TabControl1"
        '
        'TabPage4
        '
        Me.TabPage4.ActiveControl = Nothing
        Me.TabPage4.Controls.Add(Me.CBX_MarkerSize)
        Me.TabPage4.Controls.Add(Me.Label33)
        Me.TabPage4.Controls.Add(Me.CHK_UseZeroPoint)
        Me.TabPage4.Controls.Add(Me.CHK_ReportDepths)
        Me.TabPage4.Controls.Add(Me.CBX_Marker)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.PAN_ROT)
        Me.TabPage4.Controls.Add(Me.BTN_Color)
        Me.TabPage4.Controls.Add(Me.CHK_UseRotated)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.KeyTip = Nothing
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(683, 92)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Style"
        '
        'CBX_MarkerSize
        '
        Me.CBX_MarkerSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MarkerSize.FormattingEnabled = True
        Me.CBX_MarkerSize.Items.AddRange(New Object() {"Auto", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "12", "14", "16", "18", "20", "22", "24", "26", "28", "30", "32", "38", "48", "64"})
        Me.CBX_MarkerSize.Location = New System.Drawing.Point(276, 1)
        Me.CBX_MarkerSize.Name = "CBX_MarkerSize"
        Me.CBX_MarkerSize.Size = New System.Drawing.Size(76, 21)
        Me.CBX_MarkerSize.TabIndex = 101
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(204, 5)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(69, 13)
        Me.Label33.TabIndex = 100
        Me.Label33.Text = "Marker size"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseZeroPoint
        '
        Me.CHK_UseZeroPoint.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseZeroPoint.Location = New System.Drawing.Point(19, 54)
        Me.CHK_UseZeroPoint.Name = "CHK_UseZeroPoint"
        Me.CHK_UseZeroPoint.Size = New System.Drawing.Size(254, 21)
        Me.CHK_UseZeroPoint.TabIndex = 85
        Me.CHK_UseZeroPoint.Tag = ""
        Me.CHK_UseZeroPoint.Text = "Include additional point at base for zero dx"
        Me.CHK_UseZeroPoint.UseVisualStyleBackColor = False
        '
        'CHK_ReportDepths
        '
        Me.CHK_ReportDepths.BackColor = System.Drawing.Color.Transparent
        Me.CHK_ReportDepths.Location = New System.Drawing.Point(370, 54)
        Me.CHK_ReportDepths.Name = "CHK_ReportDepths"
        Me.CHK_ReportDepths.Size = New System.Drawing.Size(292, 22)
        Me.CHK_ReportDepths.TabIndex = 84
        Me.CHK_ReportDepths.Tag = ""
        Me.CHK_ReportDepths.Text = "Report results with depths (not elevations)"
        Me.CHK_ReportDepths.UseVisualStyleBackColor = False
        '
        'TabPage5
        '
        Me.TabPage5.ActiveControl = Nothing
        Me.TabPage5.Controls.Add(Me.PAN_BASE_READ)
        Me.TabPage5.Controls.Add(Me.CHK_UseCustomBaseReading)
        Me.TabPage5.KeyTip = Nothing
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(649, 79)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Base reading"
        '
        'PAN_BASE_READ
        '
        Me.PAN_BASE_READ.BackColor = System.Drawing.Color.Transparent
        Me.PAN_BASE_READ.Controls.Add(Me.Label17)
        Me.PAN_BASE_READ.Controls.Add(Me.CBX_BASE_READ)
        Me.PAN_BASE_READ.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_BASE_READ.Location = New System.Drawing.Point(0, 28)
        Me.PAN_BASE_READ.Name = "PAN_BASE_READ"
        Me.PAN_BASE_READ.Size = New System.Drawing.Size(649, 51)
        Me.PAN_BASE_READ.TabIndex = 72
        Me.PAN_BASE_READ.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(106, 2)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(159, 21)
        Me.Label17.TabIndex = 61
        Me.Label17.Text = "Select reading"
        Me.Label17.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_BASE_READ
        '
        Me.CBX_BASE_READ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BASE_READ.FormattingEnabled = True
        Me.CBX_BASE_READ.Location = New System.Drawing.Point(106, 26)
        Me.CBX_BASE_READ.Name = "CBX_BASE_READ"
        Me.CBX_BASE_READ.Size = New System.Drawing.Size(180, 21)
        Me.CBX_BASE_READ.TabIndex = 0
        '
        'CHK_UseCustomBaseReading
        '
        Me.CHK_UseCustomBaseReading.AutoSize = True
        Me.CHK_UseCustomBaseReading.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseCustomBaseReading.Location = New System.Drawing.Point(9, 7)
        Me.CHK_UseCustomBaseReading.Name = "CHK_UseCustomBaseReading"
        Me.CHK_UseCustomBaseReading.Size = New System.Drawing.Size(155, 17)
        Me.CHK_UseCustomBaseReading.TabIndex = 71
        Me.CHK_UseCustomBaseReading.Tag = ""
        Me.CHK_UseCustomBaseReading.Text = "Use a custom base reading"
        Me.CHK_UseCustomBaseReading.UseVisualStyleBackColor = False
        '
        'TabPage1
        '
        Me.TabPage1.ActiveControl = Nothing
        Me.TabPage1.Controls.Add(Me.Panel_Spiral)
        Me.TabPage1.Controls.Add(Me.CHK_UseSpiralCorrection)
        Me.TabPage1.KeyTip = Nothing
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(649, 79)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Spiral corrections"
        '
        'TabPage2
        '
        Me.TabPage2.ActiveControl = Nothing
        Me.TabPage2.Controls.Add(Me.PAN_Transpose)
        Me.TabPage2.Controls.Add(Me.CHK_TransposeBase)
        Me.TabPage2.KeyTip = Nothing
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(649, 79)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Transpose base"
        '
        'PAN_Transpose
        '
        Me.PAN_Transpose.BackColor = System.Drawing.Color.Transparent
        Me.PAN_Transpose.Controls.Add(Me.LAB_DX2)
        Me.PAN_Transpose.Controls.Add(Me.TXT_TransposeB)
        Me.PAN_Transpose.Controls.Add(Me.Label15)
        Me.PAN_Transpose.Controls.Add(Me.LAB_DX1)
        Me.PAN_Transpose.Controls.Add(Me.TXT_TransposeA)
        Me.PAN_Transpose.Controls.Add(Me.Label14)
        Me.PAN_Transpose.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Transpose.Location = New System.Drawing.Point(0, 55)
        Me.PAN_Transpose.Name = "PAN_Transpose"
        Me.PAN_Transpose.Size = New System.Drawing.Size(649, 24)
        Me.PAN_Transpose.TabIndex = 72
        Me.PAN_Transpose.Visible = False
        '
        'LAB_DX2
        '
        Me.LAB_DX2.AutoSize = True
        Me.LAB_DX2.Location = New System.Drawing.Point(231, 6)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(9, 13)
        Me.LAB_DX2.TabIndex = 82
        Me.LAB_DX2.Text = "l"
        '
        'TXT_TransposeB
        '
        Me.TXT_TransposeB.BackColor = System.Drawing.Color.White
        Me.TXT_TransposeB.Location = New System.Drawing.Point(177, 2)
        Me.TXT_TransposeB.Name = "TXT_TransposeB"
        Me.TXT_TransposeB.Size = New System.Drawing.Size(50, 20)
        Me.TXT_TransposeB.TabIndex = 81
        Me.TXT_TransposeB.Text = "0"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(142, 2)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(34, 20)
        Me.Label15.TabIndex = 80
        Me.Label15.Text = "B"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX1
        '
        Me.LAB_DX1.AutoSize = True
        Me.LAB_DX1.Location = New System.Drawing.Point(95, 6)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(9, 13)
        Me.LAB_DX1.TabIndex = 79
        Me.LAB_DX1.Text = "l"
        '
        'TXT_TransposeA
        '
        Me.TXT_TransposeA.BackColor = System.Drawing.Color.White
        Me.TXT_TransposeA.Location = New System.Drawing.Point(41, 2)
        Me.TXT_TransposeA.Name = "TXT_TransposeA"
        Me.TXT_TransposeA.Size = New System.Drawing.Size(50, 20)
        Me.TXT_TransposeA.TabIndex = 78
        Me.TXT_TransposeA.Text = "0"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 2)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(34, 20)
        Me.Label14.TabIndex = 77
        Me.Label14.Text = "A"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_TransposeBase
        '
        Me.CHK_TransposeBase.AutoSize = True
        Me.CHK_TransposeBase.BackColor = System.Drawing.Color.Transparent
        Me.CHK_TransposeBase.Location = New System.Drawing.Point(6, 1)
        Me.CHK_TransposeBase.Name = "CHK_TransposeBase"
        Me.CHK_TransposeBase.Size = New System.Drawing.Size(102, 17)
        Me.CHK_TransposeBase.TabIndex = 73
        Me.CHK_TransposeBase.Tag = ""
        Me.CHK_TransposeBase.Text = "Transpose base"
        Me.CHK_TransposeBase.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.ActiveControl = Nothing
        Me.TabPage3.Controls.Add(Me.PAN_TransposeCorrections)
        Me.TabPage3.Controls.Add(Me.CHK_UseTransposeCorrection)
        Me.TabPage3.KeyTip = Nothing
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(649, 79)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Tranpose all"
        '
        'PAN_TransposeCorrections
        '
        Me.PAN_TransposeCorrections.BackColor = System.Drawing.Color.Transparent
        Me.PAN_TransposeCorrections.Controls.Add(Me.BTN_TranposeEdit)
        Me.PAN_TransposeCorrections.Controls.Add(Me.Label13)
        Me.PAN_TransposeCorrections.Controls.Add(Me.CBX_TransposeIndex)
        Me.PAN_TransposeCorrections.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_TransposeCorrections.Location = New System.Drawing.Point(0, 31)
        Me.PAN_TransposeCorrections.Name = "PAN_TransposeCorrections"
        Me.PAN_TransposeCorrections.Size = New System.Drawing.Size(649, 48)
        Me.PAN_TransposeCorrections.TabIndex = 72
        Me.PAN_TransposeCorrections.Visible = False
        '
        'BTN_TranposeEdit
        '
        Me.BTN_TranposeEdit.Id = "7500b593-6562-4af3-9a77-b28b12ced029"
        Me.BTN_TranposeEdit.Location = New System.Drawing.Point(234, 25)
        Me.BTN_TranposeEdit.Name = "BTN_TranposeEdit"
        Me.BTN_TranposeEdit.Size = New System.Drawing.Size(84, 22)
        Me.BTN_TranposeEdit.TabIndex = 63
        Me.BTN_TranposeEdit.Text = "Edit"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(101, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(185, 20)
        Me.Label13.TabIndex = 61
        Me.Label13.Text = "Select correction"
        Me.Label13.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_TransposeIndex
        '
        Me.CBX_TransposeIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TransposeIndex.Enabled = False
        Me.CBX_TransposeIndex.FormattingEnabled = True
        Me.CBX_TransposeIndex.Location = New System.Drawing.Point(101, 23)
        Me.CBX_TransposeIndex.Name = "CBX_TransposeIndex"
        Me.CBX_TransposeIndex.Size = New System.Drawing.Size(130, 21)
        Me.CBX_TransposeIndex.TabIndex = 0
        '
        'CHK_UseTransposeCorrection
        '
        Me.CHK_UseTransposeCorrection.AutoSize = True
        Me.CHK_UseTransposeCorrection.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseTransposeCorrection.Location = New System.Drawing.Point(6, 2)
        Me.CHK_UseTransposeCorrection.Name = "CHK_UseTransposeCorrection"
        Me.CHK_UseTransposeCorrection.Size = New System.Drawing.Size(229, 17)
        Me.CHK_UseTransposeCorrection.TabIndex = 73
        Me.CHK_UseTransposeCorrection.Tag = ""
        Me.CHK_UseTransposeCorrection.Text = "Use transpose corrections (on many points)"
        Me.CHK_UseTransposeCorrection.UseVisualStyleBackColor = False
        '
        'Tab_Graph
        '
        Me.Tab_Graph.ActiveControl = Nothing
        Me.Tab_Graph.Controls.Add(Me.CBX_FontLegend)
        Me.Tab_Graph.Controls.Add(Me.Label30)
        Me.Tab_Graph.Controls.Add(Me.Label29)
        Me.Tab_Graph.Controls.Add(Me.CBX_Font)
        Me.Tab_Graph.Controls.Add(Me.PAN_CustomELEV)
        Me.Tab_Graph.Controls.Add(Me.CHK_UseCustomElev)
        Me.Tab_Graph.Controls.Add(Me.PAN_AxisScale)
        Me.Tab_Graph.Controls.Add(Me.CHK_CustomX)
        Me.Tab_Graph.KeyTip = Nothing
        Me.Tab_Graph.Name = "Tab_Graph"
        Me.Tab_Graph.Size = New System.Drawing.Size(708, 92)
        Me.Tab_Graph.TabIndex = 5
        Me.Tab_Graph.Text = "Graph"
        '
        'CBX_FontLegend
        '
        Me.CBX_FontLegend.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FontLegend.FormattingEnabled = True
        Me.CBX_FontLegend.Items.AddRange(New Object() {"Auto", "8", "12", "14", "16", "18", "20", "22", "24", "26", "28", "30", "32", "38", "48", "64"})
        Me.CBX_FontLegend.Location = New System.Drawing.Point(516, 62)
        Me.CBX_FontLegend.Name = "CBX_FontLegend"
        Me.CBX_FontLegend.Size = New System.Drawing.Size(132, 21)
        Me.CBX_FontLegend.TabIndex = 101
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Location = New System.Drawing.Point(519, 45)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(107, 13)
        Me.Label30.TabIndex = 100
        Me.Label30.Text = "Legend font size"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(519, 1)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(107, 13)
        Me.Label29.TabIndex = 99
        Me.Label29.Text = "Font size"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_Font
        '
        Me.CBX_Font.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Font.FormattingEnabled = True
        Me.CBX_Font.Items.AddRange(New Object() {"Auto", "8", "12", "14", "16", "18", "20", "22", "24", "26", "28", "30", "32", "38", "48", "64"})
        Me.CBX_Font.Location = New System.Drawing.Point(516, 18)
        Me.CBX_Font.Name = "CBX_Font"
        Me.CBX_Font.Size = New System.Drawing.Size(132, 21)
        Me.CBX_Font.TabIndex = 98
        '
        'PAN_CustomELEV
        '
        Me.PAN_CustomELEV.Controls.Add(Me.BTN_GETELS)
        Me.PAN_CustomELEV.Controls.Add(Me.LAB_L7)
        Me.PAN_CustomELEV.Controls.Add(Me.LAB_L6)
        Me.PAN_CustomELEV.Controls.Add(Me.TXT_CustomBottomEL)
        Me.PAN_CustomELEV.Controls.Add(Me.TXT_CustomTopEL)
        Me.PAN_CustomELEV.Controls.Add(Me.Label31)
        Me.PAN_CustomELEV.Controls.Add(Me.Label32)
        Me.PAN_CustomELEV.Location = New System.Drawing.Point(283, 19)
        Me.PAN_CustomELEV.Name = "PAN_CustomELEV"
        Me.PAN_CustomELEV.Size = New System.Drawing.Size(206, 70)
        Me.PAN_CustomELEV.TabIndex = 89
        Me.PAN_CustomELEV.Visible = False
        '
        'BTN_GETELS
        '
        Me.BTN_GETELS.Location = New System.Drawing.Point(3, 7)
        Me.BTN_GETELS.Name = "BTN_GETELS"
        Me.BTN_GETELS.Size = New System.Drawing.Size(40, 23)
        Me.BTN_GETELS.TabIndex = 87
        Me.BTN_GETELS.Text = "Set"
        Me.BTN_GETELS.UseVisualStyleBackColor = True
        '
        'LAB_L7
        '
        Me.LAB_L7.AutoSize = True
        Me.LAB_L7.Location = New System.Drawing.Point(179, 37)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(9, 13)
        Me.LAB_L7.TabIndex = 86
        Me.LAB_L7.Text = "l"
        '
        'LAB_L6
        '
        Me.LAB_L6.AutoSize = True
        Me.LAB_L6.Location = New System.Drawing.Point(179, 10)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(9, 13)
        Me.LAB_L6.TabIndex = 85
        Me.LAB_L6.Text = "l"
        '
        'TXT_CustomBottomEL
        '
        Me.TXT_CustomBottomEL.BackColor = System.Drawing.Color.White
        Me.TXT_CustomBottomEL.Location = New System.Drawing.Point(126, 32)
        Me.TXT_CustomBottomEL.Name = "TXT_CustomBottomEL"
        Me.TXT_CustomBottomEL.Size = New System.Drawing.Size(51, 20)
        Me.TXT_CustomBottomEL.TabIndex = 84
        Me.TXT_CustomBottomEL.Text = "10"
        '
        'TXT_CustomTopEL
        '
        Me.TXT_CustomTopEL.BackColor = System.Drawing.Color.White
        Me.TXT_CustomTopEL.Location = New System.Drawing.Point(126, 6)
        Me.TXT_CustomTopEL.Name = "TXT_CustomTopEL"
        Me.TXT_CustomTopEL.Size = New System.Drawing.Size(51, 20)
        Me.TXT_CustomTopEL.TabIndex = 83
        Me.TXT_CustomTopEL.Text = "-10"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(53, 33)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(70, 19)
        Me.Label31.TabIndex = 82
        Me.Label31.Text = "Bottom Elev."
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(50, 6)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(72, 20)
        Me.Label32.TabIndex = 81
        Me.Label32.Text = "Top. Elev."
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseCustomElev
        '
        Me.CHK_UseCustomElev.AutoSize = True
        Me.CHK_UseCustomElev.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseCustomElev.Location = New System.Drawing.Point(287, 1)
        Me.CHK_UseCustomElev.Name = "CHK_UseCustomElev"
        Me.CHK_UseCustomElev.Size = New System.Drawing.Size(133, 17)
        Me.CHK_UseCustomElev.TabIndex = 87
        Me.CHK_UseCustomElev.Tag = ""
        Me.CHK_UseCustomElev.Text = "Use custom elevations"
        Me.CHK_UseCustomElev.UseVisualStyleBackColor = False
        '
        'PAN_AxisScale
        '
        Me.PAN_AxisScale.BackColor = System.Drawing.Color.Transparent
        Me.PAN_AxisScale.Controls.Add(Me.LAB_DX6)
        Me.PAN_AxisScale.Controls.Add(Me.LAB_DX5)
        Me.PAN_AxisScale.Controls.Add(Me.TXT_MajorUnit)
        Me.PAN_AxisScale.Controls.Add(Me.TXT_MinorUnit)
        Me.PAN_AxisScale.Controls.Add(Me.Label21)
        Me.PAN_AxisScale.Controls.Add(Me.Label22)
        Me.PAN_AxisScale.Controls.Add(Me.LAB_DX4)
        Me.PAN_AxisScale.Controls.Add(Me.LAB_DX3)
        Me.PAN_AxisScale.Controls.Add(Me.TXT_Xmax)
        Me.PAN_AxisScale.Controls.Add(Me.TXT_xMin)
        Me.PAN_AxisScale.Controls.Add(Me.Label16)
        Me.PAN_AxisScale.Controls.Add(Me.Label18)
        Me.PAN_AxisScale.Location = New System.Drawing.Point(1, 21)
        Me.PAN_AxisScale.Name = "PAN_AxisScale"
        Me.PAN_AxisScale.Size = New System.Drawing.Size(279, 68)
        Me.PAN_AxisScale.TabIndex = 86
        Me.PAN_AxisScale.Visible = False
        '
        'LAB_DX6
        '
        Me.LAB_DX6.AutoSize = True
        Me.LAB_DX6.Location = New System.Drawing.Point(240, 32)
        Me.LAB_DX6.Name = "LAB_DX6"
        Me.LAB_DX6.Size = New System.Drawing.Size(9, 13)
        Me.LAB_DX6.TabIndex = 86
        Me.LAB_DX6.Text = "l"
        '
        'LAB_DX5
        '
        Me.LAB_DX5.AutoSize = True
        Me.LAB_DX5.Location = New System.Drawing.Point(241, 7)
        Me.LAB_DX5.Name = "LAB_DX5"
        Me.LAB_DX5.Size = New System.Drawing.Size(9, 13)
        Me.LAB_DX5.TabIndex = 85
        Me.LAB_DX5.Text = "l"
        '
        'TXT_MajorUnit
        '
        Me.TXT_MajorUnit.BackColor = System.Drawing.Color.White
        Me.TXT_MajorUnit.Location = New System.Drawing.Point(200, 29)
        Me.TXT_MajorUnit.Name = "TXT_MajorUnit"
        Me.TXT_MajorUnit.Size = New System.Drawing.Size(38, 20)
        Me.TXT_MajorUnit.TabIndex = 84
        Me.TXT_MajorUnit.Text = "10"
        '
        'TXT_MinorUnit
        '
        Me.TXT_MinorUnit.BackColor = System.Drawing.Color.White
        Me.TXT_MinorUnit.Location = New System.Drawing.Point(200, 3)
        Me.TXT_MinorUnit.Name = "TXT_MinorUnit"
        Me.TXT_MinorUnit.Size = New System.Drawing.Size(38, 20)
        Me.TXT_MinorUnit.TabIndex = 83
        Me.TXT_MinorUnit.Text = "2"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(141, 30)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 16)
        Me.Label21.TabIndex = 82
        Me.Label21.Text = "Major unit"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(138, 3)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(58, 21)
        Me.Label22.TabIndex = 81
        Me.Label22.Text = "Minor unit"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX4
        '
        Me.LAB_DX4.AutoSize = True
        Me.LAB_DX4.Location = New System.Drawing.Point(109, 34)
        Me.LAB_DX4.Name = "LAB_DX4"
        Me.LAB_DX4.Size = New System.Drawing.Size(9, 13)
        Me.LAB_DX4.TabIndex = 80
        Me.LAB_DX4.Text = "l"
        '
        'LAB_DX3
        '
        Me.LAB_DX3.AutoSize = True
        Me.LAB_DX3.Location = New System.Drawing.Point(109, 7)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(9, 13)
        Me.LAB_DX3.TabIndex = 79
        Me.LAB_DX3.Text = "l"
        '
        'TXT_Xmax
        '
        Me.TXT_Xmax.BackColor = System.Drawing.Color.White
        Me.TXT_Xmax.Location = New System.Drawing.Point(55, 29)
        Me.TXT_Xmax.Name = "TXT_Xmax"
        Me.TXT_Xmax.Size = New System.Drawing.Size(51, 20)
        Me.TXT_Xmax.TabIndex = 46
        Me.TXT_Xmax.Text = "10"
        '
        'TXT_xMin
        '
        Me.TXT_xMin.BackColor = System.Drawing.Color.White
        Me.TXT_xMin.Location = New System.Drawing.Point(55, 3)
        Me.TXT_xMin.Name = "TXT_xMin"
        Me.TXT_xMin.Size = New System.Drawing.Size(51, 20)
        Me.TXT_xMin.TabIndex = 45
        Me.TXT_xMin.Text = "-10"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(4, 30)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(48, 19)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "max."
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(12, 3)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(39, 20)
        Me.Label18.TabIndex = 43
        Me.Label18.Text = "min."
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_CustomX
        '
        Me.CHK_CustomX.AutoSize = True
        Me.CHK_CustomX.BackColor = System.Drawing.Color.Transparent
        Me.CHK_CustomX.Location = New System.Drawing.Point(8, 4)
        Me.CHK_CustomX.Name = "CHK_CustomX"
        Me.CHK_CustomX.Size = New System.Drawing.Size(172, 17)
        Me.CHK_CustomX.TabIndex = 67
        Me.CHK_CustomX.Tag = ""
        Me.CHK_CustomX.Text = "Use custom displacement limits"
        Me.CHK_CustomX.UseVisualStyleBackColor = False
        '
        'TabPage6
        '
        Me.TabPage6.ActiveControl = Nothing
        Me.TabPage6.Controls.Add(Me.CHK_UseDifferentElevations)
        Me.TabPage6.Controls.Add(Me.PAN_AdditionalCasing)
        Me.TabPage6.Controls.Add(Me.Label19)
        Me.TabPage6.KeyTip = Nothing
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(649, 79)
        Me.TabPage6.TabIndex = 6
        Me.TabPage6.Text = "Additional casing"
        '
        'CHK_UseDifferentElevations
        '
        Me.CHK_UseDifferentElevations.AutoSize = True
        Me.CHK_UseDifferentElevations.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseDifferentElevations.Location = New System.Drawing.Point(8, 7)
        Me.CHK_UseDifferentElevations.Name = "CHK_UseDifferentElevations"
        Me.CHK_UseDifferentElevations.Size = New System.Drawing.Size(151, 17)
        Me.CHK_UseDifferentElevations.TabIndex = 90
        Me.CHK_UseDifferentElevations.Tag = ""
        Me.CHK_UseDifferentElevations.Text = "Allow add/remove casings"
        Me.CHK_UseDifferentElevations.UseVisualStyleBackColor = False
        '
        'PAN_AdditionalCasing
        '
        Me.PAN_AdditionalCasing.BackColor = System.Drawing.Color.Transparent
        Me.PAN_AdditionalCasing.Controls.Add(Me.CBX_DepthType_Dif)
        Me.PAN_AdditionalCasing.Controls.Add(Me.Label20)
        Me.PAN_AdditionalCasing.Location = New System.Drawing.Point(2, 31)
        Me.PAN_AdditionalCasing.Name = "PAN_AdditionalCasing"
        Me.PAN_AdditionalCasing.Size = New System.Drawing.Size(253, 47)
        Me.PAN_AdditionalCasing.TabIndex = 89
        Me.PAN_AdditionalCasing.Visible = False
        '
        'CBX_DepthType_Dif
        '
        Me.CBX_DepthType_Dif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DepthType_Dif.Enabled = False
        Me.CBX_DepthType_Dif.FormattingEnabled = True
        Me.CBX_DepthType_Dif.Items.AddRange(New Object() {"Reference top of casing", "Reference casing bottom"})
        Me.CBX_DepthType_Dif.Location = New System.Drawing.Point(3, 24)
        Me.CBX_DepthType_Dif.Name = "CBX_DepthType_Dif"
        Me.CBX_DepthType_Dif.Size = New System.Drawing.Size(193, 21)
        Me.CBX_DepthType_Dif.TabIndex = 62
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(4, 2)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(189, 20)
        Me.Label20.TabIndex = 63
        Me.Label20.Text = "Select method"
        Me.Label20.TextAlignment = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(326, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(323, 79)
        Me.Label19.TabIndex = 16
        Me.Label19.Text = resources.GetString("Label19.Text")
        '
        'TAB_DIR
        '
        Me.TAB_DIR.ActiveControl = Nothing
        Me.TAB_DIR.Controls.Add(Me.PAN_SISGEO_DIR)
        Me.TAB_DIR.KeyTip = Nothing
        Me.TAB_DIR.Name = "TAB_DIR"
        Me.TAB_DIR.Size = New System.Drawing.Size(698, 92)
        Me.TAB_DIR.TabIndex = 7
        Me.TAB_DIR.Text = "Direction"
        '
        'PAN_SISGEO_DIR
        '
        Me.PAN_SISGEO_DIR.BackColor = System.Drawing.Color.Transparent
        Me.PAN_SISGEO_DIR.Controls.Add(Me.Label26)
        Me.PAN_SISGEO_DIR.Controls.Add(Me.Label25)
        Me.PAN_SISGEO_DIR.Controls.Add(Me.Label24)
        Me.PAN_SISGEO_DIR.Controls.Add(Me.CBX_DIR_B)
        Me.PAN_SISGEO_DIR.Controls.Add(Me.CBX_DIR_A)
        Me.PAN_SISGEO_DIR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_SISGEO_DIR.Location = New System.Drawing.Point(0, 0)
        Me.PAN_SISGEO_DIR.Name = "PAN_SISGEO_DIR"
        Me.PAN_SISGEO_DIR.Size = New System.Drawing.Size(698, 92)
        Me.PAN_SISGEO_DIR.TabIndex = 74
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(417, 12)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(162, 45)
        Me.Label26.TabIndex = 77
        Me.Label26.Text = "Note: Used only for SISGEO Inclinometers"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(10, 36)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(264, 21)
        Me.Label25.TabIndex = 76
        Me.Label25.Text = "Sign convention for B axis"
        Me.Label25.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(6, 10)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(266, 21)
        Me.Label24.TabIndex = 75
        Me.Label24.Text = "Sign convention for A axis"
        Me.Label24.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DIR_B
        '
        Me.CBX_DIR_B.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIR_B.FormattingEnabled = True
        Me.CBX_DIR_B.Items.AddRange(New Object() {"-1", "1"})
        Me.CBX_DIR_B.Location = New System.Drawing.Point(277, 37)
        Me.CBX_DIR_B.Name = "CBX_DIR_B"
        Me.CBX_DIR_B.Size = New System.Drawing.Size(120, 21)
        Me.CBX_DIR_B.TabIndex = 74
        '
        'CBX_DIR_A
        '
        Me.CBX_DIR_A.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIR_A.FormattingEnabled = True
        Me.CBX_DIR_A.Items.AddRange(New Object() {"-1", "1"})
        Me.CBX_DIR_A.Location = New System.Drawing.Point(277, 10)
        Me.CBX_DIR_A.Name = "CBX_DIR_A"
        Me.CBX_DIR_A.Size = New System.Drawing.Size(120, 21)
        Me.CBX_DIR_A.TabIndex = 73
        '
        'TabPage7
        '
        Me.TabPage7.ActiveControl = Nothing
        Me.TabPage7.Controls.Add(Me.BTN_WarningLevels)
        Me.TabPage7.Controls.Add(Me.CHK_UseCustomWarning)
        Me.TabPage7.KeyTip = Nothing
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(698, 92)
        Me.TabPage7.TabIndex = 8
        Me.TabPage7.Text = "Warning Levels"
        '
        'BTN_WarningLevels
        '
        Me.BTN_WarningLevels.Id = "d3baed2b-7df8-4346-93fc-8719a029a941"
        Me.BTN_WarningLevels.Location = New System.Drawing.Point(38, 33)
        Me.BTN_WarningLevels.Name = "BTN_WarningLevels"
        Me.BTN_WarningLevels.Size = New System.Drawing.Size(216, 22)
        Me.BTN_WarningLevels.TabIndex = 88
        Me.BTN_WarningLevels.Text = "Edit specific warning levels"
        Me.BTN_WarningLevels.Visible = False
        '
        'CHK_UseCustomWarning
        '
        Me.CHK_UseCustomWarning.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseCustomWarning.Location = New System.Drawing.Point(17, 8)
        Me.CHK_UseCustomWarning.Name = "CHK_UseCustomWarning"
        Me.CHK_UseCustomWarning.Size = New System.Drawing.Size(287, 22)
        Me.CHK_UseCustomWarning.TabIndex = 87
        Me.CHK_UseCustomWarning.Tag = ""
        Me.CHK_UseCustomWarning.Text = "Use specific warning levels for this inclinometer"
        Me.CHK_UseCustomWarning.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.TXT_LAT)
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.TXT_Longitude)
        Me.GroupBox3.Controls.Add(Me.PAN_NOTE)
        Me.GroupBox3.Controls.Add(Me.CHK_ShowDecribe)
        Me.GroupBox3.Controls.Add(Me.LBL_Zpos)
        Me.GroupBox3.Controls.Add(Me.LBL_Xpos)
        Me.GroupBox3.Controls.Add(Me.LBL_Ypos)
        Me.GroupBox3.Controls.Add(Me.TBX_Xpos)
        Me.GroupBox3.Controls.Add(Me.TBX_Ypos)
        Me.GroupBox3.Controls.Add(Me.L5)
        Me.GroupBox3.Controls.Add(Me.TBX_Zpos)
        Me.GroupBox3.Controls.Add(Me.L4)
        Me.GroupBox3.Controls.Add(Me.TXT_ZposDescribe)
        Me.GroupBox3.Controls.Add(Me.L3)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 334)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(685, 128)
        Me.GroupBox3.TabIndex = 86
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "4. Coordinates"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(371, 86)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(78, 20)
        Me.Label36.TabIndex = 87
        Me.Label36.Text = "Latitude"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LAT
        '
        Me.TXT_LAT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_LAT.Location = New System.Drawing.Point(452, 87)
        Me.TXT_LAT.Name = "TXT_LAT"
        Me.TXT_LAT.Size = New System.Drawing.Size(88, 20)
        Me.TXT_LAT.TabIndex = 88
        Me.TXT_LAT.Text = "xpos"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(135, 86)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(137, 20)
        Me.Label35.TabIndex = 85
        Me.Label35.Text = "Longitude"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Longitude
        '
        Me.TXT_Longitude.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Longitude.Location = New System.Drawing.Point(275, 87)
        Me.TXT_Longitude.Name = "TXT_Longitude"
        Me.TXT_Longitude.Size = New System.Drawing.Size(88, 20)
        Me.TXT_Longitude.TabIndex = 86
        Me.TXT_Longitude.Text = "xpos"
        '
        'PAN_NOTE
        '
        Me.PAN_NOTE.Controls.Add(Me.Label27)
        Me.PAN_NOTE.Controls.Add(Me.TXT_QuickDescribe)
        Me.PAN_NOTE.Location = New System.Drawing.Point(196, 58)
        Me.PAN_NOTE.Name = "PAN_NOTE"
        Me.PAN_NOTE.Size = New System.Drawing.Size(451, 28)
        Me.PAN_NOTE.TabIndex = 84
        Me.PAN_NOTE.Visible = False
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(3, 3)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(75, 19)
        Me.Label27.TabIndex = 58
        Me.Label27.Text = "Note"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_QuickDescribe
        '
        Me.TXT_QuickDescribe.BackColor = System.Drawing.Color.White
        Me.TXT_QuickDescribe.Location = New System.Drawing.Point(79, 3)
        Me.TXT_QuickDescribe.Name = "TXT_QuickDescribe"
        Me.TXT_QuickDescribe.Size = New System.Drawing.Size(287, 20)
        Me.TXT_QuickDescribe.TabIndex = 48
        '
        'CHK_ShowDecribe
        '
        Me.CHK_ShowDecribe.BackColor = System.Drawing.Color.Transparent
        Me.CHK_ShowDecribe.Location = New System.Drawing.Point(14, 59)
        Me.CHK_ShowDecribe.Name = "CHK_ShowDecribe"
        Me.CHK_ShowDecribe.Size = New System.Drawing.Size(179, 22)
        Me.CHK_ShowDecribe.TabIndex = 83
        Me.CHK_ShowDecribe.Tag = ""
        Me.CHK_ShowDecribe.Text = "Show note on graphs"
        Me.CHK_ShowDecribe.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CHK_IsHorizontal)
        Me.GroupBox5.Controls.Add(Me.Button1)
        Me.GroupBox5.Controls.Add(Me.LBL_InstId)
        Me.GroupBox5.Controls.Add(Me.LBL_InstType)
        Me.GroupBox5.Controls.Add(Me.LBL_InstName)
        Me.GroupBox5.Controls.Add(Me.LBL_InstAlpha)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.LBL_InstDate)
        Me.GroupBox5.Controls.Add(Me.CBX_InstType)
        Me.GroupBox5.Controls.Add(Me.LBL_InstDepth)
        Me.GroupBox5.Controls.Add(Me.CBX_InstStatus)
        Me.GroupBox5.Controls.Add(Me.LBL_InstStatus)
        Me.GroupBox5.Controls.Add(Me.L2)
        Me.GroupBox5.Controls.Add(Me.TBX_InstId)
        Me.GroupBox5.Controls.Add(Me.L1)
        Me.GroupBox5.Controls.Add(Me.LBL_InstLay1)
        Me.GroupBox5.Controls.Add(Me.TBX_InstAlpha)
        Me.GroupBox5.Controls.Add(Me.TXT_ProbeConstant)
        Me.GroupBox5.Controls.Add(Me.TBX_InstName)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.TBX_InstDepth)
        Me.GroupBox5.Controls.Add(Me.TBX_InstDate)
        Me.GroupBox5.Controls.Add(Me.TXT_Step)
        Me.GroupBox5.Location = New System.Drawing.Point(0, 2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(269, 283)
        Me.GroupBox5.TabIndex = 88
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "1. General"
        '
        'CHK_IsHorizontal
        '
        Me.CHK_IsHorizontal.BackColor = System.Drawing.Color.Transparent
        Me.CHK_IsHorizontal.Location = New System.Drawing.Point(17, 252)
        Me.CHK_IsHorizontal.Name = "CHK_IsHorizontal"
        Me.CHK_IsHorizontal.Size = New System.Drawing.Size(238, 22)
        Me.CHK_IsHorizontal.TabIndex = 86
        Me.CHK_IsHorizontal.Tag = ""
        Me.CHK_IsHorizontal.Text = "Inlinometer is horizontal"
        Me.CHK_IsHorizontal.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Id = "9d6d69e2-78ba-44a6-a2b4-14feac197984"
        Me.Button1.Location = New System.Drawing.Point(202, 149)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 18)
        Me.Button1.TabIndex = 85
        Me.Button1.Text = "Select"
        '
        'CNTM_Probe
        '
        Me.CNTM_Probe.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.CNTM_Probe.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Geokon20000ToolStripMenuItem, Me.Sisgeo20000ToolStripMenuItem, Me.Geosense20000ToolStripMenuItem})
        Me.CNTM_Probe.Name = "CNTM_Probe"
        Me.CNTM_Probe.Size = New System.Drawing.Size(158, 70)
        '
        'Geokon20000ToolStripMenuItem
        '
        Me.Geokon20000ToolStripMenuItem.Name = "Geokon20000ToolStripMenuItem"
        Me.Geokon20000ToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.Geokon20000ToolStripMenuItem.Tag = "20000"
        Me.Geokon20000ToolStripMenuItem.Text = "Geokon 20000"
        '
        'Sisgeo20000ToolStripMenuItem
        '
        Me.Sisgeo20000ToolStripMenuItem.Name = "Sisgeo20000ToolStripMenuItem"
        Me.Sisgeo20000ToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.Sisgeo20000ToolStripMenuItem.Tag = "20000"
        Me.Sisgeo20000ToolStripMenuItem.Text = "Sisgeo 20000"
        '
        'Geosense20000ToolStripMenuItem
        '
        Me.Geosense20000ToolStripMenuItem.Name = "Geosense20000ToolStripMenuItem"
        Me.Geosense20000ToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.Geosense20000ToolStripMenuItem.Tag = "20000"
        Me.Geosense20000ToolStripMenuItem.Text = "Geosense 20000"
        '
        'OpenDB
        '
        Me.OpenDB.RestoreDirectory = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox5)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.TXT_YposDescribe)
        Me.Panel1.Controls.Add(Me.LST_FileChoosen)
        Me.Panel1.Controls.Add(Me.TXT_XposDescribe)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(685, 334)
        Me.Panel1.TabIndex = 89
        '
        'CBX_DUX_FORMAT
        '
        Me.CBX_DUX_FORMAT.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_DUX_FORMAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DUX_FORMAT.FormattingEnabled = True
        Me.CBX_DUX_FORMAT.Items.AddRange(New Object() {"DUX format - all readings in one file", "DUX format - readings in separate files"})
        Me.CBX_DUX_FORMAT.Location = New System.Drawing.Point(3, 207)
        Me.CBX_DUX_FORMAT.Name = "CBX_DUX_FORMAT"
        Me.CBX_DUX_FORMAT.Size = New System.Drawing.Size(401, 21)
        Me.CBX_DUX_FORMAT.TabIndex = 89
        Me.CBX_DUX_FORMAT.Visible = False
        '
        'FRM_InclinometerSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(685, 608)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_InclinometerSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Inclinometer settings"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.PAN_Probes.ResumeLayout(False)
        Me.PAN_Probes.PerformLayout()
        Me.PAN_Section.ResumeLayout(False)
        Me.PAN_Section.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_BRAND.ResumeLayout(False)
        Me.PAN_DATABASE.ResumeLayout(False)
        Me.PAN_DB2.ResumeLayout(False)
        Me.PAN_DB2.PerformLayout()
        Me.PAN_DATE_FORMAT.ResumeLayout(False)
        Me.PAN_SISGEO_SEQ.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel_Spiral.ResumeLayout(False)
        Me.Panel_Spiral.PerformLayout()
        Me.PAN_ROT.ResumeLayout(False)
        Me.PAN_ROT.PerformLayout()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.PAN_BASE_READ.ResumeLayout(False)
        Me.PAN_BASE_READ.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.PAN_Transpose.ResumeLayout(False)
        Me.PAN_Transpose.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.PAN_TransposeCorrections.ResumeLayout(False)
        Me.PAN_TransposeCorrections.PerformLayout()
        Me.Tab_Graph.ResumeLayout(False)
        Me.Tab_Graph.PerformLayout()
        Me.PAN_CustomELEV.ResumeLayout(False)
        Me.PAN_CustomELEV.PerformLayout()
        Me.PAN_AxisScale.ResumeLayout(False)
        Me.PAN_AxisScale.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.PAN_AdditionalCasing.ResumeLayout(False)
        Me.PAN_AdditionalCasing.PerformLayout()
        Me.TAB_DIR.ResumeLayout(False)
        Me.PAN_SISGEO_DIR.ResumeLayout(False)
        Me.PAN_SISGEO_DIR.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PAN_NOTE.ResumeLayout(False)
        Me.PAN_NOTE.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.CNTM_Probe.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
