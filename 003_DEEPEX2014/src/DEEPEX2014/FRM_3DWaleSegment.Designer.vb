Namespace DEEPEX2014
Partial Class FRM_3DWaleSegment
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_3DWaleSegment))
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.CHK_userAct = New System.Windows.Forms.CheckBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CHK_FollowWallPerimeter = New Elegant.Ui.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_ShowCalcs = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_LD = New System.Windows.Forms.Panel()
        Me.GRB_LoadPattern = New System.Windows.Forms.GroupBox()
        Me.TXT_L2 = New System.Windows.Forms.TextBox()
        Me.TXT_L1 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_DS2 = New Elegant.Ui.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_SP2 = New Elegant.Ui.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.BTN_DEL = New Elegant.Ui.Button()
        Me.CHK_UseLoadingPatterns = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_EndWaler = New Elegant.Ui.ComboBox()
        Me.CBX_StartWaler = New Elegant.Ui.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CBX_WallSegment = New Elegant.Ui.ComboBox()
        Me.BTN_EditSection = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_WalerSection = New Elegant.Ui.ComboBox()
        Me.CHK_AutoZ = New Elegant.Ui.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_SUP = New Elegant.Ui.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_WallPerimeter = New Elegant.Ui.ComboBox()
        Me.CBX_GNode2 = New Elegant.Ui.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_GNode1 = New Elegant.Ui.ComboBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CBX_StrutPositionAnalysis = New System.Windows.Forms.ComboBox()
        Me.CHK_StrutPositionAnalysis_ApplyToAll = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PAN_CustomANG = New System.Windows.Forms.Panel()
        Me.TXT_CustomAng = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CHK_UseCustomAngle = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.PAN_WALL_OFFSET = New System.Windows.Forms.Panel()
        Me.TXT_OffsetWall = New System.Windows.Forms.TextBox()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.CBX_OffsetTypeFromWall = New System.Windows.Forms.ComboBox()
        Me.CBX_WalerSectionType = New System.Windows.Forms.ComboBox()
        Me.TAB_COORD = New System.Windows.Forms.TabControl()
        Me.TabPage_Connect = New System.Windows.Forms.TabPage()
        Me.Label33_S = New System.Windows.Forms.Label()
        Me.CHK_EndIsLoading = New System.Windows.Forms.CheckBox()
        Me.CHK_StartIsLoading = New System.Windows.Forms.CheckBox()
        Me.TabPage_Coord = New System.Windows.Forms.TabPage()
        Me.CBX_EndConnect2 = New System.Windows.Forms.ComboBox()
        Me.CBX_StartConnect2 = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CBX_StartWaler2 = New Elegant.Ui.ComboBox()
        Me.CBX_EndWaler2 = New Elegant.Ui.ComboBox()
        Me.TXT_EndX = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.TXT_StartX = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.TabPage_Connections = New System.Windows.Forms.TabPage()
        Me.CHK_FIX_END = New System.Windows.Forms.CheckBox()
        Me.CHK_FIX_START = New System.Windows.Forms.CheckBox()
        Me.CBX_ConnectTypeEnd = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CBX_ConnectTypeStart = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TabExtensions = New System.Windows.Forms.TabPage()
        Me.PAN_WalerEnd = New System.Windows.Forms.Panel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.CBX_WalerEndExt = New System.Windows.Forms.ComboBox()
        Me.PAN_WalerSTART = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CBX_WalerStartExt = New System.Windows.Forms.ComboBox()
        Me.CBX_ExtendEnd = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CBX_ExtendStart = New System.Windows.Forms.ComboBox()
        Me.CBX_BracingLine = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.BTN_EDIT_HYD = New System.Windows.Forms.Button()
        Me.CHK_IsCap = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.CBX_EndFixPointType = New System.Windows.Forms.ComboBox()
        Me.CBX_StartFixPointType = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CBX_LoadAnalysis = New System.Windows.Forms.ComboBox()
        Me.CHK_LoadToALL = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_delta2 = New System.Windows.Forms.Panel()
        Me.CHK_FrictApplyToAll = New System.Windows.Forms.CheckBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.TXT_DeltaInterface = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CBX_FrictionMode = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_ApplyToAll = New System.Windows.Forms.CheckBox()
        Me.PAN_Ly = New System.Windows.Forms.Panel()
        Me.TXT_LyUser = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.CBX_VerticalSpacingOpt = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_Lstandard = New System.Windows.Forms.TextBox()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LST_STDL = New System.Windows.Forms.ListBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.BTN_AddSTDL = New Elegant.Ui.Button()
        Me.BTN_DEL_STDL = New Elegant.Ui.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CHK_ApplyOffsetToAll = New System.Windows.Forms.CheckBox()
        Me.GRB_Act.SuspendLayout()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_LD.SuspendLayout()
        Me.GRB_LoadPattern.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.PAN_CustomANG.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PAN_WALL_OFFSET.SuspendLayout()
        Me.TAB_COORD.SuspendLayout()
        Me.TabPage_Connect.SuspendLayout()
        Me.TabPage_Coord.SuspendLayout()
        Me.TabPage_Connections.SuspendLayout()
        Me.TabExtensions.SuspendLayout()
        Me.PAN_WalerEnd.SuspendLayout()
        Me.PAN_WalerSTART.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_delta2.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_Ly.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GRB_Act
        '
        Me.GRB_Act.Controls.Add(Me.CHK_userAct)
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_Act.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Act.Location = New System.Drawing.Point(3, 3)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(160, 388)
        Me.GRB_Act.TabIndex = 48
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate"
        '
        'CHK_userAct
        '
        Me.CHK_userAct.Location = New System.Drawing.Point(8, 14)
        Me.CHK_userAct.Name = "CHK_userAct"
        Me.CHK_userAct.Size = New System.Drawing.Size(146, 43)
        Me.CHK_userAct.TabIndex = 49
        Me.CHK_userAct.Text = "Use user defined activations"
        Me.CHK_userAct.UseVisualStyleBackColor = True
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT})
        Me.DGR_ACT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DGR_ACT.Location = New System.Drawing.Point(3, 63)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(154, 322)
        Me.DGR_ACT.TabIndex = 48
        Me.DGR_ACT.Visible = False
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
        'CHK_FollowWallPerimeter
        '
        Me.CHK_FollowWallPerimeter.Enabled = False
        Me.CHK_FollowWallPerimeter.Id = "cee89052-256f-4a77-afff-4a40966e40c6"
        Me.CHK_FollowWallPerimeter.Location = New System.Drawing.Point(47, 431)
        Me.CHK_FollowWallPerimeter.Name = "CHK_FollowWallPerimeter"
        Me.CHK_FollowWallPerimeter.Size = New System.Drawing.Size(266, 19)
        Me.CHK_FollowWallPerimeter.TabIndex = 33
        Me.CHK_FollowWallPerimeter.Text = "Waler follows wall perimeter allignment"
        Me.CHK_FollowWallPerimeter.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_ShowCalcs)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 420)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(929, 32)
        Me.Panel1.TabIndex = 49
        '
        'BTN_ShowCalcs
        '
        Me.BTN_ShowCalcs.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_ShowCalcs.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ShowCalcs.Name = "BTN_ShowCalcs"
        Me.BTN_ShowCalcs.Size = New System.Drawing.Size(136, 32)
        Me.BTN_ShowCalcs.TabIndex = 46
        Me.BTN_ShowCalcs.Text = "Show full calculations"
        Me.BTN_ShowCalcs.UseVisualStyleBackColor = False
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(760, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(835, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(854, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_LD)
        Me.GroupBox2.Controls.Add(Me.CHK_UseLoadingPatterns)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(915, 388)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Additional loading patterns"
        '
        'PAN_LD
        '
        Me.PAN_LD.Controls.Add(Me.GRB_LoadPattern)
        Me.PAN_LD.Controls.Add(Me.Panel3)
        Me.PAN_LD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_LD.Location = New System.Drawing.Point(3, 92)
        Me.PAN_LD.Name = "PAN_LD"
        Me.PAN_LD.Size = New System.Drawing.Size(909, 293)
        Me.PAN_LD.TabIndex = 51
        '
        'GRB_LoadPattern
        '
        Me.GRB_LoadPattern.Controls.Add(Me.TXT_L2)
        Me.GRB_LoadPattern.Controls.Add(Me.TXT_L1)
        Me.GRB_LoadPattern.Controls.Add(Me.Label14)
        Me.GRB_LoadPattern.Controls.Add(Me.Label12)
        Me.GRB_LoadPattern.Controls.Add(Me.LAB_L1)
        Me.GRB_LoadPattern.Controls.Add(Me.LAB_L2)
        Me.GRB_LoadPattern.Controls.Add(Me.Label11)
        Me.GRB_LoadPattern.Controls.Add(Me.CBX_DS2)
        Me.GRB_LoadPattern.Controls.Add(Me.Label10)
        Me.GRB_LoadPattern.Controls.Add(Me.CBX_SP2)
        Me.GRB_LoadPattern.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_LoadPattern.Enabled = False
        Me.GRB_LoadPattern.Location = New System.Drawing.Point(82, 0)
        Me.GRB_LoadPattern.Name = "GRB_LoadPattern"
        Me.GRB_LoadPattern.Size = New System.Drawing.Size(827, 142)
        Me.GRB_LoadPattern.TabIndex = 1
        Me.GRB_LoadPattern.TabStop = False
        Me.GRB_LoadPattern.Text = "Load Pattern Data"
        '
        'TXT_L2
        '
        Me.TXT_L2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_L2.Location = New System.Drawing.Point(133, 100)
        Me.TXT_L2.Name = "TXT_L2"
        Me.TXT_L2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_L2.TabIndex = 36
        '
        'TXT_L1
        '
        Me.TXT_L1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_L1.Location = New System.Drawing.Point(133, 74)
        Me.TXT_L1.Name = "TXT_L1"
        Me.TXT_L1.Size = New System.Drawing.Size(72, 20)
        Me.TXT_L1.TabIndex = 36
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 100)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(124, 20)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "Ending at L2="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(37, 74)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 20)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Starting at L1="
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(210, 102)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L1.TabIndex = 38
        Me.LAB_L1.Text = "% Lfix"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(210, 76)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L2.TabIndex = 38
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(34, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 20)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Design Section"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DS2
        '
        Me.CBX_DS2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_DS2.Editable = False
        Me.CBX_DS2.FormattingEnabled = False
        Me.CBX_DS2.Id = "d5fbdcf4-2558-4d12-8748-835fceb1643b"
        Me.CBX_DS2.Location = New System.Drawing.Point(133, 15)
        Me.CBX_DS2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_DS2.Name = "CBX_DS2"
        Me.CBX_DS2.Size = New System.Drawing.Size(143, 21)
        Me.CBX_DS2.TabIndex = 34
        Me.CBX_DS2.TextEditorWidth = 124
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(34, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 20)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Support index"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SP2
        '
        Me.CBX_SP2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SP2.Editable = False
        Me.CBX_SP2.FormattingEnabled = False
        Me.CBX_SP2.Id = "fae57f48-e6b1-4bb6-8566-cfe517f18ddc"
        Me.CBX_SP2.Location = New System.Drawing.Point(133, 43)
        Me.CBX_SP2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_SP2.Name = "CBX_SP2"
        Me.CBX_SP2.Size = New System.Drawing.Size(114, 21)
        Me.CBX_SP2.TabIndex = 32
        Me.CBX_SP2.TextEditorWidth = 95
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LST)
        Me.Panel3.Controls.Add(Me.BTN_ADD)
        Me.Panel3.Controls.Add(Me.BTN_DEL)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(82, 293)
        Me.Panel3.TabIndex = 0
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(82, 251)
        Me.LST.TabIndex = 0
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "ce55e85c-ebfc-4bd4-aa21-a7ada455b6f5"
        Me.BTN_ADD.Location = New System.Drawing.Point(0, 251)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(82, 21)
        Me.BTN_ADD.TabIndex = 1
        Me.BTN_ADD.Text = "Add"
        '
        'BTN_DEL
        '
        Me.BTN_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DEL.Enabled = False
        Me.BTN_DEL.Id = "3b22d767-602a-44ff-bc49-41903e512d18"
        Me.BTN_DEL.Location = New System.Drawing.Point(0, 272)
        Me.BTN_DEL.Name = "BTN_DEL"
        Me.BTN_DEL.Size = New System.Drawing.Size(82, 21)
        Me.BTN_DEL.TabIndex = 2
        Me.BTN_DEL.Text = "Delete"
        '
        'CHK_UseLoadingPatterns
        '
        Me.CHK_UseLoadingPatterns.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseLoadingPatterns.Location = New System.Drawing.Point(3, 57)
        Me.CHK_UseLoadingPatterns.Name = "CHK_UseLoadingPatterns"
        Me.CHK_UseLoadingPatterns.Size = New System.Drawing.Size(909, 35)
        Me.CHK_UseLoadingPatterns.TabIndex = 50
        Me.CHK_UseLoadingPatterns.Text = "Use loading patterns"
        Me.CHK_UseLoadingPatterns.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Location = New System.Drawing.Point(3, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(909, 41)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Loading patters are used to define additional loads from specific locations along " &
    "the waler, using the start location L1 and the end location L2."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_EndWaler
        '
        Me.CBX_EndWaler.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_EndWaler.Editable = False
        Me.CBX_EndWaler.FormattingEnabled = False
        Me.CBX_EndWaler.Id = "57a6e03e-2a2e-4e4f-85a3-58de9bc83541"
        Me.CBX_EndWaler.Location = New System.Drawing.Point(185, 59)
        Me.CBX_EndWaler.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_EndWaler.Name = "CBX_EndWaler"
        Me.CBX_EndWaler.Size = New System.Drawing.Size(179, 21)
        Me.CBX_EndWaler.TabIndex = 52
        Me.CBX_EndWaler.TextEditorWidth = 243
        '
        'CBX_StartWaler
        '
        Me.CBX_StartWaler.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_StartWaler.Editable = False
        Me.CBX_StartWaler.FormattingEnabled = False
        Me.CBX_StartWaler.Id = "24c382cc-09b1-4a8b-8203-982e634dd05a"
        Me.CBX_StartWaler.Location = New System.Drawing.Point(185, 26)
        Me.CBX_StartWaler.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_StartWaler.Name = "CBX_StartWaler"
        Me.CBX_StartWaler.Size = New System.Drawing.Size(179, 21)
        Me.CBX_StartWaler.TabIndex = 51
        Me.CBX_StartWaler.TextEditorWidth = 243
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(187, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(138, 20)
        Me.Label8.TabIndex = 50
        Me.Label8.Text = "Connect to other waler"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 20)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "Wall segment"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallSegment
        '
        Me.CBX_WallSegment.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WallSegment.Editable = False
        Me.CBX_WallSegment.FormattingEnabled = False
        Me.CBX_WallSegment.Id = "947248fd-cd7c-485c-914b-c15a38598388"
        Me.CBX_WallSegment.Location = New System.Drawing.Point(102, 154)
        Me.CBX_WallSegment.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_WallSegment.Name = "CBX_WallSegment"
        Me.CBX_WallSegment.Size = New System.Drawing.Size(137, 21)
        Me.CBX_WallSegment.TabIndex = 48
        Me.CBX_WallSegment.TextEditorWidth = 118
        '
        'BTN_EditSection
        '
        Me.BTN_EditSection.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_EditSection.Location = New System.Drawing.Point(244, 83)
        Me.BTN_EditSection.Name = "BTN_EditSection"
        Me.BTN_EditSection.Size = New System.Drawing.Size(88, 21)
        Me.BTN_EditSection.TabIndex = 47
        Me.BTN_EditSection.Text = "Edit"
        Me.BTN_EditSection.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(4, 84)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 20)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Waler section"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WalerSection
        '
        Me.CBX_WalerSection.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WalerSection.Editable = False
        Me.CBX_WalerSection.FormattingEnabled = False
        Me.CBX_WalerSection.Id = "67b76412-1d14-4392-867d-1b9eb15cf452"
        Me.CBX_WalerSection.Location = New System.Drawing.Point(103, 83)
        Me.CBX_WalerSection.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_WalerSection.Name = "CBX_WalerSection"
        Me.CBX_WalerSection.Size = New System.Drawing.Size(137, 21)
        Me.CBX_WalerSection.TabIndex = 34
        Me.CBX_WalerSection.TextEditorWidth = 118
        '
        'CHK_AutoZ
        '
        Me.CHK_AutoZ.Enabled = False
        Me.CHK_AutoZ.Id = "0203a49d-73df-42e3-8e12-d4c4bad303f7"
        Me.CHK_AutoZ.Location = New System.Drawing.Point(47, 450)
        Me.CHK_AutoZ.Name = "CHK_AutoZ"
        Me.CHK_AutoZ.Size = New System.Drawing.Size(266, 19)
        Me.CHK_AutoZ.TabIndex = 32
        Me.CHK_AutoZ.Text = "Automatically follow support elevation"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 20)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Support index"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SUP
        '
        Me.CBX_SUP.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SUP.Editable = False
        Me.CBX_SUP.FormattingEnabled = False
        Me.CBX_SUP.Id = "dfc705ae-984b-4e1d-b1e3-d34251b53ad9"
        Me.CBX_SUP.Location = New System.Drawing.Point(98, 87)
        Me.CBX_SUP.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_SUP.Name = "CBX_SUP"
        Me.CBX_SUP.Size = New System.Drawing.Size(202, 21)
        Me.CBX_SUP.TabIndex = 30
        Me.CBX_SUP.TextEditorWidth = 183
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 20)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Wall perimeter"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallPerimeter
        '
        Me.CBX_WallPerimeter.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WallPerimeter.Editable = False
        Me.CBX_WallPerimeter.FormattingEnabled = False
        Me.CBX_WallPerimeter.Id = "ef67821e-40a1-4181-b37a-96fc4f181c2d"
        Me.CBX_WallPerimeter.Location = New System.Drawing.Point(102, 131)
        Me.CBX_WallPerimeter.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_WallPerimeter.Name = "CBX_WallPerimeter"
        Me.CBX_WallPerimeter.Size = New System.Drawing.Size(202, 21)
        Me.CBX_WallPerimeter.TabIndex = 28
        Me.CBX_WallPerimeter.TextEditorWidth = 183
        '
        'CBX_GNode2
        '
        Me.CBX_GNode2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_GNode2.Editable = False
        Me.CBX_GNode2.FormattingEnabled = False
        Me.CBX_GNode2.Id = "c87d67b7-0cd4-4672-93ea-4dd2c4e1a870"
        Me.CBX_GNode2.Location = New System.Drawing.Point(97, 59)
        Me.CBX_GNode2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_GNode2.Name = "CBX_GNode2"
        Me.CBX_GNode2.Size = New System.Drawing.Size(86, 21)
        Me.CBX_GNode2.TabIndex = 27
        Me.CBX_GNode2.TextEditorWidth = 67
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 20)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "End node"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 20)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Start node"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_GNode1
        '
        Me.CBX_GNode1.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_GNode1.Editable = False
        Me.CBX_GNode1.FormattingEnabled = False
        Me.CBX_GNode1.Id = "a545c2ba-0a66-4490-b1d2-3394c94607b0"
        Me.CBX_GNode1.Location = New System.Drawing.Point(96, 26)
        Me.CBX_GNode1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_GNode1.Name = "CBX_GNode1"
        Me.CBX_GNode1.Size = New System.Drawing.Size(87, 21)
        Me.CBX_GNode1.TabIndex = 24
        Me.CBX_GNode1.TextEditorWidth = 68
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(180, 37)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L3.TabIndex = 23
        Me.LAB_L3.Text = "% Lfix"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 20)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Elevation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Z.Location = New System.Drawing.Point(103, 35)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z.TabIndex = 15
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "b4827a4a-fb93-4b19-bc89-b0b139640f85"
        Me.TXT_Name.Location = New System.Drawing.Point(58, 10)
        Me.TXT_Name.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(247, 21)
        Me.TXT_Name.TabIndex = 14
        Me.TXT_Name.TextEditorWidth = 241
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.Location = New System.Drawing.Point(16, 13)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(35, 13)
        Me.LabelName.TabIndex = 13
        Me.LabelName.Text = "Name"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(929, 420)
        Me.TabControl1.TabIndex = 54
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.Panel5)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.CHK_AutoZ)
        Me.TabPage1.Controls.Add(Me.CHK_FollowWallPerimeter)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(921, 394)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. Waler Data"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CBX_StrutPositionAnalysis)
        Me.GroupBox6.Controls.Add(Me.CHK_StrutPositionAnalysis_ApplyToAll)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(500, 311)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(415, 49)
        Me.GroupBox6.TabIndex = 68
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Strut reaction method"
        '
        'CBX_StrutPositionAnalysis
        '
        Me.CBX_StrutPositionAnalysis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StrutPositionAnalysis.FormattingEnabled = True
        Me.CBX_StrutPositionAnalysis.Items.AddRange(New Object() {"Position strut reaction at strut center (largest moments on waler)", "Create two reaction points near edges (reduces moments on waler)"})
        Me.CBX_StrutPositionAnalysis.Location = New System.Drawing.Point(6, 16)
        Me.CBX_StrutPositionAnalysis.Name = "CBX_StrutPositionAnalysis"
        Me.CBX_StrutPositionAnalysis.Size = New System.Drawing.Size(277, 21)
        Me.CBX_StrutPositionAnalysis.TabIndex = 30
        '
        'CHK_StrutPositionAnalysis_ApplyToAll
        '
        Me.CHK_StrutPositionAnalysis_ApplyToAll.AutoSize = True
        Me.CHK_StrutPositionAnalysis_ApplyToAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_StrutPositionAnalysis_ApplyToAll.Location = New System.Drawing.Point(295, 17)
        Me.CHK_StrutPositionAnalysis_ApplyToAll.Name = "CHK_StrutPositionAnalysis_ApplyToAll"
        Me.CHK_StrutPositionAnalysis_ApplyToAll.Size = New System.Drawing.Size(110, 17)
        Me.CHK_StrutPositionAnalysis_ApplyToAll.TabIndex = 29
        Me.CHK_StrutPositionAnalysis_ApplyToAll.Text = "Apply to all walers"
        Me.CHK_StrutPositionAnalysis_ApplyToAll.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PAN_CustomANG)
        Me.GroupBox5.Controls.Add(Me.CHK_UseCustomAngle)
        Me.GroupBox5.Location = New System.Drawing.Point(503, 262)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(402, 46)
        Me.GroupBox5.TabIndex = 67
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Use custom waler angle"
        '
        'PAN_CustomANG
        '
        Me.PAN_CustomANG.Controls.Add(Me.TXT_CustomAng)
        Me.PAN_CustomANG.Controls.Add(Me.Label27)
        Me.PAN_CustomANG.Location = New System.Drawing.Point(238, 10)
        Me.PAN_CustomANG.Name = "PAN_CustomANG"
        Me.PAN_CustomANG.Size = New System.Drawing.Size(158, 27)
        Me.PAN_CustomANG.TabIndex = 58
        Me.PAN_CustomANG.Visible = False
        '
        'TXT_CustomAng
        '
        Me.TXT_CustomAng.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_CustomAng.Location = New System.Drawing.Point(16, 3)
        Me.TXT_CustomAng.Name = "TXT_CustomAng"
        Me.TXT_CustomAng.Size = New System.Drawing.Size(72, 20)
        Me.TXT_CustomAng.TabIndex = 27
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(92, 5)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(50, 17)
        Me.Label27.TabIndex = 28
        Me.Label27.Text = "deg"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_UseCustomAngle
        '
        Me.CHK_UseCustomAngle.AutoSize = True
        Me.CHK_UseCustomAngle.Location = New System.Drawing.Point(6, 16)
        Me.CHK_UseCustomAngle.Name = "CHK_UseCustomAngle"
        Me.CHK_UseCustomAngle.Size = New System.Drawing.Size(206, 17)
        Me.CHK_UseCustomAngle.TabIndex = 57
        Me.CHK_UseCustomAngle.Text = "Use user defined angle from horizontal"
        Me.CHK_UseCustomAngle.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.PAN_WALL_OFFSET)
        Me.Panel5.Controls.Add(Me.Label38)
        Me.Panel5.Controls.Add(Me.CBX_OffsetTypeFromWall)
        Me.Panel5.Controls.Add(Me.CBX_WalerSectionType)
        Me.Panel5.Controls.Add(Me.TAB_COORD)
        Me.Panel5.Controls.Add(Me.CBX_BracingLine)
        Me.Panel5.Controls.Add(Me.Label20)
        Me.Panel5.Controls.Add(Me.BTN_EDIT_HYD)
        Me.Panel5.Controls.Add(Me.CHK_IsCap)
        Me.Panel5.Controls.Add(Me.LabelName)
        Me.Panel5.Controls.Add(Me.TXT_Name)
        Me.Panel5.Controls.Add(Me.TXT_Z)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.CBX_WallSegment)
        Me.Panel5.Controls.Add(Me.LAB_L3)
        Me.Panel5.Controls.Add(Me.BTN_EditSection)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.CBX_WalerSection)
        Me.Panel5.Controls.Add(Me.CBX_WallPerimeter)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(491, 388)
        Me.Panel5.TabIndex = 66
        '
        'PAN_WALL_OFFSET
        '
        Me.PAN_WALL_OFFSET.Controls.Add(Me.CHK_ApplyOffsetToAll)
        Me.PAN_WALL_OFFSET.Controls.Add(Me.TXT_OffsetWall)
        Me.PAN_WALL_OFFSET.Controls.Add(Me.LAB_L7)
        Me.PAN_WALL_OFFSET.Location = New System.Drawing.Point(349, 178)
        Me.PAN_WALL_OFFSET.Name = "PAN_WALL_OFFSET"
        Me.PAN_WALL_OFFSET.Size = New System.Drawing.Size(131, 47)
        Me.PAN_WALL_OFFSET.TabIndex = 68
        Me.PAN_WALL_OFFSET.Visible = False
        '
        'TXT_OffsetWall
        '
        Me.TXT_OffsetWall.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_OffsetWall.Location = New System.Drawing.Point(3, 24)
        Me.TXT_OffsetWall.Name = "TXT_OffsetWall"
        Me.TXT_OffsetWall.Size = New System.Drawing.Size(72, 20)
        Me.TXT_OffsetWall.TabIndex = 29
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(79, 26)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L7.TabIndex = 30
        Me.LAB_L7.Text = "deg"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(4, 204)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(89, 19)
        Me.Label38.TabIndex = 67
        Me.Label38.Text = "Offset from wall"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_OffsetTypeFromWall
        '
        Me.CBX_OffsetTypeFromWall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_OffsetTypeFromWall.FormattingEnabled = True
        Me.CBX_OffsetTypeFromWall.Items.AddRange(New Object() {"Connect directly to wall", "Use spacers (offsets wall)"})
        Me.CBX_OffsetTypeFromWall.Location = New System.Drawing.Point(103, 204)
        Me.CBX_OffsetTypeFromWall.Name = "CBX_OffsetTypeFromWall"
        Me.CBX_OffsetTypeFromWall.Size = New System.Drawing.Size(240, 21)
        Me.CBX_OffsetTypeFromWall.TabIndex = 66
        '
        'CBX_WalerSectionType
        '
        Me.CBX_WalerSectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WalerSectionType.FormattingEnabled = True
        Me.CBX_WalerSectionType.Items.AddRange(New Object() {"General waler section (steel or concrete)", "Hydraulic or mechanical walers", "Timber walers (rectangular)", "Concrete slab sections (internal)"})
        Me.CBX_WalerSectionType.Location = New System.Drawing.Point(103, 57)
        Me.CBX_WalerSectionType.Name = "CBX_WalerSectionType"
        Me.CBX_WalerSectionType.Size = New System.Drawing.Size(240, 21)
        Me.CBX_WalerSectionType.TabIndex = 65
        '
        'TAB_COORD
        '
        Me.TAB_COORD.Controls.Add(Me.TabPage_Connect)
        Me.TAB_COORD.Controls.Add(Me.TabPage_Coord)
        Me.TAB_COORD.Controls.Add(Me.TabPage_Connections)
        Me.TAB_COORD.Controls.Add(Me.TabExtensions)
        Me.TAB_COORD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TAB_COORD.Location = New System.Drawing.Point(0, 227)
        Me.TAB_COORD.Name = "TAB_COORD"
        Me.TAB_COORD.SelectedIndex = 0
        Me.TAB_COORD.Size = New System.Drawing.Size(491, 161)
        Me.TAB_COORD.TabIndex = 64
        '
        'TabPage_Connect
        '
        Me.TabPage_Connect.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage_Connect.Controls.Add(Me.Label33_S)
        Me.TabPage_Connect.Controls.Add(Me.CHK_EndIsLoading)
        Me.TabPage_Connect.Controls.Add(Me.CHK_StartIsLoading)
        Me.TabPage_Connect.Controls.Add(Me.Label1)
        Me.TabPage_Connect.Controls.Add(Me.CBX_GNode2)
        Me.TabPage_Connect.Controls.Add(Me.Label3)
        Me.TabPage_Connect.Controls.Add(Me.CBX_GNode1)
        Me.TabPage_Connect.Controls.Add(Me.Label8)
        Me.TabPage_Connect.Controls.Add(Me.CBX_StartWaler)
        Me.TabPage_Connect.Controls.Add(Me.CBX_EndWaler)
        Me.TabPage_Connect.Controls.Add(Me.Label5)
        Me.TabPage_Connect.Controls.Add(Me.CBX_SUP)
        Me.TabPage_Connect.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Connect.Name = "TabPage_Connect"
        Me.TabPage_Connect.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Connect.Size = New System.Drawing.Size(483, 135)
        Me.TabPage_Connect.TabIndex = 0
        Me.TabPage_Connect.Text = "Start-End Nodes"
        '
        'Label33_S
        '
        Me.Label33_S.Location = New System.Drawing.Point(1, 110)
        Me.Label33_S.Name = "Label33_S"
        Me.Label33_S.Size = New System.Drawing.Size(476, 27)
        Me.Label33_S.TabIndex = 64
        Me.Label33_S.Text = "Loading check box will treat the edge as free but connected waler will be loading " &
    "as point load."
        '
        'CHK_EndIsLoading
        '
        Me.CHK_EndIsLoading.AutoSize = True
        Me.CHK_EndIsLoading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_EndIsLoading.Location = New System.Drawing.Point(368, 62)
        Me.CHK_EndIsLoading.Name = "CHK_EndIsLoading"
        Me.CHK_EndIsLoading.Size = New System.Drawing.Size(64, 17)
        Me.CHK_EndIsLoading.TabIndex = 63
        Me.CHK_EndIsLoading.Text = "Loading"
        Me.CHK_EndIsLoading.UseVisualStyleBackColor = True
        '
        'CHK_StartIsLoading
        '
        Me.CHK_StartIsLoading.AutoSize = True
        Me.CHK_StartIsLoading.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_StartIsLoading.Location = New System.Drawing.Point(368, 27)
        Me.CHK_StartIsLoading.Name = "CHK_StartIsLoading"
        Me.CHK_StartIsLoading.Size = New System.Drawing.Size(64, 17)
        Me.CHK_StartIsLoading.TabIndex = 62
        Me.CHK_StartIsLoading.Text = "Loading"
        Me.CHK_StartIsLoading.UseVisualStyleBackColor = True
        '
        'TabPage_Coord
        '
        Me.TabPage_Coord.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage_Coord.Controls.Add(Me.CBX_EndConnect2)
        Me.TabPage_Coord.Controls.Add(Me.CBX_StartConnect2)
        Me.TabPage_Coord.Controls.Add(Me.Label26)
        Me.TabPage_Coord.Controls.Add(Me.Label23)
        Me.TabPage_Coord.Controls.Add(Me.Label24)
        Me.TabPage_Coord.Controls.Add(Me.Label25)
        Me.TabPage_Coord.Controls.Add(Me.CBX_StartWaler2)
        Me.TabPage_Coord.Controls.Add(Me.CBX_EndWaler2)
        Me.TabPage_Coord.Controls.Add(Me.TXT_EndX)
        Me.TabPage_Coord.Controls.Add(Me.Label22)
        Me.TabPage_Coord.Controls.Add(Me.LAB_L23)
        Me.TabPage_Coord.Controls.Add(Me.TXT_StartX)
        Me.TabPage_Coord.Controls.Add(Me.Label21)
        Me.TabPage_Coord.Controls.Add(Me.LAB_L22)
        Me.TabPage_Coord.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Coord.Name = "TabPage_Coord"
        Me.TabPage_Coord.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Coord.Size = New System.Drawing.Size(483, 135)
        Me.TabPage_Coord.TabIndex = 1
        Me.TabPage_Coord.Text = "Reference position on bracing line"
        '
        'CBX_EndConnect2
        '
        Me.CBX_EndConnect2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_EndConnect2.FormattingEnabled = True
        Me.CBX_EndConnect2.Items.AddRange(New Object() {"Start of waler", "End of waler"})
        Me.CBX_EndConnect2.Location = New System.Drawing.Point(290, 107)
        Me.CBX_EndConnect2.Name = "CBX_EndConnect2"
        Me.CBX_EndConnect2.Size = New System.Drawing.Size(133, 21)
        Me.CBX_EndConnect2.TabIndex = 65
        Me.CBX_EndConnect2.Visible = False
        '
        'CBX_StartConnect2
        '
        Me.CBX_StartConnect2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StartConnect2.FormattingEnabled = True
        Me.CBX_StartConnect2.Items.AddRange(New Object() {"Start of waler", "End of waler"})
        Me.CBX_StartConnect2.Location = New System.Drawing.Point(290, 75)
        Me.CBX_StartConnect2.Name = "CBX_StartConnect2"
        Me.CBX_StartConnect2.Size = New System.Drawing.Size(133, 21)
        Me.CBX_StartConnect2.TabIndex = 64
        Me.CBX_StartConnect2.Visible = False
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(288, 50)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(111, 20)
        Me.Label26.TabIndex = 58
        Me.Label26.Text = "Connect to"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(-1, 74)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 20)
        Me.Label23.TabIndex = 53
        Me.Label23.Text = "At Start"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(13, 108)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(84, 20)
        Me.Label24.TabIndex = 54
        Me.Label24.Text = "At end"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(102, 52)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(157, 20)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "Connect to other waler"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBX_StartWaler2
        '
        Me.CBX_StartWaler2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_StartWaler2.Editable = False
        Me.CBX_StartWaler2.FormattingEnabled = False
        Me.CBX_StartWaler2.Id = "fc6085a5-054c-4c81-907a-5b95d1307fa7"
        Me.CBX_StartWaler2.Location = New System.Drawing.Point(100, 75)
        Me.CBX_StartWaler2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_StartWaler2.Name = "CBX_StartWaler2"
        Me.CBX_StartWaler2.Size = New System.Drawing.Size(179, 21)
        Me.CBX_StartWaler2.TabIndex = 56
        Me.CBX_StartWaler2.TextEditorWidth = 243
        '
        'CBX_EndWaler2
        '
        Me.CBX_EndWaler2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_EndWaler2.Editable = False
        Me.CBX_EndWaler2.FormattingEnabled = False
        Me.CBX_EndWaler2.Id = "6af8d868-de37-4b2a-8631-7d00e30720f9"
        Me.CBX_EndWaler2.Location = New System.Drawing.Point(100, 108)
        Me.CBX_EndWaler2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_EndWaler2.Name = "CBX_EndWaler2"
        Me.CBX_EndWaler2.Size = New System.Drawing.Size(179, 21)
        Me.CBX_EndWaler2.TabIndex = 57
        Me.CBX_EndWaler2.TextEditorWidth = 243
        '
        'TXT_EndX
        '
        Me.TXT_EndX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_EndX.Location = New System.Drawing.Point(99, 32)
        Me.TXT_EndX.Name = "TXT_EndX"
        Me.TXT_EndX.Size = New System.Drawing.Size(72, 20)
        Me.TXT_EndX.TabIndex = 30
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(12, 32)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(84, 20)
        Me.Label22.TabIndex = 31
        Me.Label22.Text = "End position"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L23
        '
        Me.LAB_L23.Location = New System.Drawing.Point(175, 34)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L23.TabIndex = 32
        Me.LAB_L23.Text = "% Lfix"
        Me.LAB_L23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_StartX
        '
        Me.TXT_StartX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_StartX.Location = New System.Drawing.Point(99, 6)
        Me.TXT_StartX.Name = "TXT_StartX"
        Me.TXT_StartX.Size = New System.Drawing.Size(72, 20)
        Me.TXT_StartX.TabIndex = 27
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(12, 6)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(84, 20)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "Start position"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L22
        '
        Me.LAB_L22.Location = New System.Drawing.Point(175, 8)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L22.TabIndex = 29
        Me.LAB_L22.Text = "% Lfix"
        Me.LAB_L22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage_Connections
        '
        Me.TabPage_Connections.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage_Connections.Controls.Add(Me.CHK_FIX_END)
        Me.TabPage_Connections.Controls.Add(Me.CHK_FIX_START)
        Me.TabPage_Connections.Controls.Add(Me.CBX_ConnectTypeEnd)
        Me.TabPage_Connections.Controls.Add(Me.Label30)
        Me.TabPage_Connections.Controls.Add(Me.CBX_ConnectTypeStart)
        Me.TabPage_Connections.Controls.Add(Me.Label29)
        Me.TabPage_Connections.Controls.Add(Me.Label28)
        Me.TabPage_Connections.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Connections.Name = "TabPage_Connections"
        Me.TabPage_Connections.Size = New System.Drawing.Size(483, 135)
        Me.TabPage_Connections.TabIndex = 2
        Me.TabPage_Connections.Text = "Connection options"
        '
        'CHK_FIX_END
        '
        Me.CHK_FIX_END.Location = New System.Drawing.Point(345, 90)
        Me.CHK_FIX_END.Name = "CHK_FIX_END"
        Me.CHK_FIX_END.Size = New System.Drawing.Size(134, 15)
        Me.CHK_FIX_END.TabIndex = 69
        Me.CHK_FIX_END.Text = "Moment connection"
        Me.CHK_FIX_END.UseVisualStyleBackColor = True
        '
        'CHK_FIX_START
        '
        Me.CHK_FIX_START.Location = New System.Drawing.Point(345, 53)
        Me.CHK_FIX_START.Name = "CHK_FIX_START"
        Me.CHK_FIX_START.Size = New System.Drawing.Size(134, 15)
        Me.CHK_FIX_START.TabIndex = 68
        Me.CHK_FIX_START.Text = "Moment connection"
        Me.CHK_FIX_START.UseVisualStyleBackColor = True
        '
        'CBX_ConnectTypeEnd
        '
        Me.CBX_ConnectTypeEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConnectTypeEnd.FormattingEnabled = True
        Me.CBX_ConnectTypeEnd.Items.AddRange(New Object() {"Waler extends to full length of wall segment", "Waler is attached to following waler", "Waler is cut diagonally to the next waler", "Extend to the outer edge of the next waler"})
        Me.CBX_ConnectTypeEnd.Location = New System.Drawing.Point(98, 87)
        Me.CBX_ConnectTypeEnd.Name = "CBX_ConnectTypeEnd"
        Me.CBX_ConnectTypeEnd.Size = New System.Drawing.Size(241, 21)
        Me.CBX_ConnectTypeEnd.TabIndex = 67
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(-2, 83)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 29)
        Me.Label30.TabIndex = 66
        Me.Label30.Text = "At end point"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ConnectTypeStart
        '
        Me.CBX_ConnectTypeStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConnectTypeStart.FormattingEnabled = True
        Me.CBX_ConnectTypeStart.Items.AddRange(New Object() {"Waler extends to full length of wall segment", "Waler is attached to following waler", "Waler is cut diagonally to the next waler", "Extend to the outer edge of the previous waler"})
        Me.CBX_ConnectTypeStart.Location = New System.Drawing.Point(98, 49)
        Me.CBX_ConnectTypeStart.Name = "CBX_ConnectTypeStart"
        Me.CBX_ConnectTypeStart.Size = New System.Drawing.Size(241, 21)
        Me.CBX_ConnectTypeStart.TabIndex = 65
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(-2, 45)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(96, 29)
        Me.Label29.TabIndex = 64
        Me.Label29.Text = "At start point"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label28.Location = New System.Drawing.Point(0, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(483, 47)
        Me.Label28.TabIndex = 29
        Me.Label28.Text = resources.GetString("Label28.Text")
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabExtensions
        '
        Me.TabExtensions.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabExtensions.Controls.Add(Me.PAN_WalerEnd)
        Me.TabExtensions.Controls.Add(Me.PAN_WalerSTART)
        Me.TabExtensions.Controls.Add(Me.CBX_ExtendEnd)
        Me.TabExtensions.Controls.Add(Me.Label34)
        Me.TabExtensions.Controls.Add(Me.Label35)
        Me.TabExtensions.Controls.Add(Me.Label33)
        Me.TabExtensions.Controls.Add(Me.CBX_ExtendStart)
        Me.TabExtensions.Location = New System.Drawing.Point(4, 22)
        Me.TabExtensions.Name = "TabExtensions"
        Me.TabExtensions.Size = New System.Drawing.Size(483, 135)
        Me.TabExtensions.TabIndex = 3
        Me.TabExtensions.Text = "Extenions"
        '
        'PAN_WalerEnd
        '
        Me.PAN_WalerEnd.Controls.Add(Me.Label37)
        Me.PAN_WalerEnd.Controls.Add(Me.CBX_WalerEndExt)
        Me.PAN_WalerEnd.Location = New System.Drawing.Point(239, 63)
        Me.PAN_WalerEnd.Name = "PAN_WalerEnd"
        Me.PAN_WalerEnd.Size = New System.Drawing.Size(241, 32)
        Me.PAN_WalerEnd.TabIndex = 71
        Me.PAN_WalerEnd.Visible = False
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(6, 6)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(84, 20)
        Me.Label37.TabIndex = 71
        Me.Label37.Text = "to waler"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WalerEndExt
        '
        Me.CBX_WalerEndExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WalerEndExt.FormattingEnabled = True
        Me.CBX_WalerEndExt.Location = New System.Drawing.Point(96, 6)
        Me.CBX_WalerEndExt.Name = "CBX_WalerEndExt"
        Me.CBX_WalerEndExt.Size = New System.Drawing.Size(138, 21)
        Me.CBX_WalerEndExt.TabIndex = 69
        '
        'PAN_WalerSTART
        '
        Me.PAN_WalerSTART.Controls.Add(Me.Label36)
        Me.PAN_WalerSTART.Controls.Add(Me.CBX_WalerStartExt)
        Me.PAN_WalerSTART.Location = New System.Drawing.Point(239, 30)
        Me.PAN_WalerSTART.Name = "PAN_WalerSTART"
        Me.PAN_WalerSTART.Size = New System.Drawing.Size(241, 32)
        Me.PAN_WalerSTART.TabIndex = 70
        Me.PAN_WalerSTART.Visible = False
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(6, 6)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(84, 20)
        Me.Label36.TabIndex = 70
        Me.Label36.Text = "to waler"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WalerStartExt
        '
        Me.CBX_WalerStartExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WalerStartExt.FormattingEnabled = True
        Me.CBX_WalerStartExt.Location = New System.Drawing.Point(96, 6)
        Me.CBX_WalerStartExt.Name = "CBX_WalerStartExt"
        Me.CBX_WalerStartExt.Size = New System.Drawing.Size(138, 21)
        Me.CBX_WalerStartExt.TabIndex = 69
        '
        'CBX_ExtendEnd
        '
        Me.CBX_ExtendEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ExtendEnd.FormattingEnabled = True
        Me.CBX_ExtendEnd.Items.AddRange(New Object() {"Don't extend", "Extend to waler"})
        Me.CBX_ExtendEnd.Location = New System.Drawing.Point(98, 67)
        Me.CBX_ExtendEnd.Name = "CBX_ExtendEnd"
        Me.CBX_ExtendEnd.Size = New System.Drawing.Size(138, 21)
        Me.CBX_ExtendEnd.TabIndex = 68
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(12, 36)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(84, 20)
        Me.Label34.TabIndex = 66
        Me.Label34.Text = "Extend Start"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(12, 68)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(84, 20)
        Me.Label35.TabIndex = 67
        Me.Label35.Text = "Extend End"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(0, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(483, 32)
        Me.Label33.TabIndex = 65
        Me.Label33.Text = "With these options you can extend the waler to get attached on other walers for cl" &
    "ear spans"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_ExtendStart
        '
        Me.CBX_ExtendStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ExtendStart.FormattingEnabled = True
        Me.CBX_ExtendStart.Items.AddRange(New Object() {"Don't extend", "Extend to waler"})
        Me.CBX_ExtendStart.Location = New System.Drawing.Point(98, 35)
        Me.CBX_ExtendStart.Name = "CBX_ExtendStart"
        Me.CBX_ExtendStart.Size = New System.Drawing.Size(138, 21)
        Me.CBX_ExtendStart.TabIndex = 64
        '
        'CBX_BracingLine
        '
        Me.CBX_BracingLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BracingLine.FormattingEnabled = True
        Me.CBX_BracingLine.Items.AddRange(New Object() {"Automatic - Point loads for soldier/tangent piles else distributed ", "Point loading for all wall types", "Distributed loading (for all wall types)"})
        Me.CBX_BracingLine.Location = New System.Drawing.Point(102, 178)
        Me.CBX_BracingLine.Name = "CBX_BracingLine"
        Me.CBX_BracingLine.Size = New System.Drawing.Size(240, 21)
        Me.CBX_BracingLine.TabIndex = 63
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(2, 174)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(96, 29)
        Me.Label20.TabIndex = 62
        Me.Label20.Text = "Attach to bracing level"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_EDIT_HYD
        '
        Me.BTN_EDIT_HYD.BackColor = System.Drawing.Color.Yellow
        Me.BTN_EDIT_HYD.Location = New System.Drawing.Point(102, 106)
        Me.BTN_EDIT_HYD.Name = "BTN_EDIT_HYD"
        Me.BTN_EDIT_HYD.Size = New System.Drawing.Size(226, 21)
        Me.BTN_EDIT_HYD.TabIndex = 55
        Me.BTN_EDIT_HYD.Text = "Edit hydraulic wale segments and lengths"
        Me.BTN_EDIT_HYD.UseVisualStyleBackColor = False
        Me.BTN_EDIT_HYD.Visible = False
        '
        'CHK_IsCap
        '
        Me.CHK_IsCap.AutoSize = True
        Me.CHK_IsCap.Location = New System.Drawing.Point(349, 86)
        Me.CHK_IsCap.Name = "CHK_IsCap"
        Me.CHK_IsCap.Size = New System.Drawing.Size(123, 17)
        Me.CHK_IsCap.TabIndex = 54
        Me.CHK_IsCap.Text = "Waler is a cap beam"
        Me.CHK_IsCap.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label32)
        Me.GroupBox4.Controls.Add(Me.Label31)
        Me.GroupBox4.Controls.Add(Me.CBX_EndFixPointType)
        Me.GroupBox4.Controls.Add(Me.CBX_StartFixPointType)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.CBX_LoadAnalysis)
        Me.GroupBox4.Controls.Add(Me.CHK_LoadToALL)
        Me.GroupBox4.Controls.Add(Me.GroupBox3)
        Me.GroupBox4.Controls.Add(Me.GroupBox1)
        Me.GroupBox4.Location = New System.Drawing.Point(500, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(408, 251)
        Me.GroupBox4.TabIndex = 65
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Analysis Options"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(6, 75)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(138, 20)
        Me.Label32.TabIndex = 65
        Me.Label32.Text = "End corner taken at"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(6, 48)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(138, 20)
        Me.Label31.TabIndex = 64
        Me.Label31.Text = "Start corner taken at"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_EndFixPointType
        '
        Me.CBX_EndFixPointType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_EndFixPointType.FormattingEnabled = True
        Me.CBX_EndFixPointType.Items.AddRange(New Object() {"At edge of waler", "Half way to connected waler", "At edge of connected waler"})
        Me.CBX_EndFixPointType.Location = New System.Drawing.Point(150, 74)
        Me.CBX_EndFixPointType.Name = "CBX_EndFixPointType"
        Me.CBX_EndFixPointType.Size = New System.Drawing.Size(196, 21)
        Me.CBX_EndFixPointType.TabIndex = 63
        '
        'CBX_StartFixPointType
        '
        Me.CBX_StartFixPointType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StartFixPointType.FormattingEnabled = True
        Me.CBX_StartFixPointType.Items.AddRange(New Object() {"At edge of waler", "Half way to connected waler", "At edge of connected waler"})
        Me.CBX_StartFixPointType.Location = New System.Drawing.Point(150, 47)
        Me.CBX_StartFixPointType.Name = "CBX_StartFixPointType"
        Me.CBX_StartFixPointType.Size = New System.Drawing.Size(196, 21)
        Me.CBX_StartFixPointType.TabIndex = 62
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(6, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 20)
        Me.Label19.TabIndex = 59
        Me.Label19.Text = "Analysis"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_LoadAnalysis
        '
        Me.CBX_LoadAnalysis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LoadAnalysis.FormattingEnabled = True
        Me.CBX_LoadAnalysis.Items.AddRange(New Object() {"Automatic - Point loads for soldier/tangent piles else distributed ", "Point loading for all wall types", "Distributed loading (for all wall types)"})
        Me.CBX_LoadAnalysis.Location = New System.Drawing.Point(106, 20)
        Me.CBX_LoadAnalysis.Name = "CBX_LoadAnalysis"
        Me.CBX_LoadAnalysis.Size = New System.Drawing.Size(240, 21)
        Me.CBX_LoadAnalysis.TabIndex = 60
        '
        'CHK_LoadToALL
        '
        Me.CHK_LoadToALL.AutoSize = True
        Me.CHK_LoadToALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_LoadToALL.Location = New System.Drawing.Point(350, 21)
        Me.CHK_LoadToALL.Name = "CHK_LoadToALL"
        Me.CHK_LoadToALL.Size = New System.Drawing.Size(52, 17)
        Me.CHK_LoadToALL.TabIndex = 61
        Me.CHK_LoadToALL.Text = "To all"
        Me.CHK_LoadToALL.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_delta2)
        Me.GroupBox3.Controls.Add(Me.CBX_FrictionMode)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 112)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(402, 68)
        Me.GroupBox3.TabIndex = 57
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Reductions in axial force due to interface friction"
        '
        'PAN_delta2
        '
        Me.PAN_delta2.Controls.Add(Me.CHK_FrictApplyToAll)
        Me.PAN_delta2.Controls.Add(Me.Panel7)
        Me.PAN_delta2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_delta2.Location = New System.Drawing.Point(3, 37)
        Me.PAN_delta2.Name = "PAN_delta2"
        Me.PAN_delta2.Size = New System.Drawing.Size(396, 28)
        Me.PAN_delta2.TabIndex = 54
        '
        'CHK_FrictApplyToAll
        '
        Me.CHK_FrictApplyToAll.AutoSize = True
        Me.CHK_FrictApplyToAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_FrictApplyToAll.Location = New System.Drawing.Point(235, 6)
        Me.CHK_FrictApplyToAll.Name = "CHK_FrictApplyToAll"
        Me.CHK_FrictApplyToAll.Size = New System.Drawing.Size(110, 17)
        Me.CHK_FrictApplyToAll.TabIndex = 28
        Me.CHK_FrictApplyToAll.Text = "Apply to all walers"
        Me.CHK_FrictApplyToAll.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.TXT_DeltaInterface)
        Me.Panel7.Controls.Add(Me.Label17)
        Me.Panel7.Controls.Add(Me.Label18)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(224, 28)
        Me.Panel7.TabIndex = 27
        '
        'TXT_DeltaInterface
        '
        Me.TXT_DeltaInterface.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_DeltaInterface.Location = New System.Drawing.Point(98, 4)
        Me.TXT_DeltaInterface.Name = "TXT_DeltaInterface"
        Me.TXT_DeltaInterface.Size = New System.Drawing.Size(72, 20)
        Me.TXT_DeltaInterface.TabIndex = 24
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label17.Location = New System.Drawing.Point(11, 3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(84, 20)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "d"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(174, 5)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(50, 17)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "deg"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_FrictionMode
        '
        Me.CBX_FrictionMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FrictionMode.FormattingEnabled = True
        Me.CBX_FrictionMode.Items.AddRange(New Object() {"Ignore (full axial load calculated)", "Reduce reactions at braces Normal x tan(d)", "Reduce along wall: line load x tan(d)"})
        Me.CBX_FrictionMode.Location = New System.Drawing.Point(101, 15)
        Me.CBX_FrictionMode.Name = "CBX_FrictionMode"
        Me.CBX_FrictionMode.Size = New System.Drawing.Size(228, 21)
        Me.CBX_FrictionMode.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.CBX_VerticalSpacingOpt)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 180)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(402, 68)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Unsupported length in vertical directions"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_ApplyToAll)
        Me.Panel2.Controls.Add(Me.PAN_Ly)
        Me.Panel2.Location = New System.Drawing.Point(3, 37)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(395, 28)
        Me.Panel2.TabIndex = 54
        '
        'CHK_ApplyToAll
        '
        Me.CHK_ApplyToAll.AutoSize = True
        Me.CHK_ApplyToAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ApplyToAll.Location = New System.Drawing.Point(235, 6)
        Me.CHK_ApplyToAll.Name = "CHK_ApplyToAll"
        Me.CHK_ApplyToAll.Size = New System.Drawing.Size(110, 17)
        Me.CHK_ApplyToAll.TabIndex = 28
        Me.CHK_ApplyToAll.Text = "Apply to all walers"
        Me.CHK_ApplyToAll.UseVisualStyleBackColor = True
        '
        'PAN_Ly
        '
        Me.PAN_Ly.Controls.Add(Me.TXT_LyUser)
        Me.PAN_Ly.Controls.Add(Me.Label13)
        Me.PAN_Ly.Controls.Add(Me.LAB_L10)
        Me.PAN_Ly.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_Ly.Location = New System.Drawing.Point(0, 0)
        Me.PAN_Ly.Name = "PAN_Ly"
        Me.PAN_Ly.Size = New System.Drawing.Size(224, 28)
        Me.PAN_Ly.TabIndex = 27
        Me.PAN_Ly.Visible = False
        '
        'TXT_LyUser
        '
        Me.TXT_LyUser.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_LyUser.Location = New System.Drawing.Point(98, 3)
        Me.TXT_LyUser.Name = "TXT_LyUser"
        Me.TXT_LyUser.Size = New System.Drawing.Size(72, 20)
        Me.TXT_LyUser.TabIndex = 24
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(11, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 20)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Ly.user"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(174, 5)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L10.TabIndex = 26
        Me.LAB_L10.Text = "% Lfix"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_VerticalSpacingOpt
        '
        Me.CBX_VerticalSpacingOpt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_VerticalSpacingOpt.FormattingEnabled = True
        Me.CBX_VerticalSpacingOpt.Items.AddRange(New Object() {"Braced at support locations", "Specified Lu by user"})
        Me.CBX_VerticalSpacingOpt.Location = New System.Drawing.Point(101, 15)
        Me.CBX_VerticalSpacingOpt.Name = "CBX_VerticalSpacingOpt"
        Me.CBX_VerticalSpacingOpt.Size = New System.Drawing.Size(228, 21)
        Me.CBX_VerticalSpacingOpt.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(921, 394)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Loading Patterns"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GRB_Act)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(921, 394)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "C. Stages-Activate"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.TXT_Lstandard)
        Me.TabPage4.Controls.Add(Me.LAB_L11)
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(921, 394)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "D. Joints"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(197, 23)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 17)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Location"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lstandard
        '
        Me.TXT_Lstandard.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_Lstandard.Enabled = False
        Me.TXT_Lstandard.Location = New System.Drawing.Point(287, 22)
        Me.TXT_Lstandard.Name = "TXT_Lstandard"
        Me.TXT_Lstandard.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Lstandard.TabIndex = 17
        '
        'LAB_L11
        '
        Me.LAB_L11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L11.Location = New System.Drawing.Point(335, 24)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L11.TabIndex = 18
        Me.LAB_L11.Text = "k"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LST_STDL)
        Me.Panel4.Controls.Add(Me.Label15)
        Me.Panel4.Controls.Add(Me.BTN_AddSTDL)
        Me.Panel4.Controls.Add(Me.BTN_DEL_STDL)
        Me.Panel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel4.Location = New System.Drawing.Point(-1, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(194, 391)
        Me.Panel4.TabIndex = 15
        '
        'LST_STDL
        '
        Me.LST_STDL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_STDL.Enabled = False
        Me.LST_STDL.FormattingEnabled = True
        Me.LST_STDL.Location = New System.Drawing.Point(0, 21)
        Me.LST_STDL.Name = "LST_STDL"
        Me.LST_STDL.Size = New System.Drawing.Size(194, 306)
        Me.LST_STDL.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label15.Location = New System.Drawing.Point(0, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(194, 21)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Moment joint locations"
        '
        'BTN_AddSTDL
        '
        Me.BTN_AddSTDL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AddSTDL.Id = "955e6e42-c198-44c7-98f5-33a01bfe55f7"
        Me.BTN_AddSTDL.Location = New System.Drawing.Point(0, 327)
        Me.BTN_AddSTDL.Name = "BTN_AddSTDL"
        Me.BTN_AddSTDL.Size = New System.Drawing.Size(194, 32)
        Me.BTN_AddSTDL.TabIndex = 7
        Me.BTN_AddSTDL.Text = "Add New Join"
        Me.BTN_AddSTDL.WordWrap = True
        '
        'BTN_DEL_STDL
        '
        Me.BTN_DEL_STDL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DEL_STDL.Id = "67903838-7ddf-47c3-81f0-0336cea25cda"
        Me.BTN_DEL_STDL.Location = New System.Drawing.Point(0, 359)
        Me.BTN_DEL_STDL.Name = "BTN_DEL_STDL"
        Me.BTN_DEL_STDL.Size = New System.Drawing.Size(194, 32)
        Me.BTN_DEL_STDL.TabIndex = 8
        Me.BTN_DEL_STDL.Text = "Delete Selected Joint"
        Me.BTN_DEL_STDL.WordWrap = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CHK_ApplyOffsetToAll
        '
        Me.CHK_ApplyOffsetToAll.AutoSize = True
        Me.CHK_ApplyOffsetToAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ApplyOffsetToAll.Location = New System.Drawing.Point(3, 3)
        Me.CHK_ApplyOffsetToAll.Name = "CHK_ApplyOffsetToAll"
        Me.CHK_ApplyOffsetToAll.Size = New System.Drawing.Size(106, 17)
        Me.CHK_ApplyOffsetToAll.TabIndex = 31
        Me.CHK_ApplyOffsetToAll.Text = "Apply offset to all"
        Me.CHK_ApplyOffsetToAll.UseVisualStyleBackColor = True
        '
        'FRM_3DWaleSegment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(929, 452)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3DWaleSegment"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Waler data"
        Me.GRB_Act.ResumeLayout(False)
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.PAN_LD.ResumeLayout(False)
        Me.GRB_LoadPattern.ResumeLayout(False)
        Me.GRB_LoadPattern.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.PAN_CustomANG.ResumeLayout(False)
        Me.PAN_CustomANG.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.PAN_WALL_OFFSET.ResumeLayout(False)
        Me.PAN_WALL_OFFSET.PerformLayout()
        Me.TAB_COORD.ResumeLayout(False)
        Me.TabPage_Connect.ResumeLayout(False)
        Me.TabPage_Connect.PerformLayout()
        Me.TabPage_Coord.ResumeLayout(False)
        Me.TabPage_Coord.PerformLayout()
        Me.TabPage_Connections.ResumeLayout(False)
        Me.TabExtensions.ResumeLayout(False)
        Me.PAN_WalerEnd.ResumeLayout(False)
        Me.PAN_WalerSTART.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.PAN_delta2.ResumeLayout(False)
        Me.PAN_delta2.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.PAN_Ly.ResumeLayout(False)
        Me.PAN_Ly.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
