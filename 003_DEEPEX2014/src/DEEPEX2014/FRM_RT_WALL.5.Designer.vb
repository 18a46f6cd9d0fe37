Namespace DEEPEX2014
Partial Class FRM_RT_Wall
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("T Wall", 0)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 1", 1)
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 2", 2)
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 3", 3)
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 4", 4)
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 5", 5)
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 6", 6)
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 7", 7)
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 8", 8)
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 9", 9)
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 10", 10)
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 11", 11)
        Dim ListViewItem13 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Wall type 12", 12)
        Dim ListViewItem14 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("User defined points", 13)
        Dim ListViewItem15 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Segmental wall (blocks)", 14)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_RT_Wall))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Tab_Dim = New System.Windows.Forms.TabPage()
        Me.TBC_GEN = New System.Windows.Forms.TabControl()
        Me.TABPAGE_REINF = New System.Windows.Forms.TabPage()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.REB_USE = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.REB_P1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.REB_P2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.REB_TYPE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.REB_S = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.REB_N = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.REB_C = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Ast = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TABPAGE_PTS = New System.Windows.Forms.TabPage()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.DGV_PTS = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TAB_BLOCKS = New System.Windows.Forms.TabPage()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.TXT_HwallWiz = New System.Windows.Forms.TextBox()
        Me.BTN_ADD_NEW_BLOCK = New System.Windows.Forms.Button()
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS = New System.Windows.Forms.Button()
        Me.BTN_BLOCKS_AUTOGEN = New System.Windows.Forms.Button()
        Me.DGV_Blocks = New System.Windows.Forms.DataGridView()
        Me.COL_h = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_B = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TOP_WIDTH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_OFFSET = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TOP_OFFSET = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_WEIGHT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_BLOCK_FR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_BLK_SHEAR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COPE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GRB_NAME = New System.Windows.Forms.GroupBox()
        Me.CBX_GEN_TYPE = New System.Windows.Forms.ComboBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GRB_DIMS = New System.Windows.Forms.GroupBox()
        Me.PAN_CAP = New System.Windows.Forms.Panel()
        Me.LAB_L17 = New System.Windows.Forms.Label()
        Me.LAB_L16 = New System.Windows.Forms.Label()
        Me.LAB_L15 = New System.Windows.Forms.Label()
        Me.LAB_L14 = New System.Windows.Forms.Label()
        Me.PAN_COPE = New System.Windows.Forms.Panel()
        Me.LAB_L18 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TXT_AngleCope = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TXT_Hcope = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.CHK_CopeTop = New System.Windows.Forms.CheckBox()
        Me.TXT_L2_CAP = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TXT_h1_CAP = New System.Windows.Forms.TextBox()
        Me.TXT_h2_CAP = New System.Windows.Forms.TextBox()
        Me.TXT_L1_CAP = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.CHK_Use_CAP = New System.Windows.Forms.CheckBox()
        Me.CHK_DrainBackFace = New System.Windows.Forms.CheckBox()
        Me.PAN_ShearKey = New System.Windows.Forms.Panel()
        Me.LAB_L13 = New System.Windows.Forms.Label()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.TXT_Yk = New System.Windows.Forms.TextBox()
        Me.TXT_Xk = New System.Windows.Forms.TextBox()
        Me.TXT_Tk = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CHK_UseKey = New System.Windows.Forms.CheckBox()
        Me.PAN_HeelWidth = New System.Windows.Forms.Panel()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_Xh = New System.Windows.Forms.TextBox()
        Me.PAN_Stem = New System.Windows.Forms.Panel()
        Me.LAB_L81 = New System.Windows.Forms.Label()
        Me.Label58D = New System.Windows.Forms.Label()
        Me.TXT_TstemExtend = New System.Windows.Forms.TextBox()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_Ys = New System.Windows.Forms.TextBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Tt = New System.Windows.Forms.TextBox()
        Me.PAN_ToeWidth = New System.Windows.Forms.Panel()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Xt = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_H = New System.Windows.Forms.TextBox()
        Me.TXT_B = New System.Windows.Forms.TextBox()
        Me.TXT_Ts = New System.Windows.Forms.TextBox()
        Me.TXT_Xs = New System.Windows.Forms.TextBox()
        Me.TXT_Th = New System.Windows.Forms.TextBox()
        Me.CHK_UseHeel = New System.Windows.Forms.CheckBox()
        Me.CHK_Front_Wall = New System.Windows.Forms.CheckBox()
        Me.CHK_Stem = New System.Windows.Forms.CheckBox()
        Me.CHK_BackWall = New System.Windows.Forms.CheckBox()
        Me.CHK_UseToe = New System.Windows.Forms.CheckBox()
        Me.Tab_Piles = New System.Windows.Forms.TabPage()
        Me.DGV_PILES = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_L = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ROT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ANGLE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Lfree = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GRB_PILE_OPTS = New System.Windows.Forms.GroupBox()
        Me.BTN_MATCH_ALL_PILES = New Elegant.Ui.Button()
        Me.CHK_PilesAreFixed = New System.Windows.Forms.CheckBox()
        Me.BTN_ADD_PILE = New Elegant.Ui.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.PBX_PLAN = New System.Windows.Forms.PictureBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CBX_RebarMat = New System.Windows.Forms.ComboBox()
        Me.CBX_ConcMat = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_gConc = New System.Windows.Forms.TextBox()
        Me.LAB_g1 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CBX_fyRebar = New System.Windows.Forms.ComboBox()
        Me.TXT_FcTP = New System.Windows.Forms.TextBox()
        Me.CBX_Fc = New System.Windows.Forms.ComboBox()
        Me.LAB_E1 = New System.Windows.Forms.Label()
        Me.TXT_Econc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_Fc1 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_Fc2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DGR_sliding = New System.Windows.Forms.DataGridView()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.DGR_bearing = New System.Windows.Forms.DataGridView()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Tab_Infill = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PBX_QUAY = New System.Windows.Forms.PictureBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GRB_INFILL_RECT = New System.Windows.Forms.GroupBox()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TXT_INFILL_FLOOR_T = New System.Windows.Forms.TextBox()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TXT_INFILL_CEILING_T = New System.Windows.Forms.TextBox()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.LAB_L20 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TXT_QUAY_T_INTERNAL = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TXT_QUAY_T_EXTERNAL = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TXT_NY_INFILL = New System.Windows.Forms.TextBox()
        Me.TXT_NX_INFILL = New System.Windows.Forms.TextBox()
        Me.BTN_GEN_INFILL_RECT_PAT = New System.Windows.Forms.Button()
        Me.BTN_ADD_INFILL_ZONE = New System.Windows.Forms.Button()
        Me.DGV_QUAY = New System.Windows.Forms.DataGridView()
        Me.COL_ZONE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TabPageDrainage = New System.Windows.Forms.TabPage()
        Me.GRB_DRAIN = New System.Windows.Forms.GroupBox()
        Me.DGV_DRAIN_XBASE = New System.Windows.Forms.DataGridView()
        Me.COL_DRAIN_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LAB_L32 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.TXT_DRAIN_R = New System.Windows.Forms.TextBox()
        Me.LAB_L31 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TXT_DRAIN_y = New System.Windows.Forms.TextBox()
        Me.LAB_L30 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TXT_DRAIN_X = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.BTN_DRAIN_DEL = New System.Windows.Forms.Button()
        Me.BTN_DRAIN_ADD = New System.Windows.Forms.Button()
        Me.LST_GAL = New System.Windows.Forms.ListBox()
        Me.PAN_ABUT_WIDTH = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_AbutmentWidth = New System.Windows.Forms.TextBox()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CHK_UseEdgeDrive = New System.Windows.Forms.CheckBox()
        Me.CBX_Rshrink = New System.Windows.Forms.ComboBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.TXT_Rs_S = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ListViewType = New System.Windows.Forms.ListView()
        Me.COL_WallType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel7OK = New System.Windows.Forms.Panel()
        Me.Panel7b = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_PIER = New System.Windows.Forms.Panel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TXT_Spass = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TXT_Sact = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TXT_SpaceH = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TXT_WidthH = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.CHK_UserKey = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.Tab_Dim.SuspendLayout()
        Me.TBC_GEN.SuspendLayout()
        Me.TABPAGE_REINF.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TABPAGE_PTS.SuspendLayout()
        CType(Me.DGV_PTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_BLOCKS.SuspendLayout()
        CType(Me.DGV_Blocks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_NAME.SuspendLayout()
        Me.GRB_DIMS.SuspendLayout()
        Me.PAN_CAP.SuspendLayout()
        Me.PAN_COPE.SuspendLayout()
        Me.PAN_ShearKey.SuspendLayout()
        Me.PAN_HeelWidth.SuspendLayout()
        Me.PAN_Stem.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.PAN_ToeWidth.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Tab_Piles.SuspendLayout()
        CType(Me.DGV_PILES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_PILE_OPTS.SuspendLayout()
        CType(Me.PBX_PLAN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DGR_sliding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGR_bearing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Tab_Infill.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PBX_QUAY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_INFILL_RECT.SuspendLayout()
        CType(Me.DGV_QUAY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageDrainage.SuspendLayout()
        Me.GRB_DRAIN.SuspendLayout()
        CType(Me.DGV_DRAIN_XBASE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.PAN_ABUT_WIDTH.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel7OK.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_PIER.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Tab_Dim)
        Me.TabControl1.Controls.Add(Me.Tab_Piles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.Tab_Infill)
        Me.TabControl1.Controls.Add(Me.TabPageDrainage)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(154, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1288, 765)
        Me.TabControl1.TabIndex = 0
        '
        'Tab_Dim
        '
        Me.Tab_Dim.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Tab_Dim.Controls.Add(Me.CHK_UserKey)
        Me.Tab_Dim.Controls.Add(Me.TBC_GEN)
        Me.Tab_Dim.Controls.Add(Me.Panel1)
        Me.Tab_Dim.Controls.Add(Me.GRB_NAME)
        Me.Tab_Dim.Controls.Add(Me.GRB_DIMS)
        Me.Tab_Dim.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Dim.Name = "Tab_Dim"
        Me.Tab_Dim.Size = New System.Drawing.Size(1280, 739)
        Me.Tab_Dim.TabIndex = 1
        Me.Tab_Dim.Text = "Dimensions"
        '
        'TBC_GEN
        '
        Me.TBC_GEN.Controls.Add(Me.TABPAGE_REINF)
        Me.TBC_GEN.Controls.Add(Me.TABPAGE_PTS)
        Me.TBC_GEN.Controls.Add(Me.TAB_BLOCKS)
        Me.TBC_GEN.Dock = System.Windows.Forms.DockStyle.Left
        Me.TBC_GEN.Location = New System.Drawing.Point(175, 39)
        Me.TBC_GEN.Name = "TBC_GEN"
        Me.TBC_GEN.SelectedIndex = 0
        Me.TBC_GEN.Size = New System.Drawing.Size(522, 700)
        Me.TBC_GEN.TabIndex = 28
        '
        'TABPAGE_REINF
        '
        Me.TABPAGE_REINF.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TABPAGE_REINF.Controls.Add(Me.DGR)
        Me.TABPAGE_REINF.Location = New System.Drawing.Point(4, 22)
        Me.TABPAGE_REINF.Name = "TABPAGE_REINF"
        Me.TABPAGE_REINF.Padding = New System.Windows.Forms.Padding(3)
        Me.TABPAGE_REINF.Size = New System.Drawing.Size(514, 674)
        Me.TABPAGE_REINF.TabIndex = 0
        Me.TABPAGE_REINF.Text = "1. Reinforcement"
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToDeleteRows = False
        Me.DGR.AllowUserToResizeRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.REB_USE, Me.REB_P1, Me.REB_P2, Me.REB_TYPE, Me.REB_S, Me.REB_N, Me.REB_C, Me.COL_Ast})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 3)
        Me.DGR.Name = "DGR"
        Me.DGR.RowHeadersVisible = False
        Me.DGR.RowHeadersWidth = 51
        Me.DGR.Size = New System.Drawing.Size(508, 668)
        Me.DGR.TabIndex = 8
        '
        'REB_USE
        '
        Me.REB_USE.FalseValue = "0"
        Me.REB_USE.Frozen = True
        Me.REB_USE.HeaderText = "Use"
        Me.REB_USE.IndeterminateValue = "-1"
        Me.REB_USE.MinimumWidth = 6
        Me.REB_USE.Name = "REB_USE"
        Me.REB_USE.TrueValue = "1"
        Me.REB_USE.Width = 40
        '
        'REB_P1
        '
        Me.REB_P1.Frozen = True
        Me.REB_P1.HeaderText = "P1"
        Me.REB_P1.MinimumWidth = 6
        Me.REB_P1.Name = "REB_P1"
        Me.REB_P1.ReadOnly = True
        Me.REB_P1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.REB_P1.Width = 40
        '
        'REB_P2
        '
        Me.REB_P2.Frozen = True
        Me.REB_P2.HeaderText = "P2"
        Me.REB_P2.MinimumWidth = 6
        Me.REB_P2.Name = "REB_P2"
        Me.REB_P2.ReadOnly = True
        Me.REB_P2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.REB_P2.Width = 40
        '
        'REB_TYPE
        '
        Me.REB_TYPE.HeaderText = "Rebar"
        Me.REB_TYPE.MinimumWidth = 6
        Me.REB_TYPE.Name = "REB_TYPE"
        Me.REB_TYPE.ToolTipText = "Select reinforcement"
        Me.REB_TYPE.Width = 60
        '
        'REB_S
        '
        Me.REB_S.HeaderText = "S"
        Me.REB_S.MinimumWidth = 6
        Me.REB_S.Name = "REB_S"
        Me.REB_S.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.REB_S.Width = 30
        '
        'REB_N
        '
        Me.REB_N.HeaderText = "No."
        Me.REB_N.MinimumWidth = 6
        Me.REB_N.Name = "REB_N"
        Me.REB_N.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.REB_N.Width = 40
        '
        'REB_C
        '
        Me.REB_C.HeaderText = "Clear"
        Me.REB_C.MinimumWidth = 6
        Me.REB_C.Name = "REB_C"
        Me.REB_C.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.REB_C.Width = 50
        '
        'COL_Ast
        '
        Me.COL_Ast.HeaderText = "Ast"
        Me.COL_Ast.MinimumWidth = 6
        Me.COL_Ast.Name = "COL_Ast"
        Me.COL_Ast.Width = 50
        '
        'TABPAGE_PTS
        '
        Me.TABPAGE_PTS.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TABPAGE_PTS.Controls.Add(Me.Label38)
        Me.TABPAGE_PTS.Controls.Add(Me.DGV_PTS)
        Me.TABPAGE_PTS.Location = New System.Drawing.Point(4, 22)
        Me.TABPAGE_PTS.Name = "TABPAGE_PTS"
        Me.TABPAGE_PTS.Padding = New System.Windows.Forms.Padding(3)
        Me.TABPAGE_PTS.Size = New System.Drawing.Size(514, 674)
        Me.TABPAGE_PTS.TabIndex = 1
        Me.TABPAGE_PTS.Text = "1. Wall Points"
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label38.Location = New System.Drawing.Point(3, 644)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(508, 27)
        Me.Label38.TabIndex = 49
        Me.Label38.Text = "Start defining points from bottom left clockwize. Starting point should be set at" & _
    " (0,0). Elevations will be adjusted based on the design section wall bottom ele" & _
    "vation"
        '
        'DGV_PTS
        '
        Me.DGV_PTS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PTS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_EL})
        Me.DGV_PTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_PTS.Location = New System.Drawing.Point(3, 3)
        Me.DGV_PTS.Name = "DGV_PTS"
        Me.DGV_PTS.RowHeadersWidth = 51
        Me.DGV_PTS.Size = New System.Drawing.Size(508, 668)
        Me.DGV_PTS.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.MinimumWidth = 6
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_X.Width = 125
        '
        'COL_EL
        '
        Me.COL_EL.HeaderText = "z"
        Me.COL_EL.MinimumWidth = 6
        Me.COL_EL.Name = "COL_EL"
        Me.COL_EL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_EL.Width = 125
        '
        'TAB_BLOCKS
        '
        Me.TAB_BLOCKS.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_BLOCKS.Controls.Add(Me.Label56)
        Me.TAB_BLOCKS.Controls.Add(Me.TXT_HwallWiz)
        Me.TAB_BLOCKS.Controls.Add(Me.BTN_ADD_NEW_BLOCK)
        Me.TAB_BLOCKS.Controls.Add(Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS)
        Me.TAB_BLOCKS.Controls.Add(Me.BTN_BLOCKS_AUTOGEN)
        Me.TAB_BLOCKS.Controls.Add(Me.DGV_Blocks)
        Me.TAB_BLOCKS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_BLOCKS.Name = "TAB_BLOCKS"
        Me.TAB_BLOCKS.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_BLOCKS.Size = New System.Drawing.Size(514, 664)
        Me.TAB_BLOCKS.TabIndex = 2
        Me.TAB_BLOCKS.Text = "1. Segmental Wall"
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(26, 507)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(177, 20)
        Me.Label56.TabIndex = 29
        Me.Label56.Text = "Wall height for wizard option"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HwallWiz
        '
        Me.TXT_HwallWiz.Location = New System.Drawing.Point(207, 507)
        Me.TXT_HwallWiz.Name = "TXT_HwallWiz"
        Me.TXT_HwallWiz.Size = New System.Drawing.Size(64, 20)
        Me.TXT_HwallWiz.TabIndex = 28
        Me.TXT_HwallWiz.Text = "TextBox2"
        '
        'BTN_ADD_NEW_BLOCK
        '
        Me.BTN_ADD_NEW_BLOCK.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BTN_ADD_NEW_BLOCK.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_ADD_NEW_BLOCK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.BTN_ADD_NEW_BLOCK.Location = New System.Drawing.Point(3, 418)
        Me.BTN_ADD_NEW_BLOCK.Name = "BTN_ADD_NEW_BLOCK"
        Me.BTN_ADD_NEW_BLOCK.Size = New System.Drawing.Size(508, 24)
        Me.BTN_ADD_NEW_BLOCK.TabIndex = 26
        Me.BTN_ADD_NEW_BLOCK.Text = "Add new block (on top)"
        Me.BTN_ADD_NEW_BLOCK.UseVisualStyleBackColor = False
        '
        'BTN_GEN_AUTOSEGMENTAL_PEIRAEUS
        '
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.Location = New System.Drawing.Point(3, 394)
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.Name = "BTN_GEN_AUTOSEGMENTAL_PEIRAEUS"
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.Size = New System.Drawing.Size(508, 24)
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.TabIndex = 27
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.Text = "Generate port type wall with inverted bottom block pair"
        Me.BTN_GEN_AUTOSEGMENTAL_PEIRAEUS.UseVisualStyleBackColor = False
        '
        'BTN_BLOCKS_AUTOGEN
        '
        Me.BTN_BLOCKS_AUTOGEN.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BTN_BLOCKS_AUTOGEN.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_BLOCKS_AUTOGEN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.BTN_BLOCKS_AUTOGEN.Location = New System.Drawing.Point(3, 370)
        Me.BTN_BLOCKS_AUTOGEN.Name = "BTN_BLOCKS_AUTOGEN"
        Me.BTN_BLOCKS_AUTOGEN.Size = New System.Drawing.Size(508, 24)
        Me.BTN_BLOCKS_AUTOGEN.TabIndex = 25
        Me.BTN_BLOCKS_AUTOGEN.Text = "Autogenerate blocks based on 1st block"
        Me.BTN_BLOCKS_AUTOGEN.UseVisualStyleBackColor = False
        '
        'DGV_Blocks
        '
        Me.DGV_Blocks.AllowUserToAddRows = False
        Me.DGV_Blocks.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Blocks.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_h, Me.COL_B, Me.COL_TOP_WIDTH, Me.COL_OFFSET, Me.COL_TOP_OFFSET, Me.COL_WEIGHT, Me.COL_BLOCK_FR, Me.COL_BLK_SHEAR, Me.COL_COPE})
        Me.DGV_Blocks.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV_Blocks.Location = New System.Drawing.Point(3, 3)
        Me.DGV_Blocks.Name = "DGV_Blocks"
        Me.DGV_Blocks.RowHeadersWidth = 51
        Me.DGV_Blocks.Size = New System.Drawing.Size(508, 367)
        Me.DGV_Blocks.TabIndex = 0
        '
        'COL_h
        '
        Me.COL_h.HeaderText = "Height"
        Me.COL_h.MinimumWidth = 6
        Me.COL_h.Name = "COL_h"
        Me.COL_h.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_h.Width = 50
        '
        'COL_B
        '
        Me.COL_B.HeaderText = "Base Width"
        Me.COL_B.MinimumWidth = 6
        Me.COL_B.Name = "COL_B"
        Me.COL_B.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_B.Width = 50
        '
        'COL_TOP_WIDTH
        '
        Me.COL_TOP_WIDTH.HeaderText = "Top width"
        Me.COL_TOP_WIDTH.MinimumWidth = 6
        Me.COL_TOP_WIDTH.Name = "COL_TOP_WIDTH"
        Me.COL_TOP_WIDTH.Width = 50
        '
        'COL_OFFSET
        '
        Me.COL_OFFSET.HeaderText = "Offset"
        Me.COL_OFFSET.MinimumWidth = 6
        Me.COL_OFFSET.Name = "COL_OFFSET"
        Me.COL_OFFSET.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_OFFSET.Width = 50
        '
        'COL_TOP_OFFSET
        '
        Me.COL_TOP_OFFSET.HeaderText = "Slant"
        Me.COL_TOP_OFFSET.MinimumWidth = 6
        Me.COL_TOP_OFFSET.Name = "COL_TOP_OFFSET"
        Me.COL_TOP_OFFSET.Width = 50
        '
        'COL_WEIGHT
        '
        Me.COL_WEIGHT.HeaderText = "Density"
        Me.COL_WEIGHT.MinimumWidth = 6
        Me.COL_WEIGHT.Name = "COL_WEIGHT"
        Me.COL_WEIGHT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_WEIGHT.Width = 50
        '
        'COL_BLOCK_FR
        '
        Me.COL_BLOCK_FR.HeaderText = "Friction (deg)"
        Me.COL_BLOCK_FR.MinimumWidth = 6
        Me.COL_BLOCK_FR.Name = "COL_BLOCK_FR"
        Me.COL_BLOCK_FR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_BLOCK_FR.Width = 50
        '
        'COL_BLK_SHEAR
        '
        Me.COL_BLK_SHEAR.HeaderText = "Shear Strength"
        Me.COL_BLK_SHEAR.MinimumWidth = 6
        Me.COL_BLK_SHEAR.Name = "COL_BLK_SHEAR"
        Me.COL_BLK_SHEAR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_BLK_SHEAR.Width = 50
        '
        'COL_COPE
        '
        Me.COL_COPE.HeaderText = "Corner Edits"
        Me.COL_COPE.MinimumWidth = 6
        Me.COL_COPE.Name = "COL_COPE"
        Me.COL_COPE.Width = 50
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(815, 39)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(465, 700)
        Me.Panel1.TabIndex = 0
        '
        'GRB_NAME
        '
        Me.GRB_NAME.Controls.Add(Me.CBX_GEN_TYPE)
        Me.GRB_NAME.Controls.Add(Me.TXT_Name)
        Me.GRB_NAME.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_NAME.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_NAME.Location = New System.Drawing.Point(175, 0)
        Me.GRB_NAME.Name = "GRB_NAME"
        Me.GRB_NAME.Size = New System.Drawing.Size(1105, 39)
        Me.GRB_NAME.TabIndex = 27
        Me.GRB_NAME.TabStop = False
        Me.GRB_NAME.Text = "Wall Name"
        '
        'CBX_GEN_TYPE
        '
        Me.CBX_GEN_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_GEN_TYPE.FormattingEnabled = True
        Me.CBX_GEN_TYPE.Items.AddRange(New Object() {"Gravity wall", "Pier (3D gravity wall)", "Pile supported abutment", "Caisson Type Quay wall"})
        Me.CBX_GEN_TYPE.Location = New System.Drawing.Point(387, 13)
        Me.CBX_GEN_TYPE.Name = "CBX_GEN_TYPE"
        Me.CBX_GEN_TYPE.Size = New System.Drawing.Size(266, 21)
        Me.CBX_GEN_TYPE.TabIndex = 1
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(8, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(347, 20)
        Me.TXT_Name.TabIndex = 0
        Me.TXT_Name.Text = "TextBox1"
        '
        'GRB_DIMS
        '
        Me.GRB_DIMS.Controls.Add(Me.PAN_CAP)
        Me.GRB_DIMS.Controls.Add(Me.CHK_Use_CAP)
        Me.GRB_DIMS.Controls.Add(Me.CHK_DrainBackFace)
        Me.GRB_DIMS.Controls.Add(Me.PAN_ShearKey)
        Me.GRB_DIMS.Controls.Add(Me.CHK_UseKey)
        Me.GRB_DIMS.Controls.Add(Me.PAN_HeelWidth)
        Me.GRB_DIMS.Controls.Add(Me.PAN_Stem)
        Me.GRB_DIMS.Controls.Add(Me.Panel6)
        Me.GRB_DIMS.Controls.Add(Me.PAN_ToeWidth)
        Me.GRB_DIMS.Controls.Add(Me.Panel5)
        Me.GRB_DIMS.Controls.Add(Me.CHK_UseHeel)
        Me.GRB_DIMS.Controls.Add(Me.CHK_Front_Wall)
        Me.GRB_DIMS.Controls.Add(Me.CHK_Stem)
        Me.GRB_DIMS.Controls.Add(Me.CHK_BackWall)
        Me.GRB_DIMS.Controls.Add(Me.CHK_UseToe)
        Me.GRB_DIMS.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_DIMS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_DIMS.Location = New System.Drawing.Point(0, 0)
        Me.GRB_DIMS.Name = "GRB_DIMS"
        Me.GRB_DIMS.Size = New System.Drawing.Size(175, 739)
        Me.GRB_DIMS.TabIndex = 23
        Me.GRB_DIMS.TabStop = False
        '
        'PAN_CAP
        '
        Me.PAN_CAP.Controls.Add(Me.LAB_L17)
        Me.PAN_CAP.Controls.Add(Me.LAB_L16)
        Me.PAN_CAP.Controls.Add(Me.LAB_L15)
        Me.PAN_CAP.Controls.Add(Me.LAB_L14)
        Me.PAN_CAP.Controls.Add(Me.PAN_COPE)
        Me.PAN_CAP.Controls.Add(Me.CHK_CopeTop)
        Me.PAN_CAP.Controls.Add(Me.TXT_L2_CAP)
        Me.PAN_CAP.Controls.Add(Me.Label52)
        Me.PAN_CAP.Controls.Add(Me.TXT_h1_CAP)
        Me.PAN_CAP.Controls.Add(Me.TXT_h2_CAP)
        Me.PAN_CAP.Controls.Add(Me.TXT_L1_CAP)
        Me.PAN_CAP.Controls.Add(Me.Label47)
        Me.PAN_CAP.Controls.Add(Me.Label50)
        Me.PAN_CAP.Controls.Add(Me.Label51)
        Me.PAN_CAP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_CAP.Location = New System.Drawing.Point(3, 441)
        Me.PAN_CAP.Name = "PAN_CAP"
        Me.PAN_CAP.Size = New System.Drawing.Size(169, 175)
        Me.PAN_CAP.TabIndex = 48
        Me.PAN_CAP.Visible = False
        '
        'LAB_L17
        '
        Me.LAB_L17.Location = New System.Drawing.Point(142, 83)
        Me.LAB_L17.Name = "LAB_L17"
        Me.LAB_L17.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L17.TabIndex = 54
        Me.LAB_L17.Text = "ft"
        '
        'LAB_L16
        '
        Me.LAB_L16.Location = New System.Drawing.Point(142, 57)
        Me.LAB_L16.Name = "LAB_L16"
        Me.LAB_L16.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L16.TabIndex = 53
        Me.LAB_L16.Text = "ft"
        '
        'LAB_L15
        '
        Me.LAB_L15.Location = New System.Drawing.Point(143, 28)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L15.TabIndex = 52
        Me.LAB_L15.Text = "ft"
        '
        'LAB_L14
        '
        Me.LAB_L14.Location = New System.Drawing.Point(142, 6)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L14.TabIndex = 51
        Me.LAB_L14.Text = "ft"
        '
        'PAN_COPE
        '
        Me.PAN_COPE.Controls.Add(Me.LAB_L18)
        Me.PAN_COPE.Controls.Add(Me.Label55)
        Me.PAN_COPE.Controls.Add(Me.TXT_AngleCope)
        Me.PAN_COPE.Controls.Add(Me.Label54)
        Me.PAN_COPE.Controls.Add(Me.TXT_Hcope)
        Me.PAN_COPE.Controls.Add(Me.Label53)
        Me.PAN_COPE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_COPE.Location = New System.Drawing.Point(0, 128)
        Me.PAN_COPE.Name = "PAN_COPE"
        Me.PAN_COPE.Size = New System.Drawing.Size(169, 47)
        Me.PAN_COPE.TabIndex = 38
        Me.PAN_COPE.Visible = False
        '
        'LAB_L18
        '
        Me.LAB_L18.Location = New System.Drawing.Point(143, 6)
        Me.LAB_L18.Name = "LAB_L18"
        Me.LAB_L18.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L18.TabIndex = 81
        Me.LAB_L18.Text = "ft"
        '
        'Label55
        '
        Me.Label55.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label55.Location = New System.Drawing.Point(122, 26)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(29, 19)
        Me.Label55.TabIndex = 80
        Me.Label55.Text = "deg"
        '
        'TXT_AngleCope
        '
        Me.TXT_AngleCope.Location = New System.Drawing.Point(85, 25)
        Me.TXT_AngleCope.Name = "TXT_AngleCope"
        Me.TXT_AngleCope.Size = New System.Drawing.Size(36, 20)
        Me.TXT_AngleCope.TabIndex = 39
        Me.TXT_AngleCope.Text = "TextBox12"
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label54.Location = New System.Drawing.Point(4, 25)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(76, 20)
        Me.Label54.TabIndex = 40
        Me.Label54.Text = "Cope angle"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hcope
        '
        Me.TXT_Hcope.Location = New System.Drawing.Point(86, 3)
        Me.TXT_Hcope.Name = "TXT_Hcope"
        Me.TXT_Hcope.Size = New System.Drawing.Size(55, 20)
        Me.TXT_Hcope.TabIndex = 37
        Me.TXT_Hcope.Text = "TextBox12"
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label53.Location = New System.Drawing.Point(5, 3)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(76, 20)
        Me.Label53.TabIndex = 38
        Me.Label53.Text = "Cope height"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_CopeTop
        '
        Me.CHK_CopeTop.AutoSize = True
        Me.CHK_CopeTop.Location = New System.Drawing.Point(6, 105)
        Me.CHK_CopeTop.Name = "CHK_CopeTop"
        Me.CHK_CopeTop.Size = New System.Drawing.Size(126, 17)
        Me.CHK_CopeTop.TabIndex = 37
        Me.CHK_CopeTop.Text = "Cope top corner (cut)"
        Me.CHK_CopeTop.UseVisualStyleBackColor = True
        '
        'TXT_L2_CAP
        '
        Me.TXT_L2_CAP.Location = New System.Drawing.Point(84, 80)
        Me.TXT_L2_CAP.Name = "TXT_L2_CAP"
        Me.TXT_L2_CAP.Size = New System.Drawing.Size(55, 20)
        Me.TXT_L2_CAP.TabIndex = 35
        Me.TXT_L2_CAP.Text = "TextBox12"
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label52.Location = New System.Drawing.Point(3, 80)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(76, 20)
        Me.Label52.TabIndex = 36
        Me.Label52.Text = "Cap width L2"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_h1_CAP
        '
        Me.TXT_h1_CAP.Location = New System.Drawing.Point(84, 3)
        Me.TXT_h1_CAP.Name = "TXT_h1_CAP"
        Me.TXT_h1_CAP.Size = New System.Drawing.Size(56, 20)
        Me.TXT_h1_CAP.TabIndex = 11
        Me.TXT_h1_CAP.Text = "TextBox11"
        '
        'TXT_h2_CAP
        '
        Me.TXT_h2_CAP.Location = New System.Drawing.Point(84, 25)
        Me.TXT_h2_CAP.Name = "TXT_h2_CAP"
        Me.TXT_h2_CAP.Size = New System.Drawing.Size(56, 20)
        Me.TXT_h2_CAP.TabIndex = 10
        Me.TXT_h2_CAP.Text = "TextBox10"
        '
        'TXT_L1_CAP
        '
        Me.TXT_L1_CAP.Location = New System.Drawing.Point(84, 54)
        Me.TXT_L1_CAP.Name = "TXT_L1_CAP"
        Me.TXT_L1_CAP.Size = New System.Drawing.Size(56, 20)
        Me.TXT_L1_CAP.TabIndex = 12
        Me.TXT_L1_CAP.Text = "TextBox12"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label47.Location = New System.Drawing.Point(3, 21)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(77, 24)
        Me.Label47.TabIndex = 31
        Me.Label47.Text = "Front height h2"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(2, 3)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(78, 20)
        Me.Label50.TabIndex = 32
        Me.Label50.Text = "Back height h1"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label51.Location = New System.Drawing.Point(4, 48)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(76, 32)
        Me.Label51.TabIndex = 34
        Me.Label51.Text = "Distance from left L1"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Use_CAP
        '
        Me.CHK_Use_CAP.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_Use_CAP.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CHK_Use_CAP.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Use_CAP.Location = New System.Drawing.Point(3, 413)
        Me.CHK_Use_CAP.Name = "CHK_Use_CAP"
        Me.CHK_Use_CAP.Size = New System.Drawing.Size(169, 28)
        Me.CHK_Use_CAP.TabIndex = 47
        Me.CHK_Use_CAP.Text = "Use a rectangular cap at the top"
        Me.CHK_Use_CAP.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CHK_Use_CAP.UseVisualStyleBackColor = False
        '
        'CHK_DrainBackFace
        '
        Me.CHK_DrainBackFace.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_DrainBackFace.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_DrainBackFace.Location = New System.Drawing.Point(3, 388)
        Me.CHK_DrainBackFace.Name = "CHK_DrainBackFace"
        Me.CHK_DrainBackFace.Size = New System.Drawing.Size(169, 25)
        Me.CHK_DrainBackFace.TabIndex = 26
        Me.CHK_DrainBackFace.Text = "Drain back face"
        Me.CHK_DrainBackFace.UseVisualStyleBackColor = False
        '
        'PAN_ShearKey
        '
        Me.PAN_ShearKey.Controls.Add(Me.LAB_L13)
        Me.PAN_ShearKey.Controls.Add(Me.LAB_L12)
        Me.PAN_ShearKey.Controls.Add(Me.LAB_L11)
        Me.PAN_ShearKey.Controls.Add(Me.TXT_Yk)
        Me.PAN_ShearKey.Controls.Add(Me.TXT_Xk)
        Me.PAN_ShearKey.Controls.Add(Me.TXT_Tk)
        Me.PAN_ShearKey.Controls.Add(Me.Label11)
        Me.PAN_ShearKey.Controls.Add(Me.Label2)
        Me.PAN_ShearKey.Controls.Add(Me.Label13)
        Me.PAN_ShearKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ShearKey.Location = New System.Drawing.Point(3, 315)
        Me.PAN_ShearKey.Name = "PAN_ShearKey"
        Me.PAN_ShearKey.Size = New System.Drawing.Size(169, 73)
        Me.PAN_ShearKey.TabIndex = 43
        Me.PAN_ShearKey.Visible = False
        '
        'LAB_L13
        '
        Me.LAB_L13.Location = New System.Drawing.Point(124, 51)
        Me.LAB_L13.Name = "LAB_L13"
        Me.LAB_L13.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L13.TabIndex = 50
        Me.LAB_L13.Text = "ft"
        '
        'LAB_L12
        '
        Me.LAB_L12.Location = New System.Drawing.Point(122, 28)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L12.TabIndex = 49
        Me.LAB_L12.Text = "ft"
        '
        'LAB_L11
        '
        Me.LAB_L11.Location = New System.Drawing.Point(122, 6)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L11.TabIndex = 48
        Me.LAB_L11.Text = "ft"
        '
        'TXT_Yk
        '
        Me.TXT_Yk.Location = New System.Drawing.Point(64, 3)
        Me.TXT_Yk.Name = "TXT_Yk"
        Me.TXT_Yk.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Yk.TabIndex = 11
        Me.TXT_Yk.Text = "TextBox11"
        '
        'TXT_Xk
        '
        Me.TXT_Xk.Location = New System.Drawing.Point(63, 25)
        Me.TXT_Xk.Name = "TXT_Xk"
        Me.TXT_Xk.Size = New System.Drawing.Size(57, 20)
        Me.TXT_Xk.TabIndex = 10
        Me.TXT_Xk.Text = "TextBox10"
        '
        'TXT_Tk
        '
        Me.TXT_Tk.Location = New System.Drawing.Point(64, 48)
        Me.TXT_Tk.Name = "TXT_Tk"
        Me.TXT_Tk.Size = New System.Drawing.Size(57, 20)
        Me.TXT_Tk.TabIndex = 12
        Me.TXT_Tk.Text = "TextBox12"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label11.Location = New System.Drawing.Point(3, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 24)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Distance  to left corner"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(2, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 20)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Height"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label13.Location = New System.Drawing.Point(4, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 19)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "Thickness"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseKey
        '
        Me.CHK_UseKey.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_UseKey.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CHK_UseKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseKey.Location = New System.Drawing.Point(3, 291)
        Me.CHK_UseKey.Name = "CHK_UseKey"
        Me.CHK_UseKey.Size = New System.Drawing.Size(169, 24)
        Me.CHK_UseKey.TabIndex = 15
        Me.CHK_UseKey.Text = "Use key"
        Me.CHK_UseKey.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CHK_UseKey.UseVisualStyleBackColor = False
        '
        'PAN_HeelWidth
        '
        Me.PAN_HeelWidth.Controls.Add(Me.LAB_L10)
        Me.PAN_HeelWidth.Controls.Add(Me.Label14)
        Me.PAN_HeelWidth.Controls.Add(Me.TXT_Xh)
        Me.PAN_HeelWidth.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_HeelWidth.Location = New System.Drawing.Point(3, 258)
        Me.PAN_HeelWidth.Name = "PAN_HeelWidth"
        Me.PAN_HeelWidth.Size = New System.Drawing.Size(169, 33)
        Me.PAN_HeelWidth.TabIndex = 39
        Me.PAN_HeelWidth.Visible = False
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(142, 10)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L10.TabIndex = 47
        Me.LAB_L10.Text = "ft"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(3, 4)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 24)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "Heel width"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Xh
        '
        Me.TXT_Xh.Enabled = False
        Me.TXT_Xh.Location = New System.Drawing.Point(75, 7)
        Me.TXT_Xh.Name = "TXT_Xh"
        Me.TXT_Xh.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Xh.TabIndex = 5
        Me.TXT_Xh.Text = "TextBox5"
        '
        'PAN_Stem
        '
        Me.PAN_Stem.Controls.Add(Me.LAB_L81)
        Me.PAN_Stem.Controls.Add(Me.Label58D)
        Me.PAN_Stem.Controls.Add(Me.TXT_TstemExtend)
        Me.PAN_Stem.Controls.Add(Me.LAB_L9)
        Me.PAN_Stem.Controls.Add(Me.Label12)
        Me.PAN_Stem.Controls.Add(Me.TXT_Ys)
        Me.PAN_Stem.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Stem.Location = New System.Drawing.Point(3, 205)
        Me.PAN_Stem.Name = "PAN_Stem"
        Me.PAN_Stem.Size = New System.Drawing.Size(169, 53)
        Me.PAN_Stem.TabIndex = 40
        Me.PAN_Stem.Visible = False
        '
        'LAB_L81
        '
        Me.LAB_L81.Location = New System.Drawing.Point(141, 30)
        Me.LAB_L81.Name = "LAB_L81"
        Me.LAB_L81.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L81.TabIndex = 49
        Me.LAB_L81.Text = "ft"
        '
        'Label58D
        '
        Me.Label58D.Location = New System.Drawing.Point(12, 26)
        Me.Label58D.Name = "Label58D"
        Me.Label58D.Size = New System.Drawing.Size(60, 21)
        Me.Label58D.TabIndex = 48
        Me.Label58D.Text = "Stem offset"
        Me.Label58D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TstemExtend
        '
        Me.TXT_TstemExtend.Location = New System.Drawing.Point(75, 27)
        Me.TXT_TstemExtend.Name = "TXT_TstemExtend"
        Me.TXT_TstemExtend.Size = New System.Drawing.Size(64, 20)
        Me.TXT_TstemExtend.TabIndex = 47
        Me.TXT_TstemExtend.Text = "TextBox6"
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(142, 7)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L9.TabIndex = 46
        Me.LAB_L9.Text = "ft"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(1, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 21)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Stem height"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ys
        '
        Me.TXT_Ys.Location = New System.Drawing.Point(76, 4)
        Me.TXT_Ys.Name = "TXT_Ys"
        Me.TXT_Ys.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Ys.TabIndex = 6
        Me.TXT_Ys.Text = "TextBox6"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.LAB_L8)
        Me.Panel6.Controls.Add(Me.Label7)
        Me.Panel6.Controls.Add(Me.TXT_Tt)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(3, 180)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(169, 25)
        Me.Panel6.TabIndex = 46
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(142, 5)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L8.TabIndex = 45
        Me.LAB_L8.Text = "ft"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 24)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Toe Thick"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Tt
        '
        Me.TXT_Tt.Location = New System.Drawing.Point(75, 2)
        Me.TXT_Tt.Name = "TXT_Tt"
        Me.TXT_Tt.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Tt.TabIndex = 9
        Me.TXT_Tt.Text = "TextBox9"
        '
        'PAN_ToeWidth
        '
        Me.PAN_ToeWidth.Controls.Add(Me.LAB_L7)
        Me.PAN_ToeWidth.Controls.Add(Me.Label17)
        Me.PAN_ToeWidth.Controls.Add(Me.TXT_Xt)
        Me.PAN_ToeWidth.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ToeWidth.Location = New System.Drawing.Point(3, 148)
        Me.PAN_ToeWidth.Name = "PAN_ToeWidth"
        Me.PAN_ToeWidth.Size = New System.Drawing.Size(169, 32)
        Me.PAN_ToeWidth.TabIndex = 42
        Me.PAN_ToeWidth.Visible = False
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(143, 7)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L7.TabIndex = 44
        Me.LAB_L7.Text = "ft"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(0, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(74, 24)
        Me.Label17.TabIndex = 41
        Me.Label17.Text = "Toe width"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Xt
        '
        Me.TXT_Xt.Enabled = False
        Me.TXT_Xt.Location = New System.Drawing.Point(75, 4)
        Me.TXT_Xt.Name = "TXT_Xt"
        Me.TXT_Xt.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Xt.TabIndex = 7
        Me.TXT_Xt.Text = "TextBox7"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.LAB_L6)
        Me.Panel5.Controls.Add(Me.LAB_L5)
        Me.Panel5.Controls.Add(Me.LAB_L4)
        Me.Panel5.Controls.Add(Me.LAB_L3)
        Me.Panel5.Controls.Add(Me.LAB_L2)
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.TXT_H)
        Me.Panel5.Controls.Add(Me.TXT_B)
        Me.Panel5.Controls.Add(Me.TXT_Ts)
        Me.Panel5.Controls.Add(Me.TXT_Xs)
        Me.Panel5.Controls.Add(Me.TXT_Th)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(169, 132)
        Me.Panel5.TabIndex = 45
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(142, 108)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L6.TabIndex = 44
        Me.LAB_L6.Text = "ft"
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(142, 78)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L5.TabIndex = 43
        Me.LAB_L5.Text = "ft"
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(142, 52)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L4.TabIndex = 42
        Me.LAB_L4.Text = "ft"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(142, 26)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L3.TabIndex = 41
        Me.LAB_L3.Text = "ft"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(143, 5)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L2.TabIndex = 40
        Me.LAB_L2.Text = "ft"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 24)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Distance  to left Top corner"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(7, 105)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 20)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Heel Thick"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 20)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Top Width"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 20)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Base"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(21, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 20)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Height"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H
        '
        Me.TXT_H.Location = New System.Drawing.Point(75, 1)
        Me.TXT_H.Name = "TXT_H"
        Me.TXT_H.Size = New System.Drawing.Size(64, 20)
        Me.TXT_H.TabIndex = 2
        Me.TXT_H.Text = "TextBox2"
        '
        'TXT_B
        '
        Me.TXT_B.Location = New System.Drawing.Point(75, 23)
        Me.TXT_B.Name = "TXT_B"
        Me.TXT_B.Size = New System.Drawing.Size(64, 20)
        Me.TXT_B.TabIndex = 8
        Me.TXT_B.Text = "TextBox8"
        '
        'TXT_Ts
        '
        Me.TXT_Ts.Location = New System.Drawing.Point(75, 49)
        Me.TXT_Ts.Name = "TXT_Ts"
        Me.TXT_Ts.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Ts.TabIndex = 4
        Me.TXT_Ts.Text = "TextBox4"
        '
        'TXT_Xs
        '
        Me.HelpProvider1.SetHelpString(Me.TXT_Xs, "Horizontal distance from Left Base Limit to Top Left Wall corner")
        Me.TXT_Xs.Location = New System.Drawing.Point(75, 75)
        Me.TXT_Xs.Name = "TXT_Xs"
        Me.HelpProvider1.SetShowHelp(Me.TXT_Xs, True)
        Me.TXT_Xs.Size = New System.Drawing.Size(66, 20)
        Me.TXT_Xs.TabIndex = 3
        Me.TXT_Xs.Text = "TextBox3"
        '
        'TXT_Th
        '
        Me.TXT_Th.Location = New System.Drawing.Point(75, 105)
        Me.TXT_Th.Name = "TXT_Th"
        Me.TXT_Th.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Th.TabIndex = 1
        Me.TXT_Th.Text = "TextBox1"
        '
        'CHK_UseHeel
        '
        Me.CHK_UseHeel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_UseHeel.Location = New System.Drawing.Point(158, 250)
        Me.CHK_UseHeel.Name = "CHK_UseHeel"
        Me.CHK_UseHeel.Size = New System.Drawing.Size(71, 30)
        Me.CHK_UseHeel.TabIndex = 36
        Me.CHK_UseHeel.Text = "Heel Width"
        Me.CHK_UseHeel.UseVisualStyleBackColor = False
        Me.CHK_UseHeel.Visible = False
        '
        'CHK_Front_Wall
        '
        Me.CHK_Front_Wall.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_Front_Wall.Location = New System.Drawing.Point(157, 286)
        Me.CHK_Front_Wall.Name = "CHK_Front_Wall"
        Me.CHK_Front_Wall.Size = New System.Drawing.Size(136, 20)
        Me.CHK_Front_Wall.TabIndex = 21
        Me.CHK_Front_Wall.Text = "Use Front Slope"
        Me.CHK_Front_Wall.UseVisualStyleBackColor = False
        Me.CHK_Front_Wall.Visible = False
        '
        'CHK_Stem
        '
        Me.CHK_Stem.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_Stem.Location = New System.Drawing.Point(158, 208)
        Me.CHK_Stem.Name = "CHK_Stem"
        Me.CHK_Stem.Size = New System.Drawing.Size(138, 24)
        Me.CHK_Stem.TabIndex = 22
        Me.CHK_Stem.Text = "Use Stem"
        Me.CHK_Stem.UseVisualStyleBackColor = False
        Me.CHK_Stem.Visible = False
        '
        'CHK_BackWall
        '
        Me.CHK_BackWall.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_BackWall.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CHK_BackWall.Location = New System.Drawing.Point(158, 232)
        Me.CHK_BackWall.Name = "CHK_BackWall"
        Me.CHK_BackWall.Size = New System.Drawing.Size(138, 47)
        Me.CHK_BackWall.TabIndex = 20
        Me.CHK_BackWall.Text = "Use Back Slope"
        Me.CHK_BackWall.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CHK_BackWall.UseVisualStyleBackColor = False
        Me.CHK_BackWall.Visible = False
        '
        'CHK_UseToe
        '
        Me.CHK_UseToe.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_UseToe.Location = New System.Drawing.Point(158, 147)
        Me.CHK_UseToe.Name = "CHK_UseToe"
        Me.CHK_UseToe.Size = New System.Drawing.Size(138, 25)
        Me.CHK_UseToe.TabIndex = 35
        Me.CHK_UseToe.Text = "Toe Width"
        Me.CHK_UseToe.UseVisualStyleBackColor = False
        '
        'Tab_Piles
        '
        Me.Tab_Piles.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Tab_Piles.Controls.Add(Me.DGV_PILES)
        Me.Tab_Piles.Controls.Add(Me.GRB_PILE_OPTS)
        Me.Tab_Piles.Controls.Add(Me.Label39)
        Me.Tab_Piles.Controls.Add(Me.PBX_PLAN)
        Me.Tab_Piles.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Piles.Name = "Tab_Piles"
        Me.Tab_Piles.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_Piles.Size = New System.Drawing.Size(1270, 729)
        Me.Tab_Piles.TabIndex = 5
        Me.Tab_Piles.Text = "Piles (Abutments)"
        '
        'DGV_PILES
        '
        Me.DGV_PILES.AllowUserToAddRows = False
        Me.DGV_PILES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PILES.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.DataGridViewTextBoxColumn1, Me.COL_Y, Me.COL_L, Me.COL_ROT, Me.COL_ANGLE, Me.COL_Lfree, Me.COL_EDIT})
        Me.DGV_PILES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_PILES.Location = New System.Drawing.Point(3, 20)
        Me.DGV_PILES.Name = "DGV_PILES"
        Me.DGV_PILES.RowHeadersWidth = 51
        Me.DGV_PILES.Size = New System.Drawing.Size(861, 646)
        Me.DGV_PILES.TabIndex = 4
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Pile Name"
        Me.COL_NAME.MinimumWidth = 6
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_NAME.Width = 60
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "x"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.MinimumWidth = 6
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Y.Width = 60
        '
        'COL_L
        '
        Me.COL_L.HeaderText = "Length"
        Me.COL_L.MinimumWidth = 6
        Me.COL_L.Name = "COL_L"
        Me.COL_L.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_L.Width = 60
        '
        'COL_ROT
        '
        Me.COL_ROT.FillWeight = 60.0!
        Me.COL_ROT.HeaderText = "Local Rotation"
        Me.COL_ROT.MinimumWidth = 6
        Me.COL_ROT.Name = "COL_ROT"
        Me.COL_ROT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ROT.Width = 60
        '
        'COL_ANGLE
        '
        Me.COL_ANGLE.HeaderText = "Angle from Horizontal"
        Me.COL_ANGLE.MinimumWidth = 6
        Me.COL_ANGLE.Name = "COL_ANGLE"
        Me.COL_ANGLE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ANGLE.Width = 125
        '
        'COL_Lfree
        '
        Me.COL_Lfree.HeaderText = "Lfree"
        Me.COL_Lfree.MinimumWidth = 6
        Me.COL_Lfree.Name = "COL_Lfree"
        Me.COL_Lfree.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lfree.Width = 60
        '
        'COL_EDIT
        '
        Me.COL_EDIT.HeaderText = "Edit Pile"
        Me.COL_EDIT.MinimumWidth = 6
        Me.COL_EDIT.Name = "COL_EDIT"
        Me.COL_EDIT.Width = 60
        '
        'GRB_PILE_OPTS
        '
        Me.GRB_PILE_OPTS.Controls.Add(Me.BTN_MATCH_ALL_PILES)
        Me.GRB_PILE_OPTS.Controls.Add(Me.CHK_PilesAreFixed)
        Me.GRB_PILE_OPTS.Controls.Add(Me.BTN_ADD_PILE)
        Me.GRB_PILE_OPTS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_PILE_OPTS.Location = New System.Drawing.Point(3, 666)
        Me.GRB_PILE_OPTS.Name = "GRB_PILE_OPTS"
        Me.GRB_PILE_OPTS.Size = New System.Drawing.Size(861, 60)
        Me.GRB_PILE_OPTS.TabIndex = 5
        Me.GRB_PILE_OPTS.TabStop = False
        Me.GRB_PILE_OPTS.Text = "Add piles and options"
        '
        'BTN_MATCH_ALL_PILES
        '
        Me.BTN_MATCH_ALL_PILES.Id = "6eeabc11-dcd0-4296-96a2-6560cafbd71c"
        Me.BTN_MATCH_ALL_PILES.Location = New System.Drawing.Point(344, 16)
        Me.BTN_MATCH_ALL_PILES.Name = "BTN_MATCH_ALL_PILES"
        Me.BTN_MATCH_ALL_PILES.Size = New System.Drawing.Size(150, 23)
        Me.BTN_MATCH_ALL_PILES.TabIndex = 42
        Me.BTN_MATCH_ALL_PILES.Text = "Match all piles to 1st pile"
        '
        'CHK_PilesAreFixed
        '
        Me.CHK_PilesAreFixed.AutoSize = True
        Me.CHK_PilesAreFixed.Location = New System.Drawing.Point(158, 22)
        Me.CHK_PilesAreFixed.Name = "CHK_PilesAreFixed"
        Me.CHK_PilesAreFixed.Size = New System.Drawing.Size(142, 17)
        Me.CHK_PilesAreFixed.TabIndex = 41
        Me.CHK_PilesAreFixed.Text = "Piles are fixed in pile cap"
        Me.CHK_PilesAreFixed.UseVisualStyleBackColor = True
        Me.CHK_PilesAreFixed.Visible = False
        '
        'BTN_ADD_PILE
        '
        Me.BTN_ADD_PILE.Id = "b21bf4bc-6891-4e71-9a6d-acb0c60abec0"
        Me.BTN_ADD_PILE.Location = New System.Drawing.Point(3, 16)
        Me.BTN_ADD_PILE.Name = "BTN_ADD_PILE"
        Me.BTN_ADD_PILE.Size = New System.Drawing.Size(89, 23)
        Me.BTN_ADD_PILE.TabIndex = 40
        Me.BTN_ADD_PILE.Text = "Add pile"
        '
        'Label39
        '
        Me.Label39.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label39.Location = New System.Drawing.Point(3, 3)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(861, 17)
        Me.Label39.TabIndex = 3
        Me.Label39.Text = "All coordinates are local to the abutment wall"
        '
        'PBX_PLAN
        '
        Me.PBX_PLAN.Dock = System.Windows.Forms.DockStyle.Right
        Me.PBX_PLAN.Location = New System.Drawing.Point(864, 3)
        Me.PBX_PLAN.Name = "PBX_PLAN"
        Me.PBX_PLAN.Size = New System.Drawing.Size(403, 723)
        Me.PBX_PLAN.TabIndex = 6
        Me.PBX_PLAN.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1270, 729)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Materials"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label44)
        Me.GroupBox4.Controls.Add(Me.Label41)
        Me.GroupBox4.Controls.Add(Me.CBX_RebarMat)
        Me.GroupBox4.Controls.Add(Me.CBX_ConcMat)
        Me.GroupBox4.Controls.Add(Me.Label32)
        Me.GroupBox4.Controls.Add(Me.TXT_gConc)
        Me.GroupBox4.Controls.Add(Me.LAB_g1)
        Me.GroupBox4.Controls.Add(Me.Label31)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.CBX_fyRebar)
        Me.GroupBox4.Controls.Add(Me.TXT_FcTP)
        Me.GroupBox4.Controls.Add(Me.CBX_Fc)
        Me.GroupBox4.Controls.Add(Me.LAB_E1)
        Me.GroupBox4.Controls.Add(Me.TXT_Econc)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.LAB_Fc1)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.LAB_Fc2)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(406, 124)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Concrete Materials"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(13, 47)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(87, 18)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Rebar steel mat."
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(19, 20)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 16)
        Me.Label41.TabIndex = 27
        Me.Label41.Text = "Concrete mat."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RebarMat.FormattingEnabled = True
        Me.CBX_RebarMat.Location = New System.Drawing.Point(106, 47)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New System.Drawing.Size(122, 21)
        Me.CBX_RebarMat.TabIndex = 26
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcMat.FormattingEnabled = True
        Me.CBX_ConcMat.Location = New System.Drawing.Point(106, 20)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(122, 21)
        Me.CBX_ConcMat.TabIndex = 25
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(172, 90)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(40, 16)
        Me.Label32.TabIndex = 24
        Me.Label32.Text = "%"
        '
        'TXT_gConc
        '
        Me.TXT_gConc.Enabled = False
        Me.TXT_gConc.Location = New System.Drawing.Point(258, 91)
        Me.TXT_gConc.Name = "TXT_gConc"
        Me.TXT_gConc.Size = New System.Drawing.Size(86, 20)
        Me.TXT_gConc.TabIndex = 21
        '
        'LAB_g1
        '
        Me.LAB_g1.Location = New System.Drawing.Point(346, 94)
        Me.LAB_g1.Name = "LAB_g1"
        Me.LAB_g1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_g1.TabIndex = 20
        Me.LAB_g1.Text = "kcf"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(21, 84)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(101, 28)
        Me.Label31.TabIndex = 23
        Me.Label31.Text = "Percent Strength in Tension"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(237, 91)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(21, 16)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "g"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_fyRebar
        '
        Me.CBX_fyRebar.Enabled = False
        Me.CBX_fyRebar.Items.AddRange(New Object() {"45", "60", "80"})
        Me.CBX_fyRebar.Location = New System.Drawing.Point(258, 44)
        Me.CBX_fyRebar.Name = "CBX_fyRebar"
        Me.CBX_fyRebar.Size = New System.Drawing.Size(88, 21)
        Me.CBX_fyRebar.TabIndex = 18
        Me.CBX_fyRebar.Text = "60"
        '
        'TXT_FcTP
        '
        Me.TXT_FcTP.Location = New System.Drawing.Point(121, 87)
        Me.TXT_FcTP.Name = "TXT_FcTP"
        Me.TXT_FcTP.Size = New System.Drawing.Size(49, 20)
        Me.TXT_FcTP.TabIndex = 22
        Me.TXT_FcTP.Text = "0"
        '
        'CBX_Fc
        '
        Me.CBX_Fc.Enabled = False
        Me.CBX_Fc.Items.AddRange(New Object() {"3", "4", "5", "6"})
        Me.CBX_Fc.Location = New System.Drawing.Point(258, 20)
        Me.CBX_Fc.Name = "CBX_Fc"
        Me.CBX_Fc.Size = New System.Drawing.Size(88, 21)
        Me.CBX_Fc.TabIndex = 17
        Me.CBX_Fc.Text = "4"
        '
        'LAB_E1
        '
        Me.LAB_E1.Location = New System.Drawing.Point(346, 68)
        Me.LAB_E1.Name = "LAB_E1"
        Me.LAB_E1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_E1.TabIndex = 16
        Me.LAB_E1.Text = "ksi"
        '
        'TXT_Econc
        '
        Me.TXT_Econc.Enabled = False
        Me.TXT_Econc.Location = New System.Drawing.Point(258, 68)
        Me.TXT_Econc.Name = "TXT_Econc"
        Me.TXT_Econc.Size = New System.Drawing.Size(86, 20)
        Me.TXT_Econc.TabIndex = 15
        Me.TXT_Econc.Text = "3600"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(237, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "E"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Fc1
        '
        Me.LAB_Fc1.Location = New System.Drawing.Point(346, 20)
        Me.LAB_Fc1.Name = "LAB_Fc1"
        Me.LAB_Fc1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Fc1.TabIndex = 13
        Me.LAB_Fc1.Text = "ksi"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(234, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 16)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "fc'"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(346, 44)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fc2.TabIndex = 10
        Me.LAB_Fc2.Text = "ksi"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(234, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "fy"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.SplitContainer1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1270, 729)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "Results"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGR_sliding)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label19)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGR_bearing)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label20)
        Me.SplitContainer1.Size = New System.Drawing.Size(1264, 723)
        Me.SplitContainer1.SplitterDistance = 328
        Me.SplitContainer1.TabIndex = 2
        '
        'DGR_sliding
        '
        Me.DGR_sliding.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR_sliding.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_sliding.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_sliding.Location = New System.Drawing.Point(0, 15)
        Me.DGR_sliding.Name = "DGR_sliding"
        Me.DGR_sliding.RowHeadersWidth = 51
        Me.DGR_sliding.Size = New System.Drawing.Size(1264, 313)
        Me.DGR_sliding.TabIndex = 0
        '
        'Label19
        '
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(0, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(1264, 15)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Results for Sliding and Overturning conditions"
        '
        'DGR_bearing
        '
        Me.DGR_bearing.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR_bearing.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_bearing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_bearing.Location = New System.Drawing.Point(0, 14)
        Me.DGR_bearing.Name = "DGR_bearing"
        Me.DGR_bearing.RowHeadersWidth = 51
        Me.DGR_bearing.Size = New System.Drawing.Size(1264, 377)
        Me.DGR_bearing.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(1264, 14)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Results for Bearing conditions"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1270, 729)
        Me.TabPage3.TabIndex = 4
        Me.TabPage3.Text = "Descriptions"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label30)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Controls.Add(Me.Label29)
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.Label26)
        Me.Panel3.Controls.Add(Me.Label27)
        Me.Panel3.Controls.Add(Me.Label28)
        Me.Panel3.Controls.Add(Me.Label23)
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1264, 723)
        Me.Panel3.TabIndex = 0
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(15, 171)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(196, 13)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "FSbear = Bearing capacity safety factor "
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label33.Location = New System.Drawing.Point(14, 156)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(112, 13)
        Me.Label33.TabIndex = 9
        Me.Label33.Text = "Qu = Bearing capacity"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label29.Location = New System.Drawing.Point(15, 141)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(178, 13)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "FSpas = Safety factor against sliding"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(14, 125)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(200, 13)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "FSrot = Safety factor against overturning "
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(14, 109)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(322, 13)
        Me.Label26.TabIndex = 6
        Me.Label26.Text = "qmax = Maximum value of the surcharge under the base of the wall"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(15, 94)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(100, 13)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "Mnet = Net moment"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(15, 79)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(135, 13)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Mdr = Total driving moment"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label23.Location = New System.Drawing.Point(14, 64)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(184, 13)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "MresTotal = Total resistance moment "
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label24.Location = New System.Drawing.Point(14, 49)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(179, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "FxDR = Total horizontal driving force"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(15, 34)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(169, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "FXres = Total horizontal resistance"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(15, 19)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(144, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Nbase = Total base reaction "
        '
        'Tab_Infill
        '
        Me.Tab_Infill.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Tab_Infill.Controls.Add(Me.GroupBox5)
        Me.Tab_Infill.Controls.Add(Me.GroupBox1)
        Me.Tab_Infill.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Infill.Name = "Tab_Infill"
        Me.Tab_Infill.Size = New System.Drawing.Size(1270, 729)
        Me.Tab_Infill.TabIndex = 6
        Me.Tab_Infill.Text = "Infill zones"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PBX_QUAY)
        Me.GroupBox5.Controls.Add(Me.Panel4)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(362, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(908, 729)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Draw"
        '
        'PBX_QUAY
        '
        Me.PBX_QUAY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBX_QUAY.Location = New System.Drawing.Point(3, 16)
        Me.PBX_QUAY.Name = "PBX_QUAY"
        Me.PBX_QUAY.Size = New System.Drawing.Size(902, 657)
        Me.PBX_QUAY.TabIndex = 1
        Me.PBX_QUAY.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(3, 673)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(902, 53)
        Me.Panel4.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GRB_INFILL_RECT)
        Me.GroupBox1.Controls.Add(Me.BTN_ADD_INFILL_ZONE)
        Me.GroupBox1.Controls.Add(Me.DGV_QUAY)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(362, 729)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Infill zones"
        '
        'GRB_INFILL_RECT
        '
        Me.GRB_INFILL_RECT.Controls.Add(Me.LAB_L23)
        Me.GRB_INFILL_RECT.Controls.Add(Me.Label49)
        Me.GRB_INFILL_RECT.Controls.Add(Me.TXT_INFILL_FLOOR_T)
        Me.GRB_INFILL_RECT.Controls.Add(Me.LAB_L22)
        Me.GRB_INFILL_RECT.Controls.Add(Me.Label48)
        Me.GRB_INFILL_RECT.Controls.Add(Me.TXT_INFILL_CEILING_T)
        Me.GRB_INFILL_RECT.Controls.Add(Me.LAB_L21)
        Me.GRB_INFILL_RECT.Controls.Add(Me.LAB_L20)
        Me.GRB_INFILL_RECT.Controls.Add(Me.Label46)
        Me.GRB_INFILL_RECT.Controls.Add(Me.TXT_QUAY_T_INTERNAL)
        Me.GRB_INFILL_RECT.Controls.Add(Me.Label45)
        Me.GRB_INFILL_RECT.Controls.Add(Me.TXT_QUAY_T_EXTERNAL)
        Me.GRB_INFILL_RECT.Controls.Add(Me.Label43)
        Me.GRB_INFILL_RECT.Controls.Add(Me.Label42)
        Me.GRB_INFILL_RECT.Controls.Add(Me.TXT_NY_INFILL)
        Me.GRB_INFILL_RECT.Controls.Add(Me.TXT_NX_INFILL)
        Me.GRB_INFILL_RECT.Controls.Add(Me.BTN_GEN_INFILL_RECT_PAT)
        Me.GRB_INFILL_RECT.Location = New System.Drawing.Point(3, 381)
        Me.GRB_INFILL_RECT.Name = "GRB_INFILL_RECT"
        Me.GRB_INFILL_RECT.Size = New System.Drawing.Size(353, 188)
        Me.GRB_INFILL_RECT.TabIndex = 2
        Me.GRB_INFILL_RECT.TabStop = False
        Me.GRB_INFILL_RECT.Text = "Rectangular infill wizard options"
        '
        'LAB_L23
        '
        Me.LAB_L23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_L23.Location = New System.Drawing.Point(310, 152)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(29, 19)
        Me.LAB_L23.TabIndex = 87
        Me.LAB_L23.Text = "in"
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(65, 149)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(171, 20)
        Me.Label49.TabIndex = 86
        Me.Label49.Text = "Floor thickness"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_INFILL_FLOOR_T
        '
        Me.TXT_INFILL_FLOOR_T.Location = New System.Drawing.Point(240, 149)
        Me.TXT_INFILL_FLOOR_T.Name = "TXT_INFILL_FLOOR_T"
        Me.TXT_INFILL_FLOOR_T.Size = New System.Drawing.Size(64, 20)
        Me.TXT_INFILL_FLOOR_T.TabIndex = 85
        Me.TXT_INFILL_FLOOR_T.Text = "4"
        '
        'LAB_L22
        '
        Me.LAB_L22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_L22.Location = New System.Drawing.Point(310, 126)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(29, 19)
        Me.LAB_L22.TabIndex = 84
        Me.LAB_L22.Text = "in"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(65, 123)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(171, 20)
        Me.Label48.TabIndex = 83
        Me.Label48.Text = "Ceiling thickness"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_INFILL_CEILING_T
        '
        Me.TXT_INFILL_CEILING_T.Location = New System.Drawing.Point(240, 123)
        Me.TXT_INFILL_CEILING_T.Name = "TXT_INFILL_CEILING_T"
        Me.TXT_INFILL_CEILING_T.Size = New System.Drawing.Size(64, 20)
        Me.TXT_INFILL_CEILING_T.TabIndex = 82
        Me.TXT_INFILL_CEILING_T.Text = "4"
        '
        'LAB_L21
        '
        Me.LAB_L21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_L21.Location = New System.Drawing.Point(310, 100)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(29, 19)
        Me.LAB_L21.TabIndex = 81
        Me.LAB_L21.Text = "in"
        '
        'LAB_L20
        '
        Me.LAB_L20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_L20.Location = New System.Drawing.Point(310, 72)
        Me.LAB_L20.Name = "LAB_L20"
        Me.LAB_L20.Size = New System.Drawing.Size(29, 19)
        Me.LAB_L20.TabIndex = 80
        Me.LAB_L20.Text = "in"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(76, 97)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(160, 20)
        Me.Label46.TabIndex = 36
        Me.Label46.Text = "Internal wall thickness"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_QUAY_T_INTERNAL
        '
        Me.TXT_QUAY_T_INTERNAL.Location = New System.Drawing.Point(240, 97)
        Me.TXT_QUAY_T_INTERNAL.Name = "TXT_QUAY_T_INTERNAL"
        Me.TXT_QUAY_T_INTERNAL.Size = New System.Drawing.Size(64, 20)
        Me.TXT_QUAY_T_INTERNAL.TabIndex = 35
        Me.TXT_QUAY_T_INTERNAL.Text = "4"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(76, 71)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(160, 20)
        Me.Label45.TabIndex = 34
        Me.Label45.Text = "External wall thickness"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_QUAY_T_EXTERNAL
        '
        Me.TXT_QUAY_T_EXTERNAL.Location = New System.Drawing.Point(240, 71)
        Me.TXT_QUAY_T_EXTERNAL.Name = "TXT_QUAY_T_EXTERNAL"
        Me.TXT_QUAY_T_EXTERNAL.Size = New System.Drawing.Size(64, 20)
        Me.TXT_QUAY_T_EXTERNAL.TabIndex = 33
        Me.TXT_QUAY_T_EXTERNAL.Text = "4"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(175, 46)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(59, 19)
        Me.Label43.TabIndex = 32
        Me.Label43.Text = "nY"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(18, 45)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(70, 20)
        Me.Label42.TabIndex = 31
        Me.Label42.Text = "nX"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NY_INFILL
        '
        Me.TXT_NY_INFILL.Location = New System.Drawing.Point(240, 46)
        Me.TXT_NY_INFILL.Name = "TXT_NY_INFILL"
        Me.TXT_NY_INFILL.Size = New System.Drawing.Size(64, 20)
        Me.TXT_NY_INFILL.TabIndex = 30
        Me.TXT_NY_INFILL.Text = "6"
        '
        'TXT_NX_INFILL
        '
        Me.TXT_NX_INFILL.Location = New System.Drawing.Point(94, 45)
        Me.TXT_NX_INFILL.Name = "TXT_NX_INFILL"
        Me.TXT_NX_INFILL.Size = New System.Drawing.Size(64, 20)
        Me.TXT_NX_INFILL.TabIndex = 29
        Me.TXT_NX_INFILL.Text = "3"
        '
        'BTN_GEN_INFILL_RECT_PAT
        '
        Me.BTN_GEN_INFILL_RECT_PAT.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_GEN_INFILL_RECT_PAT.Location = New System.Drawing.Point(3, 16)
        Me.BTN_GEN_INFILL_RECT_PAT.Name = "BTN_GEN_INFILL_RECT_PAT"
        Me.BTN_GEN_INFILL_RECT_PAT.Size = New System.Drawing.Size(347, 25)
        Me.BTN_GEN_INFILL_RECT_PAT.TabIndex = 2
        Me.BTN_GEN_INFILL_RECT_PAT.Text = "Auto generate infill on rectangular box arrangement"
        Me.BTN_GEN_INFILL_RECT_PAT.UseVisualStyleBackColor = True
        '
        'BTN_ADD_INFILL_ZONE
        '
        Me.BTN_ADD_INFILL_ZONE.Location = New System.Drawing.Point(2, 350)
        Me.BTN_ADD_INFILL_ZONE.Name = "BTN_ADD_INFILL_ZONE"
        Me.BTN_ADD_INFILL_ZONE.Size = New System.Drawing.Size(130, 25)
        Me.BTN_ADD_INFILL_ZONE.TabIndex = 1
        Me.BTN_ADD_INFILL_ZONE.Text = "Add new infill zone"
        Me.BTN_ADD_INFILL_ZONE.UseVisualStyleBackColor = True
        '
        'DGV_QUAY
        '
        Me.DGV_QUAY.AllowUserToAddRows = False
        Me.DGV_QUAY.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_QUAY.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ZONE})
        Me.DGV_QUAY.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV_QUAY.Location = New System.Drawing.Point(3, 16)
        Me.DGV_QUAY.Name = "DGV_QUAY"
        Me.DGV_QUAY.RowHeadersWidth = 51
        Me.DGV_QUAY.Size = New System.Drawing.Size(356, 327)
        Me.DGV_QUAY.TabIndex = 0
        '
        'COL_ZONE
        '
        Me.COL_ZONE.HeaderText = "Edit zone"
        Me.COL_ZONE.MinimumWidth = 6
        Me.COL_ZONE.Name = "COL_ZONE"
        Me.COL_ZONE.Width = 125
        '
        'TabPageDrainage
        '
        Me.TabPageDrainage.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPageDrainage.Controls.Add(Me.GRB_DRAIN)
        Me.TabPageDrainage.Controls.Add(Me.GroupBox6)
        Me.TabPageDrainage.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDrainage.Name = "TabPageDrainage"
        Me.TabPageDrainage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDrainage.Size = New System.Drawing.Size(1270, 729)
        Me.TabPageDrainage.TabIndex = 7
        Me.TabPageDrainage.Text = "Drainage Galleries"
        '
        'GRB_DRAIN
        '
        Me.GRB_DRAIN.Controls.Add(Me.DGV_DRAIN_XBASE)
        Me.GRB_DRAIN.Controls.Add(Me.LAB_L32)
        Me.GRB_DRAIN.Controls.Add(Me.Label60)
        Me.GRB_DRAIN.Controls.Add(Me.TXT_DRAIN_R)
        Me.GRB_DRAIN.Controls.Add(Me.LAB_L31)
        Me.GRB_DRAIN.Controls.Add(Me.Label59)
        Me.GRB_DRAIN.Controls.Add(Me.TXT_DRAIN_y)
        Me.GRB_DRAIN.Controls.Add(Me.LAB_L30)
        Me.GRB_DRAIN.Controls.Add(Me.Label58)
        Me.GRB_DRAIN.Controls.Add(Me.TXT_DRAIN_X)
        Me.GRB_DRAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_DRAIN.Location = New System.Drawing.Point(161, 3)
        Me.GRB_DRAIN.Name = "GRB_DRAIN"
        Me.GRB_DRAIN.Size = New System.Drawing.Size(1106, 723)
        Me.GRB_DRAIN.TabIndex = 1
        Me.GRB_DRAIN.TabStop = False
        Me.GRB_DRAIN.Text = "Drainage Gallery Data"
        '
        'DGV_DRAIN_XBASE
        '
        Me.DGV_DRAIN_XBASE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_DRAIN_XBASE.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_DRAIN_X})
        Me.DGV_DRAIN_XBASE.Location = New System.Drawing.Point(35, 112)
        Me.DGV_DRAIN_XBASE.Name = "DGV_DRAIN_XBASE"
        Me.DGV_DRAIN_XBASE.Size = New System.Drawing.Size(189, 276)
        Me.DGV_DRAIN_XBASE.TabIndex = 50
        '
        'COL_DRAIN_X
        '
        Me.COL_DRAIN_X.HeaderText = "Offset from x"
        Me.COL_DRAIN_X.Name = "COL_DRAIN_X"
        Me.COL_DRAIN_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LAB_L32
        '
        Me.LAB_L32.Location = New System.Drawing.Point(211, 75)
        Me.LAB_L32.Name = "LAB_L32"
        Me.LAB_L32.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L32.TabIndex = 49
        Me.LAB_L32.Text = "ft"
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(21, 71)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(118, 20)
        Me.Label60.TabIndex = 48
        Me.Label60.Text = "Radius"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DRAIN_R
        '
        Me.TXT_DRAIN_R.Location = New System.Drawing.Point(143, 71)
        Me.TXT_DRAIN_R.Name = "TXT_DRAIN_R"
        Me.TXT_DRAIN_R.Size = New System.Drawing.Size(64, 20)
        Me.TXT_DRAIN_R.TabIndex = 47
        Me.TXT_DRAIN_R.Text = "TextBox2"
        '
        'LAB_L31
        '
        Me.LAB_L31.Location = New System.Drawing.Point(211, 49)
        Me.LAB_L31.Name = "LAB_L31"
        Me.LAB_L31.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L31.TabIndex = 46
        Me.LAB_L31.Text = "ft"
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(21, 45)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(118, 20)
        Me.Label59.TabIndex = 45
        Me.Label59.Text = "Local El."
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DRAIN_y
        '
        Me.TXT_DRAIN_y.Location = New System.Drawing.Point(143, 45)
        Me.TXT_DRAIN_y.Name = "TXT_DRAIN_y"
        Me.TXT_DRAIN_y.Size = New System.Drawing.Size(64, 20)
        Me.TXT_DRAIN_y.TabIndex = 44
        Me.TXT_DRAIN_y.Text = "TextBox2"
        '
        'LAB_L30
        '
        Me.LAB_L30.Location = New System.Drawing.Point(211, 23)
        Me.LAB_L30.Name = "LAB_L30"
        Me.LAB_L30.Size = New System.Drawing.Size(27, 13)
        Me.LAB_L30.TabIndex = 43
        Me.LAB_L30.Text = "ft"
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(21, 19)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(118, 20)
        Me.Label58.TabIndex = 42
        Me.Label58.Text = "Local x"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DRAIN_X
        '
        Me.TXT_DRAIN_X.Location = New System.Drawing.Point(143, 19)
        Me.TXT_DRAIN_X.Name = "TXT_DRAIN_X"
        Me.TXT_DRAIN_X.Size = New System.Drawing.Size(64, 20)
        Me.TXT_DRAIN_X.TabIndex = 41
        Me.TXT_DRAIN_X.Text = "TextBox2"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.BTN_DRAIN_DEL)
        Me.GroupBox6.Controls.Add(Me.BTN_DRAIN_ADD)
        Me.GroupBox6.Controls.Add(Me.LST_GAL)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(158, 723)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Galleries"
        '
        'BTN_DRAIN_DEL
        '
        Me.BTN_DRAIN_DEL.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_DRAIN_DEL.Location = New System.Drawing.Point(3, 201)
        Me.BTN_DRAIN_DEL.Name = "BTN_DRAIN_DEL"
        Me.BTN_DRAIN_DEL.Size = New System.Drawing.Size(152, 25)
        Me.BTN_DRAIN_DEL.TabIndex = 3
        Me.BTN_DRAIN_DEL.Text = "Delete selected gallery"
        Me.BTN_DRAIN_DEL.UseVisualStyleBackColor = True
        '
        'BTN_DRAIN_ADD
        '
        Me.BTN_DRAIN_ADD.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_DRAIN_ADD.Location = New System.Drawing.Point(3, 176)
        Me.BTN_DRAIN_ADD.Name = "BTN_DRAIN_ADD"
        Me.BTN_DRAIN_ADD.Size = New System.Drawing.Size(152, 25)
        Me.BTN_DRAIN_ADD.TabIndex = 2
        Me.BTN_DRAIN_ADD.Text = "Add new drainage gallery"
        Me.BTN_DRAIN_ADD.UseVisualStyleBackColor = True
        '
        'LST_GAL
        '
        Me.LST_GAL.Dock = System.Windows.Forms.DockStyle.Top
        Me.LST_GAL.FormattingEnabled = True
        Me.LST_GAL.Location = New System.Drawing.Point(3, 16)
        Me.LST_GAL.Name = "LST_GAL"
        Me.LST_GAL.Size = New System.Drawing.Size(152, 160)
        Me.LST_GAL.TabIndex = 0
        '
        'PAN_ABUT_WIDTH
        '
        Me.PAN_ABUT_WIDTH.Controls.Add(Me.LAB_L1)
        Me.PAN_ABUT_WIDTH.Controls.Add(Me.Label40)
        Me.PAN_ABUT_WIDTH.Controls.Add(Me.TXT_AbutmentWidth)
        Me.PAN_ABUT_WIDTH.Location = New System.Drawing.Point(699, 22)
        Me.PAN_ABUT_WIDTH.Name = "PAN_ABUT_WIDTH"
        Me.PAN_ABUT_WIDTH.Size = New System.Drawing.Size(182, 38)
        Me.PAN_ABUT_WIDTH.TabIndex = 44
        Me.PAN_ABUT_WIDTH.Visible = False
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(141, 11)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(45, 13)
        Me.LAB_L1.TabIndex = 39
        Me.LAB_L1.Text = "Label57"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(3, 4)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(72, 33)
        Me.Label40.TabIndex = 38
        Me.Label40.Text = "Abutment width"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AbutmentWidth
        '
        Me.TXT_AbutmentWidth.BackColor = System.Drawing.Color.Yellow
        Me.TXT_AbutmentWidth.Location = New System.Drawing.Point(75, 7)
        Me.TXT_AbutmentWidth.Name = "TXT_AbutmentWidth"
        Me.TXT_AbutmentWidth.Size = New System.Drawing.Size(64, 20)
        Me.TXT_AbutmentWidth.TabIndex = 5
        Me.TXT_AbutmentWidth.Text = "TextBox5"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.BTNCancel.Location = New System.Drawing.Point(1240, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(48, 27)
        Me.BTNCancel.TabIndex = 25
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.BTNOk.Location = New System.Drawing.Point(1148, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(56, 27)
        Me.BTNOk.TabIndex = 24
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CHK_UseEdgeDrive
        '
        Me.CHK_UseEdgeDrive.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_UseEdgeDrive.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CHK_UseEdgeDrive.Location = New System.Drawing.Point(6, 3)
        Me.CHK_UseEdgeDrive.Name = "CHK_UseEdgeDrive"
        Me.CHK_UseEdgeDrive.Size = New System.Drawing.Size(257, 31)
        Me.CHK_UseEdgeDrive.TabIndex = 36
        Me.CHK_UseEdgeDrive.Text = "Calculate driving pressures from edge of wall"
        Me.CHK_UseEdgeDrive.UseVisualStyleBackColor = False
        '
        'CBX_Rshrink
        '
        Me.CBX_Rshrink.Location = New System.Drawing.Point(83, 40)
        Me.CBX_Rshrink.Name = "CBX_Rshrink"
        Me.CBX_Rshrink.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rshrink.TabIndex = 47
        '
        'Label63
        '
        Me.Label63.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label63.Location = New System.Drawing.Point(15, 38)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(66, 27)
        Me.Label63.TabIndex = 48
        Me.Label63.Text = "Shrinkage Bars #"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D1
        '
        Me.LAB_D1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_D1.Location = New System.Drawing.Point(206, 43)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(29, 19)
        Me.LAB_D1.TabIndex = 79
        Me.LAB_D1.Text = "in"
        '
        'TXT_Rs_S
        '
        Me.TXT_Rs_S.Enabled = False
        Me.HelpProvider1.SetHelpString(Me.TXT_Rs_S, "This is the spacing of temperature and shrinkage bars.")
        Me.TXT_Rs_S.Location = New System.Drawing.Point(167, 40)
        Me.TXT_Rs_S.Name = "TXT_Rs_S"
        Me.HelpProvider1.SetShowHelp(Me.TXT_Rs_S, True)
        Me.TXT_Rs_S.Size = New System.Drawing.Size(38, 20)
        Me.TXT_Rs_S.TabIndex = 78
        Me.TXT_Rs_S.Text = "6"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(141, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 18)
        Me.Label8.TabIndex = 77
        Me.Label8.Text = "@"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListViewType)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(154, 878)
        Me.GroupBox2.TabIndex = 80
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select wall type"
        '
        'ListViewType
        '
        Me.ListViewType.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.COL_WallType})
        Me.ListViewType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewType.HideSelection = False
        ListViewItem1.Tag = "0"
        ListViewItem2.Tag = "1"
        ListViewItem3.Tag = "2"
        ListViewItem4.Tag = "3"
        ListViewItem5.Tag = "4"
        ListViewItem6.Tag = "5"
        ListViewItem7.Tag = "6"
        ListViewItem8.Tag = "7"
        ListViewItem9.Tag = "8"
        ListViewItem10.Tag = "9"
        ListViewItem11.Tag = "10"
        ListViewItem12.Tag = "11"
        ListViewItem13.Tag = "12"
        Me.ListViewType.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8, ListViewItem9, ListViewItem10, ListViewItem11, ListViewItem12, ListViewItem13, ListViewItem14, ListViewItem15})
        Me.ListViewType.LargeImageList = Me.ImageList1
        Me.ListViewType.Location = New System.Drawing.Point(3, 154)
        Me.ListViewType.MultiSelect = False
        Me.ListViewType.Name = "ListViewType"
        Me.ListViewType.Size = New System.Drawing.Size(148, 721)
        Me.ListViewType.SmallImageList = Me.ImageList1
        Me.ListViewType.TabIndex = 0
        Me.ListViewType.UseCompatibleStateImageBehavior = False
        '
        'COL_WallType
        '
        Me.COL_WallType.Text = "Select wall type"
        Me.COL_WallType.Width = 80
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        Me.ImageList1.Images.SetKeyName(0, "Type_0.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Type_1.bmp")
        Me.ImageList1.Images.SetKeyName(2, "Type_2.bmp")
        Me.ImageList1.Images.SetKeyName(3, "Type_3.bmp")
        Me.ImageList1.Images.SetKeyName(4, "Type_4.bmp")
        Me.ImageList1.Images.SetKeyName(5, "Type_5.bmp")
        Me.ImageList1.Images.SetKeyName(6, "Type_6.bmp")
        Me.ImageList1.Images.SetKeyName(7, "Type_7.bmp")
        Me.ImageList1.Images.SetKeyName(8, "Type_8.bmp")
        Me.ImageList1.Images.SetKeyName(9, "Type_9.bmp")
        Me.ImageList1.Images.SetKeyName(10, "Type_10.bmp")
        Me.ImageList1.Images.SetKeyName(11, "Type_11.bmp")
        Me.ImageList1.Images.SetKeyName(12, "Type_12.bmp")
        Me.ImageList1.Images.SetKeyName(13, "Type_13.bmp")
        Me.ImageList1.Images.SetKeyName(14, "Type_14.bmp")
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label18.Location = New System.Drawing.Point(3, 141)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(154, 13)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Select from available wall types"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(3, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(148, 125)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel7OK)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.LAB_D1)
        Me.Panel2.Controls.Add(Me.Label63)
        Me.Panel2.Controls.Add(Me.TXT_Rs_S)
        Me.Panel2.Controls.Add(Me.CHK_UseEdgeDrive)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.CBX_Rshrink)
        Me.Panel2.Controls.Add(Me.PAN_ABUT_WIDTH)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(154, 765)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1288, 113)
        Me.Panel2.TabIndex = 81
        '
        'Panel7OK
        '
        Me.Panel7OK.Controls.Add(Me.BTNOk)
        Me.Panel7OK.Controls.Add(Me.Panel7b)
        Me.Panel7OK.Controls.Add(Me.BTNCancel)
        Me.Panel7OK.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7OK.Location = New System.Drawing.Point(0, 86)
        Me.Panel7OK.Name = "Panel7OK"
        Me.Panel7OK.Size = New System.Drawing.Size(1288, 27)
        Me.Panel7OK.TabIndex = 81
        '
        'Panel7b
        '
        Me.Panel7b.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7b.Location = New System.Drawing.Point(1204, 0)
        Me.Panel7b.Name = "Panel7b"
        Me.Panel7b.Size = New System.Drawing.Size(36, 27)
        Me.Panel7b.TabIndex = 26
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_PIER)
        Me.GroupBox3.Location = New System.Drawing.Point(269, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(424, 79)
        Me.GroupBox3.TabIndex = 80
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Pier options (3D widths and spacings)"
        '
        'PAN_PIER
        '
        Me.PAN_PIER.Controls.Add(Me.Label37)
        Me.PAN_PIER.Controls.Add(Me.TXT_Spass)
        Me.PAN_PIER.Controls.Add(Me.Label36)
        Me.PAN_PIER.Controls.Add(Me.TXT_Sact)
        Me.PAN_PIER.Controls.Add(Me.Label35)
        Me.PAN_PIER.Controls.Add(Me.TXT_SpaceH)
        Me.PAN_PIER.Controls.Add(Me.Label34)
        Me.PAN_PIER.Controls.Add(Me.TXT_WidthH)
        Me.PAN_PIER.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_PIER.Location = New System.Drawing.Point(3, 16)
        Me.PAN_PIER.Name = "PAN_PIER"
        Me.PAN_PIER.Size = New System.Drawing.Size(408, 60)
        Me.PAN_PIER.TabIndex = 1
        Me.PAN_PIER.Visible = False
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(187, 26)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(139, 20)
        Me.Label37.TabIndex = 33
        Me.Label37.Text = "Passive width below exc."
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Spass
        '
        Me.TXT_Spass.Location = New System.Drawing.Point(330, 26)
        Me.TXT_Spass.Name = "TXT_Spass"
        Me.TXT_Spass.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Spass.TabIndex = 32
        Me.TXT_Spass.Text = "TextBox4"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(187, 3)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(139, 20)
        Me.Label36.TabIndex = 31
        Me.Label36.Text = "Act. width below exc."
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Sact
        '
        Me.TXT_Sact.Location = New System.Drawing.Point(330, 3)
        Me.TXT_Sact.Name = "TXT_Sact"
        Me.TXT_Sact.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Sact.TabIndex = 30
        Me.TXT_Sact.Text = "TextBox4"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(3, 26)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(97, 20)
        Me.Label35.TabIndex = 29
        Me.Label35.Text = "Pier spacing"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SpaceH
        '
        Me.TXT_SpaceH.Location = New System.Drawing.Point(104, 26)
        Me.TXT_SpaceH.Name = "TXT_SpaceH"
        Me.TXT_SpaceH.Size = New System.Drawing.Size(64, 20)
        Me.TXT_SpaceH.TabIndex = 28
        Me.TXT_SpaceH.Text = "TextBox4"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(3, 3)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(97, 20)
        Me.Label34.TabIndex = 27
        Me.Label34.Text = "Pier width"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WidthH
        '
        Me.TXT_WidthH.Location = New System.Drawing.Point(104, 3)
        Me.TXT_WidthH.Name = "TXT_WidthH"
        Me.TXT_WidthH.Size = New System.Drawing.Size(64, 20)
        Me.TXT_WidthH.TabIndex = 26
        Me.TXT_WidthH.Text = "TextBox4"
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(-1, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.Size = New System.Drawing.Size(533, 218)
        Me.DataGridView1.TabIndex = 0
        '
        'CHK_UserKey
        '
        Me.CHK_UserKey.Location = New System.Drawing.Point(699, 61)
        Me.CHK_UserKey.Name = "CHK_UserKey"
        Me.CHK_UserKey.Size = New System.Drawing.Size(103, 43)
        Me.CHK_UserKey.TabIndex = 29
        Me.CHK_UserKey.Text = "Wall has key (anything below first point)"
        Me.CHK_UserKey.UseVisualStyleBackColor = True
        '
        'FRM_RT_Wall
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1442, 878)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RT_Wall"
        Me.ShowInTaskbar = False
        Me.Text = "Retaining Wall Data"
        Me.TabControl1.ResumeLayout(False)
        Me.Tab_Dim.ResumeLayout(False)
        Me.TBC_GEN.ResumeLayout(False)
        Me.TABPAGE_REINF.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TABPAGE_PTS.ResumeLayout(False)
        CType(Me.DGV_PTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_BLOCKS.ResumeLayout(False)
        Me.TAB_BLOCKS.PerformLayout()
        CType(Me.DGV_Blocks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_NAME.ResumeLayout(False)
        Me.GRB_NAME.PerformLayout()
        Me.GRB_DIMS.ResumeLayout(False)
        Me.PAN_CAP.ResumeLayout(False)
        Me.PAN_CAP.PerformLayout()
        Me.PAN_COPE.ResumeLayout(False)
        Me.PAN_COPE.PerformLayout()
        Me.PAN_ShearKey.ResumeLayout(False)
        Me.PAN_ShearKey.PerformLayout()
        Me.PAN_HeelWidth.ResumeLayout(False)
        Me.PAN_HeelWidth.PerformLayout()
        Me.PAN_Stem.ResumeLayout(False)
        Me.PAN_Stem.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.PAN_ToeWidth.ResumeLayout(False)
        Me.PAN_ToeWidth.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Tab_Piles.ResumeLayout(False)
        CType(Me.DGV_PILES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_PILE_OPTS.ResumeLayout(False)
        Me.GRB_PILE_OPTS.PerformLayout()
        CType(Me.PBX_PLAN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGR_sliding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGR_bearing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Tab_Infill.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.PBX_QUAY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_INFILL_RECT.ResumeLayout(False)
        Me.GRB_INFILL_RECT.PerformLayout()
        CType(Me.DGV_QUAY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageDrainage.ResumeLayout(False)
        Me.GRB_DRAIN.ResumeLayout(False)
        Me.GRB_DRAIN.PerformLayout()
        CType(Me.DGV_DRAIN_XBASE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.PAN_ABUT_WIDTH.ResumeLayout(False)
        Me.PAN_ABUT_WIDTH.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel7OK.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.PAN_PIER.ResumeLayout(False)
        Me.PAN_PIER.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
