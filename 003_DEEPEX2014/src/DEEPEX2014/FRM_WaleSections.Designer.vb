Namespace DEEPEX2014
Partial Class FRM_WaleSections
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_WaleSections))
        Me.LST_Wales = New System.Windows.Forms.ListBox()
        Me.CBX_SteelSection = New System.Windows.Forms.ComboBox()
        Me.RB_IsBeam = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRB_Steel = New System.Windows.Forms.GroupBox()
        Me.TXT_rTSP = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.LAB_D8 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.LAB_SX4 = New System.Windows.Forms.Label()
        Me.TXT_ZyySP = New System.Windows.Forms.TextBox()
        Me.LAB_SX3 = New System.Windows.Forms.Label()
        Me.TXT_ZxxSP = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.LAB_Cw = New System.Windows.Forms.Label()
        Me.TXT_CwSP = New System.Windows.Forms.TextBox()
        Me.LAB_I3 = New System.Windows.Forms.Label()
        Me.TXT_JSP = New System.Windows.Forms.TextBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.LAB_WL1 = New System.Windows.Forms.Label()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.TXT_WSP = New System.Windows.Forms.TextBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.LAB_D5 = New System.Windows.Forms.Label()
        Me.TXT_rYSP = New System.Windows.Forms.TextBox()
        Me.LAB_D3 = New System.Windows.Forms.Label()
        Me.TXT_rXSP = New System.Windows.Forms.TextBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BTN_Recalculate = New System.Windows.Forms.Button()
        Me.LAB_D7 = New System.Windows.Forms.Label()
        Me.TXT_kSP = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LAB_D6 = New System.Windows.Forms.Label()
        Me.TXT_TwSP = New System.Windows.Forms.TextBox()
        Me.LabelTw = New System.Windows.Forms.Label()
        Me.LAB_D4 = New System.Windows.Forms.Label()
        Me.TXT_tfSP = New System.Windows.Forms.TextBox()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.LAB_D2 = New System.Windows.Forms.Label()
        Me.TXT_Bfsp = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.LAB_SX2 = New System.Windows.Forms.Label()
        Me.TXT_SyySP = New System.Windows.Forms.TextBox()
        Me.LAB_SX1 = New System.Windows.Forms.Label()
        Me.TXT_SxxSP = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.LAB_I2 = New System.Windows.Forms.Label()
        Me.TXT_IyySP = New System.Windows.Forms.TextBox()
        Me.LAB_I1 = New System.Windows.Forms.Label()
        Me.TXT_IxxSP = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.TXT_Asp = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.TXT_Dsp = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GRB_Rebar2 = New System.Windows.Forms.GroupBox()
        Me.LAB_D23 = New System.Windows.Forms.Label()
        Me.TXT_RV_sH = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CBX_Rv = New System.Windows.Forms.ComboBox()
        Me.CBX_Rtop = New System.Windows.Forms.ComboBox()
        Me.LAB_D22 = New System.Windows.Forms.Label()
        Me.TXT_RV_sV = New System.Windows.Forms.TextBox()
        Me.LAB_A6 = New System.Windows.Forms.Label()
        Me.TXT_RV_As = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.LAB_D17 = New System.Windows.Forms.Label()
        Me.LAB_D18 = New System.Windows.Forms.Label()
        Me.TXT_Cbot = New System.Windows.Forms.TextBox()
        Me.TXT_Ctop = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.LAB_A4 = New System.Windows.Forms.Label()
        Me.TXT_AsBot = New System.Windows.Forms.TextBox()
        Me.LAB_A3 = New System.Windows.Forms.Label()
        Me.TXT_AsTop = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.TXT_NRbot = New System.Windows.Forms.TextBox()
        Me.CBX_Rbot = New System.Windows.Forms.ComboBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.TXT_NRtop = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.LAB_D14 = New System.Windows.Forms.Label()
        Me.TXT_Bf = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TXT_Ixx = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.TXT_Afix = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.LAB_D13 = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LAB_D15 = New System.Windows.Forms.Label()
        Me.TXT_Bw = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.LAB_D16 = New System.Windows.Forms.Label()
        Me.TXT_tf = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHK_CapBeam = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_AngleB = New System.Windows.Forms.TextBox()
        Me.CHK_AutoRotate = New System.Windows.Forms.CheckBox()
        Me.CHK_Rinternal = New System.Windows.Forms.CheckBox()
        Me.RB_IsConc = New System.Windows.Forms.RadioButton()
        Me.CHK_UseMultBeams = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Nbeams = New System.Windows.Forms.TextBox()
        Me.GRB_STL = New System.Windows.Forms.GroupBox()
        Me.CHK_ManSteel = New System.Windows.Forms.CheckBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.CBX_SteelMat = New System.Windows.Forms.ComboBox()
        Me.CBX_FySteel = New System.Windows.Forms.ComboBox()
        Me.LAB_FC3 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_C = New System.Windows.Forms.TextBox()
        Me.TXT_LC = New System.Windows.Forms.Label()
        Me.GRB_CONC = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.CBX_fyRebar = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CBX_Fc = New System.Windows.Forms.ComboBox()
        Me.CBX_RebarMat = New System.Windows.Forms.ComboBox()
        Me.LAB_Fc1 = New System.Windows.Forms.Label()
        Me.CBX_ConcMat = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_Fc2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_BEAM_TYPE = New System.Windows.Forms.ComboBox()
        Me.CBX_ConcreteSection = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.PIC_Draw1 = New System.Windows.Forms.PictureBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GRB_Steel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GRB_Rebar2.SuspendLayout()
        Me.GRB_STL.SuspendLayout()
        Me.GRB_CONC.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LST_Wales
        '
        Me.LST_Wales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Wales.Location = New System.Drawing.Point(3, 16)
        Me.LST_Wales.Name = "LST_Wales"
        Me.LST_Wales.Size = New System.Drawing.Size(84, 387)
        Me.LST_Wales.TabIndex = 5
        '
        'CBX_SteelSection
        '
        Me.CBX_SteelSection.Location = New System.Drawing.Point(178, 15)
        Me.CBX_SteelSection.Name = "CBX_SteelSection"
        Me.CBX_SteelSection.Size = New System.Drawing.Size(134, 21)
        Me.CBX_SteelSection.TabIndex = 10
        Me.CBX_SteelSection.Text = "Enter Section"
        '
        'RB_IsBeam
        '
        Me.RB_IsBeam.Image = CType(resources.GetObject("RB_IsBeam.Image"), System.Drawing.Image)
        Me.RB_IsBeam.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsBeam.Location = New System.Drawing.Point(6, 15)
        Me.RB_IsBeam.Name = "RB_IsBeam"
        Me.RB_IsBeam.Size = New System.Drawing.Size(152, 24)
        Me.RB_IsBeam.TabIndex = 9
        Me.RB_IsBeam.Text = "Use a steel I-Section"
        Me.RB_IsBeam.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(56, 1)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(256, 20)
        Me.TXT_Name.TabIndex = 7
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(90, 264)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(501, 206)
        Me.TabControl1.TabIndex = 11
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GRB_Steel)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(493, 180)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Steel"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GRB_Steel
        '
        Me.GRB_Steel.Controls.Add(Me.TXT_rTSP)
        Me.GRB_Steel.Controls.Add(Me.Label87)
        Me.GRB_Steel.Controls.Add(Me.LAB_D8)
        Me.GRB_Steel.Controls.Add(Me.Label89)
        Me.GRB_Steel.Controls.Add(Me.LAB_SX4)
        Me.GRB_Steel.Controls.Add(Me.TXT_ZyySP)
        Me.GRB_Steel.Controls.Add(Me.LAB_SX3)
        Me.GRB_Steel.Controls.Add(Me.TXT_ZxxSP)
        Me.GRB_Steel.Controls.Add(Me.Label92)
        Me.GRB_Steel.Controls.Add(Me.Label93)
        Me.GRB_Steel.Controls.Add(Me.LAB_Cw)
        Me.GRB_Steel.Controls.Add(Me.TXT_CwSP)
        Me.GRB_Steel.Controls.Add(Me.LAB_I3)
        Me.GRB_Steel.Controls.Add(Me.TXT_JSP)
        Me.GRB_Steel.Controls.Add(Me.Label96)
        Me.GRB_Steel.Controls.Add(Me.LAB_WL1)
        Me.GRB_Steel.Controls.Add(Me.Label98)
        Me.GRB_Steel.Controls.Add(Me.TXT_WSP)
        Me.GRB_Steel.Controls.Add(Me.Label99)
        Me.GRB_Steel.Controls.Add(Me.LAB_D5)
        Me.GRB_Steel.Controls.Add(Me.TXT_rYSP)
        Me.GRB_Steel.Controls.Add(Me.LAB_D3)
        Me.GRB_Steel.Controls.Add(Me.TXT_rXSP)
        Me.GRB_Steel.Controls.Add(Me.Label102)
        Me.GRB_Steel.Controls.Add(Me.PictureBox1)
        Me.GRB_Steel.Controls.Add(Me.BTN_Recalculate)
        Me.GRB_Steel.Controls.Add(Me.LAB_D7)
        Me.GRB_Steel.Controls.Add(Me.TXT_kSP)
        Me.GRB_Steel.Controls.Add(Me.Label30)
        Me.GRB_Steel.Controls.Add(Me.LAB_D6)
        Me.GRB_Steel.Controls.Add(Me.TXT_TwSP)
        Me.GRB_Steel.Controls.Add(Me.LabelTw)
        Me.GRB_Steel.Controls.Add(Me.LAB_D4)
        Me.GRB_Steel.Controls.Add(Me.TXT_tfSP)
        Me.GRB_Steel.Controls.Add(Me.TXT_tfLab)
        Me.GRB_Steel.Controls.Add(Me.LAB_D2)
        Me.GRB_Steel.Controls.Add(Me.TXT_Bfsp)
        Me.GRB_Steel.Controls.Add(Me.Label27)
        Me.GRB_Steel.Controls.Add(Me.Label28)
        Me.GRB_Steel.Controls.Add(Me.LAB_SX2)
        Me.GRB_Steel.Controls.Add(Me.TXT_SyySP)
        Me.GRB_Steel.Controls.Add(Me.LAB_SX1)
        Me.GRB_Steel.Controls.Add(Me.TXT_SxxSP)
        Me.GRB_Steel.Controls.Add(Me.Label33)
        Me.GRB_Steel.Controls.Add(Me.Label34)
        Me.GRB_Steel.Controls.Add(Me.LAB_I2)
        Me.GRB_Steel.Controls.Add(Me.TXT_IyySP)
        Me.GRB_Steel.Controls.Add(Me.LAB_I1)
        Me.GRB_Steel.Controls.Add(Me.TXT_IxxSP)
        Me.GRB_Steel.Controls.Add(Me.Label37)
        Me.GRB_Steel.Controls.Add(Me.LAB_A1)
        Me.GRB_Steel.Controls.Add(Me.TXT_Asp)
        Me.GRB_Steel.Controls.Add(Me.Label39)
        Me.GRB_Steel.Controls.Add(Me.LAB_D1)
        Me.GRB_Steel.Controls.Add(Me.TXT_Dsp)
        Me.GRB_Steel.Controls.Add(Me.Label45)
        Me.GRB_Steel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Steel.Enabled = False
        Me.GRB_Steel.Location = New System.Drawing.Point(3, 3)
        Me.GRB_Steel.Name = "GRB_Steel"
        Me.GRB_Steel.Size = New System.Drawing.Size(487, 174)
        Me.GRB_Steel.TabIndex = 5
        Me.GRB_Steel.TabStop = False
        Me.GRB_Steel.Text = "Section Properties"
        '
        'TXT_rTSP
        '
        Me.TXT_rTSP.Location = New System.Drawing.Point(262, 88)
        Me.TXT_rTSP.Name = "TXT_rTSP"
        Me.TXT_rTSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rTSP.TabIndex = 117
        Me.TXT_rTSP.Text = "0"
        '
        'Label87
        '
        Me.Label87.Location = New System.Drawing.Point(238, 88)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(24, 16)
        Me.Label87.TabIndex = 116
        Me.Label87.Text = "rT"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D8
        '
        Me.LAB_D8.Location = New System.Drawing.Point(310, 88)
        Me.LAB_D8.Name = "LAB_D8"
        Me.LAB_D8.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D8.TabIndex = 115
        Me.LAB_D8.Text = "in"
        '
        'Label89
        '
        Me.Label89.Location = New System.Drawing.Point(123, 136)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(24, 16)
        Me.Label89.TabIndex = 114
        Me.Label89.Text = "Zyy"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_SX4
        '
        Me.LAB_SX4.Location = New System.Drawing.Point(195, 136)
        Me.LAB_SX4.Name = "LAB_SX4"
        Me.LAB_SX4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_SX4.TabIndex = 113
        Me.LAB_SX4.Text = "in^3"
        '
        'TXT_ZyySP
        '
        Me.TXT_ZyySP.Location = New System.Drawing.Point(147, 136)
        Me.TXT_ZyySP.Name = "TXT_ZyySP"
        Me.TXT_ZyySP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ZyySP.TabIndex = 112
        Me.TXT_ZyySP.Text = "0"
        '
        'LAB_SX3
        '
        Me.LAB_SX3.Location = New System.Drawing.Point(80, 136)
        Me.LAB_SX3.Name = "LAB_SX3"
        Me.LAB_SX3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_SX3.TabIndex = 111
        Me.LAB_SX3.Text = "in^3"
        '
        'TXT_ZxxSP
        '
        Me.TXT_ZxxSP.Location = New System.Drawing.Point(32, 136)
        Me.TXT_ZxxSP.Name = "TXT_ZxxSP"
        Me.TXT_ZxxSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ZxxSP.TabIndex = 110
        Me.TXT_ZxxSP.Text = "0"
        '
        'Label92
        '
        Me.Label92.Location = New System.Drawing.Point(8, 136)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(24, 16)
        Me.Label92.TabIndex = 109
        Me.Label92.Text = "Zxx"
        Me.Label92.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label93
        '
        Me.Label93.Location = New System.Drawing.Point(238, 64)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(24, 16)
        Me.Label93.TabIndex = 108
        Me.Label93.Text = "Cw"
        Me.Label93.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Cw
        '
        Me.LAB_Cw.Location = New System.Drawing.Point(310, 64)
        Me.LAB_Cw.Name = "LAB_Cw"
        Me.LAB_Cw.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Cw.TabIndex = 107
        Me.LAB_Cw.Text = "in^6"
        '
        'TXT_CwSP
        '
        Me.TXT_CwSP.Location = New System.Drawing.Point(262, 64)
        Me.TXT_CwSP.Name = "TXT_CwSP"
        Me.TXT_CwSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_CwSP.TabIndex = 106
        Me.TXT_CwSP.Text = "0"
        '
        'LAB_I3
        '
        Me.LAB_I3.Location = New System.Drawing.Point(310, 136)
        Me.LAB_I3.Name = "LAB_I3"
        Me.LAB_I3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_I3.TabIndex = 105
        Me.LAB_I3.Text = "in^4"
        '
        'TXT_JSP
        '
        Me.TXT_JSP.Location = New System.Drawing.Point(262, 136)
        Me.TXT_JSP.Name = "TXT_JSP"
        Me.TXT_JSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JSP.TabIndex = 104
        Me.TXT_JSP.Text = "0"
        '
        'Label96
        '
        Me.Label96.Location = New System.Drawing.Point(238, 136)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(24, 16)
        Me.Label96.TabIndex = 103
        Me.Label96.Text = "J"
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_WL1
        '
        Me.LAB_WL1.Location = New System.Drawing.Point(310, 112)
        Me.LAB_WL1.Name = "LAB_WL1"
        Me.LAB_WL1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_WL1.TabIndex = 102
        Me.LAB_WL1.Text = "plf"
        '
        'Label98
        '
        Me.Label98.Location = New System.Drawing.Point(246, 112)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(16, 16)
        Me.Label98.TabIndex = 101
        Me.Label98.Text = "W"
        Me.Label98.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WSP
        '
        Me.TXT_WSP.Location = New System.Drawing.Point(262, 112)
        Me.TXT_WSP.Name = "TXT_WSP"
        Me.TXT_WSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_WSP.TabIndex = 100
        Me.TXT_WSP.Text = "0"
        '
        'Label99
        '
        Me.Label99.Location = New System.Drawing.Point(123, 112)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(24, 16)
        Me.Label99.TabIndex = 99
        Me.Label99.Text = "ry"
        Me.Label99.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D5
        '
        Me.LAB_D5.Location = New System.Drawing.Point(195, 112)
        Me.LAB_D5.Name = "LAB_D5"
        Me.LAB_D5.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D5.TabIndex = 98
        Me.LAB_D5.Text = "in"
        '
        'TXT_rYSP
        '
        Me.TXT_rYSP.Location = New System.Drawing.Point(147, 112)
        Me.TXT_rYSP.Name = "TXT_rYSP"
        Me.TXT_rYSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rYSP.TabIndex = 97
        Me.TXT_rYSP.Text = "0"
        '
        'LAB_D3
        '
        Me.LAB_D3.Location = New System.Drawing.Point(80, 112)
        Me.LAB_D3.Name = "LAB_D3"
        Me.LAB_D3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D3.TabIndex = 96
        Me.LAB_D3.Text = "in"
        '
        'TXT_rXSP
        '
        Me.TXT_rXSP.Location = New System.Drawing.Point(32, 112)
        Me.TXT_rXSP.Name = "TXT_rXSP"
        Me.TXT_rXSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rXSP.TabIndex = 95
        Me.TXT_rXSP.Text = "0"
        '
        'Label102
        '
        Me.Label102.Location = New System.Drawing.Point(8, 112)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(24, 16)
        Me.Label102.TabIndex = 94
        Me.Label102.Text = "rx"
        Me.Label102.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(371, 44)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 88)
        Me.PictureBox1.TabIndex = 40
        Me.PictureBox1.TabStop = False
        '
        'BTN_Recalculate
        '
        Me.BTN_Recalculate.Location = New System.Drawing.Point(363, 136)
        Me.BTN_Recalculate.Name = "BTN_Recalculate"
        Me.BTN_Recalculate.Size = New System.Drawing.Size(72, 32)
        Me.BTN_Recalculate.TabIndex = 39
        Me.BTN_Recalculate.Text = "Recalculate Properties"
        '
        'LAB_D7
        '
        Me.LAB_D7.Location = New System.Drawing.Point(310, 40)
        Me.LAB_D7.Name = "LAB_D7"
        Me.LAB_D7.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D7.TabIndex = 38
        Me.LAB_D7.Text = "in"
        '
        'TXT_kSP
        '
        Me.TXT_kSP.Location = New System.Drawing.Point(262, 40)
        Me.TXT_kSP.Name = "TXT_kSP"
        Me.TXT_kSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_kSP.TabIndex = 37
        Me.TXT_kSP.Text = "0"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(246, 40)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(16, 16)
        Me.Label30.TabIndex = 36
        Me.Label30.Text = "k"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D6
        '
        Me.LAB_D6.Location = New System.Drawing.Point(310, 16)
        Me.LAB_D6.Name = "LAB_D6"
        Me.LAB_D6.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D6.TabIndex = 35
        Me.LAB_D6.Text = "in"
        '
        'TXT_TwSP
        '
        Me.TXT_TwSP.Location = New System.Drawing.Point(262, 16)
        Me.TXT_TwSP.Name = "TXT_TwSP"
        Me.TXT_TwSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_TwSP.TabIndex = 34
        Me.TXT_TwSP.Text = "0"
        '
        'LabelTw
        '
        Me.LabelTw.Location = New System.Drawing.Point(246, 16)
        Me.LabelTw.Name = "LabelTw"
        Me.LabelTw.Size = New System.Drawing.Size(16, 16)
        Me.LabelTw.TabIndex = 33
        Me.LabelTw.Text = "tw"
        Me.LabelTw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D4
        '
        Me.LAB_D4.Location = New System.Drawing.Point(195, 40)
        Me.LAB_D4.Name = "LAB_D4"
        Me.LAB_D4.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D4.TabIndex = 32
        Me.LAB_D4.Text = "in"
        '
        'TXT_tfSP
        '
        Me.TXT_tfSP.Location = New System.Drawing.Point(147, 40)
        Me.TXT_tfSP.Name = "TXT_tfSP"
        Me.TXT_tfSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_tfSP.TabIndex = 31
        Me.TXT_tfSP.Text = "0"
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(131, 40)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(16, 16)
        Me.TXT_tfLab.TabIndex = 30
        Me.TXT_tfLab.Text = "tf"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D2
        '
        Me.LAB_D2.Location = New System.Drawing.Point(80, 40)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D2.TabIndex = 29
        Me.LAB_D2.Text = "in"
        '
        'TXT_Bfsp
        '
        Me.TXT_Bfsp.Location = New System.Drawing.Point(32, 40)
        Me.TXT_Bfsp.Name = "TXT_Bfsp"
        Me.TXT_Bfsp.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bfsp.TabIndex = 28
        Me.TXT_Bfsp.Text = "0"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 40)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(24, 16)
        Me.Label27.TabIndex = 27
        Me.Label27.Text = "bf"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(123, 88)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(24, 16)
        Me.Label28.TabIndex = 26
        Me.Label28.Text = "Syy"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_SX2
        '
        Me.LAB_SX2.Location = New System.Drawing.Point(195, 88)
        Me.LAB_SX2.Name = "LAB_SX2"
        Me.LAB_SX2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_SX2.TabIndex = 25
        Me.LAB_SX2.Text = "in^3"
        '
        'TXT_SyySP
        '
        Me.TXT_SyySP.Location = New System.Drawing.Point(147, 88)
        Me.TXT_SyySP.Name = "TXT_SyySP"
        Me.TXT_SyySP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_SyySP.TabIndex = 24
        Me.TXT_SyySP.Text = "0"
        '
        'LAB_SX1
        '
        Me.LAB_SX1.Location = New System.Drawing.Point(80, 88)
        Me.LAB_SX1.Name = "LAB_SX1"
        Me.LAB_SX1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_SX1.TabIndex = 23
        Me.LAB_SX1.Text = "in^3"
        '
        'TXT_SxxSP
        '
        Me.TXT_SxxSP.Location = New System.Drawing.Point(32, 88)
        Me.TXT_SxxSP.Name = "TXT_SxxSP"
        Me.TXT_SxxSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_SxxSP.TabIndex = 22
        Me.TXT_SxxSP.Text = "0"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 88)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(24, 16)
        Me.Label33.TabIndex = 21
        Me.Label33.Text = "Sxx"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(123, 64)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(24, 16)
        Me.Label34.TabIndex = 20
        Me.Label34.Text = "Iyy"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_I2
        '
        Me.LAB_I2.Location = New System.Drawing.Point(195, 64)
        Me.LAB_I2.Name = "LAB_I2"
        Me.LAB_I2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I2.TabIndex = 19
        Me.LAB_I2.Text = "in^4"
        '
        'TXT_IyySP
        '
        Me.TXT_IyySP.Location = New System.Drawing.Point(147, 64)
        Me.TXT_IyySP.Name = "TXT_IyySP"
        Me.TXT_IyySP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_IyySP.TabIndex = 18
        Me.TXT_IyySP.Text = "0"
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New System.Drawing.Point(80, 64)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I1.TabIndex = 17
        Me.LAB_I1.Text = "in^4"
        '
        'TXT_IxxSP
        '
        Me.TXT_IxxSP.Location = New System.Drawing.Point(32, 64)
        Me.TXT_IxxSP.Name = "TXT_IxxSP"
        Me.TXT_IxxSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_IxxSP.TabIndex = 16
        Me.TXT_IxxSP.Text = "0"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 64)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(24, 16)
        Me.Label37.TabIndex = 15
        Me.Label37.Text = "Ixx"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(195, 16)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A1.TabIndex = 14
        Me.LAB_A1.Text = "in^2"
        '
        'TXT_Asp
        '
        Me.TXT_Asp.Location = New System.Drawing.Point(147, 16)
        Me.TXT_Asp.Name = "TXT_Asp"
        Me.TXT_Asp.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Asp.TabIndex = 13
        Me.TXT_Asp.Text = "0"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(131, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(16, 16)
        Me.Label39.TabIndex = 12
        Me.Label39.Text = "A"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D1
        '
        Me.LAB_D1.Location = New System.Drawing.Point(80, 16)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D1.TabIndex = 4
        Me.LAB_D1.Text = "in"
        '
        'TXT_Dsp
        '
        Me.TXT_Dsp.Location = New System.Drawing.Point(32, 16)
        Me.TXT_Dsp.Name = "TXT_Dsp"
        Me.TXT_Dsp.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dsp.TabIndex = 2
        Me.TXT_Dsp.Text = "0"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(8, 16)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(24, 16)
        Me.Label45.TabIndex = 1
        Me.Label45.Text = "D"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GRB_Rebar2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(493, 180)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "1. Concrete"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GRB_Rebar2
        '
        Me.GRB_Rebar2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_Rebar2.Controls.Add(Me.LAB_D23)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_RV_sH)
        Me.GRB_Rebar2.Controls.Add(Me.Label26)
        Me.GRB_Rebar2.Controls.Add(Me.CBX_Rv)
        Me.GRB_Rebar2.Controls.Add(Me.CBX_Rtop)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_D22)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_RV_sV)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_A6)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_RV_As)
        Me.GRB_Rebar2.Controls.Add(Me.Label18)
        Me.GRB_Rebar2.Controls.Add(Me.Label20)
        Me.GRB_Rebar2.Controls.Add(Me.Label81)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_D17)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_D18)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_Cbot)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_Ctop)
        Me.GRB_Rebar2.Controls.Add(Me.Label79)
        Me.GRB_Rebar2.Controls.Add(Me.Label46)
        Me.GRB_Rebar2.Controls.Add(Me.Label49)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_A4)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_AsBot)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_A3)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_AsTop)
        Me.GRB_Rebar2.Controls.Add(Me.Label58)
        Me.GRB_Rebar2.Controls.Add(Me.Label60)
        Me.GRB_Rebar2.Controls.Add(Me.Label61)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_NRbot)
        Me.GRB_Rebar2.Controls.Add(Me.CBX_Rbot)
        Me.GRB_Rebar2.Controls.Add(Me.Label63)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_NRtop)
        Me.GRB_Rebar2.Controls.Add(Me.Label64)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_D14)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_Bf)
        Me.GRB_Rebar2.Controls.Add(Me.Label70)
        Me.GRB_Rebar2.Controls.Add(Me.Label71)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_Ixx)
        Me.GRB_Rebar2.Controls.Add(Me.Label72)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_A2)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_Afix)
        Me.GRB_Rebar2.Controls.Add(Me.Label74)
        Me.GRB_Rebar2.Controls.Add(Me.LAB_D13)
        Me.GRB_Rebar2.Controls.Add(Me.TXT_D)
        Me.GRB_Rebar2.Controls.Add(Me.Label76)
        Me.GRB_Rebar2.Controls.Add(Me.Label80)
        Me.GRB_Rebar2.Controls.Add(Me.Label62)
        Me.GRB_Rebar2.Controls.Add(Me.Label24)
        Me.GRB_Rebar2.Controls.Add(Me.Label8)
        Me.GRB_Rebar2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Rebar2.Location = New System.Drawing.Point(3, 3)
        Me.GRB_Rebar2.Name = "GRB_Rebar2"
        Me.GRB_Rebar2.Size = New System.Drawing.Size(487, 174)
        Me.GRB_Rebar2.TabIndex = 7
        Me.GRB_Rebar2.TabStop = False
        Me.GRB_Rebar2.Text = "Section Properties"
        '
        'LAB_D23
        '
        Me.LAB_D23.Location = New System.Drawing.Point(409, 154)
        Me.LAB_D23.Name = "LAB_D23"
        Me.LAB_D23.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D23.TabIndex = 79
        Me.LAB_D23.Text = "in"
        '
        'TXT_RV_sH
        '
        Me.TXT_RV_sH.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RV_sH.Location = New System.Drawing.Point(371, 151)
        Me.TXT_RV_sH.Name = "TXT_RV_sH"
        Me.TXT_RV_sH.Size = New System.Drawing.Size(38, 20)
        Me.TXT_RV_sH.TabIndex = 78
        Me.TXT_RV_sH.Text = "12"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(341, 153)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(32, 16)
        Me.Label26.TabIndex = 77
        Me.Label26.Text = "sH"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Rv
        '
        Me.CBX_Rv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rv.Location = New System.Drawing.Point(32, 152)
        Me.CBX_Rv.Name = "CBX_Rv"
        Me.CBX_Rv.Size = New System.Drawing.Size(52, 21)
        Me.CBX_Rv.TabIndex = 66
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rtop.Location = New System.Drawing.Point(151, 77)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rtop.TabIndex = 43
        '
        'LAB_D22
        '
        Me.LAB_D22.Location = New System.Drawing.Point(303, 154)
        Me.LAB_D22.Name = "LAB_D22"
        Me.LAB_D22.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D22.TabIndex = 76
        Me.LAB_D22.Text = "in"
        '
        'TXT_RV_sV
        '
        Me.TXT_RV_sV.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RV_sV.Location = New System.Drawing.Point(265, 151)
        Me.TXT_RV_sV.Name = "TXT_RV_sV"
        Me.TXT_RV_sV.Size = New System.Drawing.Size(38, 20)
        Me.TXT_RV_sV.TabIndex = 75
        Me.TXT_RV_sV.Text = "6"
        '
        'LAB_A6
        '
        Me.LAB_A6.Location = New System.Drawing.Point(200, 154)
        Me.LAB_A6.Name = "LAB_A6"
        Me.LAB_A6.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A6.TabIndex = 72
        Me.LAB_A6.Text = "in^2"
        '
        'TXT_RV_As
        '
        Me.TXT_RV_As.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RV_As.Location = New System.Drawing.Point(151, 152)
        Me.TXT_RV_As.Name = "TXT_RV_As"
        Me.TXT_RV_As.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RV_As.TabIndex = 71
        Me.TXT_RV_As.Text = "0"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(103, 155)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 16)
        Me.Label18.TabIndex = 70
        Me.Label18.Text = "= As"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(5, 155)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 16)
        Me.Label20.TabIndex = 69
        Me.Label20.Text = "Bar#"
        '
        'Label81
        '
        Me.Label81.Location = New System.Drawing.Point(317, 39)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(133, 34)
        Me.Label81.TabIndex = 65
        Me.Label81.Text = "Reinforcement Distances to Center of Bar"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_D17
        '
        Me.LAB_D17.Location = New System.Drawing.Point(414, 79)
        Me.LAB_D17.Name = "LAB_D17"
        Me.LAB_D17.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D17.TabIndex = 64
        Me.LAB_D17.Text = "in"
        '
        'LAB_D18
        '
        Me.LAB_D18.Location = New System.Drawing.Point(414, 116)
        Me.LAB_D18.Name = "LAB_D18"
        Me.LAB_D18.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D18.TabIndex = 63
        Me.LAB_D18.Text = "in"
        '
        'TXT_Cbot
        '
        Me.TXT_Cbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Cbot.Location = New System.Drawing.Point(371, 114)
        Me.TXT_Cbot.Name = "TXT_Cbot"
        Me.TXT_Cbot.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Cbot.TabIndex = 62
        Me.TXT_Cbot.Text = "3"
        '
        'TXT_Ctop
        '
        Me.TXT_Ctop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Ctop.Location = New System.Drawing.Point(371, 77)
        Me.TXT_Ctop.Name = "TXT_Ctop"
        Me.TXT_Ctop.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Ctop.TabIndex = 61
        Me.TXT_Ctop.Text = "3"
        '
        'Label79
        '
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(331, 115)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(43, 16)
        Me.Label79.TabIndex = 60
        Me.Label79.Text = "Cbot"
        Me.Label79.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(8, 114)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(24, 16)
        Me.Label46.TabIndex = 58
        Me.Label46.Text = "N"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(8, 77)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(24, 16)
        Me.Label49.TabIndex = 57
        Me.Label49.Text = "N"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A4
        '
        Me.LAB_A4.Location = New System.Drawing.Point(303, 117)
        Me.LAB_A4.Name = "LAB_A4"
        Me.LAB_A4.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A4.TabIndex = 56
        Me.LAB_A4.Text = "in^2"
        '
        'TXT_AsBot
        '
        Me.TXT_AsBot.Enabled = False
        Me.TXT_AsBot.Location = New System.Drawing.Point(255, 114)
        Me.TXT_AsBot.Name = "TXT_AsBot"
        Me.TXT_AsBot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_AsBot.TabIndex = 55
        Me.TXT_AsBot.Text = "0"
        '
        'LAB_A3
        '
        Me.LAB_A3.Location = New System.Drawing.Point(303, 79)
        Me.LAB_A3.Name = "LAB_A3"
        Me.LAB_A3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A3.TabIndex = 54
        Me.LAB_A3.Text = "in^2"
        '
        'TXT_AsTop
        '
        Me.TXT_AsTop.Enabled = False
        Me.TXT_AsTop.Location = New System.Drawing.Point(255, 77)
        Me.TXT_AsTop.Name = "TXT_AsTop"
        Me.TXT_AsTop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_AsTop.TabIndex = 53
        Me.TXT_AsTop.Text = "0"
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(207, 114)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(48, 16)
        Me.Label58.TabIndex = 52
        Me.Label58.Text = "= AsBot"
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(207, 80)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(48, 16)
        Me.Label60.TabIndex = 51
        Me.Label60.Text = "= AsTop"
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(84, 116)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(65, 16)
        Me.Label61.TabIndex = 50
        Me.Label61.Text = "Bars #"
        '
        'TXT_NRbot
        '
        Me.TXT_NRbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NRbot.Location = New System.Drawing.Point(32, 114)
        Me.TXT_NRbot.Name = "TXT_NRbot"
        Me.TXT_NRbot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_NRbot.TabIndex = 49
        Me.TXT_NRbot.Text = "0"
        '
        'CBX_Rbot
        '
        Me.CBX_Rbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rbot.Location = New System.Drawing.Point(151, 114)
        Me.CBX_Rbot.Name = "CBX_Rbot"
        Me.CBX_Rbot.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rbot.TabIndex = 47
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(80, 79)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(71, 17)
        Me.Label63.TabIndex = 46
        Me.Label63.Text = "Bars #"
        '
        'TXT_NRtop
        '
        Me.TXT_NRtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NRtop.Location = New System.Drawing.Point(32, 77)
        Me.TXT_NRtop.Name = "TXT_NRtop"
        Me.TXT_NRtop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_NRtop.TabIndex = 45
        Me.TXT_NRtop.Text = "0"
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(16, 63)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(168, 16)
        Me.Label64.TabIndex = 44
        Me.Label64.Text = "Top Rebars (near wall)"
        '
        'LAB_D14
        '
        Me.LAB_D14.Location = New System.Drawing.Point(199, 14)
        Me.LAB_D14.Name = "LAB_D14"
        Me.LAB_D14.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D14.TabIndex = 29
        Me.LAB_D14.Text = "in"
        '
        'TXT_Bf
        '
        Me.TXT_Bf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Bf.Location = New System.Drawing.Point(151, 14)
        Me.TXT_Bf.Name = "TXT_Bf"
        Me.TXT_Bf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bf.TabIndex = 28
        Me.TXT_Bf.Text = "0"
        '
        'Label70
        '
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(127, 14)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(24, 16)
        Me.Label70.TabIndex = 27
        Me.Label70.Text = "B"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(414, 16)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(32, 16)
        Me.Label71.TabIndex = 17
        Me.Label71.Text = "in^4"
        Me.Label71.Visible = False
        '
        'TXT_Ixx
        '
        Me.TXT_Ixx.Location = New System.Drawing.Point(366, 16)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 16
        Me.TXT_Ixx.Text = "0"
        Me.TXT_Ixx.Visible = False
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(342, 16)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(24, 16)
        Me.Label72.TabIndex = 15
        Me.Label72.Text = "Ixx"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label72.Visible = False
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(301, 15)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A2.TabIndex = 14
        Me.LAB_A2.Text = "in^2"
        '
        'TXT_Afix
        '
        Me.TXT_Afix.Enabled = False
        Me.TXT_Afix.Location = New System.Drawing.Point(253, 15)
        Me.TXT_Afix.Name = "TXT_Afix"
        Me.TXT_Afix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Afix.TabIndex = 13
        Me.TXT_Afix.Text = "0"
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(237, 15)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(16, 16)
        Me.Label74.TabIndex = 12
        Me.Label74.Text = "A"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D13
        '
        Me.LAB_D13.Location = New System.Drawing.Point(80, 16)
        Me.LAB_D13.Name = "LAB_D13"
        Me.LAB_D13.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D13.TabIndex = 4
        Me.LAB_D13.Text = "in"
        '
        'TXT_D
        '
        Me.TXT_D.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_D.Location = New System.Drawing.Point(32, 16)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D.TabIndex = 2
        Me.TXT_D.Text = "0"
        '
        'Label76
        '
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(8, 16)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(24, 16)
        Me.Label76.TabIndex = 1
        Me.Label76.Text = "D"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label80
        '
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(331, 79)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(43, 16)
        Me.Label80.TabIndex = 59
        Me.Label80.Text = "Ctop"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(16, 98)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(200, 16)
        Me.Label62.TabIndex = 48
        Me.Label62.Text = "Bottom Rebars (Excavation side)"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 133)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(200, 16)
        Me.Label24.TabIndex = 67
        Me.Label24.Text = "Shear reinforcement"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(232, 154)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 16)
        Me.Label8.TabIndex = 74
        Me.Label8.Text = "sV"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(483, 180)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "2. Advanced"
        '
        'LAB_D15
        '
        Me.LAB_D15.Location = New System.Drawing.Point(104, 11)
        Me.LAB_D15.Name = "LAB_D15"
        Me.LAB_D15.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D15.TabIndex = 42
        Me.LAB_D15.Text = "in"
        Me.LAB_D15.Visible = False
        '
        'TXT_Bw
        '
        Me.TXT_Bw.Location = New System.Drawing.Point(56, 11)
        Me.TXT_Bw.Name = "TXT_Bw"
        Me.TXT_Bw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bw.TabIndex = 41
        Me.TXT_Bw.Text = "0"
        Me.TXT_Bw.Visible = False
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(32, 11)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(24, 16)
        Me.Label66.TabIndex = 40
        Me.Label66.Text = "Bw"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label66.Visible = False
        '
        'LAB_D16
        '
        Me.LAB_D16.Location = New System.Drawing.Point(208, 11)
        Me.LAB_D16.Name = "LAB_D16"
        Me.LAB_D16.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D16.TabIndex = 32
        Me.LAB_D16.Text = "in"
        Me.LAB_D16.Visible = False
        '
        'TXT_tf
        '
        Me.TXT_tf.Location = New System.Drawing.Point(160, 11)
        Me.TXT_tf.Name = "TXT_tf"
        Me.TXT_tf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_tf.TabIndex = 31
        Me.TXT_tf.Text = "0"
        Me.TXT_tf.Visible = False
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(144, 11)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(16, 16)
        Me.Label68.TabIndex = 30
        Me.Label68.Text = "tf"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label68.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(243, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(179, 18)
        Me.Label6.TabIndex = 45
        Me.Label6.Text = "(Member Weak axis from vertical)"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(23, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 18)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Rotation angle"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_CapBeam
        '
        Me.CHK_CapBeam.Location = New System.Drawing.Point(7, 88)
        Me.CHK_CapBeam.Name = "CHK_CapBeam"
        Me.CHK_CapBeam.Size = New System.Drawing.Size(441, 24)
        Me.CHK_CapBeam.TabIndex = 43
        Me.CHK_CapBeam.Text = "If waler is Concrete Type, Place Waler as CAP BEAM (Top of Wall)"
        Me.CHK_CapBeam.UseVisualStyleBackColor = True
        Me.CHK_CapBeam.Visible = False
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(184, 63)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(32, 24)
        Me.Label35.TabIndex = 42
        Me.Label35.Text = "deg"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label1.Location = New System.Drawing.Point(128, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 24)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "b"
        '
        'TXT_AngleB
        '
        Me.TXT_AngleB.Location = New System.Drawing.Point(144, 63)
        Me.TXT_AngleB.Name = "TXT_AngleB"
        Me.TXT_AngleB.Size = New System.Drawing.Size(40, 20)
        Me.TXT_AngleB.TabIndex = 40
        Me.TXT_AngleB.Text = "90"
        '
        'CHK_AutoRotate
        '
        Me.CHK_AutoRotate.AutoSize = True
        Me.CHK_AutoRotate.Location = New System.Drawing.Point(16, 43)
        Me.CHK_AutoRotate.Name = "CHK_AutoRotate"
        Me.CHK_AutoRotate.Size = New System.Drawing.Size(296, 17)
        Me.CHK_AutoRotate.TabIndex = 15
        Me.CHK_AutoRotate.Text = "AutoRotate depending on Support Type (i.e. for tiebacks)"
        Me.CHK_AutoRotate.UseVisualStyleBackColor = True
        '
        'CHK_Rinternal
        '
        Me.CHK_Rinternal.Location = New System.Drawing.Point(6, 60)
        Me.CHK_Rinternal.Name = "CHK_Rinternal"
        Me.CHK_Rinternal.Size = New System.Drawing.Size(441, 34)
        Me.CHK_Rinternal.TabIndex = 14
        Me.CHK_Rinternal.Text = "If waler is Concrete Type, In diaphragm walls use internal waler (within diaphragm" & _
    " wall)"
        Me.CHK_Rinternal.UseVisualStyleBackColor = True
        '
        'RB_IsConc
        '
        Me.RB_IsConc.Image = CType(resources.GetObject("RB_IsConc.Image"), System.Drawing.Image)
        Me.RB_IsConc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsConc.Location = New System.Drawing.Point(6, 40)
        Me.RB_IsConc.Name = "RB_IsConc"
        Me.RB_IsConc.Size = New System.Drawing.Size(112, 24)
        Me.RB_IsConc.TabIndex = 12
        Me.RB_IsConc.Text = "   Concrete"
        Me.RB_IsConc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CHK_UseMultBeams
        '
        Me.CHK_UseMultBeams.AutoSize = True
        Me.CHK_UseMultBeams.Location = New System.Drawing.Point(16, 87)
        Me.CHK_UseMultBeams.Name = "CHK_UseMultBeams"
        Me.CHK_UseMultBeams.Size = New System.Drawing.Size(119, 17)
        Me.CHK_UseMultBeams.TabIndex = 14
        Me.CHK_UseMultBeams.Text = "Use Multiple Beams"
        Me.CHK_UseMultBeams.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(192, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 17)
        Me.Label4.TabIndex = 59
        Me.Label4.Text = "Beams"
        Me.Label4.Visible = False
        '
        'TXT_Nbeams
        '
        Me.TXT_Nbeams.Location = New System.Drawing.Point(144, 86)
        Me.TXT_Nbeams.Name = "TXT_Nbeams"
        Me.TXT_Nbeams.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Nbeams.TabIndex = 58
        Me.TXT_Nbeams.Text = "0"
        Me.TXT_Nbeams.Visible = False
        '
        'GRB_STL
        '
        Me.GRB_STL.Controls.Add(Me.CHK_ManSteel)
        Me.GRB_STL.Controls.Add(Me.Label6)
        Me.GRB_STL.Controls.Add(Me.Label47)
        Me.GRB_STL.Controls.Add(Me.Label5)
        Me.GRB_STL.Controls.Add(Me.CBX_SteelMat)
        Me.GRB_STL.Controls.Add(Me.CBX_FySteel)
        Me.GRB_STL.Controls.Add(Me.Label35)
        Me.GRB_STL.Controls.Add(Me.LAB_FC3)
        Me.GRB_STL.Controls.Add(Me.Label1)
        Me.GRB_STL.Controls.Add(Me.Label3)
        Me.GRB_STL.Controls.Add(Me.TXT_AngleB)
        Me.GRB_STL.Controls.Add(Me.Label17)
        Me.GRB_STL.Controls.Add(Me.CHK_AutoRotate)
        Me.GRB_STL.Controls.Add(Me.TXT_C)
        Me.GRB_STL.Controls.Add(Me.CHK_UseMultBeams)
        Me.GRB_STL.Controls.Add(Me.TXT_LC)
        Me.GRB_STL.Controls.Add(Me.TXT_Nbeams)
        Me.GRB_STL.Controls.Add(Me.Label4)
        Me.GRB_STL.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_STL.Location = New System.Drawing.Point(90, 218)
        Me.GRB_STL.Name = "GRB_STL"
        Me.GRB_STL.Size = New System.Drawing.Size(501, 129)
        Me.GRB_STL.TabIndex = 61
        Me.GRB_STL.TabStop = False
        Me.GRB_STL.Text = "Steel beam materials and options"
        '
        'CHK_ManSteel
        '
        Me.CHK_ManSteel.AutoSize = True
        Me.CHK_ManSteel.Location = New System.Drawing.Point(16, 110)
        Me.CHK_ManSteel.Name = "CHK_ManSteel"
        Me.CHK_ManSteel.Size = New System.Drawing.Size(258, 17)
        Me.CHK_ManSteel.TabIndex = 65
        Me.CHK_ManSteel.Text = "Enable manual change of steel section properties"
        Me.CHK_ManSteel.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(9, 17)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(58, 18)
        Me.Label47.TabIndex = 31
        Me.Label47.Text = "Material"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SteelMat
        '
        Me.CBX_SteelMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SteelMat.FormattingEnabled = True
        Me.CBX_SteelMat.Location = New System.Drawing.Point(70, 17)
        Me.CBX_SteelMat.Name = "CBX_SteelMat"
        Me.CBX_SteelMat.Size = New System.Drawing.Size(124, 21)
        Me.CBX_SteelMat.TabIndex = 30
        '
        'CBX_FySteel
        '
        Me.CBX_FySteel.Enabled = False
        Me.CBX_FySteel.Items.AddRange(New Object() {"36", "50", "80"})
        Me.CBX_FySteel.Location = New System.Drawing.Point(252, 17)
        Me.CBX_FySteel.Name = "CBX_FySteel"
        Me.CBX_FySteel.Size = New System.Drawing.Size(67, 21)
        Me.CBX_FySteel.TabIndex = 18
        Me.CBX_FySteel.Text = "50"
        '
        'LAB_FC3
        '
        Me.LAB_FC3.Location = New System.Drawing.Point(319, 19)
        Me.LAB_FC3.Name = "LAB_FC3"
        Me.LAB_FC3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_FC3.TabIndex = 10
        Me.LAB_FC3.Text = "ksi"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(427, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "in"
        Me.Label3.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(225, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 16)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "fy"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_C
        '
        Me.TXT_C.Location = New System.Drawing.Point(373, 87)
        Me.TXT_C.Name = "TXT_C"
        Me.TXT_C.Size = New System.Drawing.Size(48, 20)
        Me.TXT_C.TabIndex = 63
        Me.TXT_C.Text = "0"
        Me.ToolTip1.SetToolTip(Me.TXT_C, "Clear distance between stacked wale sections")
        Me.TXT_C.Visible = False
        '
        'TXT_LC
        '
        Me.TXT_LC.Location = New System.Drawing.Point(245, 88)
        Me.TXT_LC.Name = "TXT_LC"
        Me.TXT_LC.Size = New System.Drawing.Size(123, 18)
        Me.TXT_LC.TabIndex = 62
        Me.TXT_LC.Text = "Clearance  C"
        Me.TXT_LC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_LC.Visible = False
        '
        'GRB_CONC
        '
        Me.GRB_CONC.Controls.Add(Me.CHK_CapBeam)
        Me.GRB_CONC.Controls.Add(Me.CHK_Rinternal)
        Me.GRB_CONC.Controls.Add(Me.Label44)
        Me.GRB_CONC.Controls.Add(Me.CBX_fyRebar)
        Me.GRB_CONC.Controls.Add(Me.Label41)
        Me.GRB_CONC.Controls.Add(Me.CBX_Fc)
        Me.GRB_CONC.Controls.Add(Me.CBX_RebarMat)
        Me.GRB_CONC.Controls.Add(Me.LAB_Fc1)
        Me.GRB_CONC.Controls.Add(Me.CBX_ConcMat)
        Me.GRB_CONC.Controls.Add(Me.Label16)
        Me.GRB_CONC.Controls.Add(Me.LAB_Fc2)
        Me.GRB_CONC.Controls.Add(Me.Label7)
        Me.GRB_CONC.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_CONC.Location = New System.Drawing.Point(90, 95)
        Me.GRB_CONC.Name = "GRB_CONC"
        Me.GRB_CONC.Size = New System.Drawing.Size(501, 123)
        Me.GRB_CONC.TabIndex = 60
        Me.GRB_CONC.TabStop = False
        Me.GRB_CONC.Text = "Concrete wale materials and options."
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(26, 38)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(87, 18)
        Me.Label44.TabIndex = 70
        Me.Label44.Text = "Rebar steel mat."
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_fyRebar
        '
        Me.CBX_fyRebar.Enabled = False
        Me.CBX_fyRebar.Items.AddRange(New Object() {"45", "60", "80"})
        Me.CBX_fyRebar.Location = New System.Drawing.Point(256, 35)
        Me.CBX_fyRebar.Name = "CBX_fyRebar"
        Me.CBX_fyRebar.Size = New System.Drawing.Size(65, 21)
        Me.CBX_fyRebar.TabIndex = 18
        Me.CBX_fyRebar.Text = "60"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(32, 14)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 16)
        Me.Label41.TabIndex = 69
        Me.Label41.Text = "Concrete mat."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Fc
        '
        Me.CBX_Fc.Enabled = False
        Me.CBX_Fc.Items.AddRange(New Object() {"3", "4", "5", "6"})
        Me.CBX_Fc.Location = New System.Drawing.Point(256, 11)
        Me.CBX_Fc.Name = "CBX_Fc"
        Me.CBX_Fc.Size = New System.Drawing.Size(65, 21)
        Me.CBX_Fc.TabIndex = 17
        Me.CBX_Fc.Text = "4"
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RebarMat.FormattingEnabled = True
        Me.CBX_RebarMat.Location = New System.Drawing.Point(115, 38)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New System.Drawing.Size(93, 21)
        Me.CBX_RebarMat.TabIndex = 68
        '
        'LAB_Fc1
        '
        Me.LAB_Fc1.Location = New System.Drawing.Point(323, 11)
        Me.LAB_Fc1.Name = "LAB_Fc1"
        Me.LAB_Fc1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fc1.TabIndex = 13
        Me.LAB_Fc1.Text = "ksi"
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcMat.FormattingEnabled = True
        Me.CBX_ConcMat.Location = New System.Drawing.Point(115, 14)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(93, 21)
        Me.CBX_ConcMat.TabIndex = 67
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(228, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 16)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "fc'"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(322, 38)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fc2.TabIndex = 10
        Me.LAB_Fc2.Text = "ksi"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(226, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "fy"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST_Wales)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(90, 470)
        Me.GroupBox1.TabIndex = 67
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Wales"
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "47e1ca82-3240-4c50-8c11-3fe45a9ed1bc"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 403)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(84, 32)
        Me.RBTN_New1.TabIndex = 6
        Me.RBTN_New1.Text = "Add New Wale Section"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "502e2a9d-02bc-4fc1-baea-e40a2e2621a8"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 435)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(84, 32)
        Me.RBTN_Delete1.TabIndex = 7
        Me.RBTN_Delete1.Text = "Delete Selected Wales Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "49be9d66-82cf-4169-91fb-1768376258fc"
        Me.BTNCancel.Location = New System.Drawing.Point(781, 6)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "416d73c3-a857-4ea7-b174-1e7f3fbacdd5"
        Me.BTNOk.Location = New System.Drawing.Point(701, 6)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_BEAM_TYPE)
        Me.GroupBox2.Controls.Add(Me.CBX_ConcreteSection)
        Me.GroupBox2.Controls.Add(Me.RB_IsBeam)
        Me.GroupBox2.Controls.Add(Me.RB_IsConc)
        Me.GroupBox2.Controls.Add(Me.CBX_SteelSection)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(90, 25)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(501, 70)
        Me.GroupBox2.TabIndex = 70
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Type"
        '
        'CBX_BEAM_TYPE
        '
        Me.CBX_BEAM_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BEAM_TYPE.FormattingEnabled = True
        Me.CBX_BEAM_TYPE.Items.AddRange(New Object() {"H or W beam", "Channels", "Rectangular Hollow"})
        Me.CBX_BEAM_TYPE.Location = New System.Drawing.Point(324, 17)
        Me.CBX_BEAM_TYPE.Name = "CBX_BEAM_TYPE"
        Me.CBX_BEAM_TYPE.Size = New System.Drawing.Size(138, 21)
        Me.CBX_BEAM_TYPE.TabIndex = 14
        '
        'CBX_ConcreteSection
        '
        Me.CBX_ConcreteSection.Items.AddRange(New Object() {"RM40X30", "RM60X40", "RM50X50", "RE12X12", "RE24X24", "RE24X18"})
        Me.CBX_ConcreteSection.Location = New System.Drawing.Point(178, 42)
        Me.CBX_ConcreteSection.Name = "CBX_ConcreteSection"
        Me.CBX_ConcreteSection.Size = New System.Drawing.Size(134, 21)
        Me.CBX_ConcreteSection.TabIndex = 13
        Me.CBX_ConcreteSection.Text = "Enter Section"
        Me.CBX_ConcreteSection.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.TXT_Bw)
        Me.Panel1.Controls.Add(Me.Label68)
        Me.Panel1.Controls.Add(Me.TXT_tf)
        Me.Panel1.Controls.Add(Me.LAB_D16)
        Me.Panel1.Controls.Add(Me.Label66)
        Me.Panel1.Controls.Add(Me.LAB_D15)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 470)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(905, 34)
        Me.Panel1.TabIndex = 71
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TXT_Name)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(90, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(501, 25)
        Me.Panel2.TabIndex = 72
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Right
        Me.TabControl2.Location = New System.Drawing.Point(591, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(314, 470)
        Me.TabControl2.TabIndex = 73
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.PIC_Draw1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(306, 444)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Wale Section Drawing "
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'PIC_Draw1
        '
        Me.PIC_Draw1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PIC_Draw1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_Draw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw1.InitialImage = Nothing
        Me.PIC_Draw1.Location = New System.Drawing.Point(3, 3)
        Me.PIC_Draw1.Name = "PIC_Draw1"
        Me.PIC_Draw1.Size = New System.Drawing.Size(300, 438)
        Me.PIC_Draw1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PIC_Draw1.TabIndex = 0
        Me.PIC_Draw1.TabStop = False
        '
        'FRM_WaleSections
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(905, 504)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GRB_STL)
        Me.Controls.Add(Me.GRB_CONC)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_WaleSections"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Wale Sections"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GRB_Steel.ResumeLayout(False)
        Me.GRB_Steel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GRB_Rebar2.ResumeLayout(False)
        Me.GRB_Rebar2.PerformLayout()
        Me.GRB_STL.ResumeLayout(False)
        Me.GRB_STL.PerformLayout()
        Me.GRB_CONC.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
