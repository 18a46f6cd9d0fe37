Namespace DEEPEX2014
Partial Class FRM_SoilNail
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CHK_IncludeShear = New Elegant.Ui.CheckBox()
        Me.CHK_External = New Elegant.Ui.CheckBox()
        Me.CHK_Active = New Elegant.Ui.CheckBox()
        Me.CHK_Permanent = New Elegant.Ui.CheckBox()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BTN_CalcPercentageLoss = New Elegant.Ui.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_capLoss = New System.Windows.Forms.TextBox()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_tLoss = New System.Windows.Forms.TextBox()
        Me.CHK_UsePercentageLoss = New System.Windows.Forms.CheckBox()
        Me.CHK_UseCapLoss = New Elegant.Ui.CheckBox()
        Me.RBTN_EditSection = New Elegant.Ui.Button()
        Me.CBX_Index = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.EfgGroupBox10 = New System.Windows.Forms.GroupBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BTN_EditPlateSection = New Elegant.Ui.Button()
        Me.CBX_Plate = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_AngleB = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GRB_5 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Angle = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GRB_3 = New System.Windows.Forms.GroupBox()
        Me.LAB_ConnectOptions = New System.Windows.Forms.Label()
        Me.CBX_Facings = New System.Windows.Forms.ComboBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.GRB_4 = New System.Windows.Forms.GroupBox()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Lfix = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_S = New System.Windows.Forms.TextBox()
        Me.TXT_Lfree = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox15 = New System.Windows.Forms.GroupBox()
        Me.GRB_PlateSTR = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_PunchingDepth = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.TXT_PunchBaseA = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_PunchPER = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_PunchFactored = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TXT_RatP = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LAB_F13 = New System.Windows.Forms.Label()
        Me.TXT_PlateSTR = New System.Windows.Forms.Label()
        Me.LAB_FS_STRused = New System.Windows.Forms.Label()
        Me.LAB_FS_STR = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.LAB_F5 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_PallSTR = New System.Windows.Forms.Label()
        Me.TXT_PultSTR = New System.Windows.Forms.Label()
        Me.LAB_F7 = New System.Windows.Forms.Label()
        Me.LAB_M3 = New System.Windows.Forms.Label()
        Me.LAB_M2 = New System.Windows.Forms.Label()
        Me.LAB_MxALL = New System.Windows.Forms.Label()
        Me.LAB_MxULT = New System.Windows.Forms.Label()
        Me.TXT_MxULT = New System.Windows.Forms.Label()
        Me.TXT_MxALL = New System.Windows.Forms.Label()
        Me.EfgGroupBox14 = New System.Windows.Forms.GroupBox()
        Me.GRB_Bearing = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.LAB_F14 = New System.Windows.Forms.Label()
        Me.TXT_PcapBearingGEO = New System.Windows.Forms.Label()
        Me.LAB_FSgeoUSED = New System.Windows.Forms.Label()
        Me.LAB_FSgeo = New System.Windows.Forms.Label()
        Me.TXT_PallGEO = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_F6 = New System.Windows.Forms.Label()
        Me.LAB_F4 = New System.Windows.Forms.Label()
        Me.TXT_PultGEO = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.EfgGroupBox13 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LAB_M14 = New System.Windows.Forms.Label()
        Me.TXT_MplateBending = New System.Windows.Forms.Label()
        Me.TXT_PlateMcap = New System.Windows.Forms.Label()
        Me.LAB_M13 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_StressSTRV = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_StressSTR = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_StressCheck = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.LAB_F3 = New System.Windows.Forms.Label()
        Me.TXT_Pall = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_Pult = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.EfgGroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TXT_PmaxMob = New System.Windows.Forms.Label()
        Me.LAB_F16 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TXT_Poface = New System.Windows.Forms.Label()
        Me.LAB_F15 = New System.Windows.Forms.Label()
        Me.LAB_F12 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TXT_RmaxGlobal = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_Rmax = New System.Windows.Forms.Label()
        Me.LAB_F11 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_FXmax = New System.Windows.Forms.Label()
        Me.LAB_F10 = New System.Windows.Forms.Label()
        Me.LAB_MUC1 = New System.Windows.Forms.Label()
        Me.LAB_M12 = New System.Windows.Forms.Label()
        Me.TXT_MuC = New System.Windows.Forms.Label()
        Me.LAB_M1 = New System.Windows.Forms.Label()
        Me.label121 = New System.Windows.Forms.Label()
        Me.TXT_Flat = New System.Windows.Forms.Label()
        Me.TXT_M = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_Paxial = New System.Windows.Forms.Label()
        Me.LAB_F9 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_FL2 = New System.Windows.Forms.Label()
        Me.LAB_FL1 = New System.Windows.Forms.Label()
        Me.TXT_PaxialLF = New System.Windows.Forms.Label()
        Me.TXT_FlatLF = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.LAB_EnvelopeNo = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.EfgGroupBox8.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.EfgGroupBox10.SuspendLayout()
        Me.EfgGroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GRB_5.SuspendLayout()
        Me.GRB_3.SuspendLayout()
        Me.GRB_4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.EfgGroupBox15.SuspendLayout()
        Me.GRB_PlateSTR.SuspendLayout()
        Me.EfgGroupBox14.SuspendLayout()
        Me.GRB_Bearing.SuspendLayout()
        Me.EfgGroupBox13.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.EfgGroupBox6.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(519, 525)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.EfgGroupBox8)
        Me.TabPage1.Controls.Add(Me.EfgGroupBox5)
        Me.TabPage1.Controls.Add(Me.EfgGroupBox10)
        Me.TabPage1.Controls.Add(Me.EfgGroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(511, 499)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.Controls.Add(Me.CHK_IncludeShear)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_External)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_Active)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_Permanent)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(3, 363)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(505, 73)
        Me.EfgGroupBox8.TabIndex = 6
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "3. Activate/Deactivate Support - Permanent or Temporary"
        '
        'CHK_IncludeShear
        '
        Me.CHK_IncludeShear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_IncludeShear.Id = "bf2ed174-efb7-4e1a-b1c4-4f350383a689"
        Me.CHK_IncludeShear.Location = New System.Drawing.Point(236, 38)
        Me.CHK_IncludeShear.Name = "CHK_IncludeShear"
        Me.CHK_IncludeShear.Size = New System.Drawing.Size(226, 20)
        Me.CHK_IncludeShear.TabIndex = 7
        Me.CHK_IncludeShear.Text = "Include shear for nails"
        '
        'CHK_External
        '
        Me.CHK_External.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_External.Id = "c0be1f4b-224e-499e-a367-e85bb7bc70bb"
        Me.CHK_External.Location = New System.Drawing.Point(6, 38)
        Me.CHK_External.Name = "CHK_External"
        Me.CHK_External.Size = New System.Drawing.Size(226, 20)
        Me.CHK_External.TabIndex = 6
        Me.CHK_External.Text = "Use external load analysis only"
        '
        'CHK_Active
        '
        Me.CHK_Active.Id = "2075d9ea-5969-4c0a-85b0-60c65ae8a37a"
        Me.CHK_Active.Location = New System.Drawing.Point(6, 11)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(173, 26)
        Me.CHK_Active.TabIndex = 5
        Me.CHK_Active.Text = "Activate support for this stage"
        '
        'CHK_Permanent
        '
        Me.CHK_Permanent.Id = "6de641a2-f1ab-4827-97c8-7c81f49fb168"
        Me.CHK_Permanent.Location = New System.Drawing.Point(236, 11)
        Me.CHK_Permanent.Name = "CHK_Permanent"
        Me.CHK_Permanent.Size = New System.Drawing.Size(226, 26)
        Me.CHK_Permanent.TabIndex = 4
        Me.CHK_Permanent.Text = "Support is permanent"
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.GroupBox3)
        Me.EfgGroupBox5.Controls.Add(Me.CHK_UseCapLoss)
        Me.EfgGroupBox5.Controls.Add(Me.RBTN_EditSection)
        Me.EfgGroupBox5.Controls.Add(Me.CBX_Index)
        Me.EfgGroupBox5.Controls.Add(Me.Label11)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(3, 240)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(505, 123)
        Me.EfgGroupBox5.TabIndex = 5
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "2. Support Type and Structural Section Used"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_CalcPercentageLoss)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TXT_capLoss)
        Me.GroupBox3.Controls.Add(Me.LAB_L7)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TXT_tLoss)
        Me.GroupBox3.Controls.Add(Me.CHK_UsePercentageLoss)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(3, 56)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(499, 64)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Structural capacity loss options"
        '
        'BTN_CalcPercentageLoss
        '
        Me.BTN_CalcPercentageLoss.Id = "1a3e4010-4d7c-48a3-b831-636e95d11c82"
        Me.BTN_CalcPercentageLoss.Location = New System.Drawing.Point(373, 40)
        Me.BTN_CalcPercentageLoss.Name = "BTN_CalcPercentageLoss"
        Me.BTN_CalcPercentageLoss.Size = New System.Drawing.Size(102, 19)
        Me.BTN_CalcPercentageLoss.TabIndex = 29
        Me.BTN_CalcPercentageLoss.Text = "= from tC"
        Me.BTN_CalcPercentageLoss.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(341, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 20)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "%"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(156, 39)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 20)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "capacity loss"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_capLoss
        '
        Me.TXT_capLoss.Enabled = False
        Me.TXT_capLoss.Location = New System.Drawing.Point(266, 39)
        Me.TXT_capLoss.Name = "TXT_capLoss"
        Me.TXT_capLoss.Size = New System.Drawing.Size(72, 20)
        Me.TXT_capLoss.TabIndex = 26
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(341, 16)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(45, 17)
        Me.LAB_L7.TabIndex = 25
        Me.LAB_L7.Text = "% Lfix"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(119, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(147, 20)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "thickness loss tC"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_tLoss
        '
        Me.TXT_tLoss.Location = New System.Drawing.Point(266, 13)
        Me.TXT_tLoss.Name = "TXT_tLoss"
        Me.TXT_tLoss.Size = New System.Drawing.Size(72, 20)
        Me.TXT_tLoss.TabIndex = 23
        '
        'CHK_UsePercentageLoss
        '
        Me.CHK_UsePercentageLoss.AutoSize = True
        Me.CHK_UsePercentageLoss.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_UsePercentageLoss.Location = New System.Drawing.Point(8, 41)
        Me.CHK_UsePercentageLoss.Name = "CHK_UsePercentageLoss"
        Me.CHK_UsePercentageLoss.Size = New System.Drawing.Size(142, 17)
        Me.CHK_UsePercentageLoss.TabIndex = 0
        Me.CHK_UsePercentageLoss.Text = "Use percentage loss"
        Me.CHK_UsePercentageLoss.UseVisualStyleBackColor = True
        '
        'CHK_UseCapLoss
        '
        Me.CHK_UseCapLoss.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_UseCapLoss.Id = "8708143f-22e7-48af-8d64-5233d6a86468"
        Me.CHK_UseCapLoss.Location = New System.Drawing.Point(7, 36)
        Me.CHK_UseCapLoss.Name = "CHK_UseCapLoss"
        Me.CHK_UseCapLoss.Size = New System.Drawing.Size(286, 20)
        Me.CHK_UseCapLoss.TabIndex = 19
        Me.CHK_UseCapLoss.Text = "Use capacity loss (corrosion etc)"
        '
        'RBTN_EditSection
        '
        Me.RBTN_EditSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RBTN_EditSection.Id = "b8db6c01-56d4-49f7-84e8-a8b1bee13f75"
        Me.RBTN_EditSection.Location = New System.Drawing.Point(293, 17)
        Me.RBTN_EditSection.Name = "RBTN_EditSection"
        Me.RBTN_EditSection.Size = New System.Drawing.Size(137, 19)
        Me.RBTN_EditSection.TabIndex = 18
        Me.RBTN_EditSection.Text = "Edit"
        '
        'CBX_Index
        '
        Me.CBX_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Index.Location = New System.Drawing.Point(128, 15)
        Me.CBX_Index.Name = "CBX_Index"
        Me.CBX_Index.Size = New System.Drawing.Size(155, 21)
        Me.CBX_Index.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(7, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 16)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Structural Section"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox10
        '
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestALL)
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestThisStage)
        Me.EfgGroupBox10.Controls.Add(Me.TXT_Pr1)
        Me.EfgGroupBox10.Controls.Add(Me.TXT_Pr2)
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestFromTo)
        Me.EfgGroupBox10.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.EfgGroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox10.Location = New System.Drawing.Point(3, 436)
        Me.EfgGroupBox10.Name = "EfgGroupBox10"
        Me.EfgGroupBox10.Size = New System.Drawing.Size(505, 60)
        Me.EfgGroupBox10.TabIndex = 8
        Me.EfgGroupBox10.TabStop = False
        Me.EfgGroupBox10.Text = "4 Apply settings to Stages"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Location = New System.Drawing.Point(376, 14)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(104, 22)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.Text = "All Stages"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Checked = True
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(6, 14)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(120, 22)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.TabStop = True
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Enabled = False
        Me.TXT_Pr1.Location = New System.Drawing.Point(86, 36)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Enabled = False
        Me.TXT_Pr2.Location = New System.Drawing.Point(158, 36)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        Me.TXT_Pr2.Text = "0"
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(6, 36)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 18)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.GroupBox5)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_5)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_3)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_4)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(3, 40)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(505, 200)
        Me.EfgGroupBox1.TabIndex = 2
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "1. Dimensions"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.BTN_EditPlateSection)
        Me.GroupBox5.Controls.Add(Me.CBX_Plate)
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.TXT_AngleB)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox5.Location = New System.Drawing.Point(3, 134)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(499, 63)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "1.4 Head Plates"
        '
        'BTN_EditPlateSection
        '
        Me.BTN_EditPlateSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_EditPlateSection.Id = "882d814e-2279-4dee-a81f-0e004e36758e"
        Me.BTN_EditPlateSection.Location = New System.Drawing.Point(290, 13)
        Me.BTN_EditPlateSection.Name = "BTN_EditPlateSection"
        Me.BTN_EditPlateSection.Size = New System.Drawing.Size(137, 19)
        Me.BTN_EditPlateSection.TabIndex = 37
        Me.BTN_EditPlateSection.Text = "Edit"
        '
        'CBX_Plate
        '
        Me.CBX_Plate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Plate.Location = New System.Drawing.Point(125, 11)
        Me.CBX_Plate.Name = "CBX_Plate"
        Me.CBX_Plate.Size = New System.Drawing.Size(155, 21)
        Me.CBX_Plate.TabIndex = 35
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(37, 11)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(82, 20)
        Me.Label37.TabIndex = 36
        Me.Label37.Text = "Plate Section"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(113, 37)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(137, 19)
        Me.Label28.TabIndex = 33
        Me.Label28.Text = "Cover plate angle"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(341, 40)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(46, 17)
        Me.Label24.TabIndex = 32
        Me.Label24.Text = "deg"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AngleB
        '
        Me.TXT_AngleB.Location = New System.Drawing.Point(266, 37)
        Me.TXT_AngleB.Name = "TXT_AngleB"
        Me.TXT_AngleB.Size = New System.Drawing.Size(72, 20)
        Me.TXT_AngleB.TabIndex = 31
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label26.Location = New System.Drawing.Point(233, 37)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(35, 20)
        Me.Label26.TabIndex = 34
        Me.Label26.Text = "b"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_5
        '
        Me.GRB_5.Controls.Add(Me.Label17)
        Me.GRB_5.Controls.Add(Me.TXT_Angle)
        Me.GRB_5.Controls.Add(Me.Label4)
        Me.GRB_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_5.Location = New System.Drawing.Point(3, 81)
        Me.GRB_5.Name = "GRB_5"
        Me.GRB_5.Size = New System.Drawing.Size(284, 49)
        Me.GRB_5.TabIndex = 4
        Me.GRB_5.TabStop = False
        Me.GRB_5.Text = "1.2 Angles"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(112, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(46, 17)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "deg"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Angle
        '
        Me.TXT_Angle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Angle.Location = New System.Drawing.Point(37, 19)
        Me.TXT_Angle.Name = "TXT_Angle"
        Me.TXT_Angle.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Angle.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.Location = New System.Drawing.Point(21, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "a"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_3
        '
        Me.GRB_3.Controls.Add(Me.LAB_ConnectOptions)
        Me.GRB_3.Controls.Add(Me.CBX_Facings)
        Me.GRB_3.Controls.Add(Me.LAB_L3)
        Me.GRB_3.Controls.Add(Me.LAB_L2)
        Me.GRB_3.Controls.Add(Me.Label2)
        Me.GRB_3.Controls.Add(Me.TXT_X)
        Me.GRB_3.Controls.Add(Me.Label1)
        Me.GRB_3.Controls.Add(Me.TXT_Z)
        Me.GRB_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_3.Location = New System.Drawing.Point(3, 16)
        Me.GRB_3.Name = "GRB_3"
        Me.GRB_3.Size = New System.Drawing.Size(284, 65)
        Me.GRB_3.TabIndex = 3
        Me.GRB_3.TabStop = False
        Me.GRB_3.Text = "1.1 Start coordinates"
        '
        'LAB_ConnectOptions
        '
        Me.LAB_ConnectOptions.Location = New System.Drawing.Point(163, 14)
        Me.LAB_ConnectOptions.Name = "LAB_ConnectOptions"
        Me.LAB_ConnectOptions.Size = New System.Drawing.Size(112, 26)
        Me.LAB_ConnectOptions.TabIndex = 25
        Me.LAB_ConnectOptions.Text = "Connection options (facing etc)"
        Me.LAB_ConnectOptions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CBX_Facings
        '
        Me.CBX_Facings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Facings.Location = New System.Drawing.Point(163, 43)
        Me.CBX_Facings.Name = "CBX_Facings"
        Me.CBX_Facings.Size = New System.Drawing.Size(113, 21)
        Me.CBX_Facings.TabIndex = 24
        Me.CBX_Facings.Visible = False
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(112, 43)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L3.TabIndex = 22
        Me.LAB_L3.Text = "% Lfix"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(112, 17)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L2.TabIndex = 21
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Z"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_X.Location = New System.Drawing.Point(37, 16)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(21, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Z.Location = New System.Drawing.Point(37, 40)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z.TabIndex = 2
        '
        'GRB_4
        '
        Me.GRB_4.Controls.Add(Me.LAB_L8)
        Me.GRB_4.Controls.Add(Me.LAB_L6)
        Me.GRB_4.Controls.Add(Me.LAB_L5)
        Me.GRB_4.Controls.Add(Me.Label3)
        Me.GRB_4.Controls.Add(Me.TXT_Lfix)
        Me.GRB_4.Controls.Add(Me.Label5)
        Me.GRB_4.Controls.Add(Me.TXT_S)
        Me.GRB_4.Controls.Add(Me.TXT_Lfree)
        Me.GRB_4.Controls.Add(Me.Label7)
        Me.GRB_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_4.Location = New System.Drawing.Point(287, 16)
        Me.GRB_4.Name = "GRB_4"
        Me.GRB_4.Size = New System.Drawing.Size(197, 114)
        Me.GRB_4.TabIndex = 5
        Me.GRB_4.TabStop = False
        Me.GRB_4.Text = "1.3 Lengths"
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(149, 81)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L8.TabIndex = 25
        Me.LAB_L8.Text = "% Lfix"
        Me.LAB_L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(146, 44)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(47, 15)
        Me.LAB_L6.TabIndex = 24
        Me.LAB_L6.Text = "% Lfix"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(146, 18)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L5.TabIndex = 23
        Me.LAB_L5.Text = "% Lfix"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 23)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Lfree"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lfix
        '
        Me.TXT_Lfix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Lfix.Location = New System.Drawing.Point(76, 42)
        Me.TXT_Lfix.Name = "TXT_Lfix"
        Me.TXT_Lfix.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lfix.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 25)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Lfix"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_S
        '
        Me.TXT_S.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_S.Location = New System.Drawing.Point(76, 79)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(67, 20)
        Me.TXT_S.TabIndex = 0
        '
        'TXT_Lfree
        '
        Me.TXT_Lfree.Location = New System.Drawing.Point(76, 15)
        Me.TXT_Lfree.Name = "TXT_Lfree"
        Me.TXT_Lfree.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lfree.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 77)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 29)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Horizontal Spacing"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(505, 37)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(499, 20)
        Me.TXT_Name.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.EfgGroupBox15)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox14)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox13)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox6)
        Me.TabPage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(511, 499)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "B. Results"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'EfgGroupBox15
        '
        Me.EfgGroupBox15.Controls.Add(Me.GRB_PlateSTR)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_FS_STRused)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_FS_STR)
        Me.EfgGroupBox15.Controls.Add(Me.Label29)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_F5)
        Me.EfgGroupBox15.Controls.Add(Me.Label25)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_PallSTR)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_PultSTR)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_F7)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_M3)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_M2)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_MxALL)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_MxULT)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_MxULT)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_MxALL)
        Me.EfgGroupBox15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox15.Location = New System.Drawing.Point(241, 265)
        Me.EfgGroupBox15.Name = "EfgGroupBox15"
        Me.EfgGroupBox15.Size = New System.Drawing.Size(270, 234)
        Me.EfgGroupBox15.TabIndex = 13
        Me.EfgGroupBox15.TabStop = False
        Me.EfgGroupBox15.Text = "3.2 Structural Capacity"
        '
        'GRB_PlateSTR
        '
        Me.GRB_PlateSTR.Controls.Add(Me.Label43)
        Me.GRB_PlateSTR.Controls.Add(Me.LAB_DX2)
        Me.GRB_PlateSTR.Controls.Add(Me.TXT_PunchingDepth)
        Me.GRB_PlateSTR.Controls.Add(Me.Label42)
        Me.GRB_PlateSTR.Controls.Add(Me.LAB_A1)
        Me.GRB_PlateSTR.Controls.Add(Me.TXT_PunchBaseA)
        Me.GRB_PlateSTR.Controls.Add(Me.Label41)
        Me.GRB_PlateSTR.Controls.Add(Me.LAB_DX1)
        Me.GRB_PlateSTR.Controls.Add(Me.TXT_PunchPER)
        Me.GRB_PlateSTR.Controls.Add(Me.Label39)
        Me.GRB_PlateSTR.Controls.Add(Me.Label40)
        Me.GRB_PlateSTR.Controls.Add(Me.TXT_PunchFactored)
        Me.GRB_PlateSTR.Controls.Add(Me.Label38)
        Me.GRB_PlateSTR.Controls.Add(Me.TXT_RatP)
        Me.GRB_PlateSTR.Controls.Add(Me.Label30)
        Me.GRB_PlateSTR.Controls.Add(Me.LAB_F13)
        Me.GRB_PlateSTR.Controls.Add(Me.TXT_PlateSTR)
        Me.GRB_PlateSTR.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_PlateSTR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_PlateSTR.Location = New System.Drawing.Point(3, 95)
        Me.GRB_PlateSTR.Name = "GRB_PlateSTR"
        Me.GRB_PlateSTR.Size = New System.Drawing.Size(264, 136)
        Me.GRB_PlateSTR.TabIndex = 39
        Me.GRB_PlateSTR.TabStop = False
        Me.GRB_PlateSTR.Text = "Plate strength (concrete punching)"
        Me.GRB_PlateSTR.Visible = False
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(13, 34)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(132, 19)
        Me.Label43.TabIndex = 34
        Me.Label43.Text = "Punching depth="
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_DX2.Location = New System.Drawing.Point(215, 37)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(34, 16)
        Me.LAB_DX2.TabIndex = 36
        Me.LAB_DX2.Text = "k"
        '
        'TXT_PunchingDepth
        '
        Me.TXT_PunchingDepth.Location = New System.Drawing.Point(155, 36)
        Me.TXT_PunchingDepth.Name = "TXT_PunchingDepth"
        Me.TXT_PunchingDepth.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PunchingDepth.TabIndex = 35
        Me.TXT_PunchingDepth.Text = "N/C"
        Me.TXT_PunchingDepth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(12, 50)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(132, 17)
        Me.Label42.TabIndex = 31
        Me.Label42.Text = "Base area="
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A1
        '
        Me.LAB_A1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_A1.Location = New System.Drawing.Point(215, 52)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(34, 16)
        Me.LAB_A1.TabIndex = 33
        Me.LAB_A1.Text = "k"
        '
        'TXT_PunchBaseA
        '
        Me.TXT_PunchBaseA.Location = New System.Drawing.Point(154, 52)
        Me.TXT_PunchBaseA.Name = "TXT_PunchBaseA"
        Me.TXT_PunchBaseA.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PunchBaseA.TabIndex = 32
        Me.TXT_PunchBaseA.Text = "N/C"
        Me.TXT_PunchBaseA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(13, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(132, 19)
        Me.Label41.TabIndex = 28
        Me.Label41.Text = "Punching perimeter="
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_DX1.Location = New System.Drawing.Point(215, 19)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(34, 16)
        Me.LAB_DX1.TabIndex = 30
        Me.LAB_DX1.Text = "k"
        '
        'TXT_PunchPER
        '
        Me.TXT_PunchPER.Location = New System.Drawing.Point(155, 18)
        Me.TXT_PunchPER.Name = "TXT_PunchPER"
        Me.TXT_PunchPER.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PunchPER.TabIndex = 29
        Me.TXT_PunchPER.Text = "N/C"
        Me.TXT_PunchPER.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(16, 85)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(132, 29)
        Me.Label39.TabIndex = 25
        Me.Label39.Text = "Factored required load Pdes="
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(218, 96)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(34, 16)
        Me.Label40.TabIndex = 27
        Me.Label40.Text = "k"
        '
        'TXT_PunchFactored
        '
        Me.TXT_PunchFactored.Location = New System.Drawing.Point(158, 94)
        Me.TXT_PunchFactored.Name = "TXT_PunchFactored"
        Me.TXT_PunchFactored.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PunchFactored.TabIndex = 26
        Me.TXT_PunchFactored.Text = "N/C"
        Me.TXT_PunchFactored.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(16, 117)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(132, 17)
        Me.Label38.TabIndex = 23
        Me.Label38.Text = "Ratio check="
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RatP
        '
        Me.TXT_RatP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_RatP.Location = New System.Drawing.Point(160, 118)
        Me.TXT_RatP.Name = "TXT_RatP"
        Me.TXT_RatP.Size = New System.Drawing.Size(56, 16)
        Me.TXT_RatP.TabIndex = 24
        Me.TXT_RatP.Text = "N/C"
        Me.TXT_RatP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(3, 67)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(145, 14)
        Me.Label30.TabIndex = 20
        Me.Label30.Text = "Ultimate capacity Pv="
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label30.Visible = False
        '
        'LAB_F13
        '
        Me.LAB_F13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F13.Location = New System.Drawing.Point(218, 70)
        Me.LAB_F13.Name = "LAB_F13"
        Me.LAB_F13.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F13.TabIndex = 22
        Me.LAB_F13.Text = "k"
        Me.LAB_F13.Visible = False
        '
        'TXT_PlateSTR
        '
        Me.TXT_PlateSTR.Location = New System.Drawing.Point(160, 69)
        Me.TXT_PlateSTR.Name = "TXT_PlateSTR"
        Me.TXT_PlateSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PlateSTR.TabIndex = 21
        Me.TXT_PlateSTR.Text = "N/C"
        Me.TXT_PlateSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_PlateSTR.Visible = False
        '
        'LAB_FS_STRused
        '
        Me.LAB_FS_STRused.Location = New System.Drawing.Point(181, 50)
        Me.LAB_FS_STRused.Name = "LAB_FS_STRused"
        Me.LAB_FS_STRused.Size = New System.Drawing.Size(56, 20)
        Me.LAB_FS_STRused.TabIndex = 38
        Me.LAB_FS_STRused.Text = "N/C"
        Me.LAB_FS_STRused.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FS_STRused.Visible = False
        '
        'LAB_FS_STR
        '
        Me.LAB_FS_STR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FS_STR.Location = New System.Drawing.Point(163, 17)
        Me.LAB_FS_STR.Name = "LAB_FS_STR"
        Me.LAB_FS_STR.Size = New System.Drawing.Size(74, 35)
        Me.LAB_FS_STR.TabIndex = 37
        Me.LAB_FS_STR.Text = "Used FS STR="
        Me.LAB_FS_STR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FS_STR.Visible = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(9, 15)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(69, 18)
        Me.Label29.TabIndex = 17
        Me.Label29.Text = "Pdesign="
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F5
        '
        Me.LAB_F5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F5.Location = New System.Drawing.Point(135, 16)
        Me.LAB_F5.Name = "LAB_F5"
        Me.LAB_F5.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F5.TabIndex = 19
        Me.LAB_F5.Text = "k"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 35)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(66, 17)
        Me.Label25.TabIndex = 21
        Me.Label25.Text = "Pult="
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PallSTR
        '
        Me.TXT_PallSTR.Location = New System.Drawing.Point(79, 15)
        Me.TXT_PallSTR.Name = "TXT_PallSTR"
        Me.TXT_PallSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallSTR.TabIndex = 18
        Me.TXT_PallSTR.Text = "N/C"
        Me.TXT_PallSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PultSTR
        '
        Me.TXT_PultSTR.Location = New System.Drawing.Point(78, 34)
        Me.TXT_PultSTR.Name = "TXT_PultSTR"
        Me.TXT_PultSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PultSTR.TabIndex = 22
        Me.TXT_PultSTR.Text = "N/C"
        Me.TXT_PultSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F7
        '
        Me.LAB_F7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F7.Location = New System.Drawing.Point(134, 36)
        Me.LAB_F7.Name = "LAB_F7"
        Me.LAB_F7.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F7.TabIndex = 23
        Me.LAB_F7.Text = "k"
        '
        'LAB_M3
        '
        Me.LAB_M3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M3.Location = New System.Drawing.Point(134, 72)
        Me.LAB_M3.Name = "LAB_M3"
        Me.LAB_M3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M3.TabIndex = 30
        Me.LAB_M3.Text = "k"
        Me.LAB_M3.Visible = False
        '
        'LAB_M2
        '
        Me.LAB_M2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M2.Location = New System.Drawing.Point(134, 55)
        Me.LAB_M2.Name = "LAB_M2"
        Me.LAB_M2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M2.TabIndex = 27
        Me.LAB_M2.Text = "k"
        Me.LAB_M2.Visible = False
        '
        'LAB_MxALL
        '
        Me.LAB_MxALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MxALL.Location = New System.Drawing.Point(9, 54)
        Me.LAB_MxALL.Name = "LAB_MxALL"
        Me.LAB_MxALL.Size = New System.Drawing.Size(69, 18)
        Me.LAB_MxALL.TabIndex = 25
        Me.LAB_MxALL.Text = "MxAll="
        Me.LAB_MxALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_MxALL.Visible = False
        '
        'LAB_MxULT
        '
        Me.LAB_MxULT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MxULT.Location = New System.Drawing.Point(9, 70)
        Me.LAB_MxULT.Name = "LAB_MxULT"
        Me.LAB_MxULT.Size = New System.Drawing.Size(69, 17)
        Me.LAB_MxULT.TabIndex = 28
        Me.LAB_MxULT.Text = "MxUlt="
        Me.LAB_MxULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_MxULT.Visible = False
        '
        'TXT_MxULT
        '
        Me.TXT_MxULT.Location = New System.Drawing.Point(78, 70)
        Me.TXT_MxULT.Name = "TXT_MxULT"
        Me.TXT_MxULT.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MxULT.TabIndex = 29
        Me.TXT_MxULT.Text = "N/C"
        Me.TXT_MxULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MxULT.Visible = False
        '
        'TXT_MxALL
        '
        Me.TXT_MxALL.Location = New System.Drawing.Point(78, 54)
        Me.TXT_MxALL.Name = "TXT_MxALL"
        Me.TXT_MxALL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MxALL.TabIndex = 26
        Me.TXT_MxALL.Text = "N/C"
        Me.TXT_MxALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MxALL.Visible = False
        '
        'EfgGroupBox14
        '
        Me.EfgGroupBox14.Controls.Add(Me.GRB_Bearing)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_FSgeoUSED)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_FSgeo)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_PallGEO)
        Me.EfgGroupBox14.Controls.Add(Me.Label18)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_F6)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_F4)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_PultGEO)
        Me.EfgGroupBox14.Controls.Add(Me.Label22)
        Me.EfgGroupBox14.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox14.Location = New System.Drawing.Point(0, 265)
        Me.EfgGroupBox14.Name = "EfgGroupBox14"
        Me.EfgGroupBox14.Size = New System.Drawing.Size(241, 234)
        Me.EfgGroupBox14.TabIndex = 12
        Me.EfgGroupBox14.TabStop = False
        Me.EfgGroupBox14.Text = "3.1 Geotechnical Capacity"
        '
        'GRB_Bearing
        '
        Me.GRB_Bearing.Controls.Add(Me.Label31)
        Me.GRB_Bearing.Controls.Add(Me.LAB_F14)
        Me.GRB_Bearing.Controls.Add(Me.TXT_PcapBearingGEO)
        Me.GRB_Bearing.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_Bearing.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Bearing.Location = New System.Drawing.Point(3, 95)
        Me.GRB_Bearing.Name = "GRB_Bearing"
        Me.GRB_Bearing.Size = New System.Drawing.Size(235, 136)
        Me.GRB_Bearing.TabIndex = 40
        Me.GRB_Bearing.TabStop = False
        Me.GRB_Bearing.Text = "Plate strength (GEO bearing)"
        Me.GRB_Bearing.Visible = False
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(60, 18)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(61, 16)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "Pb.geo="
        '
        'LAB_F14
        '
        Me.LAB_F14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F14.Location = New System.Drawing.Point(171, 18)
        Me.LAB_F14.Name = "LAB_F14"
        Me.LAB_F14.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F14.TabIndex = 22
        Me.LAB_F14.Text = "k"
        '
        'TXT_PcapBearingGEO
        '
        Me.TXT_PcapBearingGEO.Location = New System.Drawing.Point(113, 16)
        Me.TXT_PcapBearingGEO.Name = "TXT_PcapBearingGEO"
        Me.TXT_PcapBearingGEO.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PcapBearingGEO.TabIndex = 21
        Me.TXT_PcapBearingGEO.Text = "N/C"
        Me.TXT_PcapBearingGEO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FSgeoUSED
        '
        Me.LAB_FSgeoUSED.Location = New System.Drawing.Point(121, 62)
        Me.LAB_FSgeoUSED.Name = "LAB_FSgeoUSED"
        Me.LAB_FSgeoUSED.Size = New System.Drawing.Size(51, 26)
        Me.LAB_FSgeoUSED.TabIndex = 18
        Me.LAB_FSgeoUSED.Text = "N/C"
        Me.LAB_FSgeoUSED.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FSgeo
        '
        Me.LAB_FSgeo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FSgeo.Location = New System.Drawing.Point(0, 58)
        Me.LAB_FSgeo.Name = "LAB_FSgeo"
        Me.LAB_FSgeo.Size = New System.Drawing.Size(120, 34)
        Me.LAB_FSgeo.TabIndex = 17
        Me.LAB_FSgeo.Text = "Used FS Pullout="
        Me.LAB_FSgeo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PallGEO
        '
        Me.TXT_PallGEO.Location = New System.Drawing.Point(116, 16)
        Me.TXT_PallGEO.Name = "TXT_PallGEO"
        Me.TXT_PallGEO.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallGEO.TabIndex = 11
        Me.TXT_PallGEO.Text = "N/C"
        Me.TXT_PallGEO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(21, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(103, 20)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Pgeo.Design="
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F6
        '
        Me.LAB_F6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F6.Location = New System.Drawing.Point(180, 42)
        Me.LAB_F6.Name = "LAB_F6"
        Me.LAB_F6.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F6.TabIndex = 16
        Me.LAB_F6.Text = "k"
        '
        'LAB_F4
        '
        Me.LAB_F4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F4.Location = New System.Drawing.Point(180, 18)
        Me.LAB_F4.Name = "LAB_F4"
        Me.LAB_F4.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F4.TabIndex = 12
        Me.LAB_F4.Text = "k"
        '
        'TXT_PultGEO
        '
        Me.TXT_PultGEO.Location = New System.Drawing.Point(116, 40)
        Me.TXT_PultGEO.Name = "TXT_PultGEO"
        Me.TXT_PultGEO.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PultGEO.TabIndex = 15
        Me.TXT_PultGEO.Text = "N/C"
        Me.TXT_PultGEO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(8, 42)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(116, 16)
        Me.Label22.TabIndex = 14
        Me.Label22.Text = "Pgeo.ultimate="
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox13
        '
        Me.EfgGroupBox13.Controls.Add(Me.GroupBox4)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_StressSTRV)
        Me.EfgGroupBox13.Controls.Add(Me.Label21)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_StressSTR)
        Me.EfgGroupBox13.Controls.Add(Me.Label19)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_StressCheck)
        Me.EfgGroupBox13.Controls.Add(Me.Label12)
        Me.EfgGroupBox13.Controls.Add(Me.LAB_F2)
        Me.EfgGroupBox13.Controls.Add(Me.LAB_F3)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_Pall)
        Me.EfgGroupBox13.Controls.Add(Me.Label13)
        Me.EfgGroupBox13.Controls.Add(Me.Label32)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_Pult)
        Me.EfgGroupBox13.Controls.Add(Me.Label16)
        Me.EfgGroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox13.Location = New System.Drawing.Point(0, 125)
        Me.EfgGroupBox13.Name = "EfgGroupBox13"
        Me.EfgGroupBox13.Size = New System.Drawing.Size(511, 140)
        Me.EfgGroupBox13.TabIndex = 11
        Me.EfgGroupBox13.TabStop = False
        Me.EfgGroupBox13.Text = "2. Soil nail structural checks"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LAB_M14)
        Me.GroupBox4.Controls.Add(Me.TXT_MplateBending)
        Me.GroupBox4.Controls.Add(Me.TXT_PlateMcap)
        Me.GroupBox4.Controls.Add(Me.LAB_M13)
        Me.GroupBox4.Controls.Add(Me.Label36)
        Me.GroupBox4.Controls.Add(Me.Label33)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox4.Location = New System.Drawing.Point(310, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(198, 121)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "2.a Head plate checks"
        '
        'LAB_M14
        '
        Me.LAB_M14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M14.Location = New System.Drawing.Point(119, 95)
        Me.LAB_M14.Name = "LAB_M14"
        Me.LAB_M14.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M14.TabIndex = 28
        Me.LAB_M14.Text = "k"
        '
        'TXT_MplateBending
        '
        Me.TXT_MplateBending.Location = New System.Drawing.Point(32, 38)
        Me.TXT_MplateBending.Name = "TXT_MplateBending"
        Me.TXT_MplateBending.Size = New System.Drawing.Size(80, 18)
        Me.TXT_MplateBending.TabIndex = 24
        Me.TXT_MplateBending.Text = "N/C"
        Me.TXT_MplateBending.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PlateMcap
        '
        Me.TXT_PlateMcap.Location = New System.Drawing.Point(55, 93)
        Me.TXT_PlateMcap.Name = "TXT_PlateMcap"
        Me.TXT_PlateMcap.Size = New System.Drawing.Size(57, 17)
        Me.TXT_PlateMcap.TabIndex = 27
        Me.TXT_PlateMcap.Text = "N/C"
        Me.TXT_PlateMcap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M13
        '
        Me.LAB_M13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M13.Location = New System.Drawing.Point(119, 39)
        Me.LAB_M13.Name = "LAB_M13"
        Me.LAB_M13.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M13.TabIndex = 25
        Me.LAB_M13.Text = "k"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(9, 61)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(181, 27)
        Me.Label36.TabIndex = 26
        Me.Label36.Text = "Moment capacity Mres"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(11, 13)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(181, 22)
        Me.Label33.TabIndex = 23
        Me.Label33.Text = "Moment on plate M"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TXT_StressSTRV
        '
        Me.TXT_StressSTRV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_StressSTRV.Location = New System.Drawing.Point(202, 68)
        Me.TXT_StressSTRV.Name = "TXT_StressSTRV"
        Me.TXT_StressSTRV.Size = New System.Drawing.Size(80, 16)
        Me.TXT_StressSTRV.TabIndex = 31
        Me.TXT_StressSTRV.Text = "N/C"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(18, 67)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(182, 17)
        Me.Label21.TabIndex = 30
        Me.Label21.Text = "Shear Stress Check="
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StressSTR
        '
        Me.TXT_StressSTR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_StressSTR.Location = New System.Drawing.Point(202, 42)
        Me.TXT_StressSTR.Name = "TXT_StressSTR"
        Me.TXT_StressSTR.Size = New System.Drawing.Size(80, 16)
        Me.TXT_StressSTR.TabIndex = 29
        Me.TXT_StressSTR.Text = "N/C"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(18, 41)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(182, 17)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "Tension Stress Check="
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StressCheck
        '
        Me.TXT_StressCheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_StressCheck.Location = New System.Drawing.Point(202, 15)
        Me.TXT_StressCheck.Name = "TXT_StressCheck"
        Me.TXT_StressCheck.Size = New System.Drawing.Size(80, 16)
        Me.TXT_StressCheck.TabIndex = 27
        Me.TXT_StressCheck.Text = "N/C"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(62, 96)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(240, 16)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Calculated Axial Support Capacities"
        Me.Label12.Visible = False
        '
        'LAB_F2
        '
        Me.LAB_F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F2.Location = New System.Drawing.Point(118, 114)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F2.TabIndex = 9
        Me.LAB_F2.Text = "k"
        Me.LAB_F2.Visible = False
        '
        'LAB_F3
        '
        Me.LAB_F3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F3.Location = New System.Drawing.Point(278, 114)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F3.TabIndex = 26
        Me.LAB_F3.Text = "k"
        Me.LAB_F3.Visible = False
        '
        'TXT_Pall
        '
        Me.TXT_Pall.Location = New System.Drawing.Point(54, 112)
        Me.TXT_Pall.Name = "TXT_Pall"
        Me.TXT_Pall.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Pall.TabIndex = 8
        Me.TXT_Pall.Text = "N/C"
        Me.TXT_Pall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_Pall.Visible = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(32, 14)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(168, 17)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Critical Stress Check="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(182, 114)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(48, 16)
        Me.Label32.TabIndex = 24
        Me.Label32.Text = "Pult="
        Me.Label32.Visible = False
        '
        'TXT_Pult
        '
        Me.TXT_Pult.Location = New System.Drawing.Point(222, 112)
        Me.TXT_Pult.Name = "TXT_Pult"
        Me.TXT_Pult.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Pult.TabIndex = 25
        Me.TXT_Pult.Text = "N/C"
        Me.TXT_Pult.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_Pult.Visible = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 114)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(48, 16)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Pall="
        Me.Label16.Visible = False
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.Label47)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_PmaxMob)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F16)
        Me.EfgGroupBox6.Controls.Add(Me.Label44)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Poface)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F15)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F12)
        Me.EfgGroupBox6.Controls.Add(Me.Label23)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_RmaxGlobal)
        Me.EfgGroupBox6.Controls.Add(Me.Label27)
        Me.EfgGroupBox6.Controls.Add(Me.Label20)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Rmax)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F11)
        Me.EfgGroupBox6.Controls.Add(Me.Label14)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_FXmax)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F10)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_MUC1)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M12)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_MuC)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M1)
        Me.EfgGroupBox6.Controls.Add(Me.label121)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Flat)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_M)
        Me.EfgGroupBox6.Controls.Add(Me.Label9)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Paxial)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F9)
        Me.EfgGroupBox6.Controls.Add(Me.Label35)
        Me.EfgGroupBox6.Controls.Add(Me.Label34)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F1)
        Me.EfgGroupBox6.Controls.Add(Me.Label15)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_FL2)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_FL1)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_PaxialLF)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_FlatLF)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(511, 125)
        Me.EfgGroupBox6.TabIndex = 10
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "1. Support Reactions and Loads"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(267, 70)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(100, 16)
        Me.Label47.TabIndex = 55
        Me.Label47.Text = "Pmax.mob="
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PmaxMob
        '
        Me.TXT_PmaxMob.Location = New System.Drawing.Point(373, 70)
        Me.TXT_PmaxMob.Name = "TXT_PmaxMob"
        Me.TXT_PmaxMob.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PmaxMob.TabIndex = 56
        Me.TXT_PmaxMob.Text = "N/C"
        Me.TXT_PmaxMob.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F16
        '
        Me.LAB_F16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F16.Location = New System.Drawing.Point(437, 72)
        Me.LAB_F16.Name = "LAB_F16"
        Me.LAB_F16.Size = New System.Drawing.Size(42, 16)
        Me.LAB_F16.TabIndex = 57
        Me.LAB_F16.Text = "k"
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(29, 70)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(109, 16)
        Me.Label44.TabIndex = 52
        Me.Label44.Text = "Po.at face="
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Poface
        '
        Me.TXT_Poface.Location = New System.Drawing.Point(135, 70)
        Me.TXT_Poface.Name = "TXT_Poface"
        Me.TXT_Poface.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Poface.TabIndex = 53
        Me.TXT_Poface.Text = "N/C"
        Me.TXT_Poface.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F15
        '
        Me.LAB_F15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F15.Location = New System.Drawing.Point(199, 72)
        Me.LAB_F15.Name = "LAB_F15"
        Me.LAB_F15.Size = New System.Drawing.Size(42, 16)
        Me.LAB_F15.TabIndex = 54
        Me.LAB_F15.Text = "k"
        '
        'LAB_F12
        '
        Me.LAB_F12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F12.Location = New System.Drawing.Point(438, 106)
        Me.LAB_F12.Name = "LAB_F12"
        Me.LAB_F12.Size = New System.Drawing.Size(41, 16)
        Me.LAB_F12.TabIndex = 51
        Me.LAB_F12.Text = "k"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(158, 106)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(209, 16)
        Me.Label23.TabIndex = 48
        Me.Label23.Text = "Pmax.Global="
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RmaxGlobal
        '
        Me.TXT_RmaxGlobal.Location = New System.Drawing.Point(273, 106)
        Me.TXT_RmaxGlobal.Name = "TXT_RmaxGlobal"
        Me.TXT_RmaxGlobal.Size = New System.Drawing.Size(156, 16)
        Me.TXT_RmaxGlobal.TabIndex = 49
        Me.TXT_RmaxGlobal.Text = "N/C"
        Me.TXT_RmaxGlobal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(337, 108)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(141, 16)
        Me.Label27.TabIndex = 50
        Me.Label27.Text = "k"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(228, 88)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(139, 16)
        Me.Label20.TabIndex = 45
        Me.Label20.Text = "Pmax.All stages="
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rmax
        '
        Me.TXT_Rmax.Location = New System.Drawing.Point(373, 88)
        Me.TXT_Rmax.Name = "TXT_Rmax"
        Me.TXT_Rmax.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Rmax.TabIndex = 46
        Me.TXT_Rmax.Text = "N/C"
        Me.TXT_Rmax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F11
        '
        Me.LAB_F11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F11.Location = New System.Drawing.Point(437, 90)
        Me.LAB_F11.Name = "LAB_F11"
        Me.LAB_F11.Size = New System.Drawing.Size(41, 16)
        Me.LAB_F11.TabIndex = 47
        Me.LAB_F11.Text = "k"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(28, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(109, 16)
        Me.Label14.TabIndex = 42
        Me.Label14.Text = "Pmax.Stage="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FXmax
        '
        Me.TXT_FXmax.Location = New System.Drawing.Point(135, 88)
        Me.TXT_FXmax.Name = "TXT_FXmax"
        Me.TXT_FXmax.Size = New System.Drawing.Size(56, 16)
        Me.TXT_FXmax.TabIndex = 43
        Me.TXT_FXmax.Text = "N/C"
        Me.TXT_FXmax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F10
        '
        Me.LAB_F10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F10.Location = New System.Drawing.Point(199, 90)
        Me.LAB_F10.Name = "LAB_F10"
        Me.LAB_F10.Size = New System.Drawing.Size(42, 16)
        Me.LAB_F10.TabIndex = 44
        Me.LAB_F10.Text = "k"
        '
        'LAB_MUC1
        '
        Me.LAB_MUC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MUC1.Location = New System.Drawing.Point(235, 51)
        Me.LAB_MUC1.Name = "LAB_MUC1"
        Me.LAB_MUC1.Size = New System.Drawing.Size(37, 19)
        Me.LAB_MUC1.TabIndex = 41
        Me.LAB_MUC1.Text = "Mu ="
        Me.LAB_MUC1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_MUC1.Visible = False
        '
        'LAB_M12
        '
        Me.LAB_M12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M12.Location = New System.Drawing.Point(334, 53)
        Me.LAB_M12.Name = "LAB_M12"
        Me.LAB_M12.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M12.TabIndex = 40
        Me.LAB_M12.Text = "k-ft"
        Me.LAB_M12.Visible = False
        '
        'TXT_MuC
        '
        Me.TXT_MuC.Location = New System.Drawing.Point(271, 52)
        Me.TXT_MuC.Name = "TXT_MuC"
        Me.TXT_MuC.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MuC.TabIndex = 39
        Me.TXT_MuC.Text = "N/C"
        Me.TXT_MuC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MuC.Visible = False
        '
        'LAB_M1
        '
        Me.LAB_M1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M1.Location = New System.Drawing.Point(197, 53)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M1.TabIndex = 37
        Me.LAB_M1.Text = "k-ft"
        '
        'label121
        '
        Me.label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label121.Location = New System.Drawing.Point(87, 16)
        Me.label121.Name = "label121"
        Me.label121.Size = New System.Drawing.Size(57, 16)
        Me.label121.TabIndex = 0
        Me.label121.Text = "Paxial ="
        '
        'TXT_Flat
        '
        Me.TXT_Flat.Location = New System.Drawing.Point(135, 34)
        Me.TXT_Flat.Name = "TXT_Flat"
        Me.TXT_Flat.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Flat.TabIndex = 30
        Me.TXT_Flat.Text = "N/C"
        Me.TXT_Flat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_M
        '
        Me.TXT_M.Location = New System.Drawing.Point(134, 52)
        Me.TXT_M.Name = "TXT_M"
        Me.TXT_M.Size = New System.Drawing.Size(56, 16)
        Me.TXT_M.TabIndex = 36
        Me.TXT_M.Text = "N/C"
        Me.TXT_M.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(10, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(128, 19)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Shear force ="
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Paxial
        '
        Me.TXT_Paxial.Location = New System.Drawing.Point(135, 16)
        Me.TXT_Paxial.Name = "TXT_Paxial"
        Me.TXT_Paxial.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Paxial.TabIndex = 1
        Me.TXT_Paxial.Text = "N/C"
        Me.TXT_Paxial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F9
        '
        Me.LAB_F9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F9.Location = New System.Drawing.Point(197, 36)
        Me.LAB_F9.Name = "LAB_F9"
        Me.LAB_F9.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F9.TabIndex = 31
        Me.LAB_F9.Text = "k"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(8, 50)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(130, 19)
        Me.Label35.TabIndex = 35
        Me.Label35.Text = "Moment M ="
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(225, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(16, 16)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "="
        '
        'LAB_F1
        '
        Me.LAB_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F1.Location = New System.Drawing.Point(199, 16)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F1.TabIndex = 2
        Me.LAB_F1.Text = "k"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(223, 36)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "="
        '
        'LAB_FL2
        '
        Me.LAB_FL2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FL2.Location = New System.Drawing.Point(296, 36)
        Me.LAB_FL2.Name = "LAB_FL2"
        Me.LAB_FL2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_FL2.TabIndex = 34
        Me.LAB_FL2.Text = "klf"
        '
        'LAB_FL1
        '
        Me.LAB_FL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FL1.Location = New System.Drawing.Point(295, 16)
        Me.LAB_FL1.Name = "LAB_FL1"
        Me.LAB_FL1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_FL1.TabIndex = 4
        Me.LAB_FL1.Text = "klf"
        '
        'TXT_PaxialLF
        '
        Me.TXT_PaxialLF.Location = New System.Drawing.Point(239, 16)
        Me.TXT_PaxialLF.Name = "TXT_PaxialLF"
        Me.TXT_PaxialLF.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PaxialLF.TabIndex = 3
        Me.TXT_PaxialLF.Text = "N/C"
        Me.TXT_PaxialLF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FlatLF
        '
        Me.TXT_FlatLF.Location = New System.Drawing.Point(239, 34)
        Me.TXT_FlatLF.Name = "TXT_FlatLF"
        Me.TXT_FlatLF.Size = New System.Drawing.Size(56, 16)
        Me.TXT_FlatLF.TabIndex = 33
        Me.TXT_FlatLF.Text = "N/C"
        Me.TXT_FlatLF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(511, 499)
        Me.TabPage2.TabIndex = 5
        Me.TabPage2.Text = "C. Detailed results"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGR)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(505, 493)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "4. Results for all stages"
        '
        'DGR
        '
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(499, 474)
        Me.DGR.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.CorrelationValuePicker1)
        Me.TabPage5.Controls.Add(Me.LAB_EnvelopeNo)
        Me.TabPage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(511, 499)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "C. Envelope"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'LAB_EnvelopeNo
        '
        Me.LAB_EnvelopeNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.LAB_EnvelopeNo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_EnvelopeNo.Location = New System.Drawing.Point(3, 3)
        Me.LAB_EnvelopeNo.Name = "LAB_EnvelopeNo"
        Me.LAB_EnvelopeNo.Size = New System.Drawing.Size(505, 13)
        Me.LAB_EnvelopeNo.TabIndex = 3
        Me.LAB_EnvelopeNo.Text = "These values are plotted when the slope stability analysis is completed."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 525)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(519, 32)
        Me.Panel1.TabIndex = 2
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "40b42ea9-d81d-445e-ae03-6a39aede1c90"
        Me.BTNOk.Location = New System.Drawing.Point(350, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 41
        Me.BTNOk.Text = "OK"
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Id = "0aa8d6af-9dfd-4826-8b0e-4de90afec799"
        Me.Panel6.Location = New System.Drawing.Point(425, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "e82d50d8-4a91-44a6-a21c-85944196f4aa"
        Me.BTNCancel.Location = New System.Drawing.Point(444, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 42
        Me.BTNCancel.Text = "Cancel"
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = False
        Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CorrelationValuePicker1.Enabled = False
        Me.CorrelationValuePicker1.GraphTitle = "Axial capacity and shear along soil nail"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(3, 16)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(505, 480)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 2
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Position along nail"
        Me.CorrelationValuePicker1.YAxisTitle = "Axial - shear forces"
        '
        'FRM_SoilNail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 557)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilNail"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit soil nail"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.EfgGroupBox10.ResumeLayout(False)
        Me.EfgGroupBox10.PerformLayout()
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GRB_5.ResumeLayout(False)
        Me.GRB_5.PerformLayout()
        Me.GRB_3.ResumeLayout(False)
        Me.GRB_3.PerformLayout()
        Me.GRB_4.ResumeLayout(False)
        Me.GRB_4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.EfgGroupBox15.ResumeLayout(False)
        Me.GRB_PlateSTR.ResumeLayout(False)
        Me.EfgGroupBox14.ResumeLayout(False)
        Me.GRB_Bearing.ResumeLayout(False)
        Me.EfgGroupBox13.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.EfgGroupBox6.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
End Namespace
