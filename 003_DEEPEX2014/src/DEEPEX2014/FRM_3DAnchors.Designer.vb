Namespace DEEPEX2014
Partial Class FRM_3DAnchors
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LST_TB = New System.Windows.Forms.ListBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.GRB_2 = New System.Windows.Forms.GroupBox()
        Me.PAN_END_NODE1 = New System.Windows.Forms.Panel()
        Me.CBX_GNode2 = New Elegant.Ui.ComboBox()
        Me.PAN_END_WALER = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.CBX_WS2_N = New Elegant.Ui.ComboBox()
        Me.TXT_Coff2 = New Elegant.Ui.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_WS2 = New Elegant.Ui.ComboBox()
        Me.PAN_END_NODE = New System.Windows.Forms.Panel()
        Me.PAN_END_COORD = New System.Windows.Forms.Panel()
        Me.TXT_zEND = New Elegant.Ui.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_yEND = New Elegant.Ui.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_xEND = New Elegant.Ui.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CBX_ConnectionEnd = New System.Windows.Forms.ComboBox()
        Me.GRB_1 = New System.Windows.Forms.GroupBox()
        Me.PAN_START_SLABS3D = New System.Windows.Forms.Panel()
        Me.CBX_SLAB_START = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PAN_BRACING_LINE_MAIN = New System.Windows.Forms.Panel()
        Me.PAN_BraceLine1 = New System.Windows.Forms.Panel()
        Me.CBX_AttachToWallItem = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_WSEG1 = New System.Windows.Forms.ComboBox()
        Me.CBX_WP1 = New System.Windows.Forms.ComboBox()
        Me.TXT_StartX = New System.Windows.Forms.TextBox()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CBX_BracingLine = New System.Windows.Forms.ComboBox()
        Me.PAN_WALE_NODE1 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_GNode1 = New Elegant.Ui.ComboBox()
        Me.PAN_WALE_SEG1 = New System.Windows.Forms.Panel()
        Me.Label5_WaleS = New System.Windows.Forms.Label()
        Me.CBX_WS1 = New Elegant.Ui.ComboBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LabelOffsetWaleFNode = New System.Windows.Forms.Label()
        Me.TXT_Coff1 = New Elegant.Ui.TextBox()
        Me.CBX_WS1_N = New Elegant.Ui.ComboBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.PAN_START_COORD = New System.Windows.Forms.Panel()
        Me.TXT_ySTART = New Elegant.Ui.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_xSTART = New Elegant.Ui.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_ConnectionStart = New System.Windows.Forms.ComboBox()
        Me.GBR_0 = New System.Windows.Forms.GroupBox()
        Me.Label14pp = New System.Windows.Forms.Label()
        Me.TXT_InstallTol = New Elegant.Ui.TextBox()
        Me.GRB_PrestressOptions = New System.Windows.Forms.GroupBox()
        Me.PAN_PRESTRESS = New System.Windows.Forms.Panel()
        Me.TXT_Prestress = New System.Windows.Forms.TextBox()
        Me.LAB_F8 = New System.Windows.Forms.Label()
        Me.CHK_AdjustPrestress = New System.Windows.Forms.CheckBox()
        Me.BTN_EditPlate = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_HeadPlate = New System.Windows.Forms.ComboBox()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.TXT_Z = New Elegant.Ui.TextBox()
        Me.LAB_EL = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Lfix = New Elegant.Ui.TextBox()
        Me.LabelLfix = New System.Windows.Forms.Label()
        Me.TXT_Lfree = New Elegant.Ui.TextBox()
        Me.LabelLFree = New System.Windows.Forms.Label()
        Me.CHK_AutoAngle = New Elegant.Ui.CheckBox()
        Me.TXT_AngleXY = New Elegant.Ui.TextBox()
        Me.LabelAngleXY = New System.Windows.Forms.Label()
        Me.TXT_AngleZ = New Elegant.Ui.TextBox()
        Me.LabelAngleZ = New System.Windows.Forms.Label()
        Me.CBX_SEC = New Elegant.Ui.ComboBox()
        Me.LabelTBSection = New System.Windows.Forms.Label()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.CHK_userAct = New Elegant.Ui.CheckBox()
        Me.CHK_AutoGEN = New Elegant.Ui.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Rename = New Elegant.Ui.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.BTN_DEL_ALL = New Elegant.Ui.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BTNdelete = New Elegant.Ui.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTNNew = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GRB_2.SuspendLayout()
        Me.PAN_END_NODE1.SuspendLayout()
        Me.PAN_END_WALER.SuspendLayout()
        Me.PAN_END_NODE.SuspendLayout()
        Me.PAN_END_COORD.SuspendLayout()
        Me.GRB_1.SuspendLayout()
        Me.PAN_START_SLABS3D.SuspendLayout()
        Me.PAN_BRACING_LINE_MAIN.SuspendLayout()
        Me.PAN_BraceLine1.SuspendLayout()
        Me.PAN_WALE_NODE1.SuspendLayout()
        Me.PAN_WALE_SEG1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.PAN_START_COORD.SuspendLayout()
        Me.GBR_0.SuspendLayout()
        Me.GRB_PrestressOptions.SuspendLayout()
        Me.PAN_PRESTRESS.SuspendLayout()
        Me.GRB_Act.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'LST_TB
        '
        Me.LST_TB.Dock = System.Windows.Forms.DockStyle.Left
        Me.LST_TB.FormattingEnabled = True
        Me.LST_TB.Location = New System.Drawing.Point(0, 0)
        Me.LST_TB.Name = "LST_TB"
        Me.LST_TB.Size = New System.Drawing.Size(97, 623)
        Me.LST_TB.TabIndex = 61
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT})
        Me.DGR_ACT.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGR_ACT.Location = New System.Drawing.Point(3, 51)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(113, 382)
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
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GRB_2)
        Me.Panel1.Controls.Add(Me.GRB_1)
        Me.Panel1.Controls.Add(Me.GBR_0)
        Me.Panel1.Controls.Add(Me.LST_TB)
        Me.Panel1.Controls.Add(Me.GRB_Act)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(880, 651)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Text = "Panel1"
        '
        'GRB_2
        '
        Me.GRB_2.BackColor = System.Drawing.Color.Transparent
        Me.GRB_2.Controls.Add(Me.PAN_END_NODE1)
        Me.GRB_2.Controls.Add(Me.PAN_END_WALER)
        Me.GRB_2.Controls.Add(Me.PAN_END_NODE)
        Me.GRB_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_2.Location = New System.Drawing.Point(97, 415)
        Me.GRB_2.Name = "GRB_2"
        Me.GRB_2.Size = New System.Drawing.Size(664, 140)
        Me.GRB_2.TabIndex = 65
        Me.GRB_2.TabStop = False
        Me.GRB_2.Text = "End Node"
        '
        'PAN_END_NODE1
        '
        Me.PAN_END_NODE1.Controls.Add(Me.CBX_GNode2)
        Me.PAN_END_NODE1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_END_NODE1.Location = New System.Drawing.Point(3, 99)
        Me.PAN_END_NODE1.Name = "PAN_END_NODE1"
        Me.PAN_END_NODE1.Size = New System.Drawing.Size(658, 35)
        Me.PAN_END_NODE1.TabIndex = 75
        Me.PAN_END_NODE1.Visible = False
        '
        'CBX_GNode2
        '
        Me.CBX_GNode2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_GNode2.FormattingEnabled = False
        Me.CBX_GNode2.Id = "40810a95-3c73-480a-b5ee-4c8e74e52feb"
        Me.CBX_GNode2.Location = New System.Drawing.Point(148, 3)
        Me.CBX_GNode2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_GNode2.Name = "CBX_GNode2"
        Me.CBX_GNode2.Size = New System.Drawing.Size(169, 21)
        Me.CBX_GNode2.TabIndex = 6
        Me.CBX_GNode2.TextEditorWidth = 150
        '
        'PAN_END_WALER
        '
        Me.PAN_END_WALER.Controls.Add(Me.Label7)
        Me.PAN_END_WALER.Controls.Add(Me.LAB_L4)
        Me.PAN_END_WALER.Controls.Add(Me.CBX_WS2_N)
        Me.PAN_END_WALER.Controls.Add(Me.TXT_Coff2)
        Me.PAN_END_WALER.Controls.Add(Me.Label6)
        Me.PAN_END_WALER.Controls.Add(Me.CBX_WS2)
        Me.PAN_END_WALER.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_END_WALER.Location = New System.Drawing.Point(3, 43)
        Me.PAN_END_WALER.Name = "PAN_END_WALER"
        Me.PAN_END_WALER.Size = New System.Drawing.Size(658, 56)
        Me.PAN_END_WALER.TabIndex = 74
        Me.PAN_END_WALER.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 18)
        Me.Label7.TabIndex = 73
        Me.Label7.Text = "Select wale segment"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(212, 37)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L4.TabIndex = 18
        Me.LAB_L4.Text = "m"
        '
        'CBX_WS2_N
        '
        Me.CBX_WS2_N.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WS2_N.FormattingEnabled = False
        Me.CBX_WS2_N.Id = "e53e7c76-3c41-47a1-9e3f-cbdef5a8308a"
        Me.CBX_WS2_N.Location = New System.Drawing.Point(245, 33)
        Me.CBX_WS2_N.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_WS2_N.Name = "CBX_WS2_N"
        Me.CBX_WS2_N.Size = New System.Drawing.Size(73, 21)
        Me.CBX_WS2_N.TabIndex = 4
        Me.CBX_WS2_N.TextEditorWidth = 54
        '
        'TXT_Coff2
        '
        Me.TXT_Coff2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Coff2.Id = "a785d40c-9ab7-4a12-b0b1-0b3302badbbe"
        Me.TXT_Coff2.Location = New System.Drawing.Point(149, 33)
        Me.TXT_Coff2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Coff2.Name = "TXT_Coff2"
        Me.TXT_Coff2.Size = New System.Drawing.Size(60, 21)
        Me.TXT_Coff2.TabIndex = 3
        Me.TXT_Coff2.TextEditorWidth = 54
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(2, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(141, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Offset along wale from Node"
        '
        'CBX_WS2
        '
        Me.CBX_WS2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WS2.FormattingEnabled = False
        Me.CBX_WS2.Id = "f919088b-be19-4981-a404-87ae779282a2"
        Me.CBX_WS2.Location = New System.Drawing.Point(149, 10)
        Me.CBX_WS2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_WS2.Name = "CBX_WS2"
        Me.CBX_WS2.Size = New System.Drawing.Size(170, 21)
        Me.CBX_WS2.TabIndex = 1
        Me.CBX_WS2.TextEditorWidth = 151
        '
        'PAN_END_NODE
        '
        Me.PAN_END_NODE.Controls.Add(Me.PAN_END_COORD)
        Me.PAN_END_NODE.Controls.Add(Me.CBX_ConnectionEnd)
        Me.PAN_END_NODE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_END_NODE.Location = New System.Drawing.Point(3, 16)
        Me.PAN_END_NODE.Name = "PAN_END_NODE"
        Me.PAN_END_NODE.Size = New System.Drawing.Size(658, 27)
        Me.PAN_END_NODE.TabIndex = 72
        '
        'PAN_END_COORD
        '
        Me.PAN_END_COORD.Controls.Add(Me.TXT_zEND)
        Me.PAN_END_COORD.Controls.Add(Me.Label13)
        Me.PAN_END_COORD.Controls.Add(Me.TXT_yEND)
        Me.PAN_END_COORD.Controls.Add(Me.Label11)
        Me.PAN_END_COORD.Controls.Add(Me.TXT_xEND)
        Me.PAN_END_COORD.Controls.Add(Me.Label12)
        Me.PAN_END_COORD.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_END_COORD.Location = New System.Drawing.Point(370, 0)
        Me.PAN_END_COORD.Name = "PAN_END_COORD"
        Me.PAN_END_COORD.Size = New System.Drawing.Size(288, 27)
        Me.PAN_END_COORD.TabIndex = 72
        Me.PAN_END_COORD.Visible = False
        '
        'TXT_zEND
        '
        Me.TXT_zEND.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_zEND.Id = "b65d5edc-41b0-466c-acbd-90fc5076851c"
        Me.TXT_zEND.Location = New System.Drawing.Point(215, 3)
        Me.TXT_zEND.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_zEND.Name = "TXT_zEND"
        Me.TXT_zEND.Size = New System.Drawing.Size(59, 21)
        Me.TXT_zEND.TabIndex = 11
        Me.TXT_zEND.TextEditorWidth = 53
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(194, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(17, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "y"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_yEND
        '
        Me.TXT_yEND.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_yEND.Id = "7b816f15-2e13-432e-a4d7-546cf98a1c6a"
        Me.TXT_yEND.Location = New System.Drawing.Point(124, 3)
        Me.TXT_yEND.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_yEND.Name = "TXT_yEND"
        Me.TXT_yEND.Size = New System.Drawing.Size(59, 21)
        Me.TXT_yEND.TabIndex = 9
        Me.TXT_yEND.TextEditorWidth = 53
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(103, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "y"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_xEND
        '
        Me.TXT_xEND.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_xEND.Id = "558b7a53-12f7-4b95-b49b-65c6ab1f3a13"
        Me.TXT_xEND.Location = New System.Drawing.Point(41, 3)
        Me.TXT_xEND.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_xEND.Name = "TXT_xEND"
        Me.TXT_xEND.Size = New System.Drawing.Size(59, 21)
        Me.TXT_xEND.TabIndex = 7
        Me.TXT_xEND.TextEditorWidth = 53
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "x"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ConnectionEnd
        '
        Me.CBX_ConnectionEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConnectionEnd.FormattingEnabled = True
        Me.CBX_ConnectionEnd.Items.AddRange(New Object() {"Connection not defined", "Connect anchor to wale segment", "Connect anchor to node", "Connect anchor to bracing line", "Connect anchor to 3D tunnel", "Connect anchor to 3D slab (tiedown)"})
        Me.CBX_ConnectionEnd.Location = New System.Drawing.Point(51, 3)
        Me.CBX_ConnectionEnd.Name = "CBX_ConnectionEnd"
        Me.CBX_ConnectionEnd.Size = New System.Drawing.Size(269, 21)
        Me.CBX_ConnectionEnd.TabIndex = 70
        '
        'GRB_1
        '
        Me.GRB_1.BackColor = System.Drawing.Color.Transparent
        Me.GRB_1.Controls.Add(Me.PAN_START_SLABS3D)
        Me.GRB_1.Controls.Add(Me.PAN_BRACING_LINE_MAIN)
        Me.GRB_1.Controls.Add(Me.PAN_WALE_NODE1)
        Me.GRB_1.Controls.Add(Me.PAN_WALE_SEG1)
        Me.GRB_1.Controls.Add(Me.Panel7)
        Me.GRB_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_1.Location = New System.Drawing.Point(97, 174)
        Me.GRB_1.Name = "GRB_1"
        Me.GRB_1.Size = New System.Drawing.Size(664, 241)
        Me.GRB_1.TabIndex = 63
        Me.GRB_1.TabStop = False
        Me.GRB_1.Text = "Start Node"
        '
        'PAN_START_SLABS3D
        '
        Me.PAN_START_SLABS3D.Controls.Add(Me.CBX_SLAB_START)
        Me.PAN_START_SLABS3D.Controls.Add(Me.Label8)
        Me.PAN_START_SLABS3D.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_START_SLABS3D.Location = New System.Drawing.Point(3, 177)
        Me.PAN_START_SLABS3D.Name = "PAN_START_SLABS3D"
        Me.PAN_START_SLABS3D.Size = New System.Drawing.Size(658, 24)
        Me.PAN_START_SLABS3D.TabIndex = 75
        Me.PAN_START_SLABS3D.Visible = False
        '
        'CBX_SLAB_START
        '
        Me.CBX_SLAB_START.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SLAB_START.FormattingEnabled = True
        Me.CBX_SLAB_START.Location = New System.Drawing.Point(150, 2)
        Me.CBX_SLAB_START.Name = "CBX_SLAB_START"
        Me.CBX_SLAB_START.Size = New System.Drawing.Size(167, 21)
        Me.CBX_SLAB_START.TabIndex = 74
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 18)
        Me.Label8.TabIndex = 73
        Me.Label8.Text = "Select 3D slab"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_BRACING_LINE_MAIN
        '
        Me.PAN_BRACING_LINE_MAIN.Controls.Add(Me.PAN_BraceLine1)
        Me.PAN_BRACING_LINE_MAIN.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_BRACING_LINE_MAIN.Location = New System.Drawing.Point(3, 118)
        Me.PAN_BRACING_LINE_MAIN.Name = "PAN_BRACING_LINE_MAIN"
        Me.PAN_BRACING_LINE_MAIN.Size = New System.Drawing.Size(658, 59)
        Me.PAN_BRACING_LINE_MAIN.TabIndex = 74
        Me.PAN_BRACING_LINE_MAIN.Visible = False
        '
        'PAN_BraceLine1
        '
        Me.PAN_BraceLine1.Controls.Add(Me.CBX_AttachToWallItem)
        Me.PAN_BraceLine1.Controls.Add(Me.Label3)
        Me.PAN_BraceLine1.Controls.Add(Me.CBX_WSEG1)
        Me.PAN_BraceLine1.Controls.Add(Me.CBX_WP1)
        Me.PAN_BraceLine1.Controls.Add(Me.TXT_StartX)
        Me.PAN_BraceLine1.Controls.Add(Me.LAB_L22)
        Me.PAN_BraceLine1.Controls.Add(Me.Label21)
        Me.PAN_BraceLine1.Controls.Add(Me.CBX_BracingLine)
        Me.PAN_BraceLine1.Location = New System.Drawing.Point(119, 2)
        Me.PAN_BraceLine1.Name = "PAN_BraceLine1"
        Me.PAN_BraceLine1.Size = New System.Drawing.Size(256, 134)
        Me.PAN_BraceLine1.TabIndex = 69
        '
        'CBX_AttachToWallItem
        '
        Me.CBX_AttachToWallItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_AttachToWallItem.FormattingEnabled = True
        Me.CBX_AttachToWallItem.Location = New System.Drawing.Point(3, 110)
        Me.CBX_AttachToWallItem.Name = "CBX_AttachToWallItem"
        Me.CBX_AttachToWallItem.Size = New System.Drawing.Size(195, 21)
        Me.CBX_AttachToWallItem.TabIndex = 72
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 20)
        Me.Label3.TabIndex = 71
        Me.Label3.Text = "Segment"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WSEG1
        '
        Me.CBX_WSEG1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WSEG1.FormattingEnabled = True
        Me.CBX_WSEG1.Items.AddRange(New Object() {"Automatic - Point loads for soldier/tangent piles else distributed ", "Point loading for all wall types", "Distributed loading (for all wall types)"})
        Me.CBX_WSEG1.Location = New System.Drawing.Point(85, 30)
        Me.CBX_WSEG1.Name = "CBX_WSEG1"
        Me.CBX_WSEG1.Size = New System.Drawing.Size(113, 21)
        Me.CBX_WSEG1.TabIndex = 70
        '
        'CBX_WP1
        '
        Me.CBX_WP1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WP1.FormattingEnabled = True
        Me.CBX_WP1.Location = New System.Drawing.Point(3, 3)
        Me.CBX_WP1.Name = "CBX_WP1"
        Me.CBX_WP1.Size = New System.Drawing.Size(195, 21)
        Me.CBX_WP1.TabIndex = 69
        '
        'TXT_StartX
        '
        Me.TXT_StartX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_StartX.Location = New System.Drawing.Point(85, 83)
        Me.TXT_StartX.Name = "TXT_StartX"
        Me.TXT_StartX.Size = New System.Drawing.Size(72, 20)
        Me.TXT_StartX.TabIndex = 66
        '
        'LAB_L22
        '
        Me.LAB_L22.Location = New System.Drawing.Point(157, 84)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L22.TabIndex = 68
        Me.LAB_L22.Text = "% Lfix"
        Me.LAB_L22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(-2, 83)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(84, 20)
        Me.Label21.TabIndex = 67
        Me.Label21.Text = "x From start"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_BracingLine
        '
        Me.CBX_BracingLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BracingLine.FormattingEnabled = True
        Me.CBX_BracingLine.Items.AddRange(New Object() {"Automatic - Point loads for soldier/tangent piles else distributed ", "Point loading for all wall types", "Distributed loading (for all wall types)"})
        Me.CBX_BracingLine.Location = New System.Drawing.Point(3, 56)
        Me.CBX_BracingLine.Name = "CBX_BracingLine"
        Me.CBX_BracingLine.Size = New System.Drawing.Size(195, 21)
        Me.CBX_BracingLine.TabIndex = 65
        '
        'PAN_WALE_NODE1
        '
        Me.PAN_WALE_NODE1.Controls.Add(Me.Label5)
        Me.PAN_WALE_NODE1.Controls.Add(Me.CBX_GNode1)
        Me.PAN_WALE_NODE1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WALE_NODE1.Location = New System.Drawing.Point(3, 91)
        Me.PAN_WALE_NODE1.Name = "PAN_WALE_NODE1"
        Me.PAN_WALE_NODE1.Size = New System.Drawing.Size(658, 27)
        Me.PAN_WALE_NODE1.TabIndex = 73
        Me.PAN_WALE_NODE1.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(14, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 18)
        Me.Label5.TabIndex = 73
        Me.Label5.Text = "Select node"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_GNode1
        '
        Me.CBX_GNode1.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_GNode1.Editable = False
        Me.CBX_GNode1.FormattingEnabled = False
        Me.CBX_GNode1.Id = "a61198bd-f551-4ffe-8468-da76dc499b44"
        Me.CBX_GNode1.Location = New System.Drawing.Point(148, 3)
        Me.CBX_GNode1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_GNode1.Name = "CBX_GNode1"
        Me.CBX_GNode1.Size = New System.Drawing.Size(170, 21)
        Me.CBX_GNode1.TabIndex = 6
        Me.CBX_GNode1.TextEditorWidth = 151
        '
        'PAN_WALE_SEG1
        '
        Me.PAN_WALE_SEG1.Controls.Add(Me.Label5_WaleS)
        Me.PAN_WALE_SEG1.Controls.Add(Me.CBX_WS1)
        Me.PAN_WALE_SEG1.Controls.Add(Me.LAB_L3)
        Me.PAN_WALE_SEG1.Controls.Add(Me.LabelOffsetWaleFNode)
        Me.PAN_WALE_SEG1.Controls.Add(Me.TXT_Coff1)
        Me.PAN_WALE_SEG1.Controls.Add(Me.CBX_WS1_N)
        Me.PAN_WALE_SEG1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WALE_SEG1.Location = New System.Drawing.Point(3, 43)
        Me.PAN_WALE_SEG1.Name = "PAN_WALE_SEG1"
        Me.PAN_WALE_SEG1.Size = New System.Drawing.Size(658, 48)
        Me.PAN_WALE_SEG1.TabIndex = 72
        '
        'Label5_WaleS
        '
        Me.Label5_WaleS.Location = New System.Drawing.Point(16, 6)
        Me.Label5_WaleS.Name = "Label5_WaleS"
        Me.Label5_WaleS.Size = New System.Drawing.Size(128, 18)
        Me.Label5_WaleS.TabIndex = 72
        Me.Label5_WaleS.Text = "Select wale segment"
        Me.Label5_WaleS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WS1
        '
        Me.CBX_WS1.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WS1.Editable = False
        Me.CBX_WS1.FormattingEnabled = False
        Me.CBX_WS1.Id = "1ef1945a-4526-4675-a955-cacda86b847f"
        Me.CBX_WS1.Location = New System.Drawing.Point(148, 3)
        Me.CBX_WS1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_WS1.Name = "CBX_WS1"
        Me.CBX_WS1.Size = New System.Drawing.Size(170, 21)
        Me.CBX_WS1.TabIndex = 1
        Me.CBX_WS1.TextEditorWidth = 151
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(212, 29)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L3.TabIndex = 18
        Me.LAB_L3.Text = "m"
        '
        'LabelOffsetWaleFNode
        '
        Me.LabelOffsetWaleFNode.AutoSize = True
        Me.LabelOffsetWaleFNode.Location = New System.Drawing.Point(2, 28)
        Me.LabelOffsetWaleFNode.Name = "LabelOffsetWaleFNode"
        Me.LabelOffsetWaleFNode.Size = New System.Drawing.Size(141, 13)
        Me.LabelOffsetWaleFNode.TabIndex = 2
        Me.LabelOffsetWaleFNode.Text = "Offset along wale from Node"
        '
        'TXT_Coff1
        '
        Me.TXT_Coff1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Coff1.Id = "51ddf93c-1b5d-4eeb-9a8b-25d7e0f92eee"
        Me.TXT_Coff1.Location = New System.Drawing.Point(148, 25)
        Me.TXT_Coff1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Coff1.Name = "TXT_Coff1"
        Me.TXT_Coff1.Size = New System.Drawing.Size(60, 21)
        Me.TXT_Coff1.TabIndex = 3
        Me.TXT_Coff1.TextEditorWidth = 54
        '
        'CBX_WS1_N
        '
        Me.CBX_WS1_N.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WS1_N.Editable = False
        Me.CBX_WS1_N.FormattingEnabled = False
        Me.CBX_WS1_N.Id = "d2e49fff-ad8c-4c8a-be09-06c5db1efae3"
        Me.CBX_WS1_N.Location = New System.Drawing.Point(246, 25)
        Me.CBX_WS1_N.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_WS1_N.Name = "CBX_WS1_N"
        Me.CBX_WS1_N.Size = New System.Drawing.Size(73, 21)
        Me.CBX_WS1_N.TabIndex = 4
        Me.CBX_WS1_N.TextEditorWidth = 54
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.PAN_START_COORD)
        Me.Panel7.Controls.Add(Me.CBX_ConnectionStart)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(3, 16)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(658, 27)
        Me.Panel7.TabIndex = 71
        '
        'PAN_START_COORD
        '
        Me.PAN_START_COORD.Controls.Add(Me.TXT_ySTART)
        Me.PAN_START_COORD.Controls.Add(Me.Label10)
        Me.PAN_START_COORD.Controls.Add(Me.TXT_xSTART)
        Me.PAN_START_COORD.Controls.Add(Me.Label9)
        Me.PAN_START_COORD.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_START_COORD.Location = New System.Drawing.Point(370, 0)
        Me.PAN_START_COORD.Name = "PAN_START_COORD"
        Me.PAN_START_COORD.Size = New System.Drawing.Size(288, 27)
        Me.PAN_START_COORD.TabIndex = 71
        Me.PAN_START_COORD.Visible = False
        '
        'TXT_ySTART
        '
        Me.TXT_ySTART.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ySTART.Id = "af5fd378-9eb9-4394-952d-276a2fa59473"
        Me.TXT_ySTART.Location = New System.Drawing.Point(124, 3)
        Me.TXT_ySTART.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_ySTART.Name = "TXT_ySTART"
        Me.TXT_ySTART.Size = New System.Drawing.Size(59, 21)
        Me.TXT_ySTART.TabIndex = 9
        Me.TXT_ySTART.TextEditorWidth = 53
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(103, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "y"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_xSTART
        '
        Me.TXT_xSTART.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_xSTART.Id = "1f4fbad9-f18e-4aec-9773-a8544e57e06a"
        Me.TXT_xSTART.Location = New System.Drawing.Point(41, 3)
        Me.TXT_xSTART.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_xSTART.Name = "TXT_xSTART"
        Me.TXT_xSTART.Size = New System.Drawing.Size(59, 21)
        Me.TXT_xSTART.TabIndex = 7
        Me.TXT_xSTART.TextEditorWidth = 53
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(20, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "x"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ConnectionStart
        '
        Me.CBX_ConnectionStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConnectionStart.FormattingEnabled = True
        Me.CBX_ConnectionStart.Items.AddRange(New Object() {"Connection not defined", "Connect anchor to wale segment", "Connect anchor to node", "Connect anchor to bracing line", "Connect anchor to 3D tunnel", "Connect anchor to 3D slab (tiedown)"})
        Me.CBX_ConnectionStart.Location = New System.Drawing.Point(51, 3)
        Me.CBX_ConnectionStart.Name = "CBX_ConnectionStart"
        Me.CBX_ConnectionStart.Size = New System.Drawing.Size(269, 21)
        Me.CBX_ConnectionStart.TabIndex = 70
        '
        'GBR_0
        '
        Me.GBR_0.BackColor = System.Drawing.Color.Transparent
        Me.GBR_0.Controls.Add(Me.Label14pp)
        Me.GBR_0.Controls.Add(Me.TXT_InstallTol)
        Me.GBR_0.Controls.Add(Me.GRB_PrestressOptions)
        Me.GBR_0.Controls.Add(Me.BTN_EditPlate)
        Me.GBR_0.Controls.Add(Me.Label4)
        Me.GBR_0.Controls.Add(Me.CBX_HeadPlate)
        Me.GBR_0.Controls.Add(Me.LAB_L7)
        Me.GBR_0.Controls.Add(Me.TXT_Z)
        Me.GBR_0.Controls.Add(Me.LAB_EL)
        Me.GBR_0.Controls.Add(Me.LAB_L2)
        Me.GBR_0.Controls.Add(Me.LAB_L1)
        Me.GBR_0.Controls.Add(Me.Label2)
        Me.GBR_0.Controls.Add(Me.Label1)
        Me.GBR_0.Controls.Add(Me.TXT_Lfix)
        Me.GBR_0.Controls.Add(Me.LabelLfix)
        Me.GBR_0.Controls.Add(Me.TXT_Lfree)
        Me.GBR_0.Controls.Add(Me.LabelLFree)
        Me.GBR_0.Controls.Add(Me.CHK_AutoAngle)
        Me.GBR_0.Controls.Add(Me.TXT_AngleXY)
        Me.GBR_0.Controls.Add(Me.LabelAngleXY)
        Me.GBR_0.Controls.Add(Me.TXT_AngleZ)
        Me.GBR_0.Controls.Add(Me.LabelAngleZ)
        Me.GBR_0.Controls.Add(Me.CBX_SEC)
        Me.GBR_0.Controls.Add(Me.LabelTBSection)
        Me.GBR_0.Controls.Add(Me.TXT_Name)
        Me.GBR_0.Controls.Add(Me.LabelName)
        Me.GBR_0.Controls.Add(Me.Label15)
        Me.GBR_0.Dock = System.Windows.Forms.DockStyle.Top
        Me.GBR_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GBR_0.Location = New System.Drawing.Point(97, 0)
        Me.GBR_0.Name = "GBR_0"
        Me.GBR_0.Size = New System.Drawing.Size(664, 174)
        Me.GBR_0.TabIndex = 62
        Me.GBR_0.TabStop = False
        '
        'Label14pp
        '
        Me.Label14pp.AutoSize = True
        Me.Label14pp.Location = New System.Drawing.Point(557, 101)
        Me.Label14pp.Name = "Label14pp"
        Me.Label14pp.Size = New System.Drawing.Size(15, 13)
        Me.Label14pp.TabIndex = 76
        Me.Label14pp.Text = "%"
        '
        'TXT_InstallTol
        '
        Me.TXT_InstallTol.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_InstallTol.Enabled = False
        Me.TXT_InstallTol.Id = "ea44757e-695b-4cf4-bdc3-b71aac2b083c"
        Me.TXT_InstallTol.Location = New System.Drawing.Point(481, 96)
        Me.TXT_InstallTol.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_InstallTol.Name = "TXT_InstallTol"
        Me.TXT_InstallTol.Size = New System.Drawing.Size(74, 21)
        Me.TXT_InstallTol.TabIndex = 75
        Me.TXT_InstallTol.TextEditorWidth = 68
        '
        'GRB_PrestressOptions
        '
        Me.GRB_PrestressOptions.Controls.Add(Me.PAN_PRESTRESS)
        Me.GRB_PrestressOptions.Controls.Add(Me.CHK_AdjustPrestress)
        Me.GRB_PrestressOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_PrestressOptions.Location = New System.Drawing.Point(371, 10)
        Me.GRB_PrestressOptions.Name = "GRB_PrestressOptions"
        Me.GRB_PrestressOptions.Size = New System.Drawing.Size(151, 87)
        Me.GRB_PrestressOptions.TabIndex = 73
        Me.GRB_PrestressOptions.TabStop = False
        Me.GRB_PrestressOptions.Text = "Prestress options "
        '
        'PAN_PRESTRESS
        '
        Me.PAN_PRESTRESS.Controls.Add(Me.TXT_Prestress)
        Me.PAN_PRESTRESS.Controls.Add(Me.LAB_F8)
        Me.PAN_PRESTRESS.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PRESTRESS.Location = New System.Drawing.Point(3, 51)
        Me.PAN_PRESTRESS.Name = "PAN_PRESTRESS"
        Me.PAN_PRESTRESS.Size = New System.Drawing.Size(145, 32)
        Me.PAN_PRESTRESS.TabIndex = 26
        Me.PAN_PRESTRESS.Visible = False
        '
        'TXT_Prestress
        '
        Me.TXT_Prestress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress.Location = New System.Drawing.Point(23, 5)
        Me.TXT_Prestress.Name = "TXT_Prestress"
        Me.TXT_Prestress.Size = New System.Drawing.Size(52, 20)
        Me.TXT_Prestress.TabIndex = 17
        '
        'LAB_F8
        '
        Me.LAB_F8.Location = New System.Drawing.Point(81, 9)
        Me.LAB_F8.Name = "LAB_F8"
        Me.LAB_F8.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F8.TabIndex = 18
        Me.LAB_F8.Text = "k"
        Me.LAB_F8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_AdjustPrestress
        '
        Me.CHK_AdjustPrestress.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_AdjustPrestress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_AdjustPrestress.Location = New System.Drawing.Point(3, 16)
        Me.CHK_AdjustPrestress.Name = "CHK_AdjustPrestress"
        Me.CHK_AdjustPrestress.Size = New System.Drawing.Size(145, 35)
        Me.CHK_AdjustPrestress.TabIndex = 16
        Me.CHK_AdjustPrestress.Text = "Adjust Support Prestress"
        '
        'BTN_EditPlate
        '
        Me.BTN_EditPlate.Location = New System.Drawing.Point(333, 121)
        Me.BTN_EditPlate.Name = "BTN_EditPlate"
        Me.BTN_EditPlate.Size = New System.Drawing.Size(67, 24)
        Me.BTN_EditPlate.TabIndex = 72
        Me.BTN_EditPlate.Text = "Edit Plate"
        Me.BTN_EditPlate.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(33, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 18)
        Me.Label4.TabIndex = 71
        Me.Label4.Text = "Head plate"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HeadPlate
        '
        Me.CBX_HeadPlate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HeadPlate.FormattingEnabled = True
        Me.CBX_HeadPlate.Location = New System.Drawing.Point(127, 123)
        Me.CBX_HeadPlate.Name = "CBX_HeadPlate"
        Me.CBX_HeadPlate.Size = New System.Drawing.Size(195, 21)
        Me.CBX_HeadPlate.TabIndex = 70
        '
        'LAB_L7
        '
        Me.LAB_L7.AutoSize = True
        Me.LAB_L7.Location = New System.Drawing.Point(326, 155)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L7.TabIndex = 20
        Me.LAB_L7.Text = "m"
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Z.Enabled = False
        Me.TXT_Z.Id = "0b9df18e-56ff-46d0-852e-b3f71f1c8db4"
        Me.TXT_Z.Location = New System.Drawing.Point(250, 150)
        Me.TXT_Z.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(74, 21)
        Me.TXT_Z.TabIndex = 19
        Me.TXT_Z.TextEditorWidth = 68
        '
        'LAB_EL
        '
        Me.LAB_EL.Location = New System.Drawing.Point(153, 153)
        Me.LAB_EL.Name = "LAB_EL"
        Me.LAB_EL.Size = New System.Drawing.Size(93, 15)
        Me.LAB_EL.TabIndex = 18
        Me.LAB_EL.Text = "Elevation"
        Me.LAB_EL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(325, 102)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L2.TabIndex = 17
        Me.LAB_L2.Text = "m"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(161, 102)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L1.TabIndex = 16
        Me.LAB_L1.Text = "m"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(325, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "deg"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(162, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "deg"
        '
        'TXT_Lfix
        '
        Me.TXT_Lfix.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lfix.Id = "0911d4e9-697d-4e80-9a72-2005c6ffc32c"
        Me.TXT_Lfix.Location = New System.Drawing.Point(249, 97)
        Me.TXT_Lfix.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Lfix.Name = "TXT_Lfix"
        Me.TXT_Lfix.Size = New System.Drawing.Size(74, 21)
        Me.TXT_Lfix.TabIndex = 12
        Me.TXT_Lfix.TextEditorWidth = 68
        '
        'LabelLfix
        '
        Me.LabelLfix.AutoSize = True
        Me.LabelLfix.Location = New System.Drawing.Point(222, 100)
        Me.LabelLfix.Name = "LabelLfix"
        Me.LabelLfix.Size = New System.Drawing.Size(23, 13)
        Me.LabelLfix.TabIndex = 11
        Me.LabelLfix.Text = "Lfix"
        '
        'TXT_Lfree
        '
        Me.TXT_Lfree.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lfree.Id = "53e00058-c383-4962-b5f7-fe698f0a669d"
        Me.TXT_Lfree.Location = New System.Drawing.Point(83, 97)
        Me.TXT_Lfree.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Lfree.Name = "TXT_Lfree"
        Me.TXT_Lfree.Size = New System.Drawing.Size(75, 21)
        Me.TXT_Lfree.TabIndex = 10
        '
        'LabelLFree
        '
        Me.LabelLFree.Location = New System.Drawing.Point(12, 100)
        Me.LabelLFree.Name = "LabelLFree"
        Me.LabelLFree.Size = New System.Drawing.Size(67, 13)
        Me.LabelLFree.TabIndex = 9
        Me.LabelLFree.Text = "Lfree"
        Me.LabelLFree.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_AutoAngle
        '
        Me.CHK_AutoAngle.Id = "a1dabf1f-9b2c-41ee-b538-13ff42d00b18"
        Me.CHK_AutoAngle.Location = New System.Drawing.Point(33, 77)
        Me.CHK_AutoAngle.Name = "CHK_AutoAngle"
        Me.CHK_AutoAngle.Size = New System.Drawing.Size(258, 23)
        Me.CHK_AutoAngle.TabIndex = 8
        Me.CHK_AutoAngle.Text = "Auto follow angle (when wale segment is used)"
        '
        'TXT_AngleXY
        '
        Me.TXT_AngleXY.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AngleXY.Id = "ea6a8d2a-1cd1-42ce-ab56-71e75531d7b6"
        Me.TXT_AngleXY.Location = New System.Drawing.Point(249, 56)
        Me.TXT_AngleXY.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_AngleXY.Name = "TXT_AngleXY"
        Me.TXT_AngleXY.Size = New System.Drawing.Size(74, 21)
        Me.TXT_AngleXY.TabIndex = 7
        Me.TXT_AngleXY.TextEditorWidth = 68
        '
        'LabelAngleXY
        '
        Me.LabelAngleXY.AutoSize = True
        Me.LabelAngleXY.Location = New System.Drawing.Point(198, 60)
        Me.LabelAngleXY.Name = "LabelAngleXY"
        Me.LabelAngleXY.Size = New System.Drawing.Size(51, 13)
        Me.LabelAngleXY.TabIndex = 6
        Me.LabelAngleXY.Text = "Angle XY"
        '
        'TXT_AngleZ
        '
        Me.TXT_AngleZ.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AngleZ.Id = "364f32cf-0504-4698-b27f-ce7e9f885530"
        Me.TXT_AngleZ.Location = New System.Drawing.Point(83, 56)
        Me.TXT_AngleZ.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_AngleZ.Name = "TXT_AngleZ"
        Me.TXT_AngleZ.Size = New System.Drawing.Size(75, 21)
        Me.TXT_AngleZ.TabIndex = 5
        Me.TXT_AngleZ.TextEditorWidth = 69
        '
        'LabelAngleZ
        '
        Me.LabelAngleZ.Location = New System.Drawing.Point(15, 60)
        Me.LabelAngleZ.Name = "LabelAngleZ"
        Me.LabelAngleZ.Size = New System.Drawing.Size(59, 13)
        Me.LabelAngleZ.TabIndex = 4
        Me.LabelAngleZ.Text = "Angle Z"
        Me.LabelAngleZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SEC
        '
        Me.CBX_SEC.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SEC.Editable = False
        Me.CBX_SEC.FormattingEnabled = False
        Me.CBX_SEC.Id = "67331be7-7473-403a-9046-989944dc19a5"
        Me.CBX_SEC.Location = New System.Drawing.Point(169, 33)
        Me.CBX_SEC.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_SEC.Name = "CBX_SEC"
        Me.CBX_SEC.Size = New System.Drawing.Size(154, 21)
        Me.CBX_SEC.TabIndex = 3
        Me.CBX_SEC.TextEditorWidth = 135
        '
        'LabelTBSection
        '
        Me.LabelTBSection.AutoSize = True
        Me.LabelTBSection.Location = New System.Drawing.Point(44, 37)
        Me.LabelTBSection.Name = "LabelTBSection"
        Me.LabelTBSection.Size = New System.Drawing.Size(118, 13)
        Me.LabelTBSection.TabIndex = 2
        Me.LabelTBSection.Text = "Select Tieback Section"
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "c4995e7e-e820-4752-8896-8d58c1cd665b"
        Me.TXT_Name.Location = New System.Drawing.Point(54, 10)
        Me.TXT_Name.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(269, 21)
        Me.TXT_Name.TabIndex = 1
        Me.TXT_Name.TextEditorWidth = 263
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.Location = New System.Drawing.Point(9, 14)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(35, 13)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Name"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(346, 99)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(131, 16)
        Me.Label15.TabIndex = 74
        Me.Label15.Text = "Installation Tolerance"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Act
        '
        Me.GRB_Act.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.Controls.Add(Me.CHK_userAct)
        Me.GRB_Act.Controls.Add(Me.CHK_AutoGEN)
        Me.GRB_Act.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_Act.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Act.Location = New System.Drawing.Point(761, 0)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(119, 623)
        Me.GRB_Act.TabIndex = 66
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate"
        '
        'CHK_userAct
        '
        Me.CHK_userAct.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CHK_userAct.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_userAct.Id = "c6865f84-ec2b-4238-84d0-e28e320f7282"
        Me.CHK_userAct.Location = New System.Drawing.Point(3, 16)
        Me.CHK_userAct.Name = "CHK_userAct"
        Me.CHK_userAct.Size = New System.Drawing.Size(113, 35)
        Me.CHK_userAct.TabIndex = 0
        Me.CHK_userAct.Text = "Use user defined activations"
        Me.CHK_userAct.WordWrap = True
        '
        'CHK_AutoGEN
        '
        Me.CHK_AutoGEN.Id = "72d5f0aa-0952-48eb-a19f-17067bf37ea5"
        Me.CHK_AutoGEN.Location = New System.Drawing.Point(3, 497)
        Me.CHK_AutoGEN.Name = "CHK_AutoGEN"
        Me.CHK_AutoGEN.Size = New System.Drawing.Size(107, 31)
        Me.CHK_AutoGEN.TabIndex = 13
        Me.CHK_AutoGEN.Text = "Generate Multiple Anchors with Support Spacing (when wale segment is used)"
        Me.CHK_AutoGEN.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.BTN_Rename)
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.BTN_DEL_ALL)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Controls.Add(Me.BTNdelete)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.BTNNew)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 623)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(880, 28)
        Me.Panel2.TabIndex = 72
        '
        'BTN_Rename
        '
        Me.BTN_Rename.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_Rename.Id = "d8aea5a9-f955-4a05-9487-a518ccc3c8be"
        Me.BTN_Rename.Location = New System.Drawing.Point(278, 0)
        Me.BTN_Rename.Name = "BTN_Rename"
        Me.BTN_Rename.Size = New System.Drawing.Size(96, 28)
        Me.BTN_Rename.TabIndex = 75
        Me.BTN_Rename.Text = "Rename anchors"
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(248, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(30, 28)
        Me.Panel6.TabIndex = 74
        '
        'BTN_DEL_ALL
        '
        Me.BTN_DEL_ALL.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_DEL_ALL.Id = "8b78b4ac-b896-438b-99db-61565b126f1c"
        Me.BTN_DEL_ALL.Location = New System.Drawing.Point(135, 0)
        Me.BTN_DEL_ALL.Name = "BTN_DEL_ALL"
        Me.BTN_DEL_ALL.Size = New System.Drawing.Size(113, 28)
        Me.BTN_DEL_ALL.TabIndex = 71
        Me.BTN_DEL_ALL.Text = "Delete ALL"
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(105, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(30, 28)
        Me.Panel5.TabIndex = 73
        '
        'BTNdelete
        '
        Me.BTNdelete.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTNdelete.Id = "67c02f6c-a576-49be-8a97-48df3cdca3d1"
        Me.BTNdelete.Location = New System.Drawing.Point(58, 0)
        Me.BTNdelete.Name = "BTNdelete"
        Me.BTNdelete.Size = New System.Drawing.Size(47, 28)
        Me.BTNdelete.TabIndex = 68
        Me.BTNdelete.Text = "Delete"
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(47, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(11, 28)
        Me.Panel4.TabIndex = 72
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "ed73ba42-f5d4-4324-b850-9280319211b7"
        Me.BTNOk.Location = New System.Drawing.Point(755, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(49, 28)
        Me.BTNOk.TabIndex = 69
        Me.BTNOk.Text = "OK"
        '
        'BTNNew
        '
        Me.BTNNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTNNew.Id = "e7b7a28c-a544-4ce5-bb27-4ecc3171533e"
        Me.BTNNew.Location = New System.Drawing.Point(0, 0)
        Me.BTNNew.Name = "BTNNew"
        Me.BTNNew.Size = New System.Drawing.Size(47, 28)
        Me.BTNNew.TabIndex = 67
        Me.BTNNew.Text = "New"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(804, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(18, 28)
        Me.Panel3.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "704b5b3b-c44a-4a7e-a11f-31966758c756"
        Me.BTNCancel.Location = New System.Drawing.Point(822, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(58, 28)
        Me.BTNCancel.TabIndex = 70
        Me.BTNCancel.Text = "Cancel"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_3DAnchors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 651)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3DAnchors"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Anchors (Tiebacks) and Tierods"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GRB_2.ResumeLayout(False)
        Me.PAN_END_NODE1.ResumeLayout(False)
        Me.PAN_END_NODE1.PerformLayout()
        Me.PAN_END_WALER.ResumeLayout(False)
        Me.PAN_END_WALER.PerformLayout()
        Me.PAN_END_NODE.ResumeLayout(False)
        Me.PAN_END_COORD.ResumeLayout(False)
        Me.PAN_END_COORD.PerformLayout()
        Me.GRB_1.ResumeLayout(False)
        Me.PAN_START_SLABS3D.ResumeLayout(False)
        Me.PAN_BRACING_LINE_MAIN.ResumeLayout(False)
        Me.PAN_BraceLine1.ResumeLayout(False)
        Me.PAN_BraceLine1.PerformLayout()
        Me.PAN_WALE_NODE1.ResumeLayout(False)
        Me.PAN_WALE_NODE1.PerformLayout()
        Me.PAN_WALE_SEG1.ResumeLayout(False)
        Me.PAN_WALE_SEG1.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.PAN_START_COORD.ResumeLayout(False)
        Me.PAN_START_COORD.PerformLayout()
        Me.GBR_0.ResumeLayout(False)
        Me.GBR_0.PerformLayout()
        Me.GRB_PrestressOptions.ResumeLayout(False)
        Me.PAN_PRESTRESS.ResumeLayout(False)
        Me.PAN_PRESTRESS.PerformLayout()
        Me.GRB_Act.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
