Namespace DEEPEX2014
Partial Class FRM_Struts
    Inherits System.Windows.Forms.Form

    'NOTA: il codice che segue è richiesto da Progettazione Windows Form.
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> 
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Struts))
        Me.CHK_ManualEdit = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_AngleB = New System.Windows.Forms.TextBox()
        Me.RB_RotateCustom = New System.Windows.Forms.RadioButton()
        Me.RB_IsVertical = New System.Windows.Forms.RadioButton()
        Me.RB_IsFlat = New System.Windows.Forms.RadioButton()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CBX_SteelMat = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CBX_Pipe = New System.Windows.Forms.ComboBox()
        Me.CBX_SteelSection = New System.Windows.Forms.ComboBox()
        Me.RB_IsCustom = New System.Windows.Forms.RadioButton()
        Me.RB_IsPipe = New System.Windows.Forms.RadioButton()
        Me.RB_IsBeam = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_rT = New System.Windows.Forms.TextBox()
        Me.D_rT = New System.Windows.Forms.Label()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.D_Zyy = New System.Windows.Forms.Label()
        Me.LAB_Sx4 = New System.Windows.Forms.Label()
        Me.TXT_Zyy = New System.Windows.Forms.TextBox()
        Me.LAB_Sx3 = New System.Windows.Forms.Label()
        Me.TXT_Zxx = New System.Windows.Forms.TextBox()
        Me.D_Zxx = New System.Windows.Forms.Label()
        Me.D_Cw = New System.Windows.Forms.Label()
        Me.LAB_Cw = New System.Windows.Forms.Label()
        Me.TXT_Cw = New System.Windows.Forms.TextBox()
        Me.LAB_I3 = New System.Windows.Forms.Label()
        Me.TXT_J = New System.Windows.Forms.TextBox()
        Me.D_j = New System.Windows.Forms.Label()
        Me.LAB_W = New System.Windows.Forms.Label()
        Me.TXT_W = New System.Windows.Forms.TextBox()
        Me.D_ry = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.TXT_rY = New System.Windows.Forms.TextBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_rX = New System.Windows.Forms.TextBox()
        Me.D_rx = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_k = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_Tw = New System.Windows.Forms.TextBox()
        Me.LabelTw = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_tf = New System.Windows.Forms.TextBox()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Bf = New System.Windows.Forms.TextBox()
        Me.D_bf = New System.Windows.Forms.Label()
        Me.D_Syy = New System.Windows.Forms.Label()
        Me.LAB_Sx2 = New System.Windows.Forms.Label()
        Me.TXT_Syy = New System.Windows.Forms.TextBox()
        Me.LAB_Sx1 = New System.Windows.Forms.Label()
        Me.TXT_Sxx = New System.Windows.Forms.TextBox()
        Me.D_Sxx = New System.Windows.Forms.Label()
        Me.D_Iyy = New System.Windows.Forms.Label()
        Me.LAB_I2 = New System.Windows.Forms.Label()
        Me.TXT_Iyy = New System.Windows.Forms.TextBox()
        Me.LAB_I1 = New System.Windows.Forms.Label()
        Me.TXT_Ixx = New System.Windows.Forms.TextBox()
        Me.D_Ixx = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.TXT_Afix = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_E = New System.Windows.Forms.Label()
        Me.TXT_E = New System.Windows.Forms.TextBox()
        Me.LAB_Fy = New System.Windows.Forms.Label()
        Me.TXT_Fy = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.D_D = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CHK_RED_KeepSame = New System.Windows.Forms.CheckBox()
        Me.GRB_KeepSame = New System.Windows.Forms.GroupBox()
        Me.TXT_RED_Dminus = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_RED_Dplus = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_RED_Dtp = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_RED_TpMin = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_RED_TpMax = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_RED_DR = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_RED_DPmin = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_RED_DpMax = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_Fc1 = New System.Windows.Forms.Label()
        Me.LAB_Fc2 = New System.Windows.Forms.Label()
        Me.CBX_ConcMat = New System.Windows.Forms.ComboBox()
        Me.CBX_Fc = New System.Windows.Forms.ComboBox()
        Me.TXT_Econc = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CHK_FillWithConcrete = New System.Windows.Forms.CheckBox()
        Me.BTN_FreeColor = New System.Windows.Forms.Button()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.TXT_Fall = New System.Windows.Forms.TextBox()
        Me.TXT_Fmax = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LST_Struts = New System.Windows.Forms.ListBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_Recalculate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.PAN_DoubleMember = New System.Windows.Forms.Panel()
        Me.PAN_FlangeBrace = New System.Windows.Forms.Panel()
        Me.labLb = New System.Windows.Forms.Label()
        Me.TXT_Lb = New System.Windows.Forms.TextBox()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Hspace = New System.Windows.Forms.TextBox()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.CHK_BraceFlange = New System.Windows.Forms.CheckBox()
        Me.RB_MemberDouble = New System.Windows.Forms.RadioButton()
        Me.RB_MemberSingle = New System.Windows.Forms.RadioButton()
        Me.CBX_SectionsHSS = New System.Windows.Forms.ComboBox()
        Me.BTN_ApplySection = New Elegant.Ui.Button()
        Me.CHK_ModelAsElastic = New System.Windows.Forms.CheckBox()
        Me.RB_HollowSection = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.GRB_KeepSame.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.EfgGroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.PAN_DoubleMember.SuspendLayout()
        Me.PAN_FlangeBrace.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CHK_ManualEdit
        '
        Me.CHK_ManualEdit.AutoSize = True
        Me.CHK_ManualEdit.Location = New System.Drawing.Point(11, 208)
        Me.CHK_ManualEdit.Name = "CHK_ManualEdit"
        Me.CHK_ManualEdit.Size = New System.Drawing.Size(160, 17)
        Me.CHK_ManualEdit.TabIndex = 43
        Me.CHK_ManualEdit.Text = "Edit strut properties manually"
        Me.CHK_ManualEdit.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(32, 136)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(129, 18)
        Me.Label44.TabIndex = 36
        Me.Label44.Text = "Steel material"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.TXT_AngleB)
        Me.GroupBox3.Controls.Add(Me.RB_RotateCustom)
        Me.GroupBox3.Controls.Add(Me.RB_IsVertical)
        Me.GroupBox3.Controls.Add(Me.RB_IsFlat)
        Me.GroupBox3.Location = New System.Drawing.Point(497, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(121, 62)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Section Rotation"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(80, 94)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(32, 24)
        Me.Label35.TabIndex = 38
        Me.Label35.Text = "deg"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label35.Visible = False
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label33.Location = New System.Drawing.Point(24, 97)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(16, 24)
        Me.Label33.TabIndex = 37
        Me.Label33.Text = "b"
        Me.Label33.Visible = False
        '
        'TXT_AngleB
        '
        Me.TXT_AngleB.Enabled = False
        Me.TXT_AngleB.Location = New System.Drawing.Point(40, 96)
        Me.TXT_AngleB.Name = "TXT_AngleB"
        Me.TXT_AngleB.Size = New System.Drawing.Size(40, 20)
        Me.TXT_AngleB.TabIndex = 36
        Me.TXT_AngleB.Text = "90"
        Me.TXT_AngleB.Visible = False
        '
        'RB_RotateCustom
        '
        Me.RB_RotateCustom.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_RotateCustom.Enabled = False
        Me.RB_RotateCustom.Image = CType(resources.GetObject("RB_RotateCustom.Image"), System.Drawing.Image)
        Me.RB_RotateCustom.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_RotateCustom.Location = New System.Drawing.Point(3, 68)
        Me.RB_RotateCustom.Name = "RB_RotateCustom"
        Me.RB_RotateCustom.Size = New System.Drawing.Size(115, 24)
        Me.RB_RotateCustom.TabIndex = 35
        Me.RB_RotateCustom.Text = "Custom"
        Me.RB_RotateCustom.Visible = False
        '
        'RB_IsVertical
        '
        Me.RB_IsVertical.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_IsVertical.Image = CType(resources.GetObject("RB_IsVertical.Image"), System.Drawing.Image)
        Me.RB_IsVertical.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_IsVertical.Location = New System.Drawing.Point(3, 38)
        Me.RB_IsVertical.Name = "RB_IsVertical"
        Me.RB_IsVertical.Size = New System.Drawing.Size(115, 30)
        Me.RB_IsVertical.TabIndex = 1
        Me.RB_IsVertical.Text = "Vertical"
        '
        'RB_IsFlat
        '
        Me.RB_IsFlat.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_IsFlat.Image = CType(resources.GetObject("RB_IsFlat.Image"), System.Drawing.Image)
        Me.RB_IsFlat.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_IsFlat.Location = New System.Drawing.Point(3, 16)
        Me.RB_IsFlat.Name = "RB_IsFlat"
        Me.RB_IsFlat.Size = New System.Drawing.Size(115, 22)
        Me.RB_IsFlat.TabIndex = 0
        Me.RB_IsFlat.Text = "Flat"
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 15)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(199, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(624, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(82, 88)
        Me.PictureBox1.TabIndex = 41
        Me.PictureBox1.TabStop = False
        '
        'CBX_SteelMat
        '
        Me.CBX_SteelMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SteelMat.FormattingEnabled = True
        Me.CBX_SteelMat.Location = New System.Drawing.Point(165, 135)
        Me.CBX_SteelMat.Name = "CBX_SteelMat"
        Me.CBX_SteelMat.Size = New System.Drawing.Size(173, 21)
        Me.CBX_SteelMat.TabIndex = 34
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label23.Location = New System.Drawing.Point(161, 70)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(131, 31)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "Metric pipes write PM912X19 in mm, press enter"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label23.Visible = False
        '
        'CBX_Pipe
        '
        Me.CBX_Pipe.FormattingEnabled = True
        Me.CBX_Pipe.Location = New System.Drawing.Point(163, 50)
        Me.CBX_Pipe.Name = "CBX_Pipe"
        Me.CBX_Pipe.Size = New System.Drawing.Size(256, 21)
        Me.CBX_Pipe.TabIndex = 7
        Me.CBX_Pipe.Text = "Enter Section"
        Me.CBX_Pipe.Visible = False
        '
        'CBX_SteelSection
        '
        Me.CBX_SteelSection.FormattingEnabled = True
        Me.CBX_SteelSection.Location = New System.Drawing.Point(163, 18)
        Me.CBX_SteelSection.Name = "CBX_SteelSection"
        Me.CBX_SteelSection.Size = New System.Drawing.Size(256, 21)
        Me.CBX_SteelSection.TabIndex = 6
        Me.CBX_SteelSection.Text = "Enter Section"
        Me.CBX_SteelSection.Visible = False
        '
        'RB_IsCustom
        '
        Me.RB_IsCustom.Location = New System.Drawing.Point(474, 17)
        Me.RB_IsCustom.Name = "RB_IsCustom"
        Me.RB_IsCustom.Size = New System.Drawing.Size(136, 16)
        Me.RB_IsCustom.TabIndex = 5
        Me.RB_IsCustom.Text = "Use Custom Section"
        Me.RB_IsCustom.Visible = False
        '
        'RB_IsPipe
        '
        Me.RB_IsPipe.Image = CType(resources.GetObject("RB_IsPipe.Image"), System.Drawing.Image)
        Me.RB_IsPipe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsPipe.Location = New System.Drawing.Point(11, 44)
        Me.RB_IsPipe.Name = "RB_IsPipe"
        Me.RB_IsPipe.Size = New System.Drawing.Size(144, 36)
        Me.RB_IsPipe.TabIndex = 4
        Me.RB_IsPipe.Text = "Use a pipe section"
        Me.RB_IsPipe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_IsBeam
        '
        Me.RB_IsBeam.Image = CType(resources.GetObject("RB_IsBeam.Image"), System.Drawing.Image)
        Me.RB_IsBeam.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsBeam.Location = New System.Drawing.Point(11, 12)
        Me.RB_IsBeam.Name = "RB_IsBeam"
        Me.RB_IsBeam.Size = New System.Drawing.Size(152, 35)
        Me.RB_IsBeam.TabIndex = 3
        Me.RB_IsBeam.Text = "Use a steel I-Section"
        Me.RB_IsBeam.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(355, 67)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(16, 16)
        Me.Label46.TabIndex = 74
        Me.Label46.Text = "W"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'TXT_rT
        '
        Me.TXT_rT.Location = New System.Drawing.Point(493, 67)
        Me.TXT_rT.Name = "TXT_rT"
        Me.TXT_rT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rT.TabIndex = 90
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
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(541, 66)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(37, 16)
        Me.LAB_L8.TabIndex = 88
        Me.LAB_L8.Text = "in"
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
        'LAB_Sx4
        '
        Me.LAB_Sx4.Location = New System.Drawing.Point(419, 89)
        Me.LAB_Sx4.Name = "LAB_Sx4"
        Me.LAB_Sx4.Size = New System.Drawing.Size(49, 17)
        Me.LAB_Sx4.TabIndex = 86
        Me.LAB_Sx4.Text = "in^3"
        '
        'TXT_Zyy
        '
        Me.TXT_Zyy.Location = New System.Drawing.Point(371, 90)
        Me.TXT_Zyy.Name = "TXT_Zyy"
        Me.TXT_Zyy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Zyy.TabIndex = 85
        '
        'LAB_Sx3
        '
        Me.LAB_Sx3.Location = New System.Drawing.Point(306, 90)
        Me.LAB_Sx3.Name = "LAB_Sx3"
        Me.LAB_Sx3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Sx3.TabIndex = 84
        Me.LAB_Sx3.Text = "in^3"
        '
        'TXT_Zxx
        '
        Me.TXT_Zxx.Location = New System.Drawing.Point(258, 90)
        Me.TXT_Zxx.Name = "TXT_Zxx"
        Me.TXT_Zxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Zxx.TabIndex = 83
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
        'D_Cw
        '
        Me.D_Cw.Location = New System.Drawing.Point(469, 90)
        Me.D_Cw.Name = "D_Cw"
        Me.D_Cw.Size = New System.Drawing.Size(24, 16)
        Me.D_Cw.TabIndex = 81
        Me.D_Cw.Text = "Cw"
        Me.D_Cw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Cw
        '
        Me.LAB_Cw.Location = New System.Drawing.Point(541, 89)
        Me.LAB_Cw.Name = "LAB_Cw"
        Me.LAB_Cw.Size = New System.Drawing.Size(39, 17)
        Me.LAB_Cw.TabIndex = 80
        Me.LAB_Cw.Text = "in^6"
        '
        'TXT_Cw
        '
        Me.TXT_Cw.Location = New System.Drawing.Point(493, 90)
        Me.TXT_Cw.Name = "TXT_Cw"
        Me.TXT_Cw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Cw.TabIndex = 79
        '
        'LAB_I3
        '
        Me.LAB_I3.Location = New System.Drawing.Point(306, 67)
        Me.LAB_I3.Name = "LAB_I3"
        Me.LAB_I3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I3.TabIndex = 78
        Me.LAB_I3.Text = "in^4"
        '
        'TXT_J
        '
        Me.TXT_J.Location = New System.Drawing.Point(258, 67)
        Me.TXT_J.Name = "TXT_J"
        Me.TXT_J.Size = New System.Drawing.Size(48, 20)
        Me.TXT_J.TabIndex = 77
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
        'LAB_W
        '
        Me.LAB_W.Location = New System.Drawing.Point(419, 67)
        Me.LAB_W.Name = "LAB_W"
        Me.LAB_W.Size = New System.Drawing.Size(40, 16)
        Me.LAB_W.TabIndex = 75
        Me.LAB_W.Text = "plf"
        '
        'TXT_W
        '
        Me.TXT_W.Location = New System.Drawing.Point(371, 67)
        Me.TXT_W.Name = "TXT_W"
        Me.TXT_W.Size = New System.Drawing.Size(48, 20)
        Me.TXT_W.TabIndex = 73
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
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(541, 42)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(49, 17)
        Me.LAB_L7.TabIndex = 71
        Me.LAB_L7.Text = "in"
        '
        'TXT_rY
        '
        Me.TXT_rY.Location = New System.Drawing.Point(493, 43)
        Me.TXT_rY.Name = "TXT_rY"
        Me.TXT_rY.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rY.TabIndex = 70
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(541, 19)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L6.TabIndex = 69
        Me.LAB_L6.Text = "in"
        '
        'TXT_rX
        '
        Me.TXT_rX.Location = New System.Drawing.Point(493, 19)
        Me.TXT_rX.Name = "TXT_rX"
        Me.TXT_rX.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rX.TabIndex = 68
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
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(419, 39)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(36, 17)
        Me.LAB_L5.TabIndex = 38
        Me.LAB_L5.Text = "in"
        '
        'TXT_k
        '
        Me.TXT_k.Location = New System.Drawing.Point(371, 40)
        Me.TXT_k.Name = "TXT_k"
        Me.TXT_k.Size = New System.Drawing.Size(48, 20)
        Me.TXT_k.TabIndex = 37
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
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(306, 42)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(40, 17)
        Me.LAB_L4.TabIndex = 35
        Me.LAB_L4.Text = "in"
        '
        'TXT_Tw
        '
        Me.TXT_Tw.Location = New System.Drawing.Point(258, 43)
        Me.TXT_Tw.Name = "TXT_Tw"
        Me.TXT_Tw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Tw.TabIndex = 34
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
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(196, 42)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(49, 17)
        Me.LAB_L3.TabIndex = 32
        Me.LAB_L3.Text = "in"
        '
        'TXT_tf
        '
        Me.TXT_tf.Location = New System.Drawing.Point(147, 43)
        Me.TXT_tf.Name = "TXT_tf"
        Me.TXT_tf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_tf.TabIndex = 31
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
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(87, 43)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L2.TabIndex = 29
        Me.LAB_L2.Text = "in"
        '
        'TXT_Bf
        '
        Me.TXT_Bf.Location = New System.Drawing.Point(39, 43)
        Me.TXT_Bf.Name = "TXT_Bf"
        Me.TXT_Bf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bf.TabIndex = 28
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
        'D_Syy
        '
        Me.D_Syy.Location = New System.Drawing.Point(111, 90)
        Me.D_Syy.Name = "D_Syy"
        Me.D_Syy.Size = New System.Drawing.Size(37, 20)
        Me.D_Syy.TabIndex = 26
        Me.D_Syy.Text = "Syy"
        Me.D_Syy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Sx2
        '
        Me.LAB_Sx2.Location = New System.Drawing.Point(196, 90)
        Me.LAB_Sx2.Name = "LAB_Sx2"
        Me.LAB_Sx2.Size = New System.Drawing.Size(38, 17)
        Me.LAB_Sx2.TabIndex = 25
        Me.LAB_Sx2.Text = "in^3"
        '
        'TXT_Syy
        '
        Me.TXT_Syy.Location = New System.Drawing.Point(148, 91)
        Me.TXT_Syy.Name = "TXT_Syy"
        Me.TXT_Syy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Syy.TabIndex = 24
        '
        'LAB_Sx1
        '
        Me.LAB_Sx1.Location = New System.Drawing.Point(87, 91)
        Me.LAB_Sx1.Name = "LAB_Sx1"
        Me.LAB_Sx1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Sx1.TabIndex = 23
        Me.LAB_Sx1.Text = "in^3"
        '
        'TXT_Sxx
        '
        Me.TXT_Sxx.Location = New System.Drawing.Point(39, 91)
        Me.TXT_Sxx.Name = "TXT_Sxx"
        Me.TXT_Sxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sxx.TabIndex = 22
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
        'D_Iyy
        '
        Me.D_Iyy.Location = New System.Drawing.Point(124, 67)
        Me.D_Iyy.Name = "D_Iyy"
        Me.D_Iyy.Size = New System.Drawing.Size(24, 16)
        Me.D_Iyy.TabIndex = 20
        Me.D_Iyy.Text = "Iyy"
        Me.D_Iyy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_I2
        '
        Me.LAB_I2.Location = New System.Drawing.Point(196, 67)
        Me.LAB_I2.Name = "LAB_I2"
        Me.LAB_I2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_I2.TabIndex = 19
        Me.LAB_I2.Text = "in^4"
        '
        'TXT_Iyy
        '
        Me.TXT_Iyy.Location = New System.Drawing.Point(147, 67)
        Me.TXT_Iyy.Name = "TXT_Iyy"
        Me.TXT_Iyy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Iyy.TabIndex = 18
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New System.Drawing.Point(87, 67)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_I1.TabIndex = 17
        Me.LAB_I1.Text = "in^4"
        '
        'TXT_Ixx
        '
        Me.TXT_Ixx.Location = New System.Drawing.Point(39, 67)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 16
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
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(196, 19)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_A1.TabIndex = 14
        Me.LAB_A1.Text = "in^2"
        '
        'TXT_Afix
        '
        Me.TXT_Afix.Location = New System.Drawing.Point(147, 19)
        Me.TXT_Afix.Name = "TXT_Afix"
        Me.TXT_Afix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Afix.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(132, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "A"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_E
        '
        Me.LAB_E.Location = New System.Drawing.Point(419, 19)
        Me.LAB_E.Name = "LAB_E"
        Me.LAB_E.Size = New System.Drawing.Size(38, 17)
        Me.LAB_E.TabIndex = 11
        Me.LAB_E.Text = "ksi"
        '
        'TXT_E
        '
        Me.TXT_E.Enabled = False
        Me.TXT_E.Location = New System.Drawing.Point(371, 17)
        Me.TXT_E.Name = "TXT_E"
        Me.TXT_E.Size = New System.Drawing.Size(48, 20)
        Me.TXT_E.TabIndex = 10
        '
        'LAB_Fy
        '
        Me.LAB_Fy.Location = New System.Drawing.Point(306, 19)
        Me.LAB_Fy.Name = "LAB_Fy"
        Me.LAB_Fy.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fy.TabIndex = 7
        Me.LAB_Fy.Text = "ksi"
        '
        'TXT_Fy
        '
        Me.TXT_Fy.Enabled = False
        Me.TXT_Fy.Location = New System.Drawing.Point(258, 19)
        Me.TXT_Fy.Name = "TXT_Fy"
        Me.TXT_Fy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fy.TabIndex = 6
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(87, 19)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L1.TabIndex = 4
        Me.LAB_L1.Text = "in"
        '
        'TXT_D
        '
        Me.TXT_D.Location = New System.Drawing.Point(39, 19)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D.TabIndex = 2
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
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_RED_KeepSame)
        Me.GroupBox6.Controls.Add(Me.GRB_KeepSame)
        Me.GroupBox6.Controls.Add(Me.GroupBox5)
        Me.GroupBox6.Enabled = False
        Me.GroupBox6.Location = New System.Drawing.Point(79, 190)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(347, 261)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "GroupBox6"
        Me.GroupBox6.Visible = False
        '
        'CHK_RED_KeepSame
        '
        Me.CHK_RED_KeepSame.Location = New System.Drawing.Point(15, 17)
        Me.CHK_RED_KeepSame.Name = "CHK_RED_KeepSame"
        Me.CHK_RED_KeepSame.Size = New System.Drawing.Size(264, 40)
        Me.CHK_RED_KeepSame.TabIndex = 3
        Me.CHK_RED_KeepSame.Text = "Keep redesigned section depth within following limits from the selected section"
        '
        'GRB_KeepSame
        '
        Me.GRB_KeepSame.Controls.Add(Me.TXT_RED_Dminus)
        Me.GRB_KeepSame.Controls.Add(Me.Label4)
        Me.GRB_KeepSame.Controls.Add(Me.TXT_RED_Dplus)
        Me.GRB_KeepSame.Controls.Add(Me.Label6)
        Me.GRB_KeepSame.Enabled = False
        Me.GRB_KeepSame.Location = New System.Drawing.Point(7, 59)
        Me.GRB_KeepSame.Name = "GRB_KeepSame"
        Me.GRB_KeepSame.Size = New System.Drawing.Size(304, 48)
        Me.GRB_KeepSame.TabIndex = 2
        Me.GRB_KeepSame.TabStop = False
        Me.GRB_KeepSame.Text = "Redesigned Section Depth for Database Sections"
        '
        'TXT_RED_Dminus
        '
        Me.TXT_RED_Dminus.Location = New System.Drawing.Point(216, 16)
        Me.TXT_RED_Dminus.Name = "TXT_RED_Dminus"
        Me.TXT_RED_Dminus.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Dminus.TabIndex = 2
        Me.TXT_RED_Dminus.Text = "1.5"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(152, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "minus D-"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_Dplus
        '
        Me.TXT_RED_Dplus.Location = New System.Drawing.Point(64, 16)
        Me.TXT_RED_Dplus.Name = "TXT_RED_Dplus"
        Me.TXT_RED_Dplus.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Dplus.TabIndex = 2
        Me.TXT_RED_Dplus.Text = "1.5"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "plus D+"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TXT_RED_Dtp)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_TpMin)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_TpMax)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_DR)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_DPmin)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_DpMax)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Location = New System.Drawing.Point(7, 113)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(304, 128)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Redesigned Pipe Diameter and Dimension Limits"
        '
        'TXT_RED_Dtp
        '
        Me.TXT_RED_Dtp.Location = New System.Drawing.Point(216, 96)
        Me.TXT_RED_Dtp.Name = "TXT_RED_Dtp"
        Me.TXT_RED_Dtp.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Dtp.TabIndex = 10
        Me.TXT_RED_Dtp.Text = ".125"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(48, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 16)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Wall thickness Increments DT"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_TpMin
        '
        Me.TXT_RED_TpMin.Location = New System.Drawing.Point(216, 72)
        Me.TXT_RED_TpMin.Name = "TXT_RED_TpMin"
        Me.TXT_RED_TpMin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_TpMin.TabIndex = 8
        Me.TXT_RED_TpMin.Text = ".375"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(152, 72)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 16)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "TP_min"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_TpMax
        '
        Me.TXT_RED_TpMax.Location = New System.Drawing.Point(64, 72)
        Me.TXT_RED_TpMax.Name = "TXT_RED_TpMax"
        Me.TXT_RED_TpMax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_TpMax.TabIndex = 7
        Me.TXT_RED_TpMax.Text = "1.5"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 72)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(48, 16)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "Tp_max"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_DR
        '
        Me.TXT_RED_DR.Location = New System.Drawing.Point(216, 40)
        Me.TXT_RED_DR.Name = "TXT_RED_DR"
        Me.TXT_RED_DR.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DR.TabIndex = 4
        Me.TXT_RED_DR.Text = "2"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(72, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(144, 16)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Diameter Increments DR"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_DPmin
        '
        Me.TXT_RED_DPmin.Location = New System.Drawing.Point(216, 16)
        Me.TXT_RED_DPmin.Name = "TXT_RED_DPmin"
        Me.TXT_RED_DPmin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DPmin.TabIndex = 2
        Me.TXT_RED_DPmin.Text = "12"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(152, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "DPmin"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_DpMax
        '
        Me.TXT_RED_DpMax.Location = New System.Drawing.Point(64, 16)
        Me.TXT_RED_DpMax.Name = "TXT_RED_DpMax"
        Me.TXT_RED_DpMax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DpMax.TabIndex = 2
        Me.TXT_RED_DpMax.Text = "48"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "DPmax"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Fc1
        '
        Me.LAB_Fc1.Location = New System.Drawing.Point(313, 21)
        Me.LAB_Fc1.Name = "LAB_Fc1"
        Me.LAB_Fc1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Fc1.TabIndex = 23
        Me.LAB_Fc1.Text = "ksi"
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(313, 45)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fc2.TabIndex = 22
        Me.LAB_Fc2.Text = "ksi"
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcMat.FormattingEnabled = True
        Me.CBX_ConcMat.Location = New System.Drawing.Point(57, 40)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(116, 21)
        Me.CBX_ConcMat.TabIndex = 33
        '
        'CBX_Fc
        '
        Me.CBX_Fc.Enabled = False
        Me.CBX_Fc.Items.AddRange(New Object() {"3", "4", "5", "6"})
        Me.CBX_Fc.Location = New System.Drawing.Point(221, 19)
        Me.CBX_Fc.Name = "CBX_Fc"
        Me.CBX_Fc.Size = New System.Drawing.Size(88, 21)
        Me.CBX_Fc.TabIndex = 21
        Me.CBX_Fc.Text = "4"
        '
        'TXT_Econc
        '
        Me.TXT_Econc.Enabled = False
        Me.TXT_Econc.Location = New System.Drawing.Point(221, 45)
        Me.TXT_Econc.Name = "TXT_Econc"
        Me.TXT_Econc.Size = New System.Drawing.Size(86, 20)
        Me.TXT_Econc.TabIndex = 20
        Me.TXT_Econc.Text = "3600"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(200, 45)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(21, 16)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "E"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(197, 19)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 16)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "fc'"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_FillWithConcrete
        '
        Me.CHK_FillWithConcrete.AutoSize = True
        Me.CHK_FillWithConcrete.Location = New System.Drawing.Point(57, 19)
        Me.CHK_FillWithConcrete.Name = "CHK_FillWithConcrete"
        Me.CHK_FillWithConcrete.Size = New System.Drawing.Size(105, 17)
        Me.CHK_FillWithConcrete.TabIndex = 0
        Me.CHK_FillWithConcrete.Text = "Fill with concrete"
        Me.CHK_FillWithConcrete.UseVisualStyleBackColor = True
        '
        'BTN_FreeColor
        '
        Me.BTN_FreeColor.ForeColor = System.Drawing.Color.Red
        Me.BTN_FreeColor.Location = New System.Drawing.Point(36, 17)
        Me.BTN_FreeColor.Name = "BTN_FreeColor"
        Me.BTN_FreeColor.Size = New System.Drawing.Size(280, 24)
        Me.BTN_FreeColor.TabIndex = 1
        Me.BTN_FreeColor.Text = "Color"
        '
        'LAB_F2
        '
        Me.LAB_F2.Location = New System.Drawing.Point(107, 16)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F2.TabIndex = 5
        Me.LAB_F2.Text = "k"
        '
        'LAB_F1
        '
        Me.LAB_F1.Location = New System.Drawing.Point(247, 16)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F1.TabIndex = 4
        Me.LAB_F1.Text = "k"
        '
        'TXT_Fall
        '
        Me.TXT_Fall.Location = New System.Drawing.Point(59, 16)
        Me.TXT_Fall.Name = "TXT_Fall"
        Me.TXT_Fall.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fall.TabIndex = 3
        '
        'TXT_Fmax
        '
        Me.TXT_Fmax.Location = New System.Drawing.Point(199, 16)
        Me.TXT_Fmax.Name = "TXT_Fmax"
        Me.TXT_Fmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fmax.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(19, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(40, 16)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Fall="
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(159, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 16)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Fmax="
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LST_Struts
        '
        Me.LST_Struts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Struts.Location = New System.Drawing.Point(0, 0)
        Me.LST_Struts.Name = "LST_Struts"
        Me.LST_Struts.Size = New System.Drawing.Size(102, 330)
        Me.LST_Struts.TabIndex = 0
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(449, 43)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "A strut can be used as a pile for gravity walls. This way you can model pile supp" & _
    "orted abutments. For pipes, you can model the steel pipe as being filled with con" & _
    "crete with these options. "
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "0c85a528-bac0-4ea3-940e-1eeb5d94b065"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 378)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_New1.TabIndex = 4
        Me.RBTN_New1.Text = "Add New Strut Section"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "aeeda12b-7745-47d0-8bfc-6d5a2492a4db"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 346)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_Delete1.TabIndex = 5
        Me.RBTN_Delete1.Text = "Delete Selected Strut Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel1.Controls.Add(Me.BTN_DataBase)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTN_Recalculate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 436)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(851, 29)
        Me.Panel1.TabIndex = 41
        Me.Panel1.Text = "Panel1"
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "592ad0e4-7210-4a87-9b6f-41341a62b81f"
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
        Me.BTN_DataBase.Id = "6a9df001-792a-4045-a6d1-5a421f298a11"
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
        Me.BTNCancel.Id = "24505623-b7f4-44b3-b5b6-8a1386704685"
        Me.BTNCancel.Location = New System.Drawing.Point(757, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "b11dc7ad-24d9-41c3-be6a-b3ab090e9885"
        Me.BTNOk.Location = New System.Drawing.Point(677, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(113, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(726, 413)
        Me.TabControl1.TabIndex = 42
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
        Me.TabPage1.Size = New System.Drawing.Size(718, 387)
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
        Me.EfgGroupBox4.Location = New System.Drawing.Point(3, 272)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(712, 138)
        Me.EfgGroupBox4.TabIndex = 45
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "3. Section Dimensions - Mechanical Properties"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox10)
        Me.GroupBox2.Controls.Add(Me.CBX_SteelMat)
        Me.GroupBox2.Controls.Add(Me.Label44)
        Me.GroupBox2.Controls.Add(Me.CBX_SectionsHSS)
        Me.GroupBox2.Controls.Add(Me.BTN_ApplySection)
        Me.GroupBox2.Controls.Add(Me.CHK_ModelAsElastic)
        Me.GroupBox2.Controls.Add(Me.CHK_ManualEdit)
        Me.GroupBox2.Controls.Add(Me.RB_IsBeam)
        Me.GroupBox2.Controls.Add(Me.CBX_Pipe)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.CBX_SteelSection)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.RB_IsPipe)
        Me.GroupBox2.Controls.Add(Me.RB_HollowSection)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 41)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(712, 231)
        Me.GroupBox2.TabIndex = 44
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Section Type"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.PAN_DoubleMember)
        Me.GroupBox10.Controls.Add(Me.RB_MemberDouble)
        Me.GroupBox10.Controls.Add(Me.RB_MemberSingle)
        Me.GroupBox10.Location = New System.Drawing.Point(438, 99)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(268, 126)
        Me.GroupBox10.TabIndex = 48
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Double member options"
        '
        'PAN_DoubleMember
        '
        Me.PAN_DoubleMember.Controls.Add(Me.PAN_FlangeBrace)
        Me.PAN_DoubleMember.Controls.Add(Me.Label2)
        Me.PAN_DoubleMember.Controls.Add(Me.TXT_Hspace)
        Me.PAN_DoubleMember.Controls.Add(Me.LAB_L10)
        Me.PAN_DoubleMember.Controls.Add(Me.CHK_BraceFlange)
        Me.PAN_DoubleMember.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_DoubleMember.Location = New System.Drawing.Point(3, 58)
        Me.PAN_DoubleMember.Name = "PAN_DoubleMember"
        Me.PAN_DoubleMember.Size = New System.Drawing.Size(262, 65)
        Me.PAN_DoubleMember.TabIndex = 2
        Me.PAN_DoubleMember.Visible = False
        '
        'PAN_FlangeBrace
        '
        Me.PAN_FlangeBrace.Controls.Add(Me.labLb)
        Me.PAN_FlangeBrace.Controls.Add(Me.TXT_Lb)
        Me.PAN_FlangeBrace.Controls.Add(Me.LAB_L11)
        Me.PAN_FlangeBrace.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_FlangeBrace.Location = New System.Drawing.Point(0, 40)
        Me.PAN_FlangeBrace.Name = "PAN_FlangeBrace"
        Me.PAN_FlangeBrace.Size = New System.Drawing.Size(262, 25)
        Me.PAN_FlangeBrace.TabIndex = 48
        Me.PAN_FlangeBrace.Visible = False
        '
        'labLb
        '
        Me.labLb.Location = New System.Drawing.Point(7, 4)
        Me.labLb.Name = "labLb"
        Me.labLb.Size = New System.Drawing.Size(135, 16)
        Me.labLb.TabIndex = 48
        Me.labLb.Text = "Lb"
        Me.labLb.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lb
        '
        Me.TXT_Lb.Location = New System.Drawing.Point(142, 2)
        Me.TXT_Lb.Name = "TXT_Lb"
        Me.TXT_Lb.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Lb.TabIndex = 49
        '
        'LAB_L11
        '
        Me.LAB_L11.Location = New System.Drawing.Point(191, 5)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L11.TabIndex = 50
        Me.LAB_L11.Text = "ft"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 16)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Member offset"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hspace
        '
        Me.TXT_Hspace.Location = New System.Drawing.Point(140, 1)
        Me.TXT_Hspace.Name = "TXT_Hspace"
        Me.TXT_Hspace.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Hspace.TabIndex = 46
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(189, 4)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L10.TabIndex = 47
        Me.LAB_L10.Text = "ft"
        '
        'CHK_BraceFlange
        '
        Me.CHK_BraceFlange.AutoSize = True
        Me.CHK_BraceFlange.Location = New System.Drawing.Point(68, 22)
        Me.CHK_BraceFlange.Name = "CHK_BraceFlange"
        Me.CHK_BraceFlange.Size = New System.Drawing.Size(86, 17)
        Me.CHK_BraceFlange.TabIndex = 44
        Me.CHK_BraceFlange.Text = "Brace flange"
        Me.CHK_BraceFlange.UseVisualStyleBackColor = True
        '
        'RB_MemberDouble
        '
        Me.RB_MemberDouble.AutoSize = True
        Me.RB_MemberDouble.Location = New System.Drawing.Point(8, 35)
        Me.RB_MemberDouble.Name = "RB_MemberDouble"
        Me.RB_MemberDouble.Size = New System.Drawing.Size(99, 17)
        Me.RB_MemberDouble.TabIndex = 1
        Me.RB_MemberDouble.Text = "Double member"
        Me.RB_MemberDouble.UseVisualStyleBackColor = True
        '
        'RB_MemberSingle
        '
        Me.RB_MemberSingle.AutoSize = True
        Me.RB_MemberSingle.Checked = True
        Me.RB_MemberSingle.Location = New System.Drawing.Point(8, 16)
        Me.RB_MemberSingle.Name = "RB_MemberSingle"
        Me.RB_MemberSingle.Size = New System.Drawing.Size(94, 17)
        Me.RB_MemberSingle.TabIndex = 0
        Me.RB_MemberSingle.TabStop = True
        Me.RB_MemberSingle.Text = "Single member"
        Me.RB_MemberSingle.UseVisualStyleBackColor = True
        '
        'CBX_SectionsHSS
        '
        Me.CBX_SectionsHSS.FormattingEnabled = True
        Me.CBX_SectionsHSS.Location = New System.Drawing.Point(165, 101)
        Me.CBX_SectionsHSS.Name = "CBX_SectionsHSS"
        Me.CBX_SectionsHSS.Size = New System.Drawing.Size(254, 21)
        Me.CBX_SectionsHSS.TabIndex = 47
        Me.CBX_SectionsHSS.Text = "Enter Section"
        Me.CBX_SectionsHSS.Visible = False
        '
        'BTN_ApplySection
        '
        Me.BTN_ApplySection.Id = "994a2bf4-e246-4db0-9ab8-35b7a2e56c80"
        Me.BTN_ApplySection.Location = New System.Drawing.Point(438, 18)
        Me.BTN_ApplySection.Name = "BTN_ApplySection"
        Me.BTN_ApplySection.Size = New System.Drawing.Size(55, 52)
        Me.BTN_ApplySection.TabIndex = 45
        Me.BTN_ApplySection.Text = "Apply section properties"
        Me.BTN_ApplySection.WordWrap = True
        '
        'CHK_ModelAsElastic
        '
        Me.CHK_ModelAsElastic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ModelAsElastic.Location = New System.Drawing.Point(11, 162)
        Me.CHK_ModelAsElastic.Name = "CHK_ModelAsElastic"
        Me.CHK_ModelAsElastic.Size = New System.Drawing.Size(295, 40)
        Me.CHK_ModelAsElastic.TabIndex = 44
        Me.CHK_ModelAsElastic.Text = "Model strut section as non-yielding (in Paratie analysis)"
        Me.CHK_ModelAsElastic.UseVisualStyleBackColor = True
        '
        'RB_HollowSection
        '
        Me.RB_HollowSection.BackColor = System.Drawing.Color.Transparent
        Me.RB_HollowSection.Image = CType(resources.GetObject("RB_HollowSection.Image"), System.Drawing.Image)
        Me.RB_HollowSection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_HollowSection.Location = New System.Drawing.Point(11, 96)
        Me.RB_HollowSection.Name = "RB_HollowSection"
        Me.RB_HollowSection.Size = New System.Drawing.Size(144, 31)
        Me.RB_HollowSection.TabIndex = 46
        Me.RB_HollowSection.Text = "Use hollow sections"
        Me.RB_HollowSection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_HollowSection.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Controls.Add(Me.RB_IsCustom)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(712, 38)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name and material"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(718, 387)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Advanced"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Controls.Add(Me.CHK_FillWithConcrete)
        Me.GroupBox8.Controls.Add(Me.LAB_Fc1)
        Me.GroupBox8.Controls.Add(Me.TXT_Econc)
        Me.GroupBox8.Controls.Add(Me.CBX_Fc)
        Me.GroupBox8.Controls.Add(Me.Label19)
        Me.GroupBox8.Controls.Add(Me.LAB_Fc2)
        Me.GroupBox8.Controls.Add(Me.Label20)
        Me.GroupBox8.Controls.Add(Me.CBX_ConcMat)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(3, 97)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(712, 70)
        Me.GroupBox8.TabIndex = 46
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "6. Pile Settings (when section is used as a pile)"
        Me.GroupBox8.Visible = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.LAB_F1)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Controls.Add(Me.TXT_Fall)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.LAB_F2)
        Me.GroupBox7.Controls.Add(Me.TXT_Fmax)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(3, 50)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(712, 47)
        Me.GroupBox7.TabIndex = 45
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "5. Indicative Structural Capacity"
        Me.GroupBox7.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.BTN_FreeColor)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(712, 47)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4. Color"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(3, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(108, 413)
        Me.GroupBox9.TabIndex = 43
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Strut Sections"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST_Struts)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(102, 330)
        Me.Panel2.TabIndex = 6
        '
        'FRM_Struts
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(851, 465)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Struts"
        Me.ShowInTaskbar = False
        Me.Text = "Strut Sections"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GRB_KeepSame.ResumeLayout(False)
        Me.GRB_KeepSame.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.EfgGroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.PAN_DoubleMember.ResumeLayout(False)
        Me.PAN_DoubleMember.PerformLayout()
        Me.PAN_FlangeBrace.ResumeLayout(False)
        Me.PAN_FlangeBrace.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
