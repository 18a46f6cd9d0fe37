Namespace DEEPEX2014
Partial Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_HydraulicStruts))
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LST_Struts = New System.Windows.Forms.ListBox()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.D_D = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.TXT_Tw = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LabelTw = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_rT = New System.Windows.Forms.TextBox()
        Me.TXT_k = New System.Windows.Forms.TextBox()
        Me.TXT_Fy = New System.Windows.Forms.TextBox()
        Me.TXT_tf = New System.Windows.Forms.TextBox()
        Me.D_rT = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.LAB_Fy = New System.Windows.Forms.Label()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.D_rx = New System.Windows.Forms.Label()
        Me.TXT_E = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.D_Zyy = New System.Windows.Forms.Label()
        Me.TXT_rX = New System.Windows.Forms.TextBox()
        Me.LAB_E = New System.Windows.Forms.Label()
        Me.TXT_Bf = New System.Windows.Forms.TextBox()
        Me.LAB_Sx4 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.D_bf = New System.Windows.Forms.Label()
        Me.TXT_Zyy = New System.Windows.Forms.TextBox()
        Me.TXT_rY = New System.Windows.Forms.TextBox()
        Me.TXT_Afix = New System.Windows.Forms.TextBox()
        Me.D_Syy = New System.Windows.Forms.Label()
        Me.LAB_Sx3 = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.LAB_Sx2 = New System.Windows.Forms.Label()
        Me.TXT_Zxx = New System.Windows.Forms.TextBox()
        Me.D_ry = New System.Windows.Forms.Label()
        Me.D_Ixx = New System.Windows.Forms.Label()
        Me.TXT_Syy = New System.Windows.Forms.TextBox()
        Me.D_Zxx = New System.Windows.Forms.Label()
        Me.TXT_W = New System.Windows.Forms.TextBox()
        Me.TXT_Ixx = New System.Windows.Forms.TextBox()
        Me.LAB_Sx1 = New System.Windows.Forms.Label()
        Me.D_Cw = New System.Windows.Forms.Label()
        Me.LAB_W = New System.Windows.Forms.Label()
        Me.LAB_I1 = New System.Windows.Forms.Label()
        Me.TXT_Sxx = New System.Windows.Forms.TextBox()
        Me.LAB_Cw = New System.Windows.Forms.Label()
        Me.D_j = New System.Windows.Forms.Label()
        Me.TXT_Iyy = New System.Windows.Forms.TextBox()
        Me.D_Sxx = New System.Windows.Forms.Label()
        Me.TXT_Cw = New System.Windows.Forms.TextBox()
        Me.TXT_J = New System.Windows.Forms.TextBox()
        Me.LAB_I2 = New System.Windows.Forms.Label()
        Me.D_Iyy = New System.Windows.Forms.Label()
        Me.LAB_I3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_FreeColor = New System.Windows.Forms.Button()
        Me.PAN_HYD1 = New System.Windows.Forms.Panel()
        Me.CBX_JackType = New System.Windows.Forms.ComboBox()
        Me.TXT_LhydUnit = New System.Windows.Forms.TextBox()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.TXT_Lcon = New System.Windows.Forms.TextBox()
        Me.GRB_HYD = New System.Windows.Forms.GroupBox()
        Me.PAN_FLUIDS = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_Efluid = New System.Windows.Forms.TextBox()
        Me.LAB_E2 = New System.Windows.Forms.Label()
        Me.LAB_Lflui = New System.Windows.Forms.Label()
        Me.TXT_Lhydraulics = New System.Windows.Forms.TextBox()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_DhydInner = New System.Windows.Forms.TextBox()
        Me.LAB_DX23 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_Units = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_Dhyd = New System.Windows.Forms.TextBox()
        Me.LAB_DX20 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Apiston = New System.Windows.Forms.TextBox()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.CHK_HasHydraulicUnit = New System.Windows.Forms.CheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CBX_SectionsHSS = New System.Windows.Forms.ComboBox()
        Me.BTN_ApplySection = New Elegant.Ui.Button()
        Me.CHK_ModelAsElastic = New System.Windows.Forms.CheckBox()
        Me.CHK_ManualEdit = New System.Windows.Forms.CheckBox()
        Me.CBX_Pipe = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.RB_IsPipe = New System.Windows.Forms.RadioButton()
        Me.RB_HollowSection = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Manufacturer = New System.Windows.Forms.TextBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CVP = New correlationControl.CorrelationValuePicker()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.DGV_CAP = New System.Windows.Forms.DataGridView()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Button1 = New Elegant.Ui.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PAN_RatedStrength = New System.Windows.Forms.Panel()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_Fall = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.TXT_Fmax = New System.Windows.Forms.TextBox()
        Me.CHK_HasRatedStrength = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DGV_R = New System.Windows.Forms.DataGridView()
        Me.COL_RL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_RIGHT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGV_L = New System.Windows.Forms.DataGridView()
        Me.COL_LL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LEFT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.BTN_EditEndConnector = New Elegant.Ui.Button()
        Me.BTN_EditStartConnector = New Elegant.Ui.Button()
        Me.BTN_EndPL = New Elegant.Ui.Button()
        Me.BTN_Strut1PL = New Elegant.Ui.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_Strut2PL = New Elegant.Ui.Button()
        Me.BTN_StartPL = New Elegant.Ui.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_HYD_Lout = New System.Windows.Forms.TextBox()
        Me.LAB_L14 = New System.Windows.Forms.Label()
        Me.LAB_L13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_HYD_Lmin = New System.Windows.Forms.TextBox()
        Me.LAB_ = New System.Windows.Forms.Label()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.TXT_HYD_Lmax = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_Lstandard = New System.Windows.Forms.TextBox()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LST_STDL = New System.Windows.Forms.ListBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BTN_AddSTDL = New Elegant.Ui.Button()
        Me.BTN_DEL_STDL = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTN_Recalculate = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.EfgGroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_HYD1.SuspendLayout()
        Me.GRB_HYD.SuspendLayout()
        Me.PAN_FLUIDS.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DGV_CAP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.PAN_RatedStrength.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGV_R, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_L, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(108, 537)
        Me.GroupBox9.TabIndex = 46
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Sections"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST_Struts)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(102, 454)
        Me.Panel2.TabIndex = 6
        '
        'LST_Struts
        '
        Me.LST_Struts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Struts.Location = New System.Drawing.Point(0, 0)
        Me.LST_Struts.Name = "LST_Struts"
        Me.LST_Struts.Size = New System.Drawing.Size(102, 454)
        Me.LST_Struts.TabIndex = 0
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "0fcd2ca2-5a9c-4859-94c8-b9fcc0abf926"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 470)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_Delete1.TabIndex = 5
        Me.RBTN_Delete1.Text = "Delete Selected Strut Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "70a804ad-b60d-417f-befc-bae972ecda68"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 502)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_New1.TabIndex = 4
        Me.RBTN_New1.Text = "Add New Strut Section"
        Me.RBTN_New1.WordWrap = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(108, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(642, 537)
        Me.TabControl1.TabIndex = 45
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.EfgGroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(634, 511)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. Type-Dimensions"
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.Controls.Add(Me.Label9)
        Me.EfgGroupBox4.Controls.Add(Me.D_D)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_D)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Tw)
        Me.EfgGroupBox4.Controls.Add(Me.Label46)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L4)
        Me.EfgGroupBox4.Controls.Add(Me.LabelTw)
        Me.EfgGroupBox4.Controls.Add(Me.Label5)
        Me.EfgGroupBox4.Controls.Add(Me.Label30)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L1)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L3)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_rT)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_k)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Fy)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_tf)
        Me.EfgGroupBox4.Controls.Add(Me.D_rT)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L5)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Fy)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_tfLab)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L8)
        Me.EfgGroupBox4.Controls.Add(Me.D_rx)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_E)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L2)
        Me.EfgGroupBox4.Controls.Add(Me.D_Zyy)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_rX)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_E)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Bf)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Sx4)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L6)
        Me.EfgGroupBox4.Controls.Add(Me.Label15)
        Me.EfgGroupBox4.Controls.Add(Me.D_bf)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Zyy)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_rY)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Afix)
        Me.EfgGroupBox4.Controls.Add(Me.D_Syy)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Sx3)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L7)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_A1)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Sx2)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Zxx)
        Me.EfgGroupBox4.Controls.Add(Me.D_ry)
        Me.EfgGroupBox4.Controls.Add(Me.D_Ixx)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Syy)
        Me.EfgGroupBox4.Controls.Add(Me.D_Zxx)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_W)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Ixx)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Sx1)
        Me.EfgGroupBox4.Controls.Add(Me.D_Cw)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_W)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_I1)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Sxx)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Cw)
        Me.EfgGroupBox4.Controls.Add(Me.D_j)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Iyy)
        Me.EfgGroupBox4.Controls.Add(Me.D_Sxx)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Cw)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_J)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_I2)
        Me.EfgGroupBox4.Controls.Add(Me.D_Iyy)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_I3)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.Enabled = False
        Me.EfgGroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox4.Location = New System.Drawing.Point(3, 386)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(628, 115)
        Me.EfgGroupBox4.TabIndex = 45
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "3. Section Dimensions - Mechanical Properties"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(354, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 16)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "E"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_D
        '
        Me.D_D.Location = New System.Drawing.Point(15, 19)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New System.Drawing.Size(24, 16)
        Me.D_D.TabIndex = 1
        Me.D_D.Text = "D"
        Me.D_D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_D
        '
        Me.TXT_D.Location = New System.Drawing.Point(39, 19)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D.TabIndex = 2
        '
        'TXT_Tw
        '
        Me.TXT_Tw.Location = New System.Drawing.Point(258, 43)
        Me.TXT_Tw.Name = "TXT_Tw"
        Me.TXT_Tw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Tw.TabIndex = 34
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(355, 67)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(16, 16)
        Me.Label46.TabIndex = 74
        Me.Label46.Text = "W"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(306, 42)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(40, 17)
        Me.LAB_L4.TabIndex = 35
        Me.LAB_L4.Text = "in"
        '
        'LabelTw
        '
        Me.LabelTw.Location = New System.Drawing.Point(234, 43)
        Me.LabelTw.Name = "LabelTw"
        Me.LabelTw.Size = New System.Drawing.Size(24, 16)
        Me.LabelTw.TabIndex = 33
        Me.LabelTw.Text = "tw"
        Me.LabelTw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(237, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "fy"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(355, 40)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(16, 16)
        Me.Label30.TabIndex = 36
        Me.Label30.Text = "k"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(87, 19)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L1.TabIndex = 4
        Me.LAB_L1.Text = "in"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(196, 42)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(49, 17)
        Me.LAB_L3.TabIndex = 32
        Me.LAB_L3.Text = "in"
        '
        'TXT_rT
        '
        Me.TXT_rT.Location = New System.Drawing.Point(493, 67)
        Me.TXT_rT.Name = "TXT_rT"
        Me.TXT_rT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rT.TabIndex = 90
        '
        'TXT_k
        '
        Me.TXT_k.Location = New System.Drawing.Point(371, 40)
        Me.TXT_k.Name = "TXT_k"
        Me.TXT_k.Size = New System.Drawing.Size(48, 20)
        Me.TXT_k.TabIndex = 37
        '
        'TXT_Fy
        '
        Me.TXT_Fy.Location = New System.Drawing.Point(258, 19)
        Me.TXT_Fy.Name = "TXT_Fy"
        Me.TXT_Fy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fy.TabIndex = 6
        '
        'TXT_tf
        '
        Me.TXT_tf.Location = New System.Drawing.Point(147, 43)
        Me.TXT_tf.Name = "TXT_tf"
        Me.TXT_tf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_tf.TabIndex = 31
        '
        'D_rT
        '
        Me.D_rT.Location = New System.Drawing.Point(469, 67)
        Me.D_rT.Name = "D_rT"
        Me.D_rT.Size = New System.Drawing.Size(24, 16)
        Me.D_rT.TabIndex = 89
        Me.D_rT.Text = "rT"
        Me.D_rT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(419, 39)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(36, 17)
        Me.LAB_L5.TabIndex = 38
        Me.LAB_L5.Text = "in"
        '
        'LAB_Fy
        '
        Me.LAB_Fy.Location = New System.Drawing.Point(306, 19)
        Me.LAB_Fy.Name = "LAB_Fy"
        Me.LAB_Fy.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fy.TabIndex = 7
        Me.LAB_Fy.Text = "ksi"
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(129, 43)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(16, 16)
        Me.TXT_tfLab.TabIndex = 30
        Me.TXT_tfLab.Text = "tf"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(541, 66)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(37, 16)
        Me.LAB_L8.TabIndex = 88
        Me.LAB_L8.Text = "in"
        '
        'D_rx
        '
        Me.D_rx.Location = New System.Drawing.Point(469, 19)
        Me.D_rx.Name = "D_rx"
        Me.D_rx.Size = New System.Drawing.Size(24, 16)
        Me.D_rx.TabIndex = 67
        Me.D_rx.Text = "rx"
        Me.D_rx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_E
        '
        Me.TXT_E.Enabled = False
        Me.TXT_E.Location = New System.Drawing.Point(371, 17)
        Me.TXT_E.Name = "TXT_E"
        Me.TXT_E.Size = New System.Drawing.Size(48, 20)
        Me.TXT_E.TabIndex = 10
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(87, 43)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L2.TabIndex = 29
        Me.LAB_L2.Text = "in"
        '
        'D_Zyy
        '
        Me.D_Zyy.Location = New System.Drawing.Point(335, 90)
        Me.D_Zyy.Name = "D_Zyy"
        Me.D_Zyy.Size = New System.Drawing.Size(36, 19)
        Me.D_Zyy.TabIndex = 87
        Me.D_Zyy.Text = "Zyy"
        Me.D_Zyy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_rX
        '
        Me.TXT_rX.Location = New System.Drawing.Point(493, 19)
        Me.TXT_rX.Name = "TXT_rX"
        Me.TXT_rX.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rX.TabIndex = 68
        '
        'LAB_E
        '
        Me.LAB_E.Location = New System.Drawing.Point(419, 19)
        Me.LAB_E.Name = "LAB_E"
        Me.LAB_E.Size = New System.Drawing.Size(38, 17)
        Me.LAB_E.TabIndex = 11
        Me.LAB_E.Text = "ksi"
        '
        'TXT_Bf
        '
        Me.TXT_Bf.Location = New System.Drawing.Point(39, 43)
        Me.TXT_Bf.Name = "TXT_Bf"
        Me.TXT_Bf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bf.TabIndex = 28
        '
        'LAB_Sx4
        '
        Me.LAB_Sx4.Location = New System.Drawing.Point(419, 89)
        Me.LAB_Sx4.Name = "LAB_Sx4"
        Me.LAB_Sx4.Size = New System.Drawing.Size(49, 17)
        Me.LAB_Sx4.TabIndex = 86
        Me.LAB_Sx4.Text = "in^3"
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(541, 19)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L6.TabIndex = 69
        Me.LAB_L6.Text = "in"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(129, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "A"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_bf
        '
        Me.D_bf.Location = New System.Drawing.Point(15, 43)
        Me.D_bf.Name = "D_bf"
        Me.D_bf.Size = New System.Drawing.Size(24, 16)
        Me.D_bf.TabIndex = 27
        Me.D_bf.Text = "bf"
        Me.D_bf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Zyy
        '
        Me.TXT_Zyy.Location = New System.Drawing.Point(371, 90)
        Me.TXT_Zyy.Name = "TXT_Zyy"
        Me.TXT_Zyy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Zyy.TabIndex = 85
        '
        'TXT_rY
        '
        Me.TXT_rY.Location = New System.Drawing.Point(493, 43)
        Me.TXT_rY.Name = "TXT_rY"
        Me.TXT_rY.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rY.TabIndex = 70
        '
        'TXT_Afix
        '
        Me.TXT_Afix.Location = New System.Drawing.Point(147, 19)
        Me.TXT_Afix.Name = "TXT_Afix"
        Me.TXT_Afix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Afix.TabIndex = 13
        '
        'D_Syy
        '
        Me.D_Syy.Location = New System.Drawing.Point(111, 90)
        Me.D_Syy.Name = "D_Syy"
        Me.D_Syy.Size = New System.Drawing.Size(37, 20)
        Me.D_Syy.TabIndex = 26
        Me.D_Syy.Text = "Syy"
        Me.D_Syy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Sx3
        '
        Me.LAB_Sx3.Location = New System.Drawing.Point(306, 90)
        Me.LAB_Sx3.Name = "LAB_Sx3"
        Me.LAB_Sx3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Sx3.TabIndex = 84
        Me.LAB_Sx3.Text = "in^3"
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(541, 42)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(49, 17)
        Me.LAB_L7.TabIndex = 71
        Me.LAB_L7.Text = "in"
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(196, 19)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_A1.TabIndex = 14
        Me.LAB_A1.Text = "in^2"
        '
        'LAB_Sx2
        '
        Me.LAB_Sx2.Location = New System.Drawing.Point(196, 90)
        Me.LAB_Sx2.Name = "LAB_Sx2"
        Me.LAB_Sx2.Size = New System.Drawing.Size(38, 17)
        Me.LAB_Sx2.TabIndex = 25
        Me.LAB_Sx2.Text = "in^3"
        '
        'TXT_Zxx
        '
        Me.TXT_Zxx.Location = New System.Drawing.Point(258, 90)
        Me.TXT_Zxx.Name = "TXT_Zxx"
        Me.TXT_Zxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Zxx.TabIndex = 83
        '
        'D_ry
        '
        Me.D_ry.Location = New System.Drawing.Point(469, 43)
        Me.D_ry.Name = "D_ry"
        Me.D_ry.Size = New System.Drawing.Size(24, 16)
        Me.D_ry.TabIndex = 72
        Me.D_ry.Text = "ry"
        Me.D_ry.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_Ixx
        '
        Me.D_Ixx.Location = New System.Drawing.Point(15, 67)
        Me.D_Ixx.Name = "D_Ixx"
        Me.D_Ixx.Size = New System.Drawing.Size(24, 16)
        Me.D_Ixx.TabIndex = 15
        Me.D_Ixx.Text = "Ixx"
        Me.D_Ixx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Syy
        '
        Me.TXT_Syy.Location = New System.Drawing.Point(148, 91)
        Me.TXT_Syy.Name = "TXT_Syy"
        Me.TXT_Syy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Syy.TabIndex = 24
        '
        'D_Zxx
        '
        Me.D_Zxx.Location = New System.Drawing.Point(224, 90)
        Me.D_Zxx.Name = "D_Zxx"
        Me.D_Zxx.Size = New System.Drawing.Size(34, 20)
        Me.D_Zxx.TabIndex = 82
        Me.D_Zxx.Text = "Zxx"
        Me.D_Zxx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_W
        '
        Me.TXT_W.Location = New System.Drawing.Point(371, 67)
        Me.TXT_W.Name = "TXT_W"
        Me.TXT_W.Size = New System.Drawing.Size(48, 20)
        Me.TXT_W.TabIndex = 73
        '
        'TXT_Ixx
        '
        Me.TXT_Ixx.Location = New System.Drawing.Point(39, 67)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 16
        '
        'LAB_Sx1
        '
        Me.LAB_Sx1.Location = New System.Drawing.Point(87, 91)
        Me.LAB_Sx1.Name = "LAB_Sx1"
        Me.LAB_Sx1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Sx1.TabIndex = 23
        Me.LAB_Sx1.Text = "in^3"
        '
        'D_Cw
        '
        Me.D_Cw.Location = New System.Drawing.Point(469, 90)
        Me.D_Cw.Name = "D_Cw"
        Me.D_Cw.Size = New System.Drawing.Size(24, 16)
        Me.D_Cw.TabIndex = 81
        Me.D_Cw.Text = "Cw"
        Me.D_Cw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_W
        '
        Me.LAB_W.Location = New System.Drawing.Point(419, 67)
        Me.LAB_W.Name = "LAB_W"
        Me.LAB_W.Size = New System.Drawing.Size(40, 16)
        Me.LAB_W.TabIndex = 75
        Me.LAB_W.Text = "plf"
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New System.Drawing.Point(87, 67)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_I1.TabIndex = 17
        Me.LAB_I1.Text = "in^4"
        '
        'TXT_Sxx
        '
        Me.TXT_Sxx.Location = New System.Drawing.Point(39, 91)
        Me.TXT_Sxx.Name = "TXT_Sxx"
        Me.TXT_Sxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sxx.TabIndex = 22
        '
        'LAB_Cw
        '
        Me.LAB_Cw.Location = New System.Drawing.Point(541, 89)
        Me.LAB_Cw.Name = "LAB_Cw"
        Me.LAB_Cw.Size = New System.Drawing.Size(39, 17)
        Me.LAB_Cw.TabIndex = 80
        Me.LAB_Cw.Text = "in^6"
        '
        'D_j
        '
        Me.D_j.Location = New System.Drawing.Point(234, 67)
        Me.D_j.Name = "D_j"
        Me.D_j.Size = New System.Drawing.Size(24, 16)
        Me.D_j.TabIndex = 76
        Me.D_j.Text = "J"
        Me.D_j.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Iyy
        '
        Me.TXT_Iyy.Location = New System.Drawing.Point(147, 67)
        Me.TXT_Iyy.Name = "TXT_Iyy"
        Me.TXT_Iyy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Iyy.TabIndex = 18
        '
        'D_Sxx
        '
        Me.D_Sxx.Location = New System.Drawing.Point(6, 92)
        Me.D_Sxx.Name = "D_Sxx"
        Me.D_Sxx.Size = New System.Drawing.Size(33, 18)
        Me.D_Sxx.TabIndex = 21
        Me.D_Sxx.Text = "Sxx"
        Me.D_Sxx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Cw
        '
        Me.TXT_Cw.Location = New System.Drawing.Point(493, 90)
        Me.TXT_Cw.Name = "TXT_Cw"
        Me.TXT_Cw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Cw.TabIndex = 79
        '
        'TXT_J
        '
        Me.TXT_J.Location = New System.Drawing.Point(258, 67)
        Me.TXT_J.Name = "TXT_J"
        Me.TXT_J.Size = New System.Drawing.Size(48, 20)
        Me.TXT_J.TabIndex = 77
        '
        'LAB_I2
        '
        Me.LAB_I2.Location = New System.Drawing.Point(196, 67)
        Me.LAB_I2.Name = "LAB_I2"
        Me.LAB_I2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_I2.TabIndex = 19
        Me.LAB_I2.Text = "in^4"
        '
        'D_Iyy
        '
        Me.D_Iyy.Location = New System.Drawing.Point(124, 67)
        Me.D_Iyy.Name = "D_Iyy"
        Me.D_Iyy.Size = New System.Drawing.Size(24, 16)
        Me.D_Iyy.TabIndex = 20
        Me.D_Iyy.Text = "Iyy"
        Me.D_Iyy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_I3
        '
        Me.LAB_I3.Location = New System.Drawing.Point(306, 67)
        Me.LAB_I3.Name = "LAB_I3"
        Me.LAB_I3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I3.TabIndex = 78
        Me.LAB_I3.Text = "in^4"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_FreeColor)
        Me.GroupBox2.Controls.Add(Me.PAN_HYD1)
        Me.GroupBox2.Controls.Add(Me.LAB_L10)
        Me.GroupBox2.Controls.Add(Me.TXT_Lcon)
        Me.GroupBox2.Controls.Add(Me.GRB_HYD)
        Me.GroupBox2.Controls.Add(Me.CHK_HasHydraulicUnit)
        Me.GroupBox2.Controls.Add(Me.PictureBox2)
        Me.GroupBox2.Controls.Add(Me.CBX_SectionsHSS)
        Me.GroupBox2.Controls.Add(Me.BTN_ApplySection)
        Me.GroupBox2.Controls.Add(Me.CHK_ModelAsElastic)
        Me.GroupBox2.Controls.Add(Me.CHK_ManualEdit)
        Me.GroupBox2.Controls.Add(Me.CBX_Pipe)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.RB_IsPipe)
        Me.GroupBox2.Controls.Add(Me.RB_HollowSection)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 41)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(628, 345)
        Me.GroupBox2.TabIndex = 44
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Section Type"
        '
        'BTN_FreeColor
        '
        Me.BTN_FreeColor.ForeColor = System.Drawing.Color.Red
        Me.BTN_FreeColor.Location = New System.Drawing.Point(494, 19)
        Me.BTN_FreeColor.Name = "BTN_FreeColor"
        Me.BTN_FreeColor.Size = New System.Drawing.Size(111, 24)
        Me.BTN_FreeColor.TabIndex = 1
        Me.BTN_FreeColor.Text = "Color"
        '
        'PAN_HYD1
        '
        Me.PAN_HYD1.Controls.Add(Me.CBX_JackType)
        Me.PAN_HYD1.Controls.Add(Me.TXT_LhydUnit)
        Me.PAN_HYD1.Controls.Add(Me.LAB_L21)
        Me.PAN_HYD1.Location = New System.Drawing.Point(68, 108)
        Me.PAN_HYD1.Name = "PAN_HYD1"
        Me.PAN_HYD1.Size = New System.Drawing.Size(113, 48)
        Me.PAN_HYD1.TabIndex = 55
        Me.PAN_HYD1.Visible = False
        '
        'CBX_JackType
        '
        Me.CBX_JackType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_JackType.FormattingEnabled = True
        Me.CBX_JackType.Items.AddRange(New Object() {"Hydraulic", "Mechanical"})
        Me.CBX_JackType.Location = New System.Drawing.Point(4, 1)
        Me.CBX_JackType.Name = "CBX_JackType"
        Me.CBX_JackType.Size = New System.Drawing.Size(106, 21)
        Me.CBX_JackType.TabIndex = 56
        '
        'TXT_LhydUnit
        '
        Me.TXT_LhydUnit.Location = New System.Drawing.Point(4, 23)
        Me.TXT_LhydUnit.Name = "TXT_LhydUnit"
        Me.TXT_LhydUnit.Size = New System.Drawing.Size(39, 20)
        Me.TXT_LhydUnit.TabIndex = 53
        '
        'LAB_L21
        '
        Me.LAB_L21.Location = New System.Drawing.Point(47, 23)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(38, 19)
        Me.LAB_L21.TabIndex = 54
        Me.LAB_L21.Text = "ft"
        Me.LAB_L21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(49, 133)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(38, 21)
        Me.LAB_L10.TabIndex = 52
        Me.LAB_L10.Text = "ft"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Lcon
        '
        Me.TXT_Lcon.Location = New System.Drawing.Point(9, 133)
        Me.TXT_Lcon.Name = "TXT_Lcon"
        Me.TXT_Lcon.Size = New System.Drawing.Size(39, 20)
        Me.TXT_Lcon.TabIndex = 51
        '
        'GRB_HYD
        '
        Me.GRB_HYD.Controls.Add(Me.PAN_FLUIDS)
        Me.GRB_HYD.Controls.Add(Me.Label7)
        Me.GRB_HYD.Controls.Add(Me.TXT_DhydInner)
        Me.GRB_HYD.Controls.Add(Me.LAB_DX23)
        Me.GRB_HYD.Controls.Add(Me.Label13)
        Me.GRB_HYD.Controls.Add(Me.CBX_Units)
        Me.GRB_HYD.Controls.Add(Me.Label12)
        Me.GRB_HYD.Controls.Add(Me.TXT_Dhyd)
        Me.GRB_HYD.Controls.Add(Me.LAB_DX20)
        Me.GRB_HYD.Controls.Add(Me.Label3)
        Me.GRB_HYD.Controls.Add(Me.TXT_Apiston)
        Me.GRB_HYD.Controls.Add(Me.LAB_A2)
        Me.GRB_HYD.Location = New System.Drawing.Point(187, 87)
        Me.GRB_HYD.Name = "GRB_HYD"
        Me.GRB_HYD.Size = New System.Drawing.Size(438, 69)
        Me.GRB_HYD.TabIndex = 50
        Me.GRB_HYD.TabStop = False
        Me.GRB_HYD.Text = "Hydraulic unit and piston additional data"
        Me.GRB_HYD.Visible = False
        '
        'PAN_FLUIDS
        '
        Me.PAN_FLUIDS.Controls.Add(Me.Label11)
        Me.PAN_FLUIDS.Controls.Add(Me.TXT_Efluid)
        Me.PAN_FLUIDS.Controls.Add(Me.LAB_E2)
        Me.PAN_FLUIDS.Controls.Add(Me.LAB_Lflui)
        Me.PAN_FLUIDS.Controls.Add(Me.TXT_Lhydraulics)
        Me.PAN_FLUIDS.Controls.Add(Me.LAB_L22)
        Me.PAN_FLUIDS.Location = New System.Drawing.Point(285, 16)
        Me.PAN_FLUIDS.Name = "PAN_FLUIDS"
        Me.PAN_FLUIDS.Size = New System.Drawing.Size(151, 64)
        Me.PAN_FLUIDS.TabIndex = 71
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(2, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(62, 21)
        Me.Label11.TabIndex = 63
        Me.Label11.Text = "Efluid"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Efluid
        '
        Me.TXT_Efluid.Location = New System.Drawing.Point(67, 2)
        Me.TXT_Efluid.Name = "TXT_Efluid"
        Me.TXT_Efluid.Size = New System.Drawing.Size(41, 20)
        Me.TXT_Efluid.TabIndex = 61
        '
        'LAB_E2
        '
        Me.LAB_E2.Location = New System.Drawing.Point(111, 2)
        Me.LAB_E2.Name = "LAB_E2"
        Me.LAB_E2.Size = New System.Drawing.Size(38, 21)
        Me.LAB_E2.TabIndex = 62
        Me.LAB_E2.Text = "ft"
        Me.LAB_E2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_Lflui
        '
        Me.LAB_Lflui.Location = New System.Drawing.Point(26, 26)
        Me.LAB_Lflui.Name = "LAB_Lflui"
        Me.LAB_Lflui.Size = New System.Drawing.Size(38, 21)
        Me.LAB_Lflui.TabIndex = 57
        Me.LAB_Lflui.Text = "Lfluid"
        Me.LAB_Lflui.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lhydraulics
        '
        Me.TXT_Lhydraulics.Location = New System.Drawing.Point(67, 27)
        Me.TXT_Lhydraulics.Name = "TXT_Lhydraulics"
        Me.TXT_Lhydraulics.Size = New System.Drawing.Size(39, 20)
        Me.TXT_Lhydraulics.TabIndex = 55
        '
        'LAB_L22
        '
        Me.LAB_L22.Location = New System.Drawing.Point(109, 26)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(38, 21)
        Me.LAB_L22.TabIndex = 56
        Me.LAB_L22.Text = "ft"
        Me.LAB_L22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(132, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 21)
        Me.Label7.TabIndex = 70
        Me.Label7.Text = "Inner Unit size"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DhydInner
        '
        Me.TXT_DhydInner.Location = New System.Drawing.Point(219, 43)
        Me.TXT_DhydInner.Name = "TXT_DhydInner"
        Me.TXT_DhydInner.Size = New System.Drawing.Size(39, 20)
        Me.TXT_DhydInner.TabIndex = 68
        '
        'LAB_DX23
        '
        Me.LAB_DX23.Location = New System.Drawing.Point(260, 42)
        Me.LAB_DX23.Name = "LAB_DX23"
        Me.LAB_DX23.Size = New System.Drawing.Size(38, 21)
        Me.LAB_DX23.TabIndex = 69
        Me.LAB_DX23.Text = "ft"
        Me.LAB_DX23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(13, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 21)
        Me.Label13.TabIndex = 67
        Me.Label13.Text = "Units"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Units
        '
        Me.CBX_Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Units.FormattingEnabled = True
        Me.CBX_Units.Items.AddRange(New Object() {"1", "2"})
        Me.CBX_Units.Location = New System.Drawing.Point(54, 47)
        Me.CBX_Units.Name = "CBX_Units"
        Me.CBX_Units.Size = New System.Drawing.Size(50, 21)
        Me.CBX_Units.TabIndex = 55
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(132, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 21)
        Me.Label12.TabIndex = 66
        Me.Label12.Text = "Outer Unit size"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Dhyd
        '
        Me.TXT_Dhyd.Location = New System.Drawing.Point(219, 19)
        Me.TXT_Dhyd.Name = "TXT_Dhyd"
        Me.TXT_Dhyd.Size = New System.Drawing.Size(39, 20)
        Me.TXT_Dhyd.TabIndex = 64
        '
        'LAB_DX20
        '
        Me.LAB_DX20.Location = New System.Drawing.Point(260, 18)
        Me.LAB_DX20.Name = "LAB_DX20"
        Me.LAB_DX20.Size = New System.Drawing.Size(38, 21)
        Me.LAB_DX20.TabIndex = 65
        Me.LAB_DX20.Text = "ft"
        Me.LAB_DX20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 21)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "Area piston"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Apiston
        '
        Me.TXT_Apiston.Location = New System.Drawing.Point(65, 19)
        Me.TXT_Apiston.Name = "TXT_Apiston"
        Me.TXT_Apiston.Size = New System.Drawing.Size(39, 20)
        Me.TXT_Apiston.TabIndex = 58
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(107, 19)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(38, 21)
        Me.LAB_A2.TabIndex = 59
        Me.LAB_A2.Text = "ft"
        Me.LAB_A2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_HasHydraulicUnit
        '
        Me.CHK_HasHydraulicUnit.AutoSize = True
        Me.CHK_HasHydraulicUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_HasHydraulicUnit.Location = New System.Drawing.Point(68, 87)
        Me.CHK_HasHydraulicUnit.Name = "CHK_HasHydraulicUnit"
        Me.CHK_HasHydraulicUnit.Size = New System.Drawing.Size(76, 17)
        Me.CHK_HasHydraulicUnit.TabIndex = 49
        Me.CHK_HasHydraulicUnit.Text = "Use jack"
        Me.CHK_HasHydraulicUnit.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(11, 159)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(605, 151)
        Me.PictureBox2.TabIndex = 48
        Me.PictureBox2.TabStop = False
        '
        'CBX_SectionsHSS
        '
        Me.CBX_SectionsHSS.FormattingEnabled = True
        Me.CBX_SectionsHSS.Location = New System.Drawing.Point(165, 60)
        Me.CBX_SectionsHSS.Name = "CBX_SectionsHSS"
        Me.CBX_SectionsHSS.Size = New System.Drawing.Size(173, 21)
        Me.CBX_SectionsHSS.TabIndex = 47
        Me.CBX_SectionsHSS.Text = "Enter Section"
        Me.CBX_SectionsHSS.Visible = False
        '
        'BTN_ApplySection
        '
        Me.BTN_ApplySection.Id = "07cab866-5b33-45da-b425-832537171e30"
        Me.BTN_ApplySection.Location = New System.Drawing.Point(263, 18)
        Me.BTN_ApplySection.Name = "BTN_ApplySection"
        Me.BTN_ApplySection.Size = New System.Drawing.Size(75, 39)
        Me.BTN_ApplySection.TabIndex = 45
        Me.BTN_ApplySection.Text = "Apply section properties"
        Me.BTN_ApplySection.WordWrap = True
        '
        'CHK_ModelAsElastic
        '
        Me.CHK_ModelAsElastic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ModelAsElastic.Location = New System.Drawing.Point(278, 316)
        Me.CHK_ModelAsElastic.Name = "CHK_ModelAsElastic"
        Me.CHK_ModelAsElastic.Size = New System.Drawing.Size(327, 23)
        Me.CHK_ModelAsElastic.TabIndex = 44
        Me.CHK_ModelAsElastic.Text = "Model strut section as non-yielding (in NL analysis)"
        Me.CHK_ModelAsElastic.UseVisualStyleBackColor = True
        '
        'CHK_ManualEdit
        '
        Me.CHK_ManualEdit.AutoSize = True
        Me.CHK_ManualEdit.Location = New System.Drawing.Point(11, 316)
        Me.CHK_ManualEdit.Name = "CHK_ManualEdit"
        Me.CHK_ManualEdit.Size = New System.Drawing.Size(160, 17)
        Me.CHK_ManualEdit.TabIndex = 43
        Me.CHK_ManualEdit.Text = "Edit strut properties manually"
        Me.CHK_ManualEdit.UseVisualStyleBackColor = True
        '
        'CBX_Pipe
        '
        Me.CBX_Pipe.FormattingEnabled = True
        Me.CBX_Pipe.Location = New System.Drawing.Point(166, 27)
        Me.CBX_Pipe.Name = "CBX_Pipe"
        Me.CBX_Pipe.Size = New System.Drawing.Size(96, 21)
        Me.CBX_Pipe.TabIndex = 7
        Me.CBX_Pipe.Text = "Enter Section"
        Me.CBX_Pipe.Visible = False
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label23.Location = New System.Drawing.Point(347, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(131, 31)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "Metric pipes write PM912X19 in mm, press enter"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label23.Visible = False
        '
        'RB_IsPipe
        '
        Me.RB_IsPipe.Image = CType(resources.GetObject("RB_IsPipe.Image"), System.Drawing.Image)
        Me.RB_IsPipe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsPipe.Location = New System.Drawing.Point(10, 18)
        Me.RB_IsPipe.Name = "RB_IsPipe"
        Me.RB_IsPipe.Size = New System.Drawing.Size(144, 36)
        Me.RB_IsPipe.TabIndex = 4
        Me.RB_IsPipe.Text = "Use a pipe section"
        Me.RB_IsPipe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_HollowSection
        '
        Me.RB_HollowSection.BackColor = System.Drawing.Color.Transparent
        Me.RB_HollowSection.Image = CType(resources.GetObject("RB_HollowSection.Image"), System.Drawing.Image)
        Me.RB_HollowSection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_HollowSection.Location = New System.Drawing.Point(9, 57)
        Me.RB_HollowSection.Name = "RB_HollowSection"
        Me.RB_HollowSection.Size = New System.Drawing.Size(144, 31)
        Me.RB_HollowSection.TabIndex = 46
        Me.RB_HollowSection.Text = "Use hollow sections"
        Me.RB_HollowSection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_HollowSection.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TXT_Manufacturer)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(628, 38)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name and material"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(290, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 18)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Manufacturer"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Manufacturer
        '
        Me.TXT_Manufacturer.Location = New System.Drawing.Point(419, 15)
        Me.TXT_Manufacturer.Name = "TXT_Manufacturer"
        Me.TXT_Manufacturer.Size = New System.Drawing.Size(190, 20)
        Me.TXT_Manufacturer.TabIndex = 1
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 15)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(252, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(634, 511)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Strength"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CVP)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 67)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(628, 441)
        Me.GroupBox3.TabIndex = 46
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. User defined Capacity vs. Length Profiles"
        '
        'CVP
        '
        Me.CVP.CurveSelectorVisible = False
        Me.CVP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP.GraphTitle = ""
        Me.CVP.Location = New System.Drawing.Point(243, 16)
        Me.CVP.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP.Name = "CVP"
        Me.CVP.Size = New System.Drawing.Size(382, 422)
        Me.CVP.SymbolSize = 5
        Me.CVP.TabIndex = 3
        Me.CVP.titleReadOnly = False
        Me.CVP.XAxisTitle = "Length"
        Me.CVP.YAxisTitle = "Axial capacity"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.DGV_CAP)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(240, 422)
        Me.Panel3.TabIndex = 2
        '
        'DGV_CAP
        '
        Me.DGV_CAP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_CAP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewButtonColumn1})
        Me.DGV_CAP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_CAP.Location = New System.Drawing.Point(0, 23)
        Me.DGV_CAP.Name = "DGV_CAP"
        Me.DGV_CAP.Size = New System.Drawing.Size(240, 399)
        Me.DGV_CAP.TabIndex = 1
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.HeaderText = "Edit"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.Width = 180
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button1.Id = "adc1d73f-3ee6-46cc-8620-b5fe13b46545"
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(240, 23)
        Me.Button1.TabIndex = 44
        Me.Button1.Text = "Add Envelope"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PAN_RatedStrength)
        Me.GroupBox7.Controls.Add(Me.CHK_HasRatedStrength)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(628, 64)
        Me.GroupBox7.TabIndex = 45
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "1. Rated Strut Capacity (User defined)"
        '
        'PAN_RatedStrength
        '
        Me.PAN_RatedStrength.Controls.Add(Me.LAB_F1)
        Me.PAN_RatedStrength.Controls.Add(Me.Label22)
        Me.PAN_RatedStrength.Controls.Add(Me.TXT_Fall)
        Me.PAN_RatedStrength.Controls.Add(Me.Label21)
        Me.PAN_RatedStrength.Controls.Add(Me.LAB_F2)
        Me.PAN_RatedStrength.Controls.Add(Me.TXT_Fmax)
        Me.PAN_RatedStrength.Location = New System.Drawing.Point(331, 19)
        Me.PAN_RatedStrength.Name = "PAN_RatedStrength"
        Me.PAN_RatedStrength.Size = New System.Drawing.Size(294, 34)
        Me.PAN_RatedStrength.TabIndex = 7
        Me.PAN_RatedStrength.Visible = False
        '
        'LAB_F1
        '
        Me.LAB_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F1.Location = New System.Drawing.Point(254, 9)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F1.TabIndex = 4
        Me.LAB_F1.Text = "k"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(3, 8)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 16)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Fall="
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Fall
        '
        Me.TXT_Fall.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_Fall.Location = New System.Drawing.Point(66, 7)
        Me.TXT_Fall.Name = "TXT_Fall"
        Me.TXT_Fall.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fall.TabIndex = 3
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(152, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(54, 16)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Fmax="
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F2
        '
        Me.LAB_F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F2.Location = New System.Drawing.Point(114, 9)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F2.TabIndex = 5
        Me.LAB_F2.Text = "k"
        '
        'TXT_Fmax
        '
        Me.TXT_Fmax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_Fmax.Location = New System.Drawing.Point(206, 7)
        Me.TXT_Fmax.Name = "TXT_Fmax"
        Me.TXT_Fmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fmax.TabIndex = 2
        '
        'CHK_HasRatedStrength
        '
        Me.CHK_HasRatedStrength.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_HasRatedStrength.Location = New System.Drawing.Point(7, 19)
        Me.CHK_HasRatedStrength.Name = "CHK_HasRatedStrength"
        Me.CHK_HasRatedStrength.Size = New System.Drawing.Size(318, 44)
        Me.CHK_HasRatedStrength.TabIndex = 6
        Me.CHK_HasRatedStrength.Text = "Define Rated Strength (i.e. the program will use this capacities in stress checks" &
    " as a cuttoff value to additional checks)"
        Me.CHK_HasRatedStrength.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.DGV_R)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.DGV_L)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(634, 511)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "C. Transition struts"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(361, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(201, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Transition sections on right side"
        '
        'DGV_R
        '
        Me.DGV_R.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_R.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_RL, Me.COL_RIGHT})
        Me.DGV_R.Location = New System.Drawing.Point(361, 27)
        Me.DGV_R.Name = "DGV_R"
        Me.DGV_R.Size = New System.Drawing.Size(247, 243)
        Me.DGV_R.TabIndex = 2
        '
        'COL_RL
        '
        Me.COL_RL.HeaderText = "Length"
        Me.COL_RL.Name = "COL_RL"
        Me.COL_RL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_RIGHT
        '
        Me.COL_RIGHT.HeaderText = "Edit"
        Me.COL_RIGHT.Name = "COL_RIGHT"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 14)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Transition sections on left side"
        '
        'DGV_L
        '
        Me.DGV_L.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_L.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_LL, Me.COL_LEFT})
        Me.DGV_L.Location = New System.Drawing.Point(3, 27)
        Me.DGV_L.Name = "DGV_L"
        Me.DGV_L.Size = New System.Drawing.Size(247, 243)
        Me.DGV_L.TabIndex = 0
        '
        'COL_LL
        '
        Me.COL_LL.HeaderText = "Length"
        Me.COL_LL.Name = "COL_LL"
        Me.COL_LL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_LEFT
        '
        Me.COL_LEFT.HeaderText = "Edit"
        Me.COL_LEFT.Name = "COL_LEFT"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.BTN_EditEndConnector)
        Me.TabPage4.Controls.Add(Me.BTN_EditStartConnector)
        Me.TabPage4.Controls.Add(Me.BTN_EndPL)
        Me.TabPage4.Controls.Add(Me.BTN_Strut1PL)
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Controls.Add(Me.BTN_StartPL)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.PictureBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(634, 511)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "D. Connector plates"
        '
        'BTN_EditEndConnector
        '
        Me.BTN_EditEndConnector.Id = "e8bcd1b0-66ab-43c2-83ce-c68417a7ea8a"
        Me.BTN_EditEndConnector.Location = New System.Drawing.Point(528, 256)
        Me.BTN_EditEndConnector.Name = "BTN_EditEndConnector"
        Me.BTN_EditEndConnector.Size = New System.Drawing.Size(83, 37)
        Me.BTN_EditEndConnector.TabIndex = 80
        Me.BTN_EditEndConnector.Text = "Edit connector type"
        Me.BTN_EditEndConnector.WordWrap = True
        '
        'BTN_EditStartConnector
        '
        Me.BTN_EditStartConnector.Id = "bb8e4934-c1a2-4069-92eb-a013374deec2"
        Me.BTN_EditStartConnector.Location = New System.Drawing.Point(6, 256)
        Me.BTN_EditStartConnector.Name = "BTN_EditStartConnector"
        Me.BTN_EditStartConnector.Size = New System.Drawing.Size(83, 37)
        Me.BTN_EditStartConnector.TabIndex = 79
        Me.BTN_EditStartConnector.Text = "Edit connector type"
        Me.BTN_EditStartConnector.WordWrap = True
        '
        'BTN_EndPL
        '
        Me.BTN_EndPL.Id = "3610f536-b805-48c3-9dfd-6723e3dacd5b"
        Me.BTN_EndPL.Location = New System.Drawing.Point(527, 203)
        Me.BTN_EndPL.Name = "BTN_EndPL"
        Me.BTN_EndPL.Size = New System.Drawing.Size(83, 41)
        Me.BTN_EndPL.TabIndex = 53
        Me.BTN_EndPL.Text = "Edit end plate at connector"
        Me.BTN_EndPL.WordWrap = True
        '
        'BTN_Strut1PL
        '
        Me.BTN_Strut1PL.Id = "ab4440dd-aedb-4903-9295-079f76c99dfa"
        Me.BTN_Strut1PL.Location = New System.Drawing.Point(218, 157)
        Me.BTN_Strut1PL.Name = "BTN_Strut1PL"
        Me.BTN_Strut1PL.Size = New System.Drawing.Size(85, 41)
        Me.BTN_Strut1PL.TabIndex = 50
        Me.BTN_Strut1PL.Text = "Edit start plate at strut"
        Me.BTN_Strut1PL.WordWrap = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTN_Strut2PL)
        Me.Panel4.Location = New System.Drawing.Point(218, 147)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(265, 53)
        Me.Panel4.TabIndex = 52
        '
        'BTN_Strut2PL
        '
        Me.BTN_Strut2PL.Id = "ac5f3f21-a5ef-4e0f-a5f9-83ef69e71540"
        Me.BTN_Strut2PL.Location = New System.Drawing.Point(180, 10)
        Me.BTN_Strut2PL.Name = "BTN_Strut2PL"
        Me.BTN_Strut2PL.Size = New System.Drawing.Size(85, 41)
        Me.BTN_Strut2PL.TabIndex = 51
        Me.BTN_Strut2PL.Text = "Edit end plate at strut"
        Me.BTN_Strut2PL.WordWrap = True
        '
        'BTN_StartPL
        '
        Me.BTN_StartPL.Id = "cab6dea6-b144-462b-9b6f-8e7edd0caf33"
        Me.BTN_StartPL.Location = New System.Drawing.Point(6, 203)
        Me.BTN_StartPL.Name = "BTN_StartPL"
        Me.BTN_StartPL.Size = New System.Drawing.Size(83, 41)
        Me.BTN_StartPL.TabIndex = 44
        Me.BTN_StartPL.Text = "Edit start plate at connector"
        Me.BTN_StartPL.WordWrap = True
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(628, 43)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "From this tab you can define the start and end plates for the strut, as well as th" &
    "e start and end plates attached to the main strut sections."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 49)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(605, 151)
        Me.PictureBox1.TabIndex = 49
        Me.PictureBox1.TabStop = False
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.GroupBox6)
        Me.TabPage5.Controls.Add(Me.Label16)
        Me.TabPage5.Controls.Add(Me.TXT_Lstandard)
        Me.TabPage5.Controls.Add(Me.LAB_L11)
        Me.TabPage5.Controls.Add(Me.Panel6)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(634, 511)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "E. Standard Lengths"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Panel5)
        Me.GroupBox6.Location = New System.Drawing.Point(15, 412)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(466, 78)
        Me.GroupBox6.TabIndex = 79
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Minimum and maximum lengths (jacks are adjustable)"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Controls.Add(Me.TXT_HYD_Lout)
        Me.Panel5.Controls.Add(Me.LAB_L14)
        Me.Panel5.Controls.Add(Me.LAB_L13)
        Me.Panel5.Controls.Add(Me.Label14)
        Me.Panel5.Controls.Add(Me.TXT_HYD_Lmin)
        Me.Panel5.Controls.Add(Me.LAB_)
        Me.Panel5.Controls.Add(Me.LAB_L12)
        Me.Panel5.Controls.Add(Me.TXT_HYD_Lmax)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(460, 59)
        Me.Panel5.TabIndex = 78
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(87, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(119, 19)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Louter="
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HYD_Lout
        '
        Me.TXT_HYD_Lout.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_HYD_Lout.Location = New System.Drawing.Point(206, 36)
        Me.TXT_HYD_Lout.Name = "TXT_HYD_Lout"
        Me.TXT_HYD_Lout.Size = New System.Drawing.Size(48, 20)
        Me.TXT_HYD_Lout.TabIndex = 7
        '
        'LAB_L14
        '
        Me.LAB_L14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L14.Location = New System.Drawing.Point(254, 38)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L14.TabIndex = 8
        Me.LAB_L14.Text = "k"
        '
        'LAB_L13
        '
        Me.LAB_L13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L13.Location = New System.Drawing.Point(254, 9)
        Me.LAB_L13.Name = "LAB_L13"
        Me.LAB_L13.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L13.TabIndex = 4
        Me.LAB_L13.Text = "k"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(3, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 16)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Lmin="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HYD_Lmin
        '
        Me.TXT_HYD_Lmin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_HYD_Lmin.Location = New System.Drawing.Point(66, 7)
        Me.TXT_HYD_Lmin.Name = "TXT_HYD_Lmin"
        Me.TXT_HYD_Lmin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_HYD_Lmin.TabIndex = 3
        '
        'LAB_
        '
        Me.LAB_.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_.Location = New System.Drawing.Point(152, 8)
        Me.LAB_.Name = "LAB_"
        Me.LAB_.Size = New System.Drawing.Size(54, 16)
        Me.LAB_.TabIndex = 0
        Me.LAB_.Text = "Lmax="
        Me.LAB_.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L12
        '
        Me.LAB_L12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L12.Location = New System.Drawing.Point(114, 9)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L12.TabIndex = 5
        Me.LAB_L12.Text = "k"
        '
        'TXT_HYD_Lmax
        '
        Me.TXT_HYD_Lmax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_HYD_Lmax.Location = New System.Drawing.Point(206, 7)
        Me.TXT_HYD_Lmax.Name = "TXT_HYD_Lmax"
        Me.TXT_HYD_Lmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_HYD_Lmax.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(221, 37)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 17)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "Lstandard"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lstandard
        '
        Me.TXT_Lstandard.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_Lstandard.Enabled = False
        Me.TXT_Lstandard.Location = New System.Drawing.Point(311, 36)
        Me.TXT_Lstandard.Name = "TXT_Lstandard"
        Me.TXT_Lstandard.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Lstandard.TabIndex = 13
        '
        'LAB_L11
        '
        Me.LAB_L11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L11.Location = New System.Drawing.Point(359, 38)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L11.TabIndex = 14
        Me.LAB_L11.Text = "k"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.LST_STDL)
        Me.Panel6.Controls.Add(Me.Label8)
        Me.Panel6.Controls.Add(Me.BTN_AddSTDL)
        Me.Panel6.Controls.Add(Me.BTN_DEL_STDL)
        Me.Panel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel6.Location = New System.Drawing.Point(15, 15)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(194, 391)
        Me.Panel6.TabIndex = 1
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
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(194, 21)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Standard main section lengths"
        '
        'BTN_AddSTDL
        '
        Me.BTN_AddSTDL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AddSTDL.Id = "82c7a277-8af5-49fa-905a-a09836b9b478"
        Me.BTN_AddSTDL.Location = New System.Drawing.Point(0, 327)
        Me.BTN_AddSTDL.Name = "BTN_AddSTDL"
        Me.BTN_AddSTDL.Size = New System.Drawing.Size(194, 32)
        Me.BTN_AddSTDL.TabIndex = 7
        Me.BTN_AddSTDL.Text = "Add New Standard Length"
        Me.BTN_AddSTDL.WordWrap = True
        '
        'BTN_DEL_STDL
        '
        Me.BTN_DEL_STDL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DEL_STDL.Id = "c2c33406-4bd5-4ea2-bf28-18e2833ed0e9"
        Me.BTN_DEL_STDL.Location = New System.Drawing.Point(0, 359)
        Me.BTN_DEL_STDL.Name = "BTN_DEL_STDL"
        Me.BTN_DEL_STDL.Size = New System.Drawing.Size(194, 32)
        Me.BTN_DEL_STDL.TabIndex = 8
        Me.BTN_DEL_STDL.Text = "Delete Standard Length"
        Me.BTN_DEL_STDL.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel1.Controls.Add(Me.BTN_DataBase)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTN_Recalculate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 537)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(750, 29)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "d06e2ee2-6448-4f0a-9e1f-9b6760fe3601"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(127, 0)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 77
        Me.BTN_DataBaseSave.Text = "Database"
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "f07980d8-5c11-4454-8941-ed5ed30beb84"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(6, 0)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 76
        Me.BTN_DataBase.Text = "Database"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "3280a3b8-7e09-4201-9d55-fa15976fe8e8"
        Me.BTNCancel.Location = New System.Drawing.Point(648, 2)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "18cdc52f-3945-4012-a94c-978452fcf3a7"
        Me.BTNOk.Location = New System.Drawing.Point(568, 2)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'BTN_Recalculate
        '
        Me.BTN_Recalculate.Location = New System.Drawing.Point(467, 3)
        Me.BTN_Recalculate.Name = "BTN_Recalculate"
        Me.BTN_Recalculate.Size = New System.Drawing.Size(72, 22)
        Me.BTN_Recalculate.TabIndex = 40
        Me.BTN_Recalculate.Text = "Recalculate Properties"
        Me.BTN_Recalculate.Visible = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_HydraulicStruts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(750, 566)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HydraulicStruts"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Hydraulic and Mechanical Struts"
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.EfgGroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PAN_HYD1.ResumeLayout(False)
        Me.PAN_HYD1.PerformLayout()
        Me.GRB_HYD.ResumeLayout(False)
        Me.GRB_HYD.PerformLayout()
        Me.PAN_FLUIDS.ResumeLayout(False)
        Me.PAN_FLUIDS.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.DGV_CAP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.PAN_RatedStrength.ResumeLayout(False)
        Me.PAN_RatedStrength.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGV_R, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_L, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
