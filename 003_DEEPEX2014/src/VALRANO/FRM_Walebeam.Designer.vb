Namespace DEEPEX2014
Partial Class frm_Walebeam
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Walebeam))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_OFFSET1 = New System.Windows.Forms.Panel()
        Me.PAN_OFFSET2 = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_OffsetSup = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CBX_LoadingType = New System.Windows.Forms.ComboBox()
        Me.RB_UniformLoads = New System.Windows.Forms.RadioButton()
        Me.RB_PointLoads = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_l3 = New System.Windows.Forms.Label()
        Me.CBX_Percent = New System.Windows.Forms.ComboBox()
        Me.TXT_NUser = New System.Windows.Forms.TextBox()
        Me.Rb_Nuser = New System.Windows.Forms.RadioButton()
        Me.Rb_NPercentage = New System.Windows.Forms.RadioButton()
        Me.Rb_N0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_LUser = New System.Windows.Forms.TextBox()
        Me.Rb_sup2 = New System.Windows.Forms.RadioButton()
        Me.Rb_sup1 = New System.Windows.Forms.RadioButton()
        Me.Rb_sup0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CBX_SectionType = New System.Windows.Forms.ComboBox()
        Me.BTN_EditSection = New Elegant.Ui.Button()
        Me.CBX_WaleSections = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox15 = New System.Windows.Forms.GroupBox()
        Me.PAN_CONC_CAP2 = New System.Windows.Forms.GroupBox()
        Me.TXT_FSusedC2 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_F13 = New System.Windows.Forms.Label()
        Me.TXT_SUP_Vcap = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.LAB_M16 = New System.Windows.Forms.Label()
        Me.TXT_SUP_MxBOTU = New System.Windows.Forms.Label()
        Me.TXT_SUP_MxTOPU = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LAB_F10 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.LAB_M13 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.LAB_M14 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.LAB_F11 = New System.Windows.Forms.Label()
        Me.TXT_SUP_PCAP = New System.Windows.Forms.Label()
        Me.LAB_M15 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.PAN_CONC_CAP1 = New System.Windows.Forms.GroupBox()
        Me.TXT_FSusedConc1 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_F12 = New System.Windows.Forms.Label()
        Me.TXT_SPAN_VCAP = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_M12 = New System.Windows.Forms.Label()
        Me.TXT_SPAN_MxBOTU = New System.Windows.Forms.Label()
        Me.TXT_SPAN_MTOPU = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_F8 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_SPAN_MyULT = New System.Windows.Forms.Label()
        Me.LAB_M9 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_M10 = New System.Windows.Forms.Label()
        Me.TXT_SPAN_MyALL = New System.Windows.Forms.Label()
        Me.LAB_F9 = New System.Windows.Forms.Label()
        Me.TXT_SPAN_Pall = New System.Windows.Forms.Label()
        Me.LAB_M11 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_SPAN_Pult = New System.Windows.Forms.Label()
        Me.PAN_STL_CAP = New System.Windows.Forms.Panel()
        Me.LAB_F18 = New System.Windows.Forms.Label()
        Me.TXT_VcapX = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_VcapY = New System.Windows.Forms.Label()
        Me.LAB_F17 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.LAB_M5 = New System.Windows.Forms.Label()
        Me.TXT_MxULT = New System.Windows.Forms.Label()
        Me.LAB_MxULT = New System.Windows.Forms.Label()
        Me.TXT_MyULT = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.LAB_M3 = New System.Windows.Forms.Label()
        Me.LAB_F7 = New System.Windows.Forms.Label()
        Me.LAB_MyULT = New System.Windows.Forms.Label()
        Me.TXT_PultSTR = New System.Windows.Forms.Label()
        Me.EfgGroupBox13 = New System.Windows.Forms.GroupBox()
        Me.TXT_STR_V = New System.Windows.Forms.Label()
        Me.LAB_VSTR = New System.Windows.Forms.Label()
        Me.TXT_StressCheck = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.EfgGroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LAB_F15 = New System.Windows.Forms.Label()
        Me.TXT_Vyy = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_F14 = New System.Windows.Forms.Label()
        Me.TXT_Vxx = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LAB_M8 = New System.Windows.Forms.Label()
        Me.TXT_MsupYY = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_M7 = New System.Windows.Forms.Label()
        Me.TXT_MspanYY = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_m6 = New System.Windows.Forms.Label()
        Me.TXT_MsupXX = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_M1 = New System.Windows.Forms.Label()
        Me.label121 = New System.Windows.Forms.Label()
        Me.TXT_MspanXX = New System.Windows.Forms.Label()
        Me.TXT_Paxial = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DGR_W = New System.Windows.Forms.DataGridView()
        Me.ImageListUniform = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListPointLoad = New System.Windows.Forms.ImageList(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.TXT_SupportIndex = New System.Windows.Forms.Label()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_OFFSET1.SuspendLayout()
        Me.PAN_OFFSET2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.EfgGroupBox15.SuspendLayout()
        Me.PAN_CONC_CAP2.SuspendLayout()
        Me.PAN_CONC_CAP1.SuspendLayout()
        Me.PAN_STL_CAP.SuspendLayout()
        Me.EfgGroupBox13.SuspendLayout()
        Me.EfgGroupBox6.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGR_W, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(587, 466)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(579, 440)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Input"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_OFFSET1)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.CBX_LoadingType)
        Me.GroupBox3.Controls.Add(Me.RB_UniformLoads)
        Me.GroupBox3.Controls.Add(Me.RB_PointLoads)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(285, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(291, 434)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Loading Type"
        '
        'PAN_OFFSET1
        '
        Me.PAN_OFFSET1.Controls.Add(Me.PAN_OFFSET2)
        Me.PAN_OFFSET1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_OFFSET1.Location = New System.Drawing.Point(3, 399)
        Me.PAN_OFFSET1.Name = "PAN_OFFSET1"
        Me.PAN_OFFSET1.Size = New System.Drawing.Size(285, 32)
        Me.PAN_OFFSET1.TabIndex = 5
        Me.PAN_OFFSET1.Visible = False
        '
        'PAN_OFFSET2
        '
        Me.PAN_OFFSET2.Controls.Add(Me.Label24)
        Me.PAN_OFFSET2.Controls.Add(Me.LAB_L4)
        Me.PAN_OFFSET2.Controls.Add(Me.TXT_OffsetSup)
        Me.PAN_OFFSET2.Location = New System.Drawing.Point(3, 4)
        Me.PAN_OFFSET2.Name = "PAN_OFFSET2"
        Me.PAN_OFFSET2.Size = New System.Drawing.Size(232, 25)
        Me.PAN_OFFSET2.TabIndex = 0
        Me.PAN_OFFSET2.Visible = False
        '
        'Label24
        '
        Me.Label24.Enabled = False
        Me.Label24.Location = New System.Drawing.Point(7, 3)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(59, 13)
        Me.Label24.TabIndex = 17
        Me.Label24.Text = "Offset c"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Enabled = False
        Me.LAB_L4.Location = New System.Drawing.Point(130, 3)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(40, 19)
        Me.LAB_L4.TabIndex = 16
        Me.LAB_L4.Text = "ksi"
        '
        'TXT_OffsetSup
        '
        Me.TXT_OffsetSup.Location = New System.Drawing.Point(68, 0)
        Me.TXT_OffsetSup.Name = "TXT_OffsetSup"
        Me.TXT_OffsetSup.Size = New System.Drawing.Size(60, 20)
        Me.TXT_OffsetSup.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(105, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Select Loading Type"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Location = New System.Drawing.Point(19, 134)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(254, 250)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'CBX_LoadingType
        '
        Me.CBX_LoadingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LoadingType.FormattingEnabled = True
        Me.CBX_LoadingType.Location = New System.Drawing.Point(19, 100)
        Me.CBX_LoadingType.Name = "CBX_LoadingType"
        Me.CBX_LoadingType.Size = New System.Drawing.Size(254, 21)
        Me.CBX_LoadingType.TabIndex = 2
        '
        'RB_UniformLoads
        '
        Me.RB_UniformLoads.AutoSize = True
        Me.RB_UniformLoads.Location = New System.Drawing.Point(34, 46)
        Me.RB_UniformLoads.Name = "RB_UniformLoads"
        Me.RB_UniformLoads.Size = New System.Drawing.Size(110, 17)
        Me.RB_UniformLoads.TabIndex = 1
        Me.RB_UniformLoads.TabStop = True
        Me.RB_UniformLoads.Text = "Use Uniform Load"
        Me.RB_UniformLoads.UseVisualStyleBackColor = True
        '
        'RB_PointLoads
        '
        Me.RB_PointLoads.AutoSize = True
        Me.RB_PointLoads.Location = New System.Drawing.Point(34, 25)
        Me.RB_PointLoads.Name = "RB_PointLoads"
        Me.RB_PointLoads.Size = New System.Drawing.Size(103, 17)
        Me.RB_PointLoads.TabIndex = 0
        Me.RB_PointLoads.TabStop = True
        Me.RB_PointLoads.Text = "Use Point Loads"
        Me.RB_PointLoads.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox5)
        Me.Panel2.Controls.Add(Me.GroupBox4)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(282, 434)
        Me.Panel2.TabIndex = 6
        Me.Panel2.Text = "Panel2"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.LAB_l3)
        Me.GroupBox5.Controls.Add(Me.CBX_Percent)
        Me.GroupBox5.Controls.Add(Me.TXT_NUser)
        Me.GroupBox5.Controls.Add(Me.Rb_Nuser)
        Me.GroupBox5.Controls.Add(Me.Rb_NPercentage)
        Me.GroupBox5.Controls.Add(Me.Rb_N0)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(0, 295)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(282, 139)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Axial Force"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(38, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "N="
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Visible = False
        '
        'LAB_l3
        '
        Me.LAB_l3.Enabled = False
        Me.LAB_l3.Location = New System.Drawing.Point(131, 92)
        Me.LAB_l3.Name = "LAB_l3"
        Me.LAB_l3.Size = New System.Drawing.Size(40, 19)
        Me.LAB_l3.TabIndex = 13
        Me.LAB_l3.Text = "ksi"
        Me.LAB_l3.Visible = False
        '
        'CBX_Percent
        '
        Me.CBX_Percent.FormattingEnabled = True
        Me.CBX_Percent.Items.AddRange(New Object() {"25", "50", "75", "100", "200"})
        Me.CBX_Percent.Location = New System.Drawing.Point(186, 41)
        Me.CBX_Percent.Name = "CBX_Percent"
        Me.CBX_Percent.Size = New System.Drawing.Size(60, 21)
        Me.CBX_Percent.TabIndex = 5
        Me.CBX_Percent.Visible = False
        '
        'TXT_NUser
        '
        Me.TXT_NUser.Location = New System.Drawing.Point(65, 92)
        Me.TXT_NUser.Name = "TXT_NUser"
        Me.TXT_NUser.Size = New System.Drawing.Size(60, 20)
        Me.TXT_NUser.TabIndex = 4
        Me.TXT_NUser.Visible = False
        '
        'Rb_Nuser
        '
        Me.Rb_Nuser.AutoSize = True
        Me.Rb_Nuser.Location = New System.Drawing.Point(9, 69)
        Me.Rb_Nuser.Name = "Rb_Nuser"
        Me.Rb_Nuser.Size = New System.Drawing.Size(114, 17)
        Me.Rb_Nuser.TabIndex = 2
        Me.Rb_Nuser.TabStop = True
        Me.Rb_Nuser.Text = "User defined value"
        Me.Rb_Nuser.UseVisualStyleBackColor = True
        '
        'Rb_NPercentage
        '
        Me.Rb_NPercentage.AutoSize = True
        Me.Rb_NPercentage.Location = New System.Drawing.Point(9, 42)
        Me.Rb_NPercentage.Name = "Rb_NPercentage"
        Me.Rb_NPercentage.Size = New System.Drawing.Size(171, 17)
        Me.Rb_NPercentage.TabIndex = 1
        Me.Rb_NPercentage.TabStop = True
        Me.Rb_NPercentage.Text = "Percentage of support reaction"
        Me.Rb_NPercentage.UseVisualStyleBackColor = True
        '
        'Rb_N0
        '
        Me.Rb_N0.AutoSize = True
        Me.Rb_N0.Location = New System.Drawing.Point(9, 19)
        Me.Rb_N0.Name = "Rb_N0"
        Me.Rb_N0.Size = New System.Drawing.Size(133, 17)
        Me.Rb_N0.TabIndex = 0
        Me.Rb_N0.TabStop = True
        Me.Rb_N0.Text = "Zero axial force (N = 0)"
        Me.Rb_N0.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LAB_L5)
        Me.GroupBox4.Controls.Add(Me.TXT_LUser)
        Me.GroupBox4.Controls.Add(Me.Rb_sup2)
        Me.GroupBox4.Controls.Add(Me.Rb_sup1)
        Me.GroupBox4.Controls.Add(Me.Rb_sup0)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(0, 169)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(282, 90)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Spacing in Vertical direction"
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(238, 68)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(34, 19)
        Me.LAB_L5.TabIndex = 12
        Me.LAB_L5.Text = "ksi"
        Me.LAB_L5.Visible = False
        '
        'TXT_LUser
        '
        Me.TXT_LUser.Location = New System.Drawing.Point(165, 64)
        Me.TXT_LUser.Name = "TXT_LUser"
        Me.TXT_LUser.Size = New System.Drawing.Size(66, 20)
        Me.TXT_LUser.TabIndex = 3
        Me.TXT_LUser.Visible = False
        '
        'Rb_sup2
        '
        Me.Rb_sup2.AutoSize = True
        Me.Rb_sup2.Location = New System.Drawing.Point(9, 65)
        Me.Rb_sup2.Name = "Rb_sup2"
        Me.Rb_sup2.Size = New System.Drawing.Size(114, 17)
        Me.Rb_sup2.TabIndex = 2
        Me.Rb_sup2.TabStop = True
        Me.Rb_sup2.Text = "User defined value"
        Me.Rb_sup2.UseVisualStyleBackColor = True
        '
        'Rb_sup1
        '
        Me.Rb_sup1.AutoSize = True
        Me.Rb_sup1.Location = New System.Drawing.Point(9, 42)
        Me.Rb_sup1.Name = "Rb_sup1"
        Me.Rb_sup1.Size = New System.Drawing.Size(105, 17)
        Me.Rb_sup1.TabIndex = 1
        Me.Rb_sup1.TabStop = True
        Me.Rb_sup1.Text = "Use wall spacing"
        Me.Rb_sup1.UseVisualStyleBackColor = True
        '
        'Rb_sup0
        '
        Me.Rb_sup0.AutoSize = True
        Me.Rb_sup0.Location = New System.Drawing.Point(9, 19)
        Me.Rb_sup0.Name = "Rb_sup0"
        Me.Rb_sup0.Size = New System.Drawing.Size(122, 17)
        Me.Rb_sup0.TabIndex = 0
        Me.Rb_sup0.TabStop = True
        Me.Rb_sup0.Text = "Use support spacing"
        Me.Rb_sup0.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.CBX_SectionType)
        Me.GroupBox2.Controls.Add(Me.BTN_EditSection)
        Me.GroupBox2.Controls.Add(Me.CBX_WaleSections)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 83)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(282, 86)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Section"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(13, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(87, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Waler type"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SectionType
        '
        Me.CBX_SectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SectionType.FormattingEnabled = True
        Me.CBX_SectionType.Items.AddRange(New Object() {"General waler section", "Hydraulic waler", "Timber waler"})
        Me.CBX_SectionType.Location = New System.Drawing.Point(106, 37)
        Me.CBX_SectionType.Name = "CBX_SectionType"
        Me.CBX_SectionType.Size = New System.Drawing.Size(166, 21)
        Me.CBX_SectionType.TabIndex = 5
        '
        'BTN_EditSection
        '
        Me.BTN_EditSection.Id = "bd0ef39e-a1ac-4cae-b09f-35fede96ac58"
        Me.BTN_EditSection.Location = New System.Drawing.Point(106, 12)
        Me.BTN_EditSection.Name = "BTN_EditSection"
        Me.BTN_EditSection.Size = New System.Drawing.Size(166, 22)
        Me.BTN_EditSection.TabIndex = 4
        Me.BTN_EditSection.Text = "Edit"
        '
        'CBX_WaleSections
        '
        Me.CBX_WaleSections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WaleSections.FormattingEnabled = True
        Me.CBX_WaleSections.Location = New System.Drawing.Point(106, 60)
        Me.CBX_WaleSections.Name = "CBX_WaleSections"
        Me.CBX_WaleSections.Size = New System.Drawing.Size(166, 21)
        Me.CBX_WaleSections.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Select Section"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LAB_L2)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Controls.Add(Me.TXT_Z)
        Me.GroupBox1.Controls.Add(Me.TXT_X)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(282, 83)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(227, 57)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L2.TabIndex = 12
        Me.LAB_L2.Text = "ksi"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(110, 57)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L1.TabIndex = 11
        Me.LAB_L1.Text = "ksi"
        '
        'TXT_Z
        '
        Me.TXT_Z.Enabled = False
        Me.TXT_Z.Location = New System.Drawing.Point(182, 54)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(42, 20)
        Me.TXT_Z.TabIndex = 5
        '
        'TXT_X
        '
        Me.TXT_X.Enabled = False
        Me.TXT_X.Location = New System.Drawing.Point(65, 54)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(42, 20)
        Me.TXT_X.TabIndex = 4
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(65, 24)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(160, 20)
        Me.TXT_Name.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(162, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Z"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "X"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.EfgGroupBox15)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox13)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox6)
        Me.TabPage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(569, 430)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Results"
        '
        'EfgGroupBox15
        '
        Me.EfgGroupBox15.Controls.Add(Me.PAN_CONC_CAP2)
        Me.EfgGroupBox15.Controls.Add(Me.PAN_CONC_CAP1)
        Me.EfgGroupBox15.Controls.Add(Me.PAN_STL_CAP)
        Me.EfgGroupBox15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox15.Location = New System.Drawing.Point(3, 206)
        Me.EfgGroupBox15.Name = "EfgGroupBox15"
        Me.EfgGroupBox15.Size = New System.Drawing.Size(563, 221)
        Me.EfgGroupBox15.TabIndex = 15
        Me.EfgGroupBox15.TabStop = False
        Me.EfgGroupBox15.Text = "3.2 Structural Capacity"
        '
        'PAN_CONC_CAP2
        '
        Me.PAN_CONC_CAP2.Controls.Add(Me.TXT_FSusedC2)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label23)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label22)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label14)
        Me.PAN_CONC_CAP2.Controls.Add(Me.LAB_F13)
        Me.PAN_CONC_CAP2.Controls.Add(Me.TXT_SUP_Vcap)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label31)
        Me.PAN_CONC_CAP2.Controls.Add(Me.LAB_M16)
        Me.PAN_CONC_CAP2.Controls.Add(Me.TXT_SUP_MxBOTU)
        Me.PAN_CONC_CAP2.Controls.Add(Me.TXT_SUP_MxTOPU)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label36)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label37)
        Me.PAN_CONC_CAP2.Controls.Add(Me.LAB_F10)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label39)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label40)
        Me.PAN_CONC_CAP2.Controls.Add(Me.LAB_M13)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label42)
        Me.PAN_CONC_CAP2.Controls.Add(Me.LAB_M14)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label44)
        Me.PAN_CONC_CAP2.Controls.Add(Me.LAB_F11)
        Me.PAN_CONC_CAP2.Controls.Add(Me.TXT_SUP_PCAP)
        Me.PAN_CONC_CAP2.Controls.Add(Me.LAB_M15)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label48)
        Me.PAN_CONC_CAP2.Controls.Add(Me.Label49)
        Me.PAN_CONC_CAP2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_CONC_CAP2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.PAN_CONC_CAP2.Location = New System.Drawing.Point(365, 16)
        Me.PAN_CONC_CAP2.Name = "PAN_CONC_CAP2"
        Me.PAN_CONC_CAP2.Size = New System.Drawing.Size(190, 202)
        Me.PAN_CONC_CAP2.TabIndex = 39
        Me.PAN_CONC_CAP2.TabStop = False
        Me.PAN_CONC_CAP2.Text = "Capacity at support"
        '
        'TXT_FSusedC2
        '
        Me.TXT_FSusedC2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_FSusedC2.Location = New System.Drawing.Point(94, 161)
        Me.TXT_FSusedC2.Name = "TXT_FSusedC2"
        Me.TXT_FSusedC2.Size = New System.Drawing.Size(80, 16)
        Me.TXT_FSusedC2.TabIndex = 63
        Me.TXT_FSusedC2.Text = "N/C"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(9, 160)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(83, 20)
        Me.Label23.TabIndex = 62
        Me.Label23.Text = "FS used"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(18, 121)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(124, 16)
        Me.Label22.TabIndex = 61
        Me.Label22.Text = "Shear capacity"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 138)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 16)
        Me.Label14.TabIndex = 58
        Me.Label14.Text = "Vcap="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F13
        '
        Me.LAB_F13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F13.Location = New System.Drawing.Point(135, 139)
        Me.LAB_F13.Name = "LAB_F13"
        Me.LAB_F13.Size = New System.Drawing.Size(41, 15)
        Me.LAB_F13.TabIndex = 60
        Me.LAB_F13.Text = "k"
        '
        'TXT_SUP_Vcap
        '
        Me.TXT_SUP_Vcap.Location = New System.Drawing.Point(78, 137)
        Me.TXT_SUP_Vcap.Name = "TXT_SUP_Vcap"
        Me.TXT_SUP_Vcap.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SUP_Vcap.TabIndex = 59
        Me.TXT_SUP_Vcap.Text = "N/C"
        Me.TXT_SUP_Vcap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(18, 17)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(48, 16)
        Me.Label31.TabIndex = 37
        Me.Label31.Text = "Pall="
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M16
        '
        Me.LAB_M16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M16.Location = New System.Drawing.Point(134, 106)
        Me.LAB_M16.Name = "LAB_M16"
        Me.LAB_M16.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M16.TabIndex = 54
        Me.LAB_M16.Text = "k"
        Me.LAB_M16.Visible = False
        '
        'TXT_SUP_MxBOTU
        '
        Me.TXT_SUP_MxBOTU.Location = New System.Drawing.Point(78, 52)
        Me.TXT_SUP_MxBOTU.Name = "TXT_SUP_MxBOTU"
        Me.TXT_SUP_MxBOTU.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SUP_MxBOTU.TabIndex = 44
        Me.TXT_SUP_MxBOTU.Text = "N/C"
        Me.TXT_SUP_MxBOTU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SUP_MxTOPU
        '
        Me.TXT_SUP_MxTOPU.Location = New System.Drawing.Point(78, 68)
        Me.TXT_SUP_MxTOPU.Name = "TXT_SUP_MxTOPU"
        Me.TXT_SUP_MxTOPU.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SUP_MxTOPU.TabIndex = 47
        Me.TXT_SUP_MxTOPU.Text = "N/C"
        Me.TXT_SUP_MxTOPU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(6, 89)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(62, 14)
        Me.Label36.TabIndex = 49
        Me.Label36.Text = "MyAll="
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label36.Visible = False
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(12, 68)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(56, 17)
        Me.Label37.TabIndex = 46
        Me.Label37.Text = "MxTop="
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F10
        '
        Me.LAB_F10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F10.Location = New System.Drawing.Point(134, 16)
        Me.LAB_F10.Name = "LAB_F10"
        Me.LAB_F10.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F10.TabIndex = 39
        Me.LAB_F10.Text = "k"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(12, 54)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(55, 15)
        Me.Label39.TabIndex = 43
        Me.Label39.Text = "MxBot="
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(78, 105)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(56, 16)
        Me.Label40.TabIndex = 53
        Me.Label40.Text = "N/C"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label40.Visible = False
        '
        'LAB_M13
        '
        Me.LAB_M13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M13.Location = New System.Drawing.Point(134, 53)
        Me.LAB_M13.Name = "LAB_M13"
        Me.LAB_M13.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M13.TabIndex = 45
        Me.LAB_M13.Text = "k"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(18, 33)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(48, 16)
        Me.Label42.TabIndex = 40
        Me.Label42.Text = "Pult="
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M14
        '
        Me.LAB_M14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M14.Location = New System.Drawing.Point(134, 70)
        Me.LAB_M14.Name = "LAB_M14"
        Me.LAB_M14.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M14.TabIndex = 48
        Me.LAB_M14.Text = "k"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(78, 86)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(56, 16)
        Me.Label44.TabIndex = 50
        Me.Label44.Text = "N/C"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label44.Visible = False
        '
        'LAB_F11
        '
        Me.LAB_F11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F11.Location = New System.Drawing.Point(134, 34)
        Me.LAB_F11.Name = "LAB_F11"
        Me.LAB_F11.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F11.TabIndex = 42
        Me.LAB_F11.Text = "k"
        '
        'TXT_SUP_PCAP
        '
        Me.TXT_SUP_PCAP.Location = New System.Drawing.Point(78, 33)
        Me.TXT_SUP_PCAP.Name = "TXT_SUP_PCAP"
        Me.TXT_SUP_PCAP.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SUP_PCAP.TabIndex = 38
        Me.TXT_SUP_PCAP.Text = "N/C"
        Me.TXT_SUP_PCAP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M15
        '
        Me.LAB_M15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M15.Location = New System.Drawing.Point(134, 88)
        Me.LAB_M15.Name = "LAB_M15"
        Me.LAB_M15.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M15.TabIndex = 51
        Me.LAB_M15.Text = "k"
        Me.LAB_M15.Visible = False
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(9, 105)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(58, 17)
        Me.Label48.TabIndex = 52
        Me.Label48.Text = "MyUlt="
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label48.Visible = False
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(78, 16)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(56, 16)
        Me.Label49.TabIndex = 41
        Me.Label49.Text = "N/C"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_CONC_CAP1
        '
        Me.PAN_CONC_CAP1.Controls.Add(Me.TXT_FSusedConc1)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label17)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label20)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label11)
        Me.PAN_CONC_CAP1.Controls.Add(Me.LAB_F12)
        Me.PAN_CONC_CAP1.Controls.Add(Me.TXT_SPAN_VCAP)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label7)
        Me.PAN_CONC_CAP1.Controls.Add(Me.LAB_M12)
        Me.PAN_CONC_CAP1.Controls.Add(Me.TXT_SPAN_MxBOTU)
        Me.PAN_CONC_CAP1.Controls.Add(Me.TXT_SPAN_MTOPU)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label15)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label16)
        Me.PAN_CONC_CAP1.Controls.Add(Me.LAB_F8)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label18)
        Me.PAN_CONC_CAP1.Controls.Add(Me.TXT_SPAN_MyULT)
        Me.PAN_CONC_CAP1.Controls.Add(Me.LAB_M9)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label21)
        Me.PAN_CONC_CAP1.Controls.Add(Me.LAB_M10)
        Me.PAN_CONC_CAP1.Controls.Add(Me.TXT_SPAN_MyALL)
        Me.PAN_CONC_CAP1.Controls.Add(Me.LAB_F9)
        Me.PAN_CONC_CAP1.Controls.Add(Me.TXT_SPAN_Pall)
        Me.PAN_CONC_CAP1.Controls.Add(Me.LAB_M11)
        Me.PAN_CONC_CAP1.Controls.Add(Me.Label28)
        Me.PAN_CONC_CAP1.Controls.Add(Me.TXT_SPAN_Pult)
        Me.PAN_CONC_CAP1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_CONC_CAP1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.PAN_CONC_CAP1.Location = New System.Drawing.Point(186, 16)
        Me.PAN_CONC_CAP1.Name = "PAN_CONC_CAP1"
        Me.PAN_CONC_CAP1.Size = New System.Drawing.Size(179, 202)
        Me.PAN_CONC_CAP1.TabIndex = 38
        Me.PAN_CONC_CAP1.TabStop = False
        Me.PAN_CONC_CAP1.Text = "Capacity at span"
        '
        'TXT_FSusedConc1
        '
        Me.TXT_FSusedConc1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_FSusedConc1.Location = New System.Drawing.Point(94, 163)
        Me.TXT_FSusedConc1.Name = "TXT_FSusedConc1"
        Me.TXT_FSusedConc1.Size = New System.Drawing.Size(80, 16)
        Me.TXT_FSusedConc1.TabIndex = 60
        Me.TXT_FSusedConc1.Text = "N/C"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(9, 162)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(83, 20)
        Me.Label17.TabIndex = 59
        Me.Label17.Text = "FS used"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(18, 123)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(124, 16)
        Me.Label20.TabIndex = 58
        Me.Label20.Text = "Shear capacity"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(17, 140)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 55
        Me.Label11.Text = "Vcap="
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F12
        '
        Me.LAB_F12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F12.Location = New System.Drawing.Point(121, 140)
        Me.LAB_F12.Name = "LAB_F12"
        Me.LAB_F12.Size = New System.Drawing.Size(41, 15)
        Me.LAB_F12.TabIndex = 57
        Me.LAB_F12.Text = "k"
        '
        'TXT_SPAN_VCAP
        '
        Me.TXT_SPAN_VCAP.Location = New System.Drawing.Point(64, 139)
        Me.TXT_SPAN_VCAP.Name = "TXT_SPAN_VCAP"
        Me.TXT_SPAN_VCAP.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SPAN_VCAP.TabIndex = 56
        Me.TXT_SPAN_VCAP.Text = "N/C"
        Me.TXT_SPAN_VCAP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(18, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Pall="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M12
        '
        Me.LAB_M12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M12.Location = New System.Drawing.Point(121, 105)
        Me.LAB_M12.Name = "LAB_M12"
        Me.LAB_M12.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M12.TabIndex = 54
        Me.LAB_M12.Text = "k"
        Me.LAB_M12.Visible = False
        '
        'TXT_SPAN_MxBOTU
        '
        Me.TXT_SPAN_MxBOTU.Location = New System.Drawing.Point(65, 51)
        Me.TXT_SPAN_MxBOTU.Name = "TXT_SPAN_MxBOTU"
        Me.TXT_SPAN_MxBOTU.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SPAN_MxBOTU.TabIndex = 44
        Me.TXT_SPAN_MxBOTU.Text = "N/C"
        Me.TXT_SPAN_MxBOTU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SPAN_MTOPU
        '
        Me.TXT_SPAN_MTOPU.Location = New System.Drawing.Point(65, 67)
        Me.TXT_SPAN_MTOPU.Name = "TXT_SPAN_MTOPU"
        Me.TXT_SPAN_MTOPU.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SPAN_MTOPU.TabIndex = 47
        Me.TXT_SPAN_MTOPU.Text = "N/C"
        Me.TXT_SPAN_MTOPU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(5, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 15)
        Me.Label15.TabIndex = 49
        Me.Label15.Text = "MyAll="
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label15.Visible = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(1, 68)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 18)
        Me.Label16.TabIndex = 46
        Me.Label16.Text = "MxTop="
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F8
        '
        Me.LAB_F8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F8.Location = New System.Drawing.Point(121, 15)
        Me.LAB_F8.Name = "LAB_F8"
        Me.LAB_F8.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F8.TabIndex = 39
        Me.LAB_F8.Text = "k"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(6, 53)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 16)
        Me.Label18.TabIndex = 43
        Me.Label18.Text = "MxBot="
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SPAN_MyULT
        '
        Me.TXT_SPAN_MyULT.Location = New System.Drawing.Point(65, 104)
        Me.TXT_SPAN_MyULT.Name = "TXT_SPAN_MyULT"
        Me.TXT_SPAN_MyULT.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SPAN_MyULT.TabIndex = 53
        Me.TXT_SPAN_MyULT.Text = "N/C"
        Me.TXT_SPAN_MyULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_SPAN_MyULT.Visible = False
        '
        'LAB_M9
        '
        Me.LAB_M9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M9.Location = New System.Drawing.Point(121, 52)
        Me.LAB_M9.Name = "LAB_M9"
        Me.LAB_M9.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M9.TabIndex = 45
        Me.LAB_M9.Text = "k"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(18, 32)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 16)
        Me.Label21.TabIndex = 40
        Me.Label21.Text = "Pult="
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M10
        '
        Me.LAB_M10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M10.Location = New System.Drawing.Point(121, 69)
        Me.LAB_M10.Name = "LAB_M10"
        Me.LAB_M10.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M10.TabIndex = 48
        Me.LAB_M10.Text = "k"
        '
        'TXT_SPAN_MyALL
        '
        Me.TXT_SPAN_MyALL.Location = New System.Drawing.Point(65, 85)
        Me.TXT_SPAN_MyALL.Name = "TXT_SPAN_MyALL"
        Me.TXT_SPAN_MyALL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SPAN_MyALL.TabIndex = 50
        Me.TXT_SPAN_MyALL.Text = "N/C"
        Me.TXT_SPAN_MyALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_SPAN_MyALL.Visible = False
        '
        'LAB_F9
        '
        Me.LAB_F9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F9.Location = New System.Drawing.Point(121, 33)
        Me.LAB_F9.Name = "LAB_F9"
        Me.LAB_F9.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F9.TabIndex = 42
        Me.LAB_F9.Text = "k"
        '
        'TXT_SPAN_Pall
        '
        Me.TXT_SPAN_Pall.Location = New System.Drawing.Point(65, 14)
        Me.TXT_SPAN_Pall.Name = "TXT_SPAN_Pall"
        Me.TXT_SPAN_Pall.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SPAN_Pall.TabIndex = 38
        Me.TXT_SPAN_Pall.Text = "N/C"
        Me.TXT_SPAN_Pall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M11
        '
        Me.LAB_M11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M11.Location = New System.Drawing.Point(121, 87)
        Me.LAB_M11.Name = "LAB_M11"
        Me.LAB_M11.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M11.TabIndex = 51
        Me.LAB_M11.Text = "k"
        Me.LAB_M11.Visible = False
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(8, 104)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(57, 16)
        Me.Label28.TabIndex = 52
        Me.Label28.Text = "MyUlt="
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label28.Visible = False
        '
        'TXT_SPAN_Pult
        '
        Me.TXT_SPAN_Pult.Location = New System.Drawing.Point(65, 31)
        Me.TXT_SPAN_Pult.Name = "TXT_SPAN_Pult"
        Me.TXT_SPAN_Pult.Size = New System.Drawing.Size(56, 16)
        Me.TXT_SPAN_Pult.TabIndex = 41
        Me.TXT_SPAN_Pult.Text = "N/C"
        Me.TXT_SPAN_Pult.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_STL_CAP
        '
        Me.PAN_STL_CAP.Controls.Add(Me.LAB_F18)
        Me.PAN_STL_CAP.Controls.Add(Me.TXT_VcapX)
        Me.PAN_STL_CAP.Controls.Add(Me.Label27)
        Me.PAN_STL_CAP.Controls.Add(Me.TXT_VcapY)
        Me.PAN_STL_CAP.Controls.Add(Me.LAB_F17)
        Me.PAN_STL_CAP.Controls.Add(Me.Label32)
        Me.PAN_STL_CAP.Controls.Add(Me.LAB_M5)
        Me.PAN_STL_CAP.Controls.Add(Me.TXT_MxULT)
        Me.PAN_STL_CAP.Controls.Add(Me.LAB_MxULT)
        Me.PAN_STL_CAP.Controls.Add(Me.TXT_MyULT)
        Me.PAN_STL_CAP.Controls.Add(Me.Label25)
        Me.PAN_STL_CAP.Controls.Add(Me.LAB_M3)
        Me.PAN_STL_CAP.Controls.Add(Me.LAB_F7)
        Me.PAN_STL_CAP.Controls.Add(Me.LAB_MyULT)
        Me.PAN_STL_CAP.Controls.Add(Me.TXT_PultSTR)
        Me.PAN_STL_CAP.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_STL_CAP.Location = New System.Drawing.Point(3, 16)
        Me.PAN_STL_CAP.Name = "PAN_STL_CAP"
        Me.PAN_STL_CAP.Size = New System.Drawing.Size(183, 202)
        Me.PAN_STL_CAP.TabIndex = 37
        '
        'LAB_F18
        '
        Me.LAB_F18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F18.Location = New System.Drawing.Point(132, 117)
        Me.LAB_F18.Name = "LAB_F18"
        Me.LAB_F18.Size = New System.Drawing.Size(40, 16)
        Me.LAB_F18.TabIndex = 42
        Me.LAB_F18.Text = "k"
        '
        'TXT_VcapX
        '
        Me.TXT_VcapX.Location = New System.Drawing.Point(76, 92)
        Me.TXT_VcapX.Name = "TXT_VcapX"
        Me.TXT_VcapX.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VcapX.TabIndex = 38
        Me.TXT_VcapX.Text = "N/C"
        Me.TXT_VcapX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(6, 93)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(64, 17)
        Me.Label27.TabIndex = 37
        Me.Label27.Text = "VxCap="
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VcapY
        '
        Me.TXT_VcapY.Location = New System.Drawing.Point(76, 116)
        Me.TXT_VcapY.Name = "TXT_VcapY"
        Me.TXT_VcapY.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VcapY.TabIndex = 41
        Me.TXT_VcapY.Text = "N/C"
        Me.TXT_VcapY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F17
        '
        Me.LAB_F17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F17.Location = New System.Drawing.Point(132, 94)
        Me.LAB_F17.Name = "LAB_F17"
        Me.LAB_F17.Size = New System.Drawing.Size(40, 16)
        Me.LAB_F17.TabIndex = 39
        Me.LAB_F17.Text = "k"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(3, 116)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(67, 17)
        Me.Label32.TabIndex = 40
        Me.Label32.Text = "VyCap="
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M5
        '
        Me.LAB_M5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M5.Location = New System.Drawing.Point(132, 62)
        Me.LAB_M5.Name = "LAB_M5"
        Me.LAB_M5.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M5.TabIndex = 36
        Me.LAB_M5.Text = "k"
        '
        'TXT_MxULT
        '
        Me.TXT_MxULT.Location = New System.Drawing.Point(76, 39)
        Me.TXT_MxULT.Name = "TXT_MxULT"
        Me.TXT_MxULT.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MxULT.TabIndex = 29
        Me.TXT_MxULT.Text = "N/C"
        Me.TXT_MxULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_MxULT
        '
        Me.LAB_MxULT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MxULT.Location = New System.Drawing.Point(6, 40)
        Me.LAB_MxULT.Name = "LAB_MxULT"
        Me.LAB_MxULT.Size = New System.Drawing.Size(64, 17)
        Me.LAB_MxULT.TabIndex = 28
        Me.LAB_MxULT.Text = "MxCap="
        Me.LAB_MxULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MyULT
        '
        Me.TXT_MyULT.Location = New System.Drawing.Point(76, 61)
        Me.TXT_MyULT.Name = "TXT_MyULT"
        Me.TXT_MyULT.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MyULT.TabIndex = 35
        Me.TXT_MyULT.Text = "N/C"
        Me.TXT_MyULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(6, 14)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(64, 17)
        Me.Label25.TabIndex = 21
        Me.Label25.Text = "Pcap="
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M3
        '
        Me.LAB_M3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M3.Location = New System.Drawing.Point(132, 41)
        Me.LAB_M3.Name = "LAB_M3"
        Me.LAB_M3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M3.TabIndex = 30
        Me.LAB_M3.Text = "k"
        '
        'LAB_F7
        '
        Me.LAB_F7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F7.Location = New System.Drawing.Point(132, 15)
        Me.LAB_F7.Name = "LAB_F7"
        Me.LAB_F7.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F7.TabIndex = 23
        Me.LAB_F7.Text = "k"
        '
        'LAB_MyULT
        '
        Me.LAB_MyULT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MyULT.Location = New System.Drawing.Point(3, 61)
        Me.LAB_MyULT.Name = "LAB_MyULT"
        Me.LAB_MyULT.Size = New System.Drawing.Size(67, 17)
        Me.LAB_MyULT.TabIndex = 34
        Me.LAB_MyULT.Text = "MyCap="
        Me.LAB_MyULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PultSTR
        '
        Me.TXT_PultSTR.Location = New System.Drawing.Point(76, 13)
        Me.TXT_PultSTR.Name = "TXT_PultSTR"
        Me.TXT_PultSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PultSTR.TabIndex = 22
        Me.TXT_PultSTR.Text = "N/C"
        Me.TXT_PultSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox13
        '
        Me.EfgGroupBox13.Controls.Add(Me.TXT_STR_V)
        Me.EfgGroupBox13.Controls.Add(Me.LAB_VSTR)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_StressCheck)
        Me.EfgGroupBox13.Controls.Add(Me.Label9)
        Me.EfgGroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox13.Location = New System.Drawing.Point(3, 155)
        Me.EfgGroupBox13.Name = "EfgGroupBox13"
        Me.EfgGroupBox13.Size = New System.Drawing.Size(563, 51)
        Me.EfgGroupBox13.TabIndex = 14
        Me.EfgGroupBox13.TabStop = False
        Me.EfgGroupBox13.Text = "2. Wale beam Structural Checks"
        '
        'TXT_STR_V
        '
        Me.TXT_STR_V.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_STR_V.Location = New System.Drawing.Point(384, 32)
        Me.TXT_STR_V.Name = "TXT_STR_V"
        Me.TXT_STR_V.Size = New System.Drawing.Size(80, 16)
        Me.TXT_STR_V.TabIndex = 29
        Me.TXT_STR_V.Text = "N/C"
        '
        'LAB_VSTR
        '
        Me.LAB_VSTR.Location = New System.Drawing.Point(120, 31)
        Me.LAB_VSTR.Name = "LAB_VSTR"
        Me.LAB_VSTR.Size = New System.Drawing.Size(262, 17)
        Me.LAB_VSTR.TabIndex = 28
        Me.LAB_VSTR.Text = "Stress Check Shear (V/Vcap)="
        Me.LAB_VSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StressCheck
        '
        Me.TXT_StressCheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_StressCheck.Location = New System.Drawing.Point(384, 15)
        Me.TXT_StressCheck.Name = "TXT_StressCheck"
        Me.TXT_StressCheck.Size = New System.Drawing.Size(80, 16)
        Me.TXT_StressCheck.TabIndex = 27
        Me.TXT_StressCheck.Text = "N/C"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(120, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(262, 17)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Stress Check (combined M+P)="
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F15)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Vyy)
        Me.EfgGroupBox6.Controls.Add(Me.Label19)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F14)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Vxx)
        Me.EfgGroupBox6.Controls.Add(Me.Label26)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M8)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_MsupYY)
        Me.EfgGroupBox6.Controls.Add(Me.Label10)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M7)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_MspanYY)
        Me.EfgGroupBox6.Controls.Add(Me.Label13)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_m6)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_MsupXX)
        Me.EfgGroupBox6.Controls.Add(Me.Label8)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M1)
        Me.EfgGroupBox6.Controls.Add(Me.label121)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_MspanXX)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Paxial)
        Me.EfgGroupBox6.Controls.Add(Me.Label35)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F1)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(563, 152)
        Me.EfgGroupBox6.TabIndex = 11
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "1. Support Reactions and Loads"
        '
        'LAB_F15
        '
        Me.LAB_F15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F15.Location = New System.Drawing.Point(440, 133)
        Me.LAB_F15.Name = "LAB_F15"
        Me.LAB_F15.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F15.TabIndex = 52
        Me.LAB_F15.Text = "k-ft"
        '
        'TXT_Vyy
        '
        Me.TXT_Vyy.Location = New System.Drawing.Point(367, 130)
        Me.TXT_Vyy.Name = "TXT_Vyy"
        Me.TXT_Vyy.Size = New System.Drawing.Size(66, 18)
        Me.TXT_Vyy.TabIndex = 51
        Me.TXT_Vyy.Text = "N/C"
        Me.TXT_Vyy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(117, 129)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(252, 19)
        Me.Label19.TabIndex = 50
        Me.Label19.Text = "Shear Vyy="
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F14
        '
        Me.LAB_F14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F14.Location = New System.Drawing.Point(440, 114)
        Me.LAB_F14.Name = "LAB_F14"
        Me.LAB_F14.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F14.TabIndex = 49
        Me.LAB_F14.Text = "k-ft"
        '
        'TXT_Vxx
        '
        Me.TXT_Vxx.Location = New System.Drawing.Point(377, 113)
        Me.TXT_Vxx.Name = "TXT_Vxx"
        Me.TXT_Vxx.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Vxx.TabIndex = 48
        Me.TXT_Vxx.Text = "N/C"
        Me.TXT_Vxx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(151, 111)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(220, 19)
        Me.Label26.TabIndex = 47
        Me.Label26.Text = "Shear Vxx ="
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M8
        '
        Me.LAB_M8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M8.Location = New System.Drawing.Point(440, 96)
        Me.LAB_M8.Name = "LAB_M8"
        Me.LAB_M8.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M8.TabIndex = 46
        Me.LAB_M8.Text = "k-ft"
        '
        'TXT_MsupYY
        '
        Me.TXT_MsupYY.Location = New System.Drawing.Point(367, 93)
        Me.TXT_MsupYY.Name = "TXT_MsupYY"
        Me.TXT_MsupYY.Size = New System.Drawing.Size(66, 18)
        Me.TXT_MsupYY.TabIndex = 45
        Me.TXT_MsupYY.Text = "N/C"
        Me.TXT_MsupYY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(117, 92)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(252, 19)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "Moment at vertical support point MsupYY="
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M7
        '
        Me.LAB_M7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M7.Location = New System.Drawing.Point(440, 77)
        Me.LAB_M7.Name = "LAB_M7"
        Me.LAB_M7.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M7.TabIndex = 43
        Me.LAB_M7.Text = "k-ft"
        '
        'TXT_MspanYY
        '
        Me.TXT_MspanYY.Location = New System.Drawing.Point(377, 76)
        Me.TXT_MspanYY.Name = "TXT_MspanYY"
        Me.TXT_MspanYY.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MspanYY.TabIndex = 42
        Me.TXT_MspanYY.Text = "N/C"
        Me.TXT_MspanYY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(239, 74)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(132, 19)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "Moment MspanYY ="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_m6
        '
        Me.LAB_m6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_m6.Location = New System.Drawing.Point(440, 55)
        Me.LAB_m6.Name = "LAB_m6"
        Me.LAB_m6.Size = New System.Drawing.Size(42, 17)
        Me.LAB_m6.TabIndex = 40
        Me.LAB_m6.Text = "k-ft"
        '
        'TXT_MsupXX
        '
        Me.TXT_MsupXX.Location = New System.Drawing.Point(367, 52)
        Me.TXT_MsupXX.Name = "TXT_MsupXX"
        Me.TXT_MsupXX.Size = New System.Drawing.Size(66, 18)
        Me.TXT_MsupXX.TabIndex = 39
        Me.TXT_MsupXX.Text = "N/C"
        Me.TXT_MsupXX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(117, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(252, 19)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Moment at vertical support point MsupXX="
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M1
        '
        Me.LAB_M1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M1.Location = New System.Drawing.Point(440, 36)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M1.TabIndex = 37
        Me.LAB_M1.Text = "k-ft"
        '
        'label121
        '
        Me.label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label121.Location = New System.Drawing.Point(252, 13)
        Me.label121.Name = "label121"
        Me.label121.Size = New System.Drawing.Size(124, 16)
        Me.label121.TabIndex = 0
        Me.label121.Text = "Axial force Paxial ="
        Me.label121.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MspanXX
        '
        Me.TXT_MspanXX.Location = New System.Drawing.Point(377, 35)
        Me.TXT_MspanXX.Name = "TXT_MspanXX"
        Me.TXT_MspanXX.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MspanXX.TabIndex = 36
        Me.TXT_MspanXX.Text = "N/C"
        Me.TXT_MspanXX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Paxial
        '
        Me.TXT_Paxial.Location = New System.Drawing.Point(376, 13)
        Me.TXT_Paxial.Name = "TXT_Paxial"
        Me.TXT_Paxial.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Paxial.TabIndex = 1
        Me.TXT_Paxial.Text = "N/C"
        Me.TXT_Paxial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(239, 33)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(132, 19)
        Me.Label35.TabIndex = 35
        Me.Label35.Text = "Moment MspanXX ="
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F1
        '
        Me.LAB_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F1.Location = New System.Drawing.Point(440, 13)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F1.TabIndex = 2
        Me.LAB_F1.Text = "k"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.DGR_W)
        Me.TabPage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(569, 430)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Results for all stages"
        '
        'DGR_W
        '
        Me.DGR_W.AllowUserToAddRows = False
        Me.DGR_W.AllowUserToDeleteRows = False
        Me.DGR_W.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_W.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_W.Location = New System.Drawing.Point(3, 3)
        Me.DGR_W.Name = "DGR_W"
        Me.DGR_W.ReadOnly = True
        Me.DGR_W.RowHeadersVisible = False
        Me.DGR_W.Size = New System.Drawing.Size(563, 424)
        Me.DGR_W.TabIndex = 0
        '
        'ImageListUniform
        '
        Me.ImageListUniform.ImageStream = CType(resources.GetObject("ImageListUniform.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListUniform.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListUniform.Images.SetKeyName(0, "Uniform0.jpg")
        Me.ImageListUniform.Images.SetKeyName(1, "Uniform1.jpg")
        Me.ImageListUniform.Images.SetKeyName(2, "Uniform2.jpg")
        Me.ImageListUniform.Images.SetKeyName(3, "Uniform3.jpg")
        Me.ImageListUniform.Images.SetKeyName(4, "Uniform4.jpg")
        Me.ImageListUniform.Images.SetKeyName(5, "Uniform5.jpg")
        Me.ImageListUniform.Images.SetKeyName(6, "Uniform6.jpg")
        Me.ImageListUniform.Images.SetKeyName(7, "Uniform7.jpg")
        Me.ImageListUniform.Images.SetKeyName(8, "Uniform8.jpg")
        Me.ImageListUniform.Images.SetKeyName(9, "Uniform9.jpg")
        '
        'ImageListPointLoad
        '
        Me.ImageListPointLoad.ImageStream = CType(resources.GetObject("ImageListPointLoad.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListPointLoad.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListPointLoad.Images.SetKeyName(0, "Point0.jpg")
        Me.ImageListPointLoad.Images.SetKeyName(1, "Point1.jpg")
        Me.ImageListPointLoad.Images.SetKeyName(2, "Point2.jpg")
        Me.ImageListPointLoad.Images.SetKeyName(3, "Point3.jpg")
        Me.ImageListPointLoad.Images.SetKeyName(4, "Point4.jpg")
        Me.ImageListPointLoad.Images.SetKeyName(5, "Point5.jpg")
        Me.ImageListPointLoad.Images.SetKeyName(6, "Point6.jpg")
        Me.ImageListPointLoad.Images.SetKeyName(7, "Point7.bmp")
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TXT_SupportIndex)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 466)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(587, 30)
        Me.Panel1.TabIndex = 43
        Me.Panel1.Text = "Panel1"
        '
        'TXT_SupportIndex
        '
        Me.TXT_SupportIndex.AutoSize = True
        Me.TXT_SupportIndex.Location = New System.Drawing.Point(9, 8)
        Me.TXT_SupportIndex.Name = "TXT_SupportIndex"
        Me.TXT_SupportIndex.Size = New System.Drawing.Size(105, 13)
        Me.TXT_SupportIndex.TabIndex = 45
        Me.TXT_SupportIndex.Text = "Select Loading Type"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "faa8c4d3-01e9-4a0d-b6e0-83066dde5f00"
        Me.BTNCancel.Location = New System.Drawing.Point(496, 4)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "263698c6-5879-4267-9b38-ee943c71659d"
        Me.BTNOk.Location = New System.Drawing.Point(432, 4)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'frm_Walebeam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(587, 496)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Walebeam"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Wales"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PAN_OFFSET1.ResumeLayout(False)
        Me.PAN_OFFSET2.ResumeLayout(False)
        Me.PAN_OFFSET2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.EfgGroupBox15.ResumeLayout(False)
        Me.PAN_CONC_CAP2.ResumeLayout(False)
        Me.PAN_CONC_CAP1.ResumeLayout(False)
        Me.PAN_STL_CAP.ResumeLayout(False)
        Me.EfgGroupBox13.ResumeLayout(False)
        Me.EfgGroupBox6.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGR_W, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
