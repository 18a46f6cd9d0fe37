Namespace DEEPEX2014
Partial Class FRM_Soil_Reinforcement
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TXT_StressSTR = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.TXT_StressCheck = New System.Windows.Forms.Label
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner
        Me.Label12 = New System.Windows.Forms.Label
        Me.LAB_F2 = New System.Windows.Forms.Label
        Me.LAB_F3 = New System.Windows.Forms.Label
        Me.LAB_F12 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.TXT_Pall = New System.Windows.Forms.Label
        Me.EfgGroupBox13 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.TXT_Pult = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.LAB_FS_STRused = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TXT_PallGEO = New System.Windows.Forms.Label
        Me.LAB_FS_STR = New System.Windows.Forms.Label
        Me.LAB_FSgeoUSED = New System.Windows.Forms.Label
        Me.EfgGroupBox6 = New System.Windows.Forms.GroupBox
        Me.TXT_RmaxGlobal = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.TXT_Rmax = New System.Windows.Forms.Label
        Me.LAB_F11 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.TXT_FXmax = New System.Windows.Forms.Label
        Me.LAB_F10 = New System.Windows.Forms.Label
        Me.label121 = New System.Windows.Forms.Label
        Me.TXT_Paxial = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.LAB_F1 = New System.Windows.Forms.Label
        Me.LAB_FL1 = New System.Windows.Forms.Label
        Me.TXT_PaxialLF = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.LAB_FSgeo = New System.Windows.Forms.Label
        Me.LAB_F5 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.LAB_F7 = New System.Windows.Forms.Label
        Me.LAB_F6 = New System.Windows.Forms.Label
        Me.TXT_PultSTR = New System.Windows.Forms.Label
        Me.TXT_PallSTR = New System.Windows.Forms.Label
        Me.LAB_F4 = New System.Windows.Forms.Label
        Me.TXT_PultGEO = New System.Windows.Forms.Label
        Me.DGR = New System.Windows.Forms.DataGridView
        Me.Panel6 = New Elegant.Ui.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Cbx_Fstar = New System.Windows.Forms.CheckBox
        Me.Cbx_PulloutStress = New System.Windows.Forms.CheckBox
        Me.Cbx_VeffStress = New System.Windows.Forms.CheckBox
        Me.Cbx_PulloutResistance = New System.Windows.Forms.CheckBox
        Me.LAB_EnvelopeNo = New System.Windows.Forms.Label
        Me.BTNOk = New Elegant.Ui.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BTNCancel = New Elegant.Ui.Button
        Me.EfgGroupBox14 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TXT_capLoss = New System.Windows.Forms.TextBox
        Me.CBX_Index = New System.Windows.Forms.ComboBox
        Me.EfgGroupBox10 = New System.Windows.Forms.GroupBox
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox
        Me.GRB_5 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.TXT_Angle = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.GRB_3 = New System.Windows.Forms.GroupBox
        Me.LAB_L3 = New System.Windows.Forms.Label
        Me.LAB_L2 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TXT_X = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TXT_Z = New System.Windows.Forms.TextBox
        Me.GRB_4 = New System.Windows.Forms.GroupBox
        Me.LAB_L8 = New System.Windows.Forms.Label
        Me.LAB_L6 = New System.Windows.Forms.Label
        Me.LAB_L5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TXT_Lfix = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TXT_S = New System.Windows.Forms.TextBox
        Me.TXT_Lfree = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.RBTN_EditSection = New Elegant.Ui.Button
        Me.CHK_UseCapLoss = New Elegant.Ui.CheckBox
        Me.EfgGroupBox8 = New System.Windows.Forms.GroupBox
        Me.CHK_Active = New Elegant.Ui.CheckBox
        Me.CHK_Permanent = New Elegant.Ui.CheckBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox
        Me.LAB_F21 = New System.Windows.Forms.Label
        Me.TXT_FacingStrength = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.CHB_IsContinuous = New Elegant.Ui.CheckBox
        Me.PAN_WIDTH = New System.Windows.Forms.Panel
        Me.LAB_b_Geo = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TXT_b_Geo = New System.Windows.Forms.TextBox
        Me.CBX_Type = New System.Windows.Forms.ComboBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Txt_RF_D = New System.Windows.Forms.TextBox
        Me.Txt_RF_C = New System.Windows.Forms.TextBox
        Me.Txt_RF_I = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TXT_Name = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.EfgGroupBox15 = New System.Windows.Forms.GroupBox
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.EfgGroupBox13.SuspendLayout()
        Me.EfgGroupBox6.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.EfgGroupBox14.SuspendLayout()
        Me.EfgGroupBox10.SuspendLayout()
        Me.EfgGroupBox1.SuspendLayout()
        Me.GRB_5.SuspendLayout()
        Me.GRB_3.SuspendLayout()
        Me.GRB_4.SuspendLayout()
        Me.EfgGroupBox8.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        Me.PAN_WIDTH.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.EfgGroupBox15.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TXT_StressSTR
        '
        Me.TXT_StressSTR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_StressSTR.Location = New System.Drawing.Point(202, 47)
        Me.TXT_StressSTR.Name = "TXT_StressSTR"
        Me.TXT_StressSTR.Size = New System.Drawing.Size(80, 16)
        Me.TXT_StressSTR.TabIndex = 29
        Me.TXT_StressSTR.Text = "N/C"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(18, 46)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(182, 17)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "Tension Stress Check="
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StressCheck
        '
        Me.TXT_StressCheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_StressCheck.Location = New System.Drawing.Point(202, 20)
        Me.TXT_StressCheck.Name = "TXT_StressCheck"
        Me.TXT_StressCheck.Size = New System.Drawing.Size(80, 16)
        Me.TXT_StressCheck.TabIndex = 27
        Me.TXT_StressCheck.Text = "N/C"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(62, 96)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(240, 16)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Calculated Axial Support Capacities"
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
        '
        'LAB_F12
        '
        Me.LAB_F12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F12.Location = New System.Drawing.Point(438, 74)
        Me.LAB_F12.Name = "LAB_F12"
        Me.LAB_F12.Size = New System.Drawing.Size(41, 16)
        Me.LAB_F12.TabIndex = 51
        Me.LAB_F12.Text = "k"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(158, 76)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(209, 16)
        Me.Label23.TabIndex = 48
        Me.Label23.Text = "Pmax.Global="
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'EfgGroupBox13
        '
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
        Me.EfgGroupBox13.Location = New System.Drawing.Point(0, 113)
        Me.EfgGroupBox13.Name = "EfgGroupBox13"
        Me.EfgGroupBox13.Size = New System.Drawing.Size(503, 146)
        Me.EfgGroupBox13.TabIndex = 11
        Me.EfgGroupBox13.TabStop = False
        Me.EfgGroupBox13.Text = "2. Soil nail structural checks"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(32, 19)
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
        '
        'TXT_Pult
        '
        Me.TXT_Pult.Location = New System.Drawing.Point(222, 112)
        Me.TXT_Pult.Name = "TXT_Pult"
        Me.TXT_Pult.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Pult.TabIndex = 25
        Me.TXT_Pult.Text = "N/C"
        Me.TXT_Pult.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'LAB_FS_STRused
        '
        Me.LAB_FS_STRused.Location = New System.Drawing.Point(177, 97)
        Me.LAB_FS_STRused.Name = "LAB_FS_STRused"
        Me.LAB_FS_STRused.Size = New System.Drawing.Size(56, 20)
        Me.LAB_FS_STRused.TabIndex = 38
        Me.LAB_FS_STRused.Text = "N/C"
        Me.LAB_FS_STRused.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FS_STRused.Visible = False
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
        'TXT_PallGEO
        '
        Me.TXT_PallGEO.Location = New System.Drawing.Point(116, 16)
        Me.TXT_PallGEO.Name = "TXT_PallGEO"
        Me.TXT_PallGEO.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallGEO.TabIndex = 11
        Me.TXT_PallGEO.Text = "N/C"
        Me.TXT_PallGEO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FS_STR
        '
        Me.LAB_FS_STR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FS_STR.Location = New System.Drawing.Point(159, 64)
        Me.LAB_FS_STR.Name = "LAB_FS_STR"
        Me.LAB_FS_STR.Size = New System.Drawing.Size(74, 35)
        Me.LAB_FS_STR.TabIndex = 37
        Me.LAB_FS_STR.Text = "Used FS STR="
        Me.LAB_FS_STR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FS_STR.Visible = False
        '
        'LAB_FSgeoUSED
        '
        Me.LAB_FSgeoUSED.Location = New System.Drawing.Point(121, 69)
        Me.LAB_FSgeoUSED.Name = "LAB_FSgeoUSED"
        Me.LAB_FSgeoUSED.Size = New System.Drawing.Size(51, 26)
        Me.LAB_FSgeoUSED.TabIndex = 18
        Me.LAB_FSgeoUSED.Text = "N/C"
        Me.LAB_FSgeoUSED.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F12)
        Me.EfgGroupBox6.Controls.Add(Me.Label23)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_RmaxGlobal)
        Me.EfgGroupBox6.Controls.Add(Me.Label20)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Rmax)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F11)
        Me.EfgGroupBox6.Controls.Add(Me.Label14)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_FXmax)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F10)
        Me.EfgGroupBox6.Controls.Add(Me.label121)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Paxial)
        Me.EfgGroupBox6.Controls.Add(Me.Label34)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F1)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_FL1)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_PaxialLF)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(503, 113)
        Me.EfgGroupBox6.TabIndex = 10
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "1. Support Reactions and Loads"
        '
        'TXT_RmaxGlobal
        '
        Me.TXT_RmaxGlobal.Location = New System.Drawing.Point(273, 74)
        Me.TXT_RmaxGlobal.Name = "TXT_RmaxGlobal"
        Me.TXT_RmaxGlobal.Size = New System.Drawing.Size(156, 16)
        Me.TXT_RmaxGlobal.TabIndex = 49
        Me.TXT_RmaxGlobal.Text = "N/C"
        Me.TXT_RmaxGlobal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(228, 56)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(139, 16)
        Me.Label20.TabIndex = 45
        Me.Label20.Text = "Pmax.All stages="
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rmax
        '
        Me.TXT_Rmax.Location = New System.Drawing.Point(373, 56)
        Me.TXT_Rmax.Name = "TXT_Rmax"
        Me.TXT_Rmax.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Rmax.TabIndex = 46
        Me.TXT_Rmax.Text = "N/C"
        Me.TXT_Rmax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F11
        '
        Me.LAB_F11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F11.Location = New System.Drawing.Point(437, 58)
        Me.LAB_F11.Name = "LAB_F11"
        Me.LAB_F11.Size = New System.Drawing.Size(41, 16)
        Me.LAB_F11.TabIndex = 47
        Me.LAB_F11.Text = "k"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(35, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(109, 16)
        Me.Label14.TabIndex = 42
        Me.Label14.Text = "Pmax.Stage="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FXmax
        '
        Me.TXT_FXmax.Location = New System.Drawing.Point(135, 56)
        Me.TXT_FXmax.Name = "TXT_FXmax"
        Me.TXT_FXmax.Size = New System.Drawing.Size(56, 16)
        Me.TXT_FXmax.TabIndex = 43
        Me.TXT_FXmax.Text = "N/C"
        Me.TXT_FXmax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F10
        '
        Me.LAB_F10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F10.Location = New System.Drawing.Point(199, 58)
        Me.LAB_F10.Name = "LAB_F10"
        Me.LAB_F10.Size = New System.Drawing.Size(42, 16)
        Me.LAB_F10.TabIndex = 44
        Me.LAB_F10.Text = "k"
        '
        'label121
        '
        Me.label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label121.Location = New System.Drawing.Point(87, 31)
        Me.label121.Name = "label121"
        Me.label121.Size = New System.Drawing.Size(57, 16)
        Me.label121.TabIndex = 0
        Me.label121.Text = "Paxial ="
        '
        'TXT_Paxial
        '
        Me.TXT_Paxial.Location = New System.Drawing.Point(135, 31)
        Me.TXT_Paxial.Name = "TXT_Paxial"
        Me.TXT_Paxial.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Paxial.TabIndex = 1
        Me.TXT_Paxial.Text = "N/C"
        Me.TXT_Paxial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(225, 31)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(16, 16)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "="
        '
        'LAB_F1
        '
        Me.LAB_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F1.Location = New System.Drawing.Point(199, 31)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F1.TabIndex = 2
        Me.LAB_F1.Text = "k"
        '
        'LAB_FL1
        '
        Me.LAB_FL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FL1.Location = New System.Drawing.Point(295, 31)
        Me.LAB_FL1.Name = "LAB_FL1"
        Me.LAB_FL1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_FL1.TabIndex = 4
        Me.LAB_FL1.Text = "klf"
        '
        'TXT_PaxialLF
        '
        Me.TXT_PaxialLF.Location = New System.Drawing.Point(239, 31)
        Me.TXT_PaxialLF.Name = "TXT_PaxialLF"
        Me.TXT_PaxialLF.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PaxialLF.TabIndex = 3
        Me.TXT_PaxialLF.Text = "N/C"
        Me.TXT_PaxialLF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(16, 99)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(48, 16)
        Me.Label29.TabIndex = 17
        Me.Label29.Text = "Pall="
        Me.Label29.Visible = False
        '
        'LAB_FSgeo
        '
        Me.LAB_FSgeo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FSgeo.Location = New System.Drawing.Point(0, 65)
        Me.LAB_FSgeo.Name = "LAB_FSgeo"
        Me.LAB_FSgeo.Size = New System.Drawing.Size(120, 34)
        Me.LAB_FSgeo.TabIndex = 17
        Me.LAB_FSgeo.Text = "Used FS Pullout="
        Me.LAB_FSgeo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F5
        '
        Me.LAB_F5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F5.Location = New System.Drawing.Point(112, 98)
        Me.LAB_F5.Name = "LAB_F5"
        Me.LAB_F5.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F5.TabIndex = 19
        Me.LAB_F5.Text = "k"
        Me.LAB_F5.Visible = False
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(21, 30)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(48, 16)
        Me.Label25.TabIndex = 21
        Me.Label25.Text = "Pult="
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
        'LAB_F7
        '
        Me.LAB_F7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F7.Location = New System.Drawing.Point(117, 31)
        Me.LAB_F7.Name = "LAB_F7"
        Me.LAB_F7.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F7.TabIndex = 23
        Me.LAB_F7.Text = "k"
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
        'TXT_PultSTR
        '
        Me.TXT_PultSTR.Location = New System.Drawing.Point(61, 29)
        Me.TXT_PultSTR.Name = "TXT_PultSTR"
        Me.TXT_PultSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PultSTR.TabIndex = 22
        Me.TXT_PultSTR.Text = "N/C"
        Me.TXT_PultSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PallSTR
        '
        Me.TXT_PallSTR.Location = New System.Drawing.Point(56, 97)
        Me.TXT_PallSTR.Name = "TXT_PallSTR"
        Me.TXT_PallSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallSTR.TabIndex = 18
        Me.TXT_PallSTR.Text = "N/C"
        Me.TXT_PallSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_PallSTR.Visible = False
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
        'DGR
        '
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(491, 544)
        Me.DGR.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(425, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGR)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(497, 563)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "4. Results for all stages"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(503, 569)
        Me.TabPage2.TabIndex = 5
        Me.TabPage2.Text = "C. Detailed results"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.Panel3)
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.Controls.Add(Me.LAB_EnvelopeNo)
        Me.TabPage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(13, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(503, 569)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "C. Envelope"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CorrelationValuePicker1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(497, 498)
        Me.Panel3.TabIndex = 5
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = False
        Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CorrelationValuePicker1.Enabled = False
        Me.CorrelationValuePicker1.GraphTitle = "Results on soil reinforcement"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(497, 498)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 2
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Position along soil reinforcement"
        Me.CorrelationValuePicker1.YAxisTitle = "Parameters along soil reinforcement calculations"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Cbx_Fstar)
        Me.GroupBox4.Controls.Add(Me.Cbx_PulloutStress)
        Me.GroupBox4.Controls.Add(Me.Cbx_VeffStress)
        Me.GroupBox4.Controls.Add(Me.Cbx_PulloutResistance)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox4.Location = New System.Drawing.Point(3, 514)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(497, 52)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select graphs to include"
        '
        'Cbx_Fstar
        '
        Me.Cbx_Fstar.AutoSize = True
        Me.Cbx_Fstar.Location = New System.Drawing.Point(264, 32)
        Me.Cbx_Fstar.Name = "Cbx_Fstar"
        Me.Cbx_Fstar.Size = New System.Drawing.Size(160, 17)
        Me.Cbx_Fstar.TabIndex = 3
        Me.Cbx_Fstar.Text = "Pullout Resistance Factor F*"
        Me.Cbx_Fstar.UseVisualStyleBackColor = True
        '
        'Cbx_PulloutStress
        '
        Me.Cbx_PulloutStress.AutoSize = True
        Me.Cbx_PulloutStress.Location = New System.Drawing.Point(264, 16)
        Me.Cbx_PulloutStress.Name = "Cbx_PulloutStress"
        Me.Cbx_PulloutStress.Size = New System.Drawing.Size(90, 17)
        Me.Cbx_PulloutStress.TabIndex = 2
        Me.Cbx_PulloutStress.Text = "Pullout Stress"
        Me.Cbx_PulloutStress.UseVisualStyleBackColor = True
        '
        'Cbx_VeffStress
        '
        Me.Cbx_VeffStress.AutoSize = True
        Me.Cbx_VeffStress.Location = New System.Drawing.Point(90, 32)
        Me.Cbx_VeffStress.Name = "Cbx_VeffStress"
        Me.Cbx_VeffStress.Size = New System.Drawing.Size(138, 17)
        Me.Cbx_VeffStress.TabIndex = 1
        Me.Cbx_VeffStress.Text = "Vertical Effective Stress"
        Me.Cbx_VeffStress.UseVisualStyleBackColor = True
        '
        'Cbx_PulloutResistance
        '
        Me.Cbx_PulloutResistance.AutoSize = True
        Me.Cbx_PulloutResistance.Location = New System.Drawing.Point(90, 16)
        Me.Cbx_PulloutResistance.Name = "Cbx_PulloutResistance"
        Me.Cbx_PulloutResistance.Size = New System.Drawing.Size(114, 17)
        Me.Cbx_PulloutResistance.TabIndex = 0
        Me.Cbx_PulloutResistance.Text = "Pullout Resistance"
        Me.Cbx_PulloutResistance.UseVisualStyleBackColor = True
        '
        'LAB_EnvelopeNo
        '
        Me.LAB_EnvelopeNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.LAB_EnvelopeNo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_EnvelopeNo.Location = New System.Drawing.Point(3, 3)
        Me.LAB_EnvelopeNo.Name = "LAB_EnvelopeNo"
        Me.LAB_EnvelopeNo.Size = New System.Drawing.Size(497, 13)
        Me.LAB_EnvelopeNo.TabIndex = 3
        Me.LAB_EnvelopeNo.Text = "These values are plotted when the slope stability analysis is completed."
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "e774b736-b409-4e4b-b03c-db5354ce6ec8"
        Me.BTNOk.Location = New System.Drawing.Point(350, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 41
        Me.BTNOk.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 603)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(519, 32)
        Me.Panel1.TabIndex = 4
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "d716c2f0-4305-4727-aa31-1b4f4f8369e1"
        Me.BTNCancel.Location = New System.Drawing.Point(444, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 42
        Me.BTNCancel.Text = "Cancel"
        '
        'EfgGroupBox14
        '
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
        Me.EfgGroupBox14.Location = New System.Drawing.Point(0, 259)
        Me.EfgGroupBox14.Name = "EfgGroupBox14"
        Me.EfgGroupBox14.Size = New System.Drawing.Size(241, 310)
        Me.EfgGroupBox14.TabIndex = 12
        Me.EfgGroupBox14.TabStop = False
        Me.EfgGroupBox14.Text = "3.1 Geotechnical Capacity"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(415, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 24)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "%"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(230, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 24)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "capacity loss"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_capLoss
        '
        Me.TXT_capLoss.Enabled = False
        Me.TXT_capLoss.Location = New System.Drawing.Point(340, 18)
        Me.TXT_capLoss.Name = "TXT_capLoss"
        Me.TXT_capLoss.Size = New System.Drawing.Size(72, 20)
        Me.TXT_capLoss.TabIndex = 26
        '
        'CBX_Index
        '
        Me.CBX_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Index.Location = New System.Drawing.Point(128, 49)
        Me.CBX_Index.Name = "CBX_Index"
        Me.CBX_Index.Size = New System.Drawing.Size(155, 21)
        Me.CBX_Index.TabIndex = 0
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
        Me.EfgGroupBox10.Location = New System.Drawing.Point(3, 487)
        Me.EfgGroupBox10.Name = "EfgGroupBox10"
        Me.EfgGroupBox10.Size = New System.Drawing.Size(505, 87)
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
        Me.TXT_Pr1.Location = New System.Drawing.Point(86, 36)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'TXT_Pr2
        '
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
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(7, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 16)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Structural Section"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.GRB_5)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_3)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_4)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(3, 40)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(505, 150)
        Me.EfgGroupBox1.TabIndex = 2
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "1. Dimensions"
        '
        'GRB_5
        '
        Me.GRB_5.Controls.Add(Me.Label17)
        Me.GRB_5.Controls.Add(Me.TXT_Angle)
        Me.GRB_5.Controls.Add(Me.Label4)
        Me.GRB_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_5.Location = New System.Drawing.Point(3, 81)
        Me.GRB_5.Name = "GRB_5"
        Me.GRB_5.Size = New System.Drawing.Size(302, 66)
        Me.GRB_5.TabIndex = 4
        Me.GRB_5.TabStop = False
        Me.GRB_5.Text = "1.2 Angle"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(111, 31)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(46, 17)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "deg"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Angle
        '
        Me.TXT_Angle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Angle.Location = New System.Drawing.Point(36, 28)
        Me.TXT_Angle.Name = "TXT_Angle"
        Me.TXT_Angle.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Angle.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.Location = New System.Drawing.Point(20, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "a"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_3
        '
        Me.GRB_3.Controls.Add(Me.LAB_L3)
        Me.GRB_3.Controls.Add(Me.LAB_L2)
        Me.GRB_3.Controls.Add(Me.Label2)
        Me.GRB_3.Controls.Add(Me.TXT_X)
        Me.GRB_3.Controls.Add(Me.Label1)
        Me.GRB_3.Controls.Add(Me.TXT_Z)
        Me.GRB_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_3.Location = New System.Drawing.Point(3, 16)
        Me.GRB_3.Name = "GRB_3"
        Me.GRB_3.Size = New System.Drawing.Size(302, 65)
        Me.GRB_3.TabIndex = 3
        Me.GRB_3.TabStop = False
        Me.GRB_3.Text = "1.1 Start coordinates"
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
        Me.GRB_4.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_4.Location = New System.Drawing.Point(305, 16)
        Me.GRB_4.Name = "GRB_4"
        Me.GRB_4.Size = New System.Drawing.Size(197, 131)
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
        'RBTN_EditSection
        '
        Me.RBTN_EditSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RBTN_EditSection.Id = "0cf53874-a75c-4611-9bfb-62f22a788104"
        Me.RBTN_EditSection.Location = New System.Drawing.Point(293, 51)
        Me.RBTN_EditSection.Name = "RBTN_EditSection"
        Me.RBTN_EditSection.Size = New System.Drawing.Size(137, 19)
        Me.RBTN_EditSection.TabIndex = 18
        Me.RBTN_EditSection.Text = "Edit"
        '
        'CHK_UseCapLoss
        '
        Me.CHK_UseCapLoss.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_UseCapLoss.Id = "5b9dc36a-236e-4ba6-ba4c-15bc92b50acd"
        Me.CHK_UseCapLoss.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseCapLoss.Name = "CHK_UseCapLoss"
        Me.CHK_UseCapLoss.Size = New System.Drawing.Size(256, 24)
        Me.CHK_UseCapLoss.TabIndex = 19
        Me.CHK_UseCapLoss.Text = "Use capacity loss (corrosion etc)"
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.Controls.Add(Me.CHK_Active)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_Permanent)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(3, 440)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(505, 47)
        Me.EfgGroupBox8.TabIndex = 6
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "3. Activate/Deactivate Reinforcement - Permanent or Temporary"
        '
        'CHK_Active
        '
        Me.CHK_Active.Id = "3ce79743-e74e-46c0-944c-1a80ae26d2ca"
        Me.CHK_Active.Location = New System.Drawing.Point(10, 22)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(196, 26)
        Me.CHK_Active.TabIndex = 5
        Me.CHK_Active.Text = "Activate reinforcement for this stage"
        '
        'CHK_Permanent
        '
        Me.CHK_Permanent.Id = "53dcd6ac-4215-482e-9990-c93cc1acdb36"
        Me.CHK_Permanent.Location = New System.Drawing.Point(239, 22)
        Me.CHK_Permanent.Name = "CHK_Permanent"
        Me.CHK_Permanent.Size = New System.Drawing.Size(226, 26)
        Me.CHK_Permanent.TabIndex = 4
        Me.CHK_Permanent.Text = "Reinforcement is permanent"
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
        Me.TabPage1.Size = New System.Drawing.Size(511, 577)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.LAB_F21)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_FacingStrength)
        Me.EfgGroupBox5.Controls.Add(Me.Label26)
        Me.EfgGroupBox5.Controls.Add(Me.CHB_IsContinuous)
        Me.EfgGroupBox5.Controls.Add(Me.PAN_WIDTH)
        Me.EfgGroupBox5.Controls.Add(Me.CBX_Type)
        Me.EfgGroupBox5.Controls.Add(Me.Label30)
        Me.EfgGroupBox5.Controls.Add(Me.GroupBox3)
        Me.EfgGroupBox5.Controls.Add(Me.RBTN_EditSection)
        Me.EfgGroupBox5.Controls.Add(Me.CBX_Index)
        Me.EfgGroupBox5.Controls.Add(Me.Label11)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(3, 190)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(505, 250)
        Me.EfgGroupBox5.TabIndex = 5
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "2. Support Type and Structural Section Used"
        '
        'LAB_F21
        '
        Me.LAB_F21.Location = New System.Drawing.Point(441, 21)
        Me.LAB_F21.Name = "LAB_F21"
        Me.LAB_F21.Size = New System.Drawing.Size(47, 15)
        Me.LAB_F21.TabIndex = 35
        Me.LAB_F21.Text = "% Lfix"
        Me.LAB_F21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_FacingStrength
        '
        Me.TXT_FacingStrength.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FacingStrength.Location = New System.Drawing.Point(371, 19)
        Me.TXT_FacingStrength.Name = "TXT_FacingStrength"
        Me.TXT_FacingStrength.Size = New System.Drawing.Size(69, 20)
        Me.TXT_FacingStrength.TabIndex = 33
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(292, 15)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(78, 28)
        Me.Label26.TabIndex = 34
        Me.Label26.Text = "Facing Strength"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHB_IsContinuous
        '
        Me.CHB_IsContinuous.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHB_IsContinuous.Id = "df5449d3-3701-4f61-9212-06731b3aded7"
        Me.CHB_IsContinuous.Location = New System.Drawing.Point(53, 80)
        Me.CHB_IsContinuous.Name = "CHB_IsContinuous"
        Me.CHB_IsContinuous.Size = New System.Drawing.Size(126, 24)
        Me.CHB_IsContinuous.TabIndex = 29
        Me.CHB_IsContinuous.Text = "Is Continuous"
        '
        'PAN_WIDTH
        '
        Me.PAN_WIDTH.Controls.Add(Me.LAB_b_Geo)
        Me.PAN_WIDTH.Controls.Add(Me.Label9)
        Me.PAN_WIDTH.Controls.Add(Me.TXT_b_Geo)
        Me.PAN_WIDTH.Location = New System.Drawing.Point(270, 78)
        Me.PAN_WIDTH.Name = "PAN_WIDTH"
        Me.PAN_WIDTH.Size = New System.Drawing.Size(195, 30)
        Me.PAN_WIDTH.TabIndex = 32
        '
        'LAB_b_Geo
        '
        Me.LAB_b_Geo.Location = New System.Drawing.Point(163, 4)
        Me.LAB_b_Geo.Name = "LAB_b_Geo"
        Me.LAB_b_Geo.Size = New System.Drawing.Size(23, 24)
        Me.LAB_b_Geo.TabIndex = 34
        Me.LAB_b_Geo.Text = "m"
        Me.LAB_b_Geo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(7, 2)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 24)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "width b"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_b_Geo
        '
        Me.TXT_b_Geo.Enabled = False
        Me.TXT_b_Geo.Location = New System.Drawing.Point(88, 6)
        Me.TXT_b_Geo.Name = "TXT_b_Geo"
        Me.TXT_b_Geo.Size = New System.Drawing.Size(72, 20)
        Me.TXT_b_Geo.TabIndex = 32
        '
        'CBX_Type
        '
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.Items.AddRange(New Object() {"Steel Strip", "Geogrid", "Geotextile"})
        Me.CBX_Type.Location = New System.Drawing.Point(128, 19)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(155, 21)
        Me.CBX_Type.TabIndex = 27
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(24, 19)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(98, 29)
        Me.Label30.TabIndex = 26
        Me.Label30.Text = "Reinforcement Type"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Txt_RF_D)
        Me.GroupBox3.Controls.Add(Me.Txt_RF_C)
        Me.GroupBox3.Controls.Add(Me.Txt_RF_I)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TXT_capLoss)
        Me.GroupBox3.Controls.Add(Me.CHK_UseCapLoss)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.Location = New System.Drawing.Point(3, 114)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(499, 133)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Structural capacity loss options"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(43, 104)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(198, 24)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "Duration Reduction Factor"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(43, 78)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(198, 24)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "Creep Reduction Factor"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(43, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(198, 24)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Installation Damage Reduction Factor"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_RF_D
        '
        Me.Txt_RF_D.Enabled = False
        Me.Txt_RF_D.Location = New System.Drawing.Point(247, 107)
        Me.Txt_RF_D.Name = "Txt_RF_D"
        Me.Txt_RF_D.Size = New System.Drawing.Size(72, 20)
        Me.Txt_RF_D.TabIndex = 31
        '
        'Txt_RF_C
        '
        Me.Txt_RF_C.Enabled = False
        Me.Txt_RF_C.Location = New System.Drawing.Point(247, 81)
        Me.Txt_RF_C.Name = "Txt_RF_C"
        Me.Txt_RF_C.Size = New System.Drawing.Size(72, 20)
        Me.Txt_RF_C.TabIndex = 30
        '
        'Txt_RF_I
        '
        Me.Txt_RF_I.Enabled = False
        Me.Txt_RF_I.Location = New System.Drawing.Point(247, 55)
        Me.Txt_RF_I.Name = "Txt_RF_I"
        Me.Txt_RF_I.Size = New System.Drawing.Size(72, 20)
        Me.Txt_RF_I.TabIndex = 29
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
        Me.TabControl1.Size = New System.Drawing.Size(519, 603)
        Me.TabControl1.TabIndex = 3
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
        Me.TabPage3.Size = New System.Drawing.Size(503, 569)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "B. Results"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'EfgGroupBox15
        '
        Me.EfgGroupBox15.Controls.Add(Me.LAB_FS_STRused)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_FS_STR)
        Me.EfgGroupBox15.Controls.Add(Me.Label29)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_F5)
        Me.EfgGroupBox15.Controls.Add(Me.Label25)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_PallSTR)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_PultSTR)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_F7)
        Me.EfgGroupBox15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox15.Location = New System.Drawing.Point(241, 259)
        Me.EfgGroupBox15.Name = "EfgGroupBox15"
        Me.EfgGroupBox15.Size = New System.Drawing.Size(262, 310)
        Me.EfgGroupBox15.TabIndex = 13
        Me.EfgGroupBox15.TabStop = False
        Me.EfgGroupBox15.Text = "3.2 Structural Capacity"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_Soil_Reinforcement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 635)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Soil_Reinforcement"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Soil Reinforcement - Properties"
        Me.EfgGroupBox13.ResumeLayout(False)
        Me.EfgGroupBox6.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.EfgGroupBox14.ResumeLayout(False)
        Me.EfgGroupBox10.ResumeLayout(False)
        Me.EfgGroupBox10.PerformLayout()
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.GRB_5.ResumeLayout(False)
        Me.GRB_5.PerformLayout()
        Me.GRB_3.ResumeLayout(False)
        Me.GRB_3.PerformLayout()
        Me.GRB_4.ResumeLayout(False)
        Me.GRB_4.PerformLayout()
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.EfgGroupBox5.PerformLayout()
        Me.PAN_WIDTH.ResumeLayout(False)
        Me.PAN_WIDTH.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.EfgGroupBox15.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
