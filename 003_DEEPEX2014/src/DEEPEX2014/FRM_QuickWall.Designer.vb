Namespace DEEPEX2014
Partial Class FRM_QuickWall
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_QuickWall))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label107 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L16 = New System.Windows.Forms.Label()
        Me.LAB_EQT = New System.Windows.Forms.Label()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.EfgGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_NewRT = New Elegant.Ui.Button()
        Me.Label2 = New Elegant.Ui.Label()
        Me.BTN_SectionData = New Elegant.Ui.Button()
        Me.CHK_UseRT = New Elegant.Ui.CheckBox()
        Me.CBX_Wall = New Elegant.Ui.ComboBox()
        Me.Label1 = New Elegant.Ui.Label()
        Me.EfgGroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_IncludeWallDL = New System.Windows.Forms.CheckBox()
        Me.CHK_WallIsPermeable = New System.Windows.Forms.CheckBox()
        Me.TXT_Bottom = New Elegant.Ui.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.LAB_L18 = New System.Windows.Forms.Label()
        Me.TXT_PassElev = New Elegant.Ui.TextBox()
        Me.PBX_WallType = New System.Windows.Forms.PictureBox()
        Me.CHK_UsePassiveEL = New Elegant.Ui.CheckBox()
        Me.TXT_Lwall = New Elegant.Ui.TextBox()
        Me.TXT_Top = New Elegant.Ui.TextBox()
        Me.Label19 = New Elegant.Ui.Label()
        Me.Label83 = New Elegant.Ui.Label()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_Y = New Elegant.Ui.TextBox()
        Me.TXT_Xwall = New Elegant.Ui.TextBox()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GRB_UndrainedSu = New System.Windows.Forms.GroupBox()
        Me.LAB_UndrainedSuPer = New System.Windows.Forms.Label()
        Me.TXT_AdhesionSu = New Elegant.Ui.TextBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_BaseDelta = New Elegant.Ui.TextBox()
        Me.TXT_AdhesionPER = New Elegant.Ui.TextBox()
        Me.TXT_DFR = New Elegant.Ui.TextBox()
        Me.TXT_DFRpercent = New Elegant.Ui.TextBox()
        Me.RB_UseSetD = New Elegant.Ui.RadioButton()
        Me.RB_UseDpercentage = New Elegant.Ui.RadioButton()
        Me.RB_IgnoreDFR = New Elegant.Ui.RadioButton()
        Me.EfgGroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CHK_AutoDimension = New Elegant.Ui.CheckBox()
        Me.CHK_BotROT = New Elegant.Ui.CheckBox()
        Me.CHK_TopROT = New Elegant.Ui.CheckBox()
        Me.CHK_BotTR = New Elegant.Ui.CheckBox()
        Me.CHK_TopTR = New Elegant.Ui.CheckBox()
        Me.EfgGroupBox8 = New System.Windows.Forms.GroupBox()
        Me.TXT_Delta = New Elegant.Ui.TextBox()
        Me.TXT_Wnd = New Elegant.Ui.TextBox()
        Me.BTNok = New Elegant.Ui.Button()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PIC_Draw1 = New System.Windows.Forms.PictureBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GRB_WallElements = New System.Windows.Forms.GroupBox()
        Me.PAN_DIFF_SECTIONS = New System.Windows.Forms.Panel()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_PROP = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_T = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_ApplyForAllStages = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_WALL_ELEM_UseDifferentSection = New Elegant.Ui.CheckBox()
        Me.CBX_WallElementSection = New Elegant.Ui.ComboBox()
        Me.GRB_WE_POS = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RB_WE_POS_3 = New Elegant.Ui.RadioButton()
        Me.TXT_WE_Xoff = New Elegant.Ui.TextBox()
        Me.RB_WE_POS_2 = New Elegant.Ui.RadioButton()
        Me.TXT_WE_X = New Elegant.Ui.TextBox()
        Me.LAB_L19 = New System.Windows.Forms.Label()
        Me.RB_WE_POS_R = New Elegant.Ui.RadioButton()
        Me.RB_WE_POS_L = New Elegant.Ui.RadioButton()
        Me.RB_WE_POS_0 = New Elegant.Ui.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Drop_DownSlave = New Elegant.Ui.DropDown()
        Me.PopupMenu1 = New Elegant.Ui.PopupMenu(Me.components)
        Me.BTN_Slave_MainWall = New Elegant.Ui.Button()
        Me.BTN_Slave_ElementMaster = New Elegant.Ui.Button()
        Me.BTN_Slave_ElementsSlave = New Elegant.Ui.Button()
        Me.CHK_IsSlave = New Elegant.Ui.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TabControl2 = New Elegant.Ui.TabControl()
        Me.TabPage2 = New Elegant.Ui.TabPage()
        Me.GRB_EMBANKMENT = New System.Windows.Forms.GroupBox()
        Me.CBX_EmbankPiles = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New Elegant.Ui.TabPage()
        Me.GRB_TOLERANCES = New System.Windows.Forms.GroupBox()
        Me.TXT_eccMin = New System.Windows.Forms.TextBox()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_eccPercent = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabPage4 = New Elegant.Ui.TabPage()
        Me.GRB_Footing = New System.Windows.Forms.GroupBox()
        Me.TXT_FootThick = New Elegant.Ui.TextBox()
        Me.TXT_FootWidth = New Elegant.Ui.TextBox()
        Me.Label18 = New Elegant.Ui.Label()
        Me.Label20 = New Elegant.Ui.Label()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.LAB_L13 = New System.Windows.Forms.Label()
        Me.CHK_HasBaseFooting = New Elegant.Ui.CheckBox()
        Me.BTN_ShowCalcs = New System.Windows.Forms.Button()
        Me.GRB_WallRot = New System.Windows.Forms.GroupBox()
        Me.PAN_BETA_ROT = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_BetaWall = New Elegant.Ui.TextBox()
        Me.CHK_WallIsInclined = New Elegant.Ui.CheckBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox1.SuspendLayout()
        Me.EfgGroupBox2.SuspendLayout()
        Me.EfgGroupBox3.SuspendLayout()
        CType(Me.PBX_WallType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox5.SuspendLayout()
        Me.EfgGroupBox4.SuspendLayout()
        Me.GRB_UndrainedSu.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.EfgGroupBox7.SuspendLayout()
        Me.EfgGroupBox8.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_WallElements.SuspendLayout()
        Me.PAN_DIFF_SECTIONS.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.GRB_WE_POS.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.TabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GRB_EMBANKMENT.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GRB_TOLERANCES.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GRB_Footing.SuspendLayout()
        Me.GRB_WallRot.SuspendLayout()
        Me.PAN_BETA_ROT.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "Walls_SecantPileR.JPG")
        Me.ImageList1.Images.SetKeyName(8, "Walls_TangentPile_R.JPG")
        Me.ImageList1.Images.SetKeyName(9, "Walls_SoldierPile_R.JPG")
        Me.ImageList1.Images.SetKeyName(10, "Walls_SoldierPile_Plain.JPG")
        Me.ImageList1.Images.SetKeyName(11, "Walls_SecantPileR_Plain.JPG")
        Me.ImageList1.Images.SetKeyName(12, "Walls_TangentPile_Plain.JPG")
        Me.ImageList1.Images.SetKeyName(13, "Walls_SoldierPile_Pipes.jpg")
        Me.ImageList1.Images.SetKeyName(14, "Walls_SoldierPile_PipesConc.jpg")
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'Label107
        '
        Me.Label107.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label107.Location = New System.Drawing.Point(169, 27)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(153, 28)
        Me.Label107.TabIndex = 7
        Me.Label107.Text = "Wall friction options apply only for soils that have frictional properties"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(47, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(176, 13)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "% of c' of Su for cohesive soils"
        '
        'Label106
        '
        Me.Label106.Location = New System.Drawing.Point(212, 108)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(24, 24)
        Me.Label106.TabIndex = 6
        Me.Label106.Text = "o"
        '
        'Label105
        '
        Me.Label105.Location = New System.Drawing.Point(212, 78)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(24, 16)
        Me.Label105.TabIndex = 5
        Me.Label105.Text = "%"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(312, 52)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Conventional analyses use nD to divide wall into smaller elements." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BEF uses Mesh DELTA as defined in the" & _
    " ""Analysis Tab"" in then main form and recalculates nD."
        '
        'Label108
        '
        Me.Label108.Location = New System.Drawing.Point(6, 14)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(226, 13)
        Me.Label108.TabIndex = 1
        Me.Label108.Text = "Number of Nodes nD (0-"
        Me.Label108.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_L11
        '
        Me.LAB_L11.Location = New System.Drawing.Point(271, 48)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L11.TabIndex = 6
        Me.LAB_L11.Text = "ft"
        Me.LAB_L11.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(221, 19)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "BEF (Paratie) analysis only Wall DELTA Z"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label3.Visible = False
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(96, 20)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L10.TabIndex = 8
        Me.LAB_L10.Text = "ft"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(146, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Out-of-plane y"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "xWall"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(274, 20)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L9.TabIndex = 5
        Me.LAB_L9.Text = "ft"
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(109, 105)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L7.TabIndex = 17
        Me.LAB_L7.Text = "ft"
        Me.LAB_L7.Visible = False
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(109, 44)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L3.TabIndex = 5
        Me.LAB_L3.Text = "ft"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(109, 20)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L2.TabIndex = 13
        Me.LAB_L2.Text = "ft"
        '
        'LAB_L16
        '
        Me.LAB_L16.AutoSize = True
        Me.LAB_L16.Location = New System.Drawing.Point(185, 60)
        Me.LAB_L16.Name = "LAB_L16"
        Me.LAB_L16.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L16.TabIndex = 36
        Me.LAB_L16.Text = "ft"
        '
        'LAB_EQT
        '
        Me.LAB_EQT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_EQT.Location = New System.Drawing.Point(136, 60)
        Me.LAB_EQT.Name = "LAB_EQT"
        Me.LAB_EQT.Size = New System.Drawing.Size(48, 15)
        Me.LAB_EQT.TabIndex = 35
        Me.LAB_EQT.Text = "0"
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.EfgGroupBox1.Controls.Add(Me.TXT_Name)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(338, 40)
        Me.EfgGroupBox1.TabIndex = 48
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "1. Wall Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "c3ceb3d9-b3c5-4116-b563-490198ef09d5"
        Me.TXT_Name.Location = New System.Drawing.Point(7, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(324, 21)
        Me.TXT_Name.TabIndex = 0
        Me.TXT_Name.TextEditorWidth = 318
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.EfgGroupBox2.Controls.Add(Me.BTN_NewRT)
        Me.EfgGroupBox2.Controls.Add(Me.LAB_L16)
        Me.EfgGroupBox2.Controls.Add(Me.Label2)
        Me.EfgGroupBox2.Controls.Add(Me.LAB_EQT)
        Me.EfgGroupBox2.Controls.Add(Me.BTN_SectionData)
        Me.EfgGroupBox2.Controls.Add(Me.CHK_UseRT)
        Me.EfgGroupBox2.Controls.Add(Me.CBX_Wall)
        Me.EfgGroupBox2.Controls.Add(Me.Label1)
        Me.EfgGroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(0, 40)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(338, 78)
        Me.EfgGroupBox2.TabIndex = 49
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "2. Wall Section Properties"
        '
        'BTN_NewRT
        '
        Me.BTN_NewRT.Id = "080dd71a-86c2-4483-874e-90c421e5cb93"
        Me.BTN_NewRT.Location = New System.Drawing.Point(202, 54)
        Me.BTN_NewRT.Name = "BTN_NewRT"
        Me.BTN_NewRT.Size = New System.Drawing.Size(126, 19)
        Me.BTN_NewRT.TabIndex = 64
        Me.BTN_NewRT.Text = "New section"
        Me.BTN_NewRT.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Equivalent wall Thickness:"
        '
        'BTN_SectionData
        '
        Me.BTN_SectionData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_SectionData.Id = "8fbf5db1-f2ae-4f5e-b3bf-700be8ed3354"
        Me.BTN_SectionData.Location = New System.Drawing.Point(202, 12)
        Me.BTN_SectionData.Name = "BTN_SectionData"
        Me.BTN_SectionData.Size = New System.Drawing.Size(126, 42)
        Me.BTN_SectionData.TabIndex = 3
        Me.BTN_SectionData.Text = "Edit section data"
        Me.BTN_SectionData.WordWrap = True
        '
        'CHK_UseRT
        '
        Me.CHK_UseRT.Id = "e00dba8f-d276-47e5-8576-f4226369d342"
        Me.CHK_UseRT.Location = New System.Drawing.Point(7, 37)
        Me.CHK_UseRT.Name = "CHK_UseRT"
        Me.CHK_UseRT.Size = New System.Drawing.Size(189, 21)
        Me.CHK_UseRT.TabIndex = 2
        Me.CHK_UseRT.Text = "Use gravity wall section"
        '
        'CBX_Wall
        '
        Me.CBX_Wall.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Wall.Editable = False
        Me.CBX_Wall.FormattingEnabled = False
        Me.CBX_Wall.Id = "d92907e6-7a38-480b-8210-b9748cd48d1e"
        Me.CBX_Wall.Location = New System.Drawing.Point(51, 16)
        Me.CBX_Wall.Name = "CBX_Wall"
        Me.CBX_Wall.Size = New System.Drawing.Size(145, 21)
        Me.CBX_Wall.TabIndex = 1
        Me.CBX_Wall.TextEditorWidth = 126
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Section"
        '
        'EfgGroupBox3
        '
        Me.EfgGroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.EfgGroupBox3.Controls.Add(Me.CHK_IncludeWallDL)
        Me.EfgGroupBox3.Controls.Add(Me.CHK_WallIsPermeable)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Bottom)
        Me.EfgGroupBox3.Controls.Add(Me.Label5)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_L18)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_L7)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_PassElev)
        Me.EfgGroupBox3.Controls.Add(Me.PBX_WallType)
        Me.EfgGroupBox3.Controls.Add(Me.CHK_UsePassiveEL)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Lwall)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Top)
        Me.EfgGroupBox3.Controls.Add(Me.Label19)
        Me.EfgGroupBox3.Controls.Add(Me.Label83)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_L2)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_L3)
        Me.EfgGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox3.Location = New System.Drawing.Point(0, 118)
        Me.EfgGroupBox3.Name = "EfgGroupBox3"
        Me.EfgGroupBox3.Size = New System.Drawing.Size(338, 135)
        Me.EfgGroupBox3.TabIndex = 50
        Me.EfgGroupBox3.TabStop = False
        Me.EfgGroupBox3.Text = "3. Dimensions"
        '
        'CHK_IncludeWallDL
        '
        Me.CHK_IncludeWallDL.AutoSize = True
        Me.CHK_IncludeWallDL.Location = New System.Drawing.Point(175, 118)
        Me.CHK_IncludeWallDL.Name = "CHK_IncludeWallDL"
        Me.CHK_IncludeWallDL.Size = New System.Drawing.Size(116, 17)
        Me.CHK_IncludeWallDL.TabIndex = 37
        Me.CHK_IncludeWallDL.Text = "Include wall weight"
        Me.CHK_IncludeWallDL.UseVisualStyleBackColor = True
        '
        'CHK_WallIsPermeable
        '
        Me.CHK_WallIsPermeable.AutoSize = True
        Me.CHK_WallIsPermeable.Location = New System.Drawing.Point(175, 99)
        Me.CHK_WallIsPermeable.Name = "CHK_WallIsPermeable"
        Me.CHK_WallIsPermeable.Size = New System.Drawing.Size(109, 17)
        Me.CHK_WallIsPermeable.TabIndex = 36
        Me.CHK_WallIsPermeable.Text = "Wall is permeable"
        Me.CHK_WallIsPermeable.UseVisualStyleBackColor = True
        '
        'TXT_Bottom
        '
        Me.TXT_Bottom.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Bottom.Id = "5765e4b2-f9f7-4e8f-a4ad-d33ea3e6ec75"
        Me.TXT_Bottom.Location = New System.Drawing.Point(62, 63)
        Me.TXT_Bottom.Name = "TXT_Bottom"
        Me.TXT_Bottom.Size = New System.Drawing.Size(46, 21)
        Me.TXT_Bottom.TabIndex = 33
        Me.TXT_Bottom.Text = "0"
        Me.TXT_Bottom.TextEditorWidth = 40
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(7, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Bottom"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_L18
        '
        Me.LAB_L18.Location = New System.Drawing.Point(109, 67)
        Me.LAB_L18.Name = "LAB_L18"
        Me.LAB_L18.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L18.TabIndex = 34
        Me.LAB_L18.Text = "ft"
        '
        'TXT_PassElev
        '
        Me.TXT_PassElev.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PassElev.Enabled = False
        Me.TXT_PassElev.Id = "c36a64ba-bce9-4051-b360-0c92a098b0db"
        Me.TXT_PassElev.Location = New System.Drawing.Point(62, 100)
        Me.TXT_PassElev.Name = "TXT_PassElev"
        Me.TXT_PassElev.Size = New System.Drawing.Size(46, 21)
        Me.TXT_PassElev.TabIndex = 15
        Me.TXT_PassElev.TextEditorWidth = 40
        Me.TXT_PassElev.Visible = False
        '
        'PBX_WallType
        '
        Me.PBX_WallType.Image = CType(resources.GetObject("PBX_WallType.Image"), System.Drawing.Image)
        Me.PBX_WallType.Location = New System.Drawing.Point(173, 9)
        Me.PBX_WallType.Name = "PBX_WallType"
        Me.PBX_WallType.Size = New System.Drawing.Size(152, 88)
        Me.PBX_WallType.TabIndex = 31
        Me.PBX_WallType.TabStop = False
        '
        'CHK_UsePassiveEL
        '
        Me.CHK_UsePassiveEL.Id = "b73aeaeb-0d34-4821-a6ae-f9f3a5299026"
        Me.CHK_UsePassiveEL.Location = New System.Drawing.Point(8, 85)
        Me.CHK_UsePassiveEL.Name = "CHK_UsePassiveEL"
        Me.CHK_UsePassiveEL.Size = New System.Drawing.Size(153, 16)
        Me.CHK_UsePassiveEL.TabIndex = 14
        Me.CHK_UsePassiveEL.Text = "Use custom passive Elev. "
        '
        'TXT_Lwall
        '
        Me.TXT_Lwall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lwall.Id = "462f9827-7d1c-4c53-9118-2de596a6bbc9"
        Me.TXT_Lwall.Location = New System.Drawing.Point(62, 40)
        Me.TXT_Lwall.Name = "TXT_Lwall"
        Me.TXT_Lwall.Size = New System.Drawing.Size(46, 21)
        Me.TXT_Lwall.TabIndex = 3
        Me.TXT_Lwall.Text = "0"
        Me.TXT_Lwall.TextEditorWidth = 40
        '
        'TXT_Top
        '
        Me.TXT_Top.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Top.Id = "06c4dd45-f4bb-4311-b6e4-e2e3c9f661bb"
        Me.TXT_Top.Location = New System.Drawing.Point(62, 16)
        Me.TXT_Top.Name = "TXT_Top"
        Me.TXT_Top.Size = New System.Drawing.Size(46, 21)
        Me.TXT_Top.TabIndex = 2
        Me.TXT_Top.Text = "0"
        Me.TXT_Top.TextEditorWidth = 40
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(7, 44)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(51, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Depth L"
        Me.Label19.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'Label83
        '
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(7, 20)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(51, 13)
        Me.Label83.TabIndex = 0
        Me.Label83.Text = "Top EL."
        Me.Label83.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Y)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Xwall)
        Me.EfgGroupBox5.Controls.Add(Me.LAB_L10)
        Me.EfgGroupBox5.Controls.Add(Me.Label13)
        Me.EfgGroupBox5.Controls.Add(Me.LAB_L9)
        Me.EfgGroupBox5.Controls.Add(Me.Label10)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(0, 253)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(338, 43)
        Me.EfgGroupBox5.TabIndex = 51
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "4. 3D Wall Coordinates"
        '
        'TXT_Y
        '
        Me.TXT_Y.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Y.Id = "63afc501-3345-4a99-8061-e3bbcab5eb29"
        Me.TXT_Y.Location = New System.Drawing.Point(226, 16)
        Me.TXT_Y.Name = "TXT_Y"
        Me.TXT_Y.Size = New System.Drawing.Size(46, 21)
        Me.TXT_Y.TabIndex = 10
        Me.TXT_Y.Text = "0"
        Me.TXT_Y.TextEditorWidth = 40
        '
        'TXT_Xwall
        '
        Me.TXT_Xwall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Xwall.Id = "131d6713-8e45-44e3-9c59-40017a842d39"
        Me.TXT_Xwall.Location = New System.Drawing.Point(48, 16)
        Me.TXT_Xwall.Name = "TXT_Xwall"
        Me.TXT_Xwall.Size = New System.Drawing.Size(46, 21)
        Me.TXT_Xwall.TabIndex = 9
        Me.TXT_Xwall.Text = "0"
        Me.TXT_Xwall.TextEditorWidth = 40
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.EfgGroupBox4.Controls.Add(Me.GRB_UndrainedSu)
        Me.EfgGroupBox4.Controls.Add(Me.GroupBox14)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(338, 107)
        Me.EfgGroupBox4.TabIndex = 52
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "5. Wall Friction - Base Adhesion Options"
        '
        'GRB_UndrainedSu
        '
        Me.GRB_UndrainedSu.Controls.Add(Me.LAB_UndrainedSuPer)
        Me.GRB_UndrainedSu.Controls.Add(Me.TXT_AdhesionSu)
        Me.GRB_UndrainedSu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_UndrainedSu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_UndrainedSu.Location = New System.Drawing.Point(3, 18)
        Me.GRB_UndrainedSu.Name = "GRB_UndrainedSu"
        Me.GRB_UndrainedSu.Size = New System.Drawing.Size(332, 43)
        Me.GRB_UndrainedSu.TabIndex = 10
        Me.GRB_UndrainedSu.TabStop = False
        Me.GRB_UndrainedSu.Text = "Vertical undrained adhesion percentage (classical analysis)"
        Me.GRB_UndrainedSu.Visible = False
        '
        'LAB_UndrainedSuPer
        '
        Me.LAB_UndrainedSuPer.Location = New System.Drawing.Point(47, 20)
        Me.LAB_UndrainedSuPer.Name = "LAB_UndrainedSuPer"
        Me.LAB_UndrainedSuPer.Size = New System.Drawing.Size(250, 17)
        Me.LAB_UndrainedSuPer.TabIndex = 7
        Me.LAB_UndrainedSuPer.Text = "% of Su for clays undrained analysis"
        '
        'TXT_AdhesionSu
        '
        Me.TXT_AdhesionSu.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AdhesionSu.Id = "6ed94c48-ea82-485e-a141-10de4e623f80"
        Me.TXT_AdhesionSu.Location = New System.Drawing.Point(6, 16)
        Me.TXT_AdhesionSu.Name = "TXT_AdhesionSu"
        Me.TXT_AdhesionSu.Size = New System.Drawing.Size(41, 21)
        Me.TXT_AdhesionSu.TabIndex = 11
        Me.TXT_AdhesionSu.Text = "66"
        Me.TXT_AdhesionSu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_AdhesionSu.TextEditorWidth = 35
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label8)
        Me.GroupBox14.Controls.Add(Me.TXT_BaseDelta)
        Me.GroupBox14.Controls.Add(Me.Label14)
        Me.GroupBox14.Controls.Add(Me.TXT_AdhesionPER)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox14.Location = New System.Drawing.Point(3, 61)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(332, 43)
        Me.GroupBox14.TabIndex = 9
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Adhesion Modification (Base shear of retaining walls)"
        Me.GroupBox14.Visible = False
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label8.Location = New System.Drawing.Point(284, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 24)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "% F"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_BaseDelta
        '
        Me.TXT_BaseDelta.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BaseDelta.Id = "ad65d5d6-247d-4b88-a534-3670855643b2"
        Me.TXT_BaseDelta.Location = New System.Drawing.Point(240, 17)
        Me.TXT_BaseDelta.Name = "TXT_BaseDelta"
        Me.TXT_BaseDelta.Size = New System.Drawing.Size(41, 21)
        Me.TXT_BaseDelta.TabIndex = 12
        Me.TXT_BaseDelta.Text = "66"
        Me.TXT_BaseDelta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_BaseDelta.TextEditorWidth = 35
        '
        'TXT_AdhesionPER
        '
        Me.TXT_AdhesionPER.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AdhesionPER.Id = "84f7429e-0ba1-4e5b-8154-a9f8bde0bd9b"
        Me.TXT_AdhesionPER.Location = New System.Drawing.Point(6, 16)
        Me.TXT_AdhesionPER.Name = "TXT_AdhesionPER"
        Me.TXT_AdhesionPER.Size = New System.Drawing.Size(41, 21)
        Me.TXT_AdhesionPER.TabIndex = 11
        Me.TXT_AdhesionPER.Text = "66"
        Me.TXT_AdhesionPER.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_AdhesionPER.TextEditorWidth = 35
        '
        'TXT_DFR
        '
        Me.TXT_DFR.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DFR.Id = "6bfabbe3-0ccb-43fd-a524-7b66b443863f"
        Me.TXT_DFR.Location = New System.Drawing.Point(171, 104)
        Me.TXT_DFR.Name = "TXT_DFR"
        Me.TXT_DFR.Size = New System.Drawing.Size(40, 21)
        Me.TXT_DFR.TabIndex = 9
        Me.TXT_DFR.Text = "66"
        Me.TXT_DFR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_DFR.TextEditorWidth = 34
        '
        'TXT_DFRpercent
        '
        Me.TXT_DFRpercent.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DFRpercent.Id = "50ee9227-613e-423f-905b-897102d55d22"
        Me.TXT_DFRpercent.Location = New System.Drawing.Point(171, 74)
        Me.TXT_DFRpercent.Name = "TXT_DFRpercent"
        Me.TXT_DFRpercent.Size = New System.Drawing.Size(40, 21)
        Me.TXT_DFRpercent.TabIndex = 8
        Me.TXT_DFRpercent.Text = "66"
        Me.TXT_DFRpercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_DFRpercent.TextEditorWidth = 34
        '
        'RB_UseSetD
        '
        Me.RB_UseSetD.Id = "50382af6-c531-4555-9d75-8fa50baa0b26"
        Me.RB_UseSetD.Location = New System.Drawing.Point(14, 109)
        Me.RB_UseSetD.Name = "RB_UseSetD"
        Me.RB_UseSetD.RadioGroupName = "WallCoordType"
        Me.RB_UseSetD.Size = New System.Drawing.Size(154, 16)
        Me.RB_UseSetD.TabIndex = 2
        Me.RB_UseSetD.Text = "Use set wall friction at"
        '
        'RB_UseDpercentage
        '
        Me.RB_UseDpercentage.Id = "e91133c0-acc0-4b92-93d7-4af9ce9ba302"
        Me.RB_UseDpercentage.Location = New System.Drawing.Point(14, 65)
        Me.RB_UseDpercentage.Name = "RB_UseDpercentage"
        Me.RB_UseDpercentage.RadioGroupName = "WallCoordType"
        Me.RB_UseDpercentage.Size = New System.Drawing.Size(154, 29)
        Me.RB_UseDpercentage.TabIndex = 1
        Me.RB_UseDpercentage.Text = "Use wall friction as a percentage of friction angle"
        '
        'RB_IgnoreDFR
        '
        Me.RB_IgnoreDFR.Id = "b89c3c27-99a4-4750-bfa5-1a66c3318e03"
        Me.RB_IgnoreDFR.Location = New System.Drawing.Point(14, 39)
        Me.RB_IgnoreDFR.Name = "RB_IgnoreDFR"
        Me.RB_IgnoreDFR.RadioGroupName = "WallCoordType"
        Me.RB_IgnoreDFR.Size = New System.Drawing.Size(124, 16)
        Me.RB_IgnoreDFR.TabIndex = 0
        Me.RB_IgnoreDFR.Text = "Ignore Wall Friction"
        '
        'EfgGroupBox7
        '
        Me.EfgGroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.EfgGroupBox7.Controls.Add(Me.CHK_AutoDimension)
        Me.EfgGroupBox7.Controls.Add(Me.CHK_BotROT)
        Me.EfgGroupBox7.Controls.Add(Me.CHK_TopROT)
        Me.EfgGroupBox7.Controls.Add(Me.CHK_BotTR)
        Me.EfgGroupBox7.Controls.Add(Me.CHK_TopTR)
        Me.EfgGroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox7.Location = New System.Drawing.Point(0, 330)
        Me.EfgGroupBox7.Name = "EfgGroupBox7"
        Me.EfgGroupBox7.Size = New System.Drawing.Size(338, 54)
        Me.EfgGroupBox7.TabIndex = 53
        Me.EfgGroupBox7.TabStop = False
        Me.EfgGroupBox7.Text = "8. Beam continuity - Release codes (BEF Analysis Only)"
        '
        'CHK_AutoDimension
        '
        Me.CHK_AutoDimension.Checked = True
        Me.CHK_AutoDimension.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_AutoDimension.Enabled = False
        Me.CHK_AutoDimension.Id = "fcef4308-f1e5-4709-9cc6-fecdaed4f324"
        Me.CHK_AutoDimension.Location = New System.Drawing.Point(277, 29)
        Me.CHK_AutoDimension.Name = "CHK_AutoDimension"
        Me.CHK_AutoDimension.Size = New System.Drawing.Size(30, 16)
        Me.CHK_AutoDimension.TabIndex = 4
        Me.CHK_AutoDimension.Text = "Redimesion wall automatically"
        Me.CHK_AutoDimension.Visible = False
        '
        'CHK_BotROT
        '
        Me.CHK_BotROT.Id = "64b8337e-62f1-4512-9a8f-5702d82f63ba"
        Me.CHK_BotROT.Location = New System.Drawing.Point(158, 34)
        Me.CHK_BotROT.Name = "CHK_BotROT"
        Me.CHK_BotROT.Size = New System.Drawing.Size(149, 16)
        Me.CHK_BotROT.TabIndex = 3
        Me.CHK_BotROT.Text = "Bottom rotation"
        '
        'CHK_TopROT
        '
        Me.CHK_TopROT.Id = "9766fb9c-e07e-4285-ae8e-f5ece9a5cfdb"
        Me.CHK_TopROT.Location = New System.Drawing.Point(158, 15)
        Me.CHK_TopROT.Name = "CHK_TopROT"
        Me.CHK_TopROT.Size = New System.Drawing.Size(149, 16)
        Me.CHK_TopROT.TabIndex = 2
        Me.CHK_TopROT.Text = "Top rotation"
        '
        'CHK_BotTR
        '
        Me.CHK_BotTR.Id = "7798a5e2-befe-4542-beca-0748378fce91"
        Me.CHK_BotTR.Location = New System.Drawing.Point(7, 34)
        Me.CHK_BotTR.Name = "CHK_BotTR"
        Me.CHK_BotTR.Size = New System.Drawing.Size(142, 16)
        Me.CHK_BotTR.TabIndex = 1
        Me.CHK_BotTR.Text = "Bottom translation"
        '
        'CHK_TopTR
        '
        Me.CHK_TopTR.Id = "0fa55d10-a031-4e35-885c-1752ba29f5eb"
        Me.CHK_TopTR.Location = New System.Drawing.Point(7, 15)
        Me.CHK_TopTR.Name = "CHK_TopTR"
        Me.CHK_TopTR.Size = New System.Drawing.Size(142, 16)
        Me.CHK_TopTR.TabIndex = 0
        Me.CHK_TopTR.Text = "Top translation"
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.BackColor = System.Drawing.Color.Transparent
        Me.EfgGroupBox8.Controls.Add(Me.Label4)
        Me.EfgGroupBox8.Controls.Add(Me.LAB_L11)
        Me.EfgGroupBox8.Controls.Add(Me.Label3)
        Me.EfgGroupBox8.Controls.Add(Me.TXT_Delta)
        Me.EfgGroupBox8.Controls.Add(Me.TXT_Wnd)
        Me.EfgGroupBox8.Controls.Add(Me.Label108)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(0, 296)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(338, 76)
        Me.EfgGroupBox8.TabIndex = 54
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "6. Wall Nodes (Analysis Settings)"
        '
        'TXT_Delta
        '
        Me.TXT_Delta.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Delta.Id = "5b6aab69-b357-43be-b29d-d8d06dd2a613"
        Me.TXT_Delta.Location = New System.Drawing.Point(230, 44)
        Me.TXT_Delta.Name = "TXT_Delta"
        Me.TXT_Delta.Size = New System.Drawing.Size(39, 21)
        Me.TXT_Delta.TabIndex = 8
        Me.TXT_Delta.Text = "1"
        Me.TXT_Delta.TextEditorWidth = 33
        '
        'TXT_Wnd
        '
        Me.TXT_Wnd.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Wnd.Id = "9c39b812-e382-42dd-b310-c659fa58c809"
        Me.TXT_Wnd.Location = New System.Drawing.Point(230, 10)
        Me.TXT_Wnd.Name = "TXT_Wnd"
        Me.TXT_Wnd.Size = New System.Drawing.Size(39, 21)
        Me.TXT_Wnd.TabIndex = 2
        Me.TXT_Wnd.Text = "100"
        Me.TXT_Wnd.TextEditorWidth = 33
        '
        'BTNok
        '
        Me.BTNok.Id = "2e6e5878-757c-4705-a83a-3b007fd3d525"
        Me.BTNok.Location = New System.Drawing.Point(504, 501)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 23)
        Me.BTNok.TabIndex = 55
        Me.BTNok.Text = "OK"
        '
        'BTNcancel
        '
        Me.BTNcancel.Id = "58403fdb-6aee-4643-8589-80c16456ef78"
        Me.BTNcancel.Location = New System.Drawing.Point(584, 501)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNcancel.TabIndex = 56
        Me.BTNcancel.Text = "Cancel"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(348, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(314, 428)
        Me.TabControl1.TabIndex = 57
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.PIC_Draw1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(306, 402)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Wall Section Drawing (Plan)"
        '
        'PIC_Draw1
        '
        Me.PIC_Draw1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PIC_Draw1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_Draw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw1.InitialImage = Nothing
        Me.PIC_Draw1.Location = New System.Drawing.Point(3, 3)
        Me.PIC_Draw1.Name = "PIC_Draw1"
        Me.PIC_Draw1.Size = New System.Drawing.Size(300, 396)
        Me.PIC_Draw1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PIC_Draw1.TabIndex = 0
        Me.PIC_Draw1.TabStop = False
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'GRB_WallElements
        '
        Me.GRB_WallElements.BackColor = System.Drawing.Color.Transparent
        Me.GRB_WallElements.Controls.Add(Me.PAN_DIFF_SECTIONS)
        Me.GRB_WallElements.Controls.Add(Me.Panel2)
        Me.GRB_WallElements.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_WallElements.Location = New System.Drawing.Point(13, 436)
        Me.GRB_WallElements.Name = "GRB_WallElements"
        Me.GRB_WallElements.Size = New System.Drawing.Size(307, 170)
        Me.GRB_WallElements.TabIndex = 58
        Me.GRB_WallElements.TabStop = False
        Me.GRB_WallElements.Text = "2. Wall elements (section and activation)"
        Me.GRB_WallElements.Visible = False
        '
        'PAN_DIFF_SECTIONS
        '
        Me.PAN_DIFF_SECTIONS.Controls.Add(Me.DGR)
        Me.PAN_DIFF_SECTIONS.Controls.Add(Me.BTN_ApplyForAllStages)
        Me.PAN_DIFF_SECTIONS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_DIFF_SECTIONS.Location = New System.Drawing.Point(3, 58)
        Me.PAN_DIFF_SECTIONS.Name = "PAN_DIFF_SECTIONS"
        Me.PAN_DIFF_SECTIONS.Size = New System.Drawing.Size(301, 109)
        Me.PAN_DIFF_SECTIONS.TabIndex = 57
        Me.PAN_DIFF_SECTIONS.Visible = False
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToDeleteRows = False
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT, Me.COL_PROP, Me.COL_T})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(0, 0)
        Me.DGR.Name = "DGR"
        Me.DGR.RowHeadersWidth = 75
        Me.DGR.Size = New System.Drawing.Size(301, 86)
        Me.DGR.TabIndex = 0
        '
        'COL_ACT
        '
        Me.COL_ACT.FalseValue = "0"
        Me.COL_ACT.HeaderText = "Activate"
        Me.COL_ACT.IndeterminateValue = "-1"
        Me.COL_ACT.Name = "COL_ACT"
        Me.COL_ACT.TrueValue = "1"
        Me.COL_ACT.Width = 50
        '
        'COL_PROP
        '
        Me.COL_PROP.HeaderText = "Wall section"
        Me.COL_PROP.Name = "COL_PROP"
        Me.COL_PROP.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_PROP.ToolTipText = "Select which structural section you want to use for each stage"
        '
        'COL_T
        '
        Me.COL_T.HeaderText = "Equiv. thickness"
        Me.COL_T.Name = "COL_T"
        Me.COL_T.ReadOnly = True
        Me.COL_T.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_T.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_T.ToolTipText = "(displays the equivalent thickness of the wall element)"
        Me.COL_T.Width = 60
        '
        'BTN_ApplyForAllStages
        '
        Me.BTN_ApplyForAllStages.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ApplyForAllStages.Id = "d9e339a1-b20b-451b-a0ed-d2e5829765db"
        Me.BTN_ApplyForAllStages.Location = New System.Drawing.Point(0, 86)
        Me.BTN_ApplyForAllStages.Name = "BTN_ApplyForAllStages"
        Me.BTN_ApplyForAllStages.Size = New System.Drawing.Size(301, 23)
        Me.BTN_ApplyForAllStages.TabIndex = 56
        Me.BTN_ApplyForAllStages.Text = "Appy same wall section for all stages"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_WALL_ELEM_UseDifferentSection)
        Me.Panel2.Controls.Add(Me.CBX_WallElementSection)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(301, 42)
        Me.Panel2.TabIndex = 59
        '
        'CHK_WALL_ELEM_UseDifferentSection
        '
        Me.CHK_WALL_ELEM_UseDifferentSection.Id = "8df42abe-24e0-4b52-8ada-1d4987d6a8bf"
        Me.CHK_WALL_ELEM_UseDifferentSection.Location = New System.Drawing.Point(4, 6)
        Me.CHK_WALL_ELEM_UseDifferentSection.Name = "CHK_WALL_ELEM_UseDifferentSection"
        Me.CHK_WALL_ELEM_UseDifferentSection.Size = New System.Drawing.Size(148, 33)
        Me.CHK_WALL_ELEM_UseDifferentSection.TabIndex = 59
        Me.CHK_WALL_ELEM_UseDifferentSection.Text = "Use different section at each stage"
        Me.CHK_WALL_ELEM_UseDifferentSection.WordWrap = True
        '
        'CBX_WallElementSection
        '
        Me.CBX_WallElementSection.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WallElementSection.Editable = False
        Me.CBX_WallElementSection.FormattingEnabled = False
        Me.CBX_WallElementSection.Id = "4c1dbb76-3413-4993-8694-04e4196d3952"
        Me.CBX_WallElementSection.Location = New System.Drawing.Point(153, 10)
        Me.CBX_WallElementSection.Name = "CBX_WallElementSection"
        Me.CBX_WallElementSection.Size = New System.Drawing.Size(145, 21)
        Me.CBX_WallElementSection.TabIndex = 58
        Me.CBX_WallElementSection.TextEditorWidth = 126
        '
        'GRB_WE_POS
        '
        Me.GRB_WE_POS.BackColor = System.Drawing.Color.Transparent
        Me.GRB_WE_POS.Controls.Add(Me.Label7)
        Me.GRB_WE_POS.Controls.Add(Me.Label6)
        Me.GRB_WE_POS.Controls.Add(Me.RB_WE_POS_3)
        Me.GRB_WE_POS.Controls.Add(Me.TXT_WE_Xoff)
        Me.GRB_WE_POS.Controls.Add(Me.RB_WE_POS_2)
        Me.GRB_WE_POS.Controls.Add(Me.TXT_WE_X)
        Me.GRB_WE_POS.Controls.Add(Me.LAB_L19)
        Me.GRB_WE_POS.Controls.Add(Me.RB_WE_POS_R)
        Me.GRB_WE_POS.Controls.Add(Me.RB_WE_POS_L)
        Me.GRB_WE_POS.Controls.Add(Me.RB_WE_POS_0)
        Me.GRB_WE_POS.Controls.Add(Me.Label11)
        Me.GRB_WE_POS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_WE_POS.Location = New System.Drawing.Point(278, 398)
        Me.GRB_WE_POS.Name = "GRB_WE_POS"
        Me.GRB_WE_POS.Size = New System.Drawing.Size(307, 154)
        Me.GRB_WE_POS.TabIndex = 59
        Me.GRB_WE_POS.TabStop = False
        Me.GRB_WE_POS.Text = "5. Wall positioning"
        Me.GRB_WE_POS.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(75, 130)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 17)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Xwall"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(75, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(124, 17)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Xoffset"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_WE_POS_3
        '
        Me.RB_WE_POS_3.Id = "21b7c211-a63e-4a6d-8b6f-5c480dfaca09"
        Me.RB_WE_POS_3.Location = New System.Drawing.Point(3, 112)
        Me.RB_WE_POS_3.Name = "RB_WE_POS_3"
        Me.RB_WE_POS_3.RadioGroupName = "WallPos"
        Me.RB_WE_POS_3.Size = New System.Drawing.Size(301, 16)
        Me.RB_WE_POS_3.TabIndex = 11
        Me.RB_WE_POS_3.Text = "Position wall element with offset from main wall."
        '
        'TXT_WE_Xoff
        '
        Me.TXT_WE_Xoff.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WE_Xoff.Enabled = False
        Me.TXT_WE_Xoff.Id = "3d01b282-c86c-4390-ae1f-4b0d0944eb3f"
        Me.TXT_WE_Xoff.InformativenessMinimumLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithLabel"
        Me.TXT_WE_Xoff.Location = New System.Drawing.Point(200, 91)
        Me.TXT_WE_Xoff.Name = "TXT_WE_Xoff"
        Me.TXT_WE_Xoff.Size = New System.Drawing.Size(62, 21)
        Me.TXT_WE_Xoff.TabIndex = 9
        Me.TXT_WE_Xoff.Text = "66"
        Me.TXT_WE_Xoff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_WE_Xoff.TextEditorWidth = 56
        '
        'RB_WE_POS_2
        '
        Me.RB_WE_POS_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_WE_POS_2.Id = "957e940b-9b9a-4610-bdc6-265c795f69a1"
        Me.RB_WE_POS_2.Location = New System.Drawing.Point(3, 75)
        Me.RB_WE_POS_2.Name = "RB_WE_POS_2"
        Me.RB_WE_POS_2.RadioGroupName = "WallPos"
        Me.RB_WE_POS_2.Size = New System.Drawing.Size(301, 16)
        Me.RB_WE_POS_2.TabIndex = 10
        Me.RB_WE_POS_2.Text = "Position wall element with offset from main wall."
        '
        'TXT_WE_X
        '
        Me.TXT_WE_X.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WE_X.Enabled = False
        Me.TXT_WE_X.Id = "b71d5330-ac5d-498e-9b0e-6ffa466fec0f"
        Me.TXT_WE_X.InformativenessMinimumLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithLabel"
        Me.TXT_WE_X.Location = New System.Drawing.Point(200, 128)
        Me.TXT_WE_X.Name = "TXT_WE_X"
        Me.TXT_WE_X.Size = New System.Drawing.Size(62, 21)
        Me.TXT_WE_X.TabIndex = 8
        Me.TXT_WE_X.Text = "66"
        Me.TXT_WE_X.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_WE_X.TextEditorWidth = 56
        '
        'LAB_L19
        '
        Me.LAB_L19.Location = New System.Drawing.Point(263, 93)
        Me.LAB_L19.Name = "LAB_L19"
        Me.LAB_L19.Size = New System.Drawing.Size(24, 19)
        Me.LAB_L19.TabIndex = 6
        Me.LAB_L19.Text = "o"
        '
        'RB_WE_POS_R
        '
        Me.RB_WE_POS_R.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_WE_POS_R.Id = "7570257c-8599-41c4-9fa1-984456ba457f"
        Me.RB_WE_POS_R.Location = New System.Drawing.Point(3, 59)
        Me.RB_WE_POS_R.Name = "RB_WE_POS_R"
        Me.RB_WE_POS_R.RadioGroupName = "WallPos"
        Me.RB_WE_POS_R.Size = New System.Drawing.Size(301, 16)
        Me.RB_WE_POS_R.TabIndex = 2
        Me.RB_WE_POS_R.Text = "Position wall element on the right side of the main wall."
        '
        'RB_WE_POS_L
        '
        Me.RB_WE_POS_L.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_WE_POS_L.Id = "04621f5d-9d30-4662-be25-5b2644455e03"
        Me.RB_WE_POS_L.Location = New System.Drawing.Point(3, 33)
        Me.RB_WE_POS_L.Name = "RB_WE_POS_L"
        Me.RB_WE_POS_L.RadioGroupName = "WallPos"
        Me.RB_WE_POS_L.Size = New System.Drawing.Size(301, 26)
        Me.RB_WE_POS_L.TabIndex = 1
        Me.RB_WE_POS_L.Text = "Position wall element on the left side of the main wall."
        '
        'RB_WE_POS_0
        '
        Me.RB_WE_POS_0.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_WE_POS_0.Id = "bd1df507-cca5-4b57-ad92-b53372503443"
        Me.RB_WE_POS_0.Location = New System.Drawing.Point(3, 16)
        Me.RB_WE_POS_0.Name = "RB_WE_POS_0"
        Me.RB_WE_POS_0.RadioGroupName = "WallPos"
        Me.RB_WE_POS_0.Size = New System.Drawing.Size(301, 17)
        Me.RB_WE_POS_0.TabIndex = 0
        Me.RB_WE_POS_0.Text = "Position wall element along the main wall axis"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(263, 132)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 16)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "%"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Drop_DownSlave)
        Me.GroupBox1.Controls.Add(Me.CHK_IsSlave)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 107)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(338, 223)
        Me.GroupBox1.TabIndex = 60
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "7. Slave-master behavior (advanced)"
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 42)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(332, 178)
        Me.Panel1.TabIndex = 4
        '
        'Drop_DownSlave
        '
        Me.Drop_DownSlave.Id = "4b82f986-b171-4ffc-9bc4-d1d7cb257c2d"
        Me.Drop_DownSlave.Location = New System.Drawing.Point(202, 17)
        Me.Drop_DownSlave.Name = "Drop_DownSlave"
        Me.Drop_DownSlave.Popup = Me.PopupMenu1
        Me.Drop_DownSlave.Size = New System.Drawing.Size(97, 19)
        Me.Drop_DownSlave.TabIndex = 3
        Me.Drop_DownSlave.Text = "Suggestions"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_Slave_MainWall, Me.BTN_Slave_ElementMaster, Me.BTN_Slave_ElementsSlave})
        Me.PopupMenu1.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu1.PlacementMode = Elegant.Ui.PopupPlacementMode.BottomOrTop
        Me.PopupMenu1.Size = New System.Drawing.Size(100, 100)
        '
        'BTN_Slave_MainWall
        '
        Me.BTN_Slave_MainWall.Id = "3035831c-673c-44ac-901e-78c9a9919870"
        Me.BTN_Slave_MainWall.Location = New System.Drawing.Point(2, 2)
        Me.BTN_Slave_MainWall.Name = "BTN_Slave_MainWall"
        Me.BTN_Slave_MainWall.ScreenTip.Caption = "Slave = Not selected"
        Me.BTN_Slave_MainWall.ScreenTip.Text = "The main wall is typically  connected to the Master Nodes. It is generally recomme" & _
    "nded to keep the Slave Option unselected for the Main wall)."
        Me.BTN_Slave_MainWall.Size = New System.Drawing.Size(288, 23)
        Me.BTN_Slave_MainWall.TabIndex = 3
        Me.BTN_Slave_MainWall.Tag = "0"
        Me.BTN_Slave_MainWall.Text = "Main wall behavior (master)"
        '
        'BTN_Slave_ElementMaster
        '
        Me.BTN_Slave_ElementMaster.Id = "20293e47-6c6e-4eb8-9a2f-dfd8f41bb3f2"
        Me.BTN_Slave_ElementMaster.Location = New System.Drawing.Point(2, 25)
        Me.BTN_Slave_ElementMaster.Name = "BTN_Slave_ElementMaster"
        Me.BTN_Slave_ElementMaster.ScreenTip.Caption = "Slave = Not selected"
        Me.BTN_Slave_ElementMaster.ScreenTip.Text = "For wall elements (not main wall), with this the wall element is rigidly connected" & _
    " to the Master Nodes and no tension gap can form."
        Me.BTN_Slave_ElementMaster.Size = New System.Drawing.Size(288, 23)
        Me.BTN_Slave_ElementMaster.TabIndex = 4
        Me.BTN_Slave_ElementMaster.Tag = "0"
        Me.BTN_Slave_ElementMaster.Text = "Rigid liner connected to main wall (master)"
        '
        'BTN_Slave_ElementsSlave
        '
        Me.BTN_Slave_ElementsSlave.Id = "372aafca-68c6-4cb9-af15-4d04437905a6"
        Me.BTN_Slave_ElementsSlave.Location = New System.Drawing.Point(2, 48)
        Me.BTN_Slave_ElementsSlave.Name = "BTN_Slave_ElementsSlave"
        Me.BTN_Slave_ElementsSlave.ScreenTip.Caption = "Liner wall with potential gaps => Slave SELECTED"
        Me.BTN_Slave_ElementsSlave.ScreenTip.Text = "Liner wall is connected to slave nodes and tension gaps can develop between the Ma" & _
    "ster Wall (nodes) and the element."
        Me.BTN_Slave_ElementsSlave.Size = New System.Drawing.Size(288, 23)
        Me.BTN_Slave_ElementsSlave.TabIndex = 5
        Me.BTN_Slave_ElementsSlave.Tag = "1"
        Me.BTN_Slave_ElementsSlave.Text = "Liner wall connected as slave to master wall"
        '
        'CHK_IsSlave
        '
        Me.CHK_IsSlave.Id = "a82dfe53-6e2d-40d1-b7e7-9db3e987cac2"
        Me.CHK_IsSlave.Location = New System.Drawing.Point(11, 18)
        Me.CHK_IsSlave.Name = "CHK_IsSlave"
        Me.CHK_IsSlave.Size = New System.Drawing.Size(187, 16)
        Me.CHK_IsSlave.TabIndex = 2
        Me.CHK_IsSlave.Text = "Element behaves as a slave"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB_IgnoreDFR)
        Me.GroupBox2.Controls.Add(Me.Label105)
        Me.GroupBox2.Controls.Add(Me.TXT_DFR)
        Me.GroupBox2.Controls.Add(Me.RB_UseDpercentage)
        Me.GroupBox2.Controls.Add(Me.TXT_DFRpercent)
        Me.GroupBox2.Controls.Add(Me.RB_UseSetD)
        Me.GroupBox2.Controls.Add(Me.Label107)
        Me.GroupBox2.Controls.Add(Me.Label106)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(678, 270)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 152)
        Me.GroupBox2.TabIndex = 61
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        Me.GroupBox2.Visible = False
        '
        'TabControl2
        '
        Me.TabControl2.Location = New System.Drawing.Point(2, 1)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedTabPage = Me.TabPage2
        Me.TabControl2.Size = New System.Drawing.Size(340, 490)
        Me.TabControl2.TabIndex = 62
        Me.TabControl2.TabPages.AddRange(New Elegant.Ui.TabPage() {Me.TabPage2, Me.TabPage3, Me.TabPage4})
        Me.TabControl2.Text = "TabControl2"
        '
        'TabPage2
        '
        Me.TabPage2.ActiveControl = Nothing
        Me.TabPage2.Controls.Add(Me.GRB_EMBANKMENT)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox8)
        Me.TabPage2.Controls.Add(Me.GRB_WE_POS)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox5)
        Me.TabPage2.Controls.Add(Me.GRB_WallElements)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox3)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox2)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox1)
        Me.TabPage2.KeyTip = Nothing
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(338, 469)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "General"
        '
        'GRB_EMBANKMENT
        '
        Me.GRB_EMBANKMENT.Controls.Add(Me.CBX_EmbankPiles)
        Me.GRB_EMBANKMENT.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_EMBANKMENT.Location = New System.Drawing.Point(0, 372)
        Me.GRB_EMBANKMENT.Name = "GRB_EMBANKMENT"
        Me.GRB_EMBANKMENT.Size = New System.Drawing.Size(338, 44)
        Me.GRB_EMBANKMENT.TabIndex = 65
        Me.GRB_EMBANKMENT.TabStop = False
        Me.GRB_EMBANKMENT.Text = "Embankment effects on abutment piles"
        Me.GRB_EMBANKMENT.Visible = False
        '
        'CBX_EmbankPiles
        '
        Me.CBX_EmbankPiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_EmbankPiles.FormattingEnabled = True
        Me.CBX_EmbankPiles.Items.AddRange(New Object() {"Ignore effects", "Include with theory of elasticity"})
        Me.CBX_EmbankPiles.Location = New System.Drawing.Point(10, 13)
        Me.CBX_EmbankPiles.Name = "CBX_EmbankPiles"
        Me.CBX_EmbankPiles.Size = New System.Drawing.Size(315, 21)
        Me.CBX_EmbankPiles.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.ActiveControl = Nothing
        Me.TabPage3.Controls.Add(Me.GRB_TOLERANCES)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox4)
        Me.TabPage3.KeyTip = Nothing
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(338, 469)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Advanced features"
        '
        'GRB_TOLERANCES
        '
        Me.GRB_TOLERANCES.Controls.Add(Me.TXT_eccMin)
        Me.GRB_TOLERANCES.Controls.Add(Me.LAB_DX1)
        Me.GRB_TOLERANCES.Controls.Add(Me.Label9)
        Me.GRB_TOLERANCES.Controls.Add(Me.TXT_eccPercent)
        Me.GRB_TOLERANCES.Controls.Add(Me.Label12)
        Me.GRB_TOLERANCES.Controls.Add(Me.Label15)
        Me.GRB_TOLERANCES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_TOLERANCES.Enabled = False
        Me.GRB_TOLERANCES.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_TOLERANCES.Location = New System.Drawing.Point(0, 384)
        Me.GRB_TOLERANCES.Name = "GRB_TOLERANCES"
        Me.GRB_TOLERANCES.Size = New System.Drawing.Size(338, 85)
        Me.GRB_TOLERANCES.TabIndex = 12
        Me.GRB_TOLERANCES.TabStop = False
        Me.GRB_TOLERANCES.Text = "9. Tolerances for circular shafts"
        '
        'TXT_eccMin
        '
        Me.TXT_eccMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_eccMin.Location = New System.Drawing.Point(157, 41)
        Me.TXT_eccMin.Name = "TXT_eccMin"
        Me.TXT_eccMin.Size = New System.Drawing.Size(69, 20)
        Me.TXT_eccMin.TabIndex = 39
        Me.TXT_eccMin.Text = "3"
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(227, 44)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(45, 16)
        Me.LAB_DX1.TabIndex = 41
        Me.LAB_DX1.Text = "in"
        Me.LAB_DX1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(15, 39)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(138, 22)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "min. deviation"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_eccPercent
        '
        Me.TXT_eccPercent.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_eccPercent.Location = New System.Drawing.Point(157, 19)
        Me.TXT_eccPercent.Name = "TXT_eccPercent"
        Me.TXT_eccPercent.Size = New System.Drawing.Size(69, 20)
        Me.TXT_eccPercent.TabIndex = 36
        Me.TXT_eccPercent.Text = "1"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(227, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 16)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "%"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(9, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(148, 22)
        Me.Label15.TabIndex = 37
        Me.Label15.Text = "Percent deviation"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage4
        '
        Me.TabPage4.ActiveControl = Nothing
        Me.TabPage4.Controls.Add(Me.GRB_Footing)
        Me.TabPage4.Controls.Add(Me.CHK_HasBaseFooting)
        Me.TabPage4.KeyTip = Nothing
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(338, 469)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "Base footing"
        '
        'GRB_Footing
        '
        Me.GRB_Footing.BackColor = System.Drawing.Color.Transparent
        Me.GRB_Footing.Controls.Add(Me.TXT_FootThick)
        Me.GRB_Footing.Controls.Add(Me.TXT_FootWidth)
        Me.GRB_Footing.Controls.Add(Me.Label18)
        Me.GRB_Footing.Controls.Add(Me.Label20)
        Me.GRB_Footing.Controls.Add(Me.LAB_L12)
        Me.GRB_Footing.Controls.Add(Me.LAB_L13)
        Me.GRB_Footing.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Footing.Location = New System.Drawing.Point(0, 16)
        Me.GRB_Footing.Name = "GRB_Footing"
        Me.GRB_Footing.Size = New System.Drawing.Size(338, 75)
        Me.GRB_Footing.TabIndex = 65
        Me.GRB_Footing.TabStop = False
        Me.GRB_Footing.Text = "Footing dimensions"
        Me.GRB_Footing.Visible = False
        '
        'TXT_FootThick
        '
        Me.TXT_FootThick.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FootThick.Id = "b2e41297-4db6-4c49-8bea-36277f7a21a4"
        Me.TXT_FootThick.Location = New System.Drawing.Point(161, 39)
        Me.TXT_FootThick.Name = "TXT_FootThick"
        Me.TXT_FootThick.Size = New System.Drawing.Size(46, 21)
        Me.TXT_FootThick.TabIndex = 17
        Me.TXT_FootThick.Text = "0"
        Me.TXT_FootThick.TextEditorWidth = 40
        '
        'TXT_FootWidth
        '
        Me.TXT_FootWidth.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FootWidth.Id = "e4a131ba-2edd-4016-86a1-1bdfa96cd98d"
        Me.TXT_FootWidth.Location = New System.Drawing.Point(161, 15)
        Me.TXT_FootWidth.Name = "TXT_FootWidth"
        Me.TXT_FootWidth.Size = New System.Drawing.Size(46, 21)
        Me.TXT_FootWidth.TabIndex = 16
        Me.TXT_FootWidth.Text = "0"
        Me.TXT_FootWidth.TextEditorWidth = 40
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(62, 43)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 13)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "Thickness"
        Me.Label18.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(62, 19)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(95, 13)
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "Width"
        Me.Label20.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_L12
        '
        Me.LAB_L12.Location = New System.Drawing.Point(208, 19)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L12.TabIndex = 19
        Me.LAB_L12.Text = "ft"
        '
        'LAB_L13
        '
        Me.LAB_L13.Location = New System.Drawing.Point(208, 43)
        Me.LAB_L13.Name = "LAB_L13"
        Me.LAB_L13.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L13.TabIndex = 18
        Me.LAB_L13.Text = "ft"
        '
        'CHK_HasBaseFooting
        '
        Me.CHK_HasBaseFooting.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_HasBaseFooting.Id = "03fe289c-0673-4f3e-820b-73290886b225"
        Me.CHK_HasBaseFooting.Location = New System.Drawing.Point(0, 0)
        Me.CHK_HasBaseFooting.Name = "CHK_HasBaseFooting"
        Me.CHK_HasBaseFooting.Size = New System.Drawing.Size(338, 16)
        Me.CHK_HasBaseFooting.TabIndex = 15
        Me.CHK_HasBaseFooting.Text = "Specify base footing (except for gravity walls)"
        '
        'BTN_ShowCalcs
        '
        Me.BTN_ShowCalcs.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_ShowCalcs.Location = New System.Drawing.Point(6, 501)
        Me.BTN_ShowCalcs.Name = "BTN_ShowCalcs"
        Me.BTN_ShowCalcs.Size = New System.Drawing.Size(136, 27)
        Me.BTN_ShowCalcs.TabIndex = 63
        Me.BTN_ShowCalcs.Text = "Show full calculations"
        Me.BTN_ShowCalcs.UseVisualStyleBackColor = False
        Me.BTN_ShowCalcs.Visible = False
        '
        'GRB_WallRot
        '
        Me.GRB_WallRot.Controls.Add(Me.PAN_BETA_ROT)
        Me.GRB_WallRot.Controls.Add(Me.CHK_WallIsInclined)
        Me.GRB_WallRot.Location = New System.Drawing.Point(346, 434)
        Me.GRB_WallRot.Name = "GRB_WallRot"
        Me.GRB_WallRot.Size = New System.Drawing.Size(315, 64)
        Me.GRB_WallRot.TabIndex = 64
        Me.GRB_WallRot.TabStop = False
        Me.GRB_WallRot.Text = "Wall rotation from vertical"
        '
        'PAN_BETA_ROT
        '
        Me.PAN_BETA_ROT.Controls.Add(Me.Label17)
        Me.PAN_BETA_ROT.Controls.Add(Me.Label16)
        Me.PAN_BETA_ROT.Controls.Add(Me.TXT_BetaWall)
        Me.PAN_BETA_ROT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_BETA_ROT.Location = New System.Drawing.Point(3, 29)
        Me.PAN_BETA_ROT.Name = "PAN_BETA_ROT"
        Me.PAN_BETA_ROT.Size = New System.Drawing.Size(309, 28)
        Me.PAN_BETA_ROT.TabIndex = 16
        Me.PAN_BETA_ROT.Visible = False
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Symbol", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label17.Location = New System.Drawing.Point(65, 7)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 16)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "b"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(154, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 16)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "deg"
        '
        'TXT_BetaWall
        '
        Me.TXT_BetaWall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BetaWall.Id = "f8c48f6d-2949-4151-b355-8a59a1c5e03d"
        Me.TXT_BetaWall.Location = New System.Drawing.Point(107, 4)
        Me.TXT_BetaWall.Name = "TXT_BetaWall"
        Me.TXT_BetaWall.Size = New System.Drawing.Size(46, 21)
        Me.TXT_BetaWall.TabIndex = 18
        Me.TXT_BetaWall.TextEditorWidth = 40
        '
        'CHK_WallIsInclined
        '
        Me.CHK_WallIsInclined.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_WallIsInclined.Id = "c52e0fcd-81d1-4424-bcb5-4ad0afa86b6a"
        Me.CHK_WallIsInclined.Location = New System.Drawing.Point(3, 16)
        Me.CHK_WallIsInclined.Name = "CHK_WallIsInclined"
        Me.CHK_WallIsInclined.Size = New System.Drawing.Size(309, 13)
        Me.CHK_WallIsInclined.TabIndex = 15
        Me.CHK_WallIsInclined.Text = "Rotate wall from vertical (+counter clockwise)"
        '
        'FRM_QuickWall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(699, 556)
        Me.Controls.Add(Me.GRB_WallRot)
        Me.Controls.Add(Me.BTN_ShowCalcs)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.BTNcancel)
        Me.Controls.Add(Me.BTNok)
        Me.Controls.Add(Me.TabControl2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_QuickWall"
        Me.ShowInTaskbar = False
        Me.Text = "Edit Wall Data"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.EfgGroupBox1.PerformLayout()
        Me.EfgGroupBox2.ResumeLayout(False)
        Me.EfgGroupBox2.PerformLayout()
        Me.EfgGroupBox3.ResumeLayout(False)
        Me.EfgGroupBox3.PerformLayout()
        CType(Me.PBX_WallType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.EfgGroupBox5.PerformLayout()
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.GRB_UndrainedSu.ResumeLayout(False)
        Me.GRB_UndrainedSu.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.EfgGroupBox7.ResumeLayout(False)
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.EfgGroupBox8.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_WallElements.ResumeLayout(False)
        Me.PAN_DIFF_SECTIONS.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GRB_WE_POS.ResumeLayout(False)
        Me.GRB_WE_POS.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.TabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GRB_EMBANKMENT.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GRB_TOLERANCES.ResumeLayout(False)
        Me.GRB_TOLERANCES.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GRB_Footing.ResumeLayout(False)
        Me.GRB_Footing.PerformLayout()
        Me.GRB_WallRot.ResumeLayout(False)
        Me.PAN_BETA_ROT.ResumeLayout(False)
        Me.PAN_BETA_ROT.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
