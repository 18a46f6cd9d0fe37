Namespace DEEPEX2014
Partial Class FRM_Tiebacks
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Tiebacks))
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Pressure = New System.Windows.Forms.TextBox()
        Me.LAB_Bond = New System.Windows.Forms.Label()
        Me.CHK_Pressure = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_Ca2 = New System.Windows.Forms.TextBox()
        Me.TXT_Clim2 = New System.Windows.Forms.TextBox()
        Me.TXT_Ca1 = New System.Windows.Forms.TextBox()
        Me.TXT_Clim1 = New System.Windows.Forms.TextBox()
        Me.CHK_UseAdhesion = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_Cdens = New System.Windows.Forms.TextBox()
        Me.CHK_Cdens = New System.Windows.Forms.CheckBox()
        Me.LAB_COH = New System.Windows.Forms.Label()
        Me.TXT_DFR_dens = New System.Windows.Forms.TextBox()
        Me.CHK_FRdens = New System.Windows.Forms.CheckBox()
        Me.TXT_FSgeotech = New System.Windows.Forms.TextBox()
        Me.CHK_UseWire = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TXT_Fall = New System.Windows.Forms.TextBox()
        Me.LAB_F4 = New System.Windows.Forms.Label()
        Me.LAB_F3 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_Fmax = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_FallGeo = New System.Windows.Forms.TextBox()
        Me.CHK_UserGeoCap = New System.Windows.Forms.CheckBox()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_FmaxGeo = New System.Windows.Forms.TextBox()
        Me.TXT_RED_Lmax = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_Allfactor = New System.Windows.Forms.TextBox()
        Me.BTN_FreeColor = New System.Windows.Forms.Button()
        Me.BTN_FixColor = New System.Windows.Forms.Button()
        Me.TXT_RED_DL = New System.Windows.Forms.TextBox()
        Me.TXT_RED_Lmin = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.CBX_RebarMat = New System.Windows.Forms.ComboBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.CBX_Rtop = New System.Windows.Forms.ComboBox()
        Me.TXT_fy = New System.Windows.Forms.ComboBox()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.TXT_Afree = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_Nstrands = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_E2 = New System.Windows.Forms.Label()
        Me.TXT_Efree = New System.Windows.Forms.TextBox()
        Me.LAB_Fc2 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_Dstrand = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CBX_ConcMat = New System.Windows.Forms.ComboBox()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.TXT_Afix = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_E1 = New System.Windows.Forms.Label()
        Me.TXT_Efix = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_Fc1 = New System.Windows.Forms.Label()
        Me.TXT_Fc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Dfix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.LST_Tiebacks = New System.Windows.Forms.ListBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PAN_Type01 = New System.Windows.Forms.Panel()
        Me.Panel_Beams = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CBX_SteelSection = New System.Windows.Forms.ComboBox()
        Me.PAN_PipeSection = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_Pipe = New System.Windows.Forms.ComboBox()
        Me.PAN_Type1 = New System.Windows.Forms.Panel()
        Me.TXT_Nstrands2 = New System.Windows.Forms.TextBox()
        Me.LabelNo = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PAN_Type0 = New System.Windows.Forms.Panel()
        Me.CBX_StandardStrands = New System.Windows.Forms.ComboBox()
        Me.LAB_SelectStrand = New System.Windows.Forms.Label()
        Me.PAN_STRAND_EFF = New System.Windows.Forms.Panel()
        Me.Label_Aeffect = New System.Windows.Forms.Label()
        Me.TXT_StrandEffective = New System.Windows.Forms.TextBox()
        Me.LAB_DX10 = New System.Windows.Forms.Label()
        Me.Label12b = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Dinternal = New System.Windows.Forms.TextBox()
        Me.PAN_Area = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.RB_BeamMicropile = New System.Windows.Forms.RadioButton()
        Me.RB_Pipe = New System.Windows.Forms.RadioButton()
        Me.RB_Type_2 = New System.Windows.Forms.RadioButton()
        Me.RB_Type_1 = New System.Windows.Forms.RadioButton()
        Me.RB_Type_0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox_ShearResistance = New System.Windows.Forms.GroupBox()
        Me.EfgGroupBox10 = New System.Windows.Forms.GroupBox()
        Me.PAN_Adhesion2 = New System.Windows.Forms.Panel()
        Me.EfgGroupBox9 = New System.Windows.Forms.GroupBox()
        Me.EfgGroupBox7 = New System.Windows.Forms.GroupBox()
        Me.TOG_AdvancedGEO = New Elegant.Ui.ToggleButton()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox15 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_Ixx = New System.Windows.Forms.TextBox()
        Me.LAB_IX1 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Zxx = New System.Windows.Forms.TextBox()
        Me.TXT_Sxx = New System.Windows.Forms.TextBox()
        Me.LAB_SX2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_SX3 = New System.Windows.Forms.Label()
        Me.EfgGroupBox14 = New System.Windows.Forms.GroupBox()
        Me.EfgGroupBox13 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.EfgGroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTN_Import = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.PAN_Type01.SuspendLayout()
        Me.Panel_Beams.SuspendLayout()
        Me.PAN_PipeSection.SuspendLayout()
        Me.PAN_Type1.SuspendLayout()
        Me.PAN_Type0.SuspendLayout()
        Me.PAN_STRAND_EFF.SuspendLayout()
        Me.PAN_Area.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.EfgGroupBox_ShearResistance.SuspendLayout()
        Me.EfgGroupBox10.SuspendLayout()
        Me.PAN_Adhesion2.SuspendLayout()
        Me.EfgGroupBox9.SuspendLayout()
        Me.EfgGroupBox7.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.EfgGroupBox15.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.EfgGroupBox14.SuspendLayout()
        Me.EfgGroupBox13.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.EfgGroupBox11.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(507, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label4.Location = New System.Drawing.Point(3, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(507, 37)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "With this option the fixed body ultimate geotech capacity is calculated from the p" & _
    "ressure bond."
        '
        'TXT_Pressure
        '
        Me.TXT_Pressure.Enabled = False
        Me.TXT_Pressure.Location = New System.Drawing.Point(154, 15)
        Me.TXT_Pressure.Name = "TXT_Pressure"
        Me.TXT_Pressure.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pressure.TabIndex = 3
        Me.TXT_Pressure.Text = "10"
        '
        'LAB_Bond
        '
        Me.LAB_Bond.Location = New System.Drawing.Point(204, 17)
        Me.LAB_Bond.Name = "LAB_Bond"
        Me.LAB_Bond.Size = New System.Drawing.Size(24, 16)
        Me.LAB_Bond.TabIndex = 8
        Me.LAB_Bond.Text = "psi"
        '
        'CHK_Pressure
        '
        Me.CHK_Pressure.Location = New System.Drawing.Point(13, 16)
        Me.CHK_Pressure.Name = "CHK_Pressure"
        Me.CHK_Pressure.Size = New System.Drawing.Size(142, 16)
        Me.CHK_Pressure.TabIndex = 0
        Me.CHK_Pressure.Text = "Ultimate Pressure bond"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(6, 72)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(48, 16)
        Me.Label33.TabIndex = 10
        Me.Label33.Text = "for c>="
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(3, 49)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(48, 16)
        Me.Label32.TabIndex = 9
        Me.Label32.Text = "c=0 to"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ca2
        '
        Me.TXT_Ca2.Location = New System.Drawing.Point(121, 71)
        Me.TXT_Ca2.Name = "TXT_Ca2"
        Me.TXT_Ca2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ca2.TabIndex = 8
        Me.TXT_Ca2.Text = ".5"
        '
        'TXT_Clim2
        '
        Me.TXT_Clim2.Location = New System.Drawing.Point(59, 71)
        Me.TXT_Clim2.Name = "TXT_Clim2"
        Me.TXT_Clim2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Clim2.TabIndex = 7
        Me.TXT_Clim2.Text = "2"
        '
        'TXT_Ca1
        '
        Me.TXT_Ca1.Location = New System.Drawing.Point(121, 49)
        Me.TXT_Ca1.Name = "TXT_Ca1"
        Me.TXT_Ca1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ca1.TabIndex = 6
        Me.TXT_Ca1.Text = ".8"
        '
        'TXT_Clim1
        '
        Me.TXT_Clim1.Location = New System.Drawing.Point(59, 49)
        Me.TXT_Clim1.Name = "TXT_Clim1"
        Me.TXT_Clim1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Clim1.TabIndex = 5
        Me.TXT_Clim1.Text = "1"
        '
        'CHK_UseAdhesion
        '
        Me.CHK_UseAdhesion.Location = New System.Drawing.Point(10, 46)
        Me.CHK_UseAdhesion.Name = "CHK_UseAdhesion"
        Me.CHK_UseAdhesion.Size = New System.Drawing.Size(99, 33)
        Me.CHK_UseAdhesion.TabIndex = 3
        Me.CHK_UseAdhesion.Text = "Use Adhesion Factors"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(113, 14)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(56, 32)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Adhesion Factor"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TXT_Cdens
        '
        Me.TXT_Cdens.Location = New System.Drawing.Point(151, 21)
        Me.TXT_Cdens.Name = "TXT_Cdens"
        Me.TXT_Cdens.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Cdens.TabIndex = 1
        Me.TXT_Cdens.Text = "3"
        Me.ToolTip1.SetToolTip(Me.TXT_Cdens, "This factor multiplies the cohesional component" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the bond resistance. Then the cohesiona bo" & _
        "nd " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "is calculated as:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "M " & _
        "x Soil c' or Soil Su ")
        Me.TXT_Cdens.Visible = False
        '
        'CHK_Cdens
        '
        Me.CHK_Cdens.Location = New System.Drawing.Point(10, 21)
        Me.CHK_Cdens.Name = "CHK_Cdens"
        Me.CHK_Cdens.Size = New System.Drawing.Size(112, 16)
        Me.CHK_Cdens.TabIndex = 0
        Me.CHK_Cdens.Text = "Use densification"
        '
        'LAB_COH
        '
        Me.LAB_COH.Location = New System.Drawing.Point(51, 14)
        Me.LAB_COH.Name = "LAB_COH"
        Me.LAB_COH.Size = New System.Drawing.Size(59, 32)
        Me.LAB_COH.TabIndex = 4
        Me.LAB_COH.Tag = "Cohesion"
        Me.LAB_COH.Text = "Cohesion  (ksf)"
        Me.LAB_COH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TXT_DFR_dens
        '
        Me.TXT_DFR_dens.Location = New System.Drawing.Point(151, 19)
        Me.TXT_DFR_dens.Name = "TXT_DFR_dens"
        Me.TXT_DFR_dens.Size = New System.Drawing.Size(48, 20)
        Me.TXT_DFR_dens.TabIndex = 1
        Me.TXT_DFR_dens.Text = "3"
        Me.ToolTip1.SetToolTip(Me.TXT_DFR_dens, "This factor multiplies the frictional component of the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "shear resistance for a tieback. The frictional b" & _
        "ond " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "resistance is calculated then as:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "M x " & _
        "tan(fr) x average(Vert eff + Ko lateral stresses)  ")
        Me.TXT_DFR_dens.Visible = False
        '
        'CHK_FRdens
        '
        Me.CHK_FRdens.Location = New System.Drawing.Point(10, 19)
        Me.CHK_FRdens.Name = "CHK_FRdens"
        Me.CHK_FRdens.Size = New System.Drawing.Size(112, 16)
        Me.CHK_FRdens.TabIndex = 0
        Me.CHK_FRdens.Text = "Use densification"
        '
        'TXT_FSgeotech
        '
        Me.TXT_FSgeotech.Location = New System.Drawing.Point(13, 15)
        Me.TXT_FSgeotech.Name = "TXT_FSgeotech"
        Me.TXT_FSgeotech.Size = New System.Drawing.Size(48, 20)
        Me.TXT_FSgeotech.TabIndex = 0
        Me.TXT_FSgeotech.Text = "1.5"
        Me.ToolTip1.SetToolTip(Me.TXT_FSgeotech, "This factor is used to calculate the allowable geotech" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "capacity = Ultimate geotechnical capacity /FS " & _
        "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Where the ultimate capacity is calculated from the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "options des" & _
        "cribed below. ")
        '
        'CHK_UseWire
        '
        Me.CHK_UseWire.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CHK_UseWire.ForeColor = System.Drawing.Color.Red
        Me.CHK_UseWire.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseWire.Name = "CHK_UseWire"
        Me.CHK_UseWire.Size = New System.Drawing.Size(513, 52)
        Me.CHK_UseWire.TabIndex = 5
        Me.CHK_UseWire.Text = "Ignore capacities for spring methods (Spring WILL NOT FAIL). Equivalent to WIRE co" & _
    "mmand."
        Me.CHK_UseWire.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(117, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(55, 18)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Fmax"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Fall
        '
        Me.TXT_Fall.Location = New System.Drawing.Point(53, 16)
        Me.TXT_Fall.Name = "TXT_Fall"
        Me.TXT_Fall.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fall.TabIndex = 3
        '
        'LAB_F4
        '
        Me.LAB_F4.Location = New System.Drawing.Point(220, 16)
        Me.LAB_F4.Name = "LAB_F4"
        Me.LAB_F4.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F4.TabIndex = 5
        Me.LAB_F4.Text = "k"
        '
        'LAB_F3
        '
        Me.LAB_F3.Location = New System.Drawing.Point(101, 18)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F3.TabIndex = 4
        Me.LAB_F3.Text = "k"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(3, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(50, 18)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "Fall"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Fmax
        '
        Me.TXT_Fmax.Location = New System.Drawing.Point(172, 16)
        Me.TXT_Fmax.Name = "TXT_Fmax"
        Me.TXT_Fmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fmax.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(125, 33)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(47, 19)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Fmax"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FallGeo
        '
        Me.TXT_FallGeo.Location = New System.Drawing.Point(53, 33)
        Me.TXT_FallGeo.Name = "TXT_FallGeo"
        Me.TXT_FallGeo.Size = New System.Drawing.Size(48, 20)
        Me.TXT_FallGeo.TabIndex = 3
        '
        'CHK_UserGeoCap
        '
        Me.CHK_UserGeoCap.Location = New System.Drawing.Point(18, 16)
        Me.CHK_UserGeoCap.Name = "CHK_UserGeoCap"
        Me.CHK_UserGeoCap.Size = New System.Drawing.Size(168, 16)
        Me.CHK_UserGeoCap.TabIndex = 6
        Me.CHK_UserGeoCap.Text = "Use user-defined capacity"
        '
        'LAB_F2
        '
        Me.LAB_F2.Location = New System.Drawing.Point(220, 33)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F2.TabIndex = 5
        Me.LAB_F2.Text = "k"
        '
        'LAB_F1
        '
        Me.LAB_F1.Location = New System.Drawing.Point(101, 33)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F1.TabIndex = 4
        Me.LAB_F1.Text = "k"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 34)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(46, 15)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Fall"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FmaxGeo
        '
        Me.TXT_FmaxGeo.Location = New System.Drawing.Point(172, 33)
        Me.TXT_FmaxGeo.Name = "TXT_FmaxGeo"
        Me.TXT_FmaxGeo.Size = New System.Drawing.Size(48, 20)
        Me.TXT_FmaxGeo.TabIndex = 2
        '
        'TXT_RED_Lmax
        '
        Me.TXT_RED_Lmax.Location = New System.Drawing.Point(610, 48)
        Me.TXT_RED_Lmax.Name = "TXT_RED_Lmax"
        Me.TXT_RED_Lmax.Size = New System.Drawing.Size(40, 20)
        Me.TXT_RED_Lmax.TabIndex = 2
        Me.TXT_RED_Lmax.Text = "50"
        Me.TXT_RED_Lmax.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(565, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Lmax"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Visible = False
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(8, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(164, 20)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Allowable Stress Factor"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Allfactor
        '
        Me.TXT_Allfactor.Location = New System.Drawing.Point(172, 16)
        Me.TXT_Allfactor.Name = "TXT_Allfactor"
        Me.TXT_Allfactor.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Allfactor.TabIndex = 0
        Me.TXT_Allfactor.Text = "0.6"
        '
        'BTN_FreeColor
        '
        Me.BTN_FreeColor.ForeColor = System.Drawing.Color.Red
        Me.BTN_FreeColor.Location = New System.Drawing.Point(125, 14)
        Me.BTN_FreeColor.Name = "BTN_FreeColor"
        Me.BTN_FreeColor.Size = New System.Drawing.Size(119, 24)
        Me.BTN_FreeColor.TabIndex = 1
        Me.BTN_FreeColor.Text = "Free Length"
        '
        'BTN_FixColor
        '
        Me.BTN_FixColor.Location = New System.Drawing.Point(6, 14)
        Me.BTN_FixColor.Name = "BTN_FixColor"
        Me.BTN_FixColor.Size = New System.Drawing.Size(111, 24)
        Me.BTN_FixColor.TabIndex = 0
        Me.BTN_FixColor.Text = "Fixed Body"
        '
        'TXT_RED_DL
        '
        Me.TXT_RED_DL.Location = New System.Drawing.Point(610, 33)
        Me.TXT_RED_DL.Name = "TXT_RED_DL"
        Me.TXT_RED_DL.Size = New System.Drawing.Size(40, 20)
        Me.TXT_RED_DL.TabIndex = 8
        Me.TXT_RED_DL.Text = "10"
        Me.TXT_RED_DL.Visible = False
        '
        'TXT_RED_Lmin
        '
        Me.TXT_RED_Lmin.Location = New System.Drawing.Point(610, 14)
        Me.TXT_RED_Lmin.Name = "TXT_RED_Lmin"
        Me.TXT_RED_Lmin.Size = New System.Drawing.Size(40, 20)
        Me.TXT_RED_Lmin.TabIndex = 5
        Me.TXT_RED_Lmin.Text = "10"
        Me.TXT_RED_Lmin.Visible = False
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(554, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 16)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "DL"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label14.Visible = False
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(3, 14)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(116, 18)
        Me.Label44.TabIndex = 32
        Me.Label44.Text = "Rebar Steel mat."
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RebarMat.FormattingEnabled = True
        Me.CBX_RebarMat.Location = New System.Drawing.Point(124, 14)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New System.Drawing.Size(116, 21)
        Me.CBX_RebarMat.TabIndex = 30
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(6, 9)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(117, 18)
        Me.Label63.TabIndex = 48
        Me.Label63.Text = "Or Bar #"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.Location = New System.Drawing.Point(129, 8)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(64, 21)
        Me.CBX_Rtop.TabIndex = 47
        '
        'TXT_fy
        '
        Me.TXT_fy.Enabled = False
        Me.TXT_fy.Items.AddRange(New Object() {"60", "75", "120", "150", "270"})
        Me.TXT_fy.Location = New System.Drawing.Point(275, 15)
        Me.TXT_fy.Name = "TXT_fy"
        Me.TXT_fy.Size = New System.Drawing.Size(64, 21)
        Me.TXT_fy.TabIndex = 22
        Me.TXT_fy.Text = "270"
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(195, 10)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A2.TabIndex = 21
        Me.LAB_A2.Text = "in^2"
        '
        'TXT_Afree
        '
        Me.TXT_Afree.Location = New System.Drawing.Point(145, 8)
        Me.TXT_Afree.Name = "TXT_Afree"
        Me.TXT_Afree.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Afree.TabIndex = 20
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(10, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(132, 16)
        Me.Label20.TabIndex = 19
        Me.Label20.Text = "Total net area A"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Nstrands
        '
        Me.TXT_Nstrands.Location = New System.Drawing.Point(302, 36)
        Me.TXT_Nstrands.Name = "TXT_Nstrands"
        Me.TXT_Nstrands.Size = New System.Drawing.Size(63, 20)
        Me.TXT_Nstrands.TabIndex = 18
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(3, 2)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(124, 28)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Strand diameter Do"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(195, 7)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L2.TabIndex = 15
        Me.LAB_L2.Text = "in"
        '
        'LAB_E2
        '
        Me.LAB_E2.Location = New System.Drawing.Point(460, 17)
        Me.LAB_E2.Name = "LAB_E2"
        Me.LAB_E2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_E2.TabIndex = 14
        Me.LAB_E2.Text = "ksi"
        '
        'TXT_Efree
        '
        Me.TXT_Efree.Enabled = False
        Me.TXT_Efree.Location = New System.Drawing.Point(395, 15)
        Me.TXT_Efree.Name = "TXT_Efree"
        Me.TXT_Efree.Size = New System.Drawing.Size(63, 20)
        Me.TXT_Efree.TabIndex = 13
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(339, 17)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(39, 16)
        Me.LAB_Fc2.TabIndex = 10
        Me.LAB_Fc2.Text = "ksi"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(242, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 19)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "fy"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Dstrand
        '
        Me.CBX_Dstrand.Items.AddRange(New Object() {"0.600", "0.500", "0.525", "0.125", "0.250", "0.375", "0.625", "0.750"})
        Me.CBX_Dstrand.Location = New System.Drawing.Point(129, 6)
        Me.CBX_Dstrand.Name = "CBX_Dstrand"
        Me.CBX_Dstrand.Size = New System.Drawing.Size(64, 21)
        Me.CBX_Dstrand.TabIndex = 0
        Me.CBX_Dstrand.Text = "0.125"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(6, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 16)
        Me.Label41.TabIndex = 31
        Me.Label41.Text = "Concrete mat."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcMat.FormattingEnabled = True
        Me.CBX_ConcMat.Location = New System.Drawing.Point(87, 13)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(116, 21)
        Me.CBX_ConcMat.TabIndex = 29
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(80, 71)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A1.TabIndex = 14
        Me.LAB_A1.Text = "in^2"
        Me.LAB_A1.Visible = False
        '
        'TXT_Afix
        '
        Me.TXT_Afix.Enabled = False
        Me.TXT_Afix.Location = New System.Drawing.Point(32, 71)
        Me.TXT_Afix.Name = "TXT_Afix"
        Me.TXT_Afix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Afix.TabIndex = 13
        Me.TXT_Afix.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 71)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "A"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label15.Visible = False
        '
        'LAB_E1
        '
        Me.LAB_E1.Location = New System.Drawing.Point(204, 74)
        Me.LAB_E1.Name = "LAB_E1"
        Me.LAB_E1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_E1.TabIndex = 11
        Me.LAB_E1.Text = "ksi"
        Me.LAB_E1.Visible = False
        '
        'TXT_Efix
        '
        Me.TXT_Efix.Enabled = False
        Me.TXT_Efix.Location = New System.Drawing.Point(155, 70)
        Me.TXT_Efix.Name = "TXT_Efix"
        Me.TXT_Efix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Efix.TabIndex = 10
        Me.TXT_Efix.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(136, 75)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 16)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "E"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.Visible = False
        '
        'LAB_Fc1
        '
        Me.LAB_Fc1.Location = New System.Drawing.Point(80, 21)
        Me.LAB_Fc1.Name = "LAB_Fc1"
        Me.LAB_Fc1.Size = New System.Drawing.Size(35, 16)
        Me.LAB_Fc1.TabIndex = 7
        Me.LAB_Fc1.Text = "ksi"
        Me.LAB_Fc1.Visible = False
        '
        'TXT_Fc
        '
        Me.TXT_Fc.Enabled = False
        Me.TXT_Fc.Location = New System.Drawing.Point(32, 18)
        Me.TXT_Fc.Name = "TXT_Fc"
        Me.TXT_Fc.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fc.TabIndex = 6
        Me.TXT_Fc.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "fc'"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Visible = False
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(386, 18)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L1.TabIndex = 4
        Me.LAB_L1.Text = "in"
        '
        'TXT_Dfix
        '
        Me.TXT_Dfix.Location = New System.Drawing.Point(338, 13)
        Me.TXT_Dfix.Name = "TXT_Dfix"
        Me.TXT_Dfix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dfix.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(293, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Dfix"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(378, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 16)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "E"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "66dcc43d-9749-491b-9ee7-b4f0c9e0f0eb"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 316)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(121, 32)
        Me.RBTN_New1.TabIndex = 19
        Me.RBTN_New1.Text = "Add New Tieback Section"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "7633aff3-9469-48ce-bdf1-eceed8d513f0"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 348)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(121, 32)
        Me.RBTN_Delete1.TabIndex = 20
        Me.RBTN_Delete1.Text = "Delete Selected Tieback Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'LST_Tiebacks
        '
        Me.LST_Tiebacks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Tiebacks.FormattingEnabled = True
        Me.LST_Tiebacks.Location = New System.Drawing.Point(0, 0)
        Me.LST_Tiebacks.Name = "LST_Tiebacks"
        Me.LST_Tiebacks.Size = New System.Drawing.Size(121, 257)
        Me.LST_Tiebacks.TabIndex = 17
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(132, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(527, 380)
        Me.TabControl1.TabIndex = 16
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(519, 354)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label41)
        Me.GroupBox4.Controls.Add(Me.CBX_ConcMat)
        Me.GroupBox4.Controls.Add(Me.TXT_Efix)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.LAB_A1)
        Me.GroupBox4.Controls.Add(Me.LAB_E1)
        Me.GroupBox4.Controls.Add(Me.TXT_Dfix)
        Me.GroupBox4.Controls.Add(Me.TXT_Afix)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.LAB_L1)
        Me.GroupBox4.Controls.Add(Me.LAB_Fc1)
        Me.GroupBox4.Controls.Add(Me.TXT_Fc)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 304)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(513, 47)
        Me.GroupBox4.TabIndex = 46
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "3. Grout Options (Fixed Body)"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(211, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(95, 20)
        Me.Label10.TabIndex = 32
        Me.Label10.Text = "Dsfil = a x Dperf"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox8)
        Me.GroupBox3.Controls.Add(Me.GroupBox7)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Controls.Add(Me.CBX_RebarMat)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.LAB_E2)
        Me.GroupBox3.Controls.Add(Me.LAB_Fc2)
        Me.GroupBox3.Controls.Add(Me.TXT_fy)
        Me.GroupBox3.Controls.Add(Me.TXT_Efree)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 45)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(513, 259)
        Me.GroupBox3.TabIndex = 45
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. Strand Options (Free Length)"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.PAN_Type01)
        Me.GroupBox8.Controls.Add(Me.PAN_Area)
        Me.GroupBox8.Location = New System.Drawing.Point(110, 44)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(401, 204)
        Me.GroupBox8.TabIndex = 58
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Select diameter or bars"
        '
        'PAN_Type01
        '
        Me.PAN_Type01.Controls.Add(Me.Panel_Beams)
        Me.PAN_Type01.Controls.Add(Me.PAN_PipeSection)
        Me.PAN_Type01.Controls.Add(Me.PAN_Type1)
        Me.PAN_Type01.Controls.Add(Me.PAN_Type0)
        Me.PAN_Type01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_Type01.Location = New System.Drawing.Point(3, 16)
        Me.PAN_Type01.Name = "PAN_Type01"
        Me.PAN_Type01.Size = New System.Drawing.Size(395, 150)
        Me.PAN_Type01.TabIndex = 0
        '
        'Panel_Beams
        '
        Me.Panel_Beams.Controls.Add(Me.Label18)
        Me.Panel_Beams.Controls.Add(Me.CBX_SteelSection)
        Me.Panel_Beams.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Beams.Location = New System.Drawing.Point(0, 114)
        Me.Panel_Beams.Name = "Panel_Beams"
        Me.Panel_Beams.Size = New System.Drawing.Size(395, 28)
        Me.Panel_Beams.TabIndex = 3
        Me.Panel_Beams.Visible = False
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(61, 6)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(190, 21)
        Me.Label18.TabIndex = 53
        Me.Label18.Text = "Select beam section"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SteelSection
        '
        Me.CBX_SteelSection.FormattingEnabled = True
        Me.CBX_SteelSection.Location = New System.Drawing.Point(249, 6)
        Me.CBX_SteelSection.Name = "CBX_SteelSection"
        Me.CBX_SteelSection.Size = New System.Drawing.Size(116, 21)
        Me.CBX_SteelSection.TabIndex = 8
        Me.CBX_SteelSection.Text = "Enter Section"
        '
        'PAN_PipeSection
        '
        Me.PAN_PipeSection.Controls.Add(Me.Label13)
        Me.PAN_PipeSection.Controls.Add(Me.CBX_Pipe)
        Me.PAN_PipeSection.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PipeSection.Location = New System.Drawing.Point(0, 86)
        Me.PAN_PipeSection.Name = "PAN_PipeSection"
        Me.PAN_PipeSection.Size = New System.Drawing.Size(395, 28)
        Me.PAN_PipeSection.TabIndex = 2
        Me.PAN_PipeSection.Visible = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(61, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(190, 21)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "Select pipe section"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Pipe
        '
        Me.CBX_Pipe.FormattingEnabled = True
        Me.CBX_Pipe.Location = New System.Drawing.Point(249, 6)
        Me.CBX_Pipe.Name = "CBX_Pipe"
        Me.CBX_Pipe.Size = New System.Drawing.Size(116, 21)
        Me.CBX_Pipe.TabIndex = 8
        Me.CBX_Pipe.Text = "Enter Section"
        '
        'PAN_Type1
        '
        Me.PAN_Type1.Controls.Add(Me.TXT_Nstrands2)
        Me.PAN_Type1.Controls.Add(Me.LabelNo)
        Me.PAN_Type1.Controls.Add(Me.Label63)
        Me.PAN_Type1.Controls.Add(Me.CBX_Rtop)
        Me.PAN_Type1.Controls.Add(Me.Label19)
        Me.PAN_Type1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Type1.Enabled = False
        Me.PAN_Type1.Location = New System.Drawing.Point(0, 119)
        Me.PAN_Type1.Name = "PAN_Type1"
        Me.PAN_Type1.Size = New System.Drawing.Size(395, 31)
        Me.PAN_Type1.TabIndex = 0
        '
        'TXT_Nstrands2
        '
        Me.TXT_Nstrands2.Location = New System.Drawing.Point(301, 9)
        Me.TXT_Nstrands2.Name = "TXT_Nstrands2"
        Me.TXT_Nstrands2.Size = New System.Drawing.Size(44, 20)
        Me.TXT_Nstrands2.TabIndex = 56
        '
        'LabelNo
        '
        Me.LabelNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNo.Location = New System.Drawing.Point(225, 10)
        Me.LabelNo.Name = "LabelNo"
        Me.LabelNo.Size = New System.Drawing.Size(77, 18)
        Me.LabelNo.TabIndex = 57
        Me.LabelNo.Text = "Number"
        Me.LabelNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label19.Location = New System.Drawing.Point(0, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(395, 5)
        Me.Label19.TabIndex = 55
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PAN_Type0
        '
        Me.PAN_Type0.Controls.Add(Me.CBX_StandardStrands)
        Me.PAN_Type0.Controls.Add(Me.LAB_SelectStrand)
        Me.PAN_Type0.Controls.Add(Me.PAN_STRAND_EFF)
        Me.PAN_Type0.Controls.Add(Me.TXT_Nstrands)
        Me.PAN_Type0.Controls.Add(Me.LAB_DX10)
        Me.PAN_Type0.Controls.Add(Me.Label12b)
        Me.PAN_Type0.Controls.Add(Me.Label17)
        Me.PAN_Type0.Controls.Add(Me.CBX_Dstrand)
        Me.PAN_Type0.Controls.Add(Me.LAB_L2)
        Me.PAN_Type0.Controls.Add(Me.Label7)
        Me.PAN_Type0.Controls.Add(Me.TXT_Dinternal)
        Me.PAN_Type0.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Type0.Enabled = False
        Me.PAN_Type0.Location = New System.Drawing.Point(0, 0)
        Me.PAN_Type0.Name = "PAN_Type0"
        Me.PAN_Type0.Size = New System.Drawing.Size(395, 86)
        Me.PAN_Type0.TabIndex = 1
        '
        'CBX_StandardStrands
        '
        Me.CBX_StandardStrands.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StandardStrands.Location = New System.Drawing.Point(129, 33)
        Me.CBX_StandardStrands.Name = "CBX_StandardStrands"
        Me.CBX_StandardStrands.Size = New System.Drawing.Size(114, 21)
        Me.CBX_StandardStrands.TabIndex = 64
        '
        'LAB_SelectStrand
        '
        Me.LAB_SelectStrand.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_SelectStrand.Location = New System.Drawing.Point(3, 28)
        Me.LAB_SelectStrand.Name = "LAB_SelectStrand"
        Me.LAB_SelectStrand.Size = New System.Drawing.Size(124, 28)
        Me.LAB_SelectStrand.TabIndex = 63
        Me.LAB_SelectStrand.Text = "Standard strands"
        Me.LAB_SelectStrand.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_STRAND_EFF
        '
        Me.PAN_STRAND_EFF.Controls.Add(Me.Label_Aeffect)
        Me.PAN_STRAND_EFF.Controls.Add(Me.TXT_StrandEffective)
        Me.PAN_STRAND_EFF.Location = New System.Drawing.Point(249, 2)
        Me.PAN_STRAND_EFF.Name = "PAN_STRAND_EFF"
        Me.PAN_STRAND_EFF.Size = New System.Drawing.Size(139, 31)
        Me.PAN_STRAND_EFF.TabIndex = 62
        Me.PAN_STRAND_EFF.Visible = False
        '
        'Label_Aeffect
        '
        Me.Label_Aeffect.Location = New System.Drawing.Point(2, 8)
        Me.Label_Aeffect.Name = "Label_Aeffect"
        Me.Label_Aeffect.Size = New System.Drawing.Size(49, 16)
        Me.Label_Aeffect.TabIndex = 60
        Me.Label_Aeffect.Text = "Effect. A"
        Me.Label_Aeffect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StrandEffective
        '
        Me.TXT_StrandEffective.Location = New System.Drawing.Point(53, 5)
        Me.TXT_StrandEffective.Name = "TXT_StrandEffective"
        Me.TXT_StrandEffective.Size = New System.Drawing.Size(63, 20)
        Me.TXT_StrandEffective.TabIndex = 59
        '
        'LAB_DX10
        '
        Me.LAB_DX10.Location = New System.Drawing.Point(198, 66)
        Me.LAB_DX10.Name = "LAB_DX10"
        Me.LAB_DX10.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX10.TabIndex = 53
        Me.LAB_DX10.Text = "in"
        '
        'Label12b
        '
        Me.Label12b.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12b.Location = New System.Drawing.Point(249, 29)
        Me.Label12b.Name = "Label12b"
        Me.Label12b.Size = New System.Drawing.Size(53, 30)
        Me.Label12b.TabIndex = 58
        Me.Label12b.Text = "Number of bars"
        Me.Label12b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 29)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "Internal diameter Di"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Dinternal
        '
        Me.TXT_Dinternal.Location = New System.Drawing.Point(132, 63)
        Me.TXT_Dinternal.Name = "TXT_Dinternal"
        Me.TXT_Dinternal.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Dinternal.TabIndex = 51
        '
        'PAN_Area
        '
        Me.PAN_Area.Controls.Add(Me.Label23)
        Me.PAN_Area.Controls.Add(Me.TXT_Afree)
        Me.PAN_Area.Controls.Add(Me.LAB_A2)
        Me.PAN_Area.Controls.Add(Me.Label20)
        Me.PAN_Area.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Area.Enabled = False
        Me.PAN_Area.Location = New System.Drawing.Point(3, 166)
        Me.PAN_Area.Name = "PAN_Area"
        Me.PAN_Area.Size = New System.Drawing.Size(395, 35)
        Me.PAN_Area.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label23.Location = New System.Drawing.Point(0, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(395, 5)
        Me.Label23.TabIndex = 56
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RB_BeamMicropile)
        Me.GroupBox7.Controls.Add(Me.RB_Pipe)
        Me.GroupBox7.Controls.Add(Me.RB_Type_2)
        Me.GroupBox7.Controls.Add(Me.RB_Type_1)
        Me.GroupBox7.Controls.Add(Me.RB_Type_0)
        Me.GroupBox7.Location = New System.Drawing.Point(3, 44)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(107, 204)
        Me.GroupBox7.TabIndex = 57
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Type"
        '
        'RB_BeamMicropile
        '
        Me.RB_BeamMicropile.Location = New System.Drawing.Point(6, 157)
        Me.RB_BeamMicropile.Name = "RB_BeamMicropile"
        Me.RB_BeamMicropile.Size = New System.Drawing.Size(94, 36)
        Me.RB_BeamMicropile.TabIndex = 4
        Me.RB_BeamMicropile.TabStop = True
        Me.RB_BeamMicropile.Tag = "4"
        Me.RB_BeamMicropile.Text = "Beam micropile"
        Me.RB_BeamMicropile.UseVisualStyleBackColor = True
        '
        'RB_Pipe
        '
        Me.RB_Pipe.Location = New System.Drawing.Point(6, 122)
        Me.RB_Pipe.Name = "RB_Pipe"
        Me.RB_Pipe.Size = New System.Drawing.Size(94, 29)
        Me.RB_Pipe.TabIndex = 3
        Me.RB_Pipe.TabStop = True
        Me.RB_Pipe.Tag = "3"
        Me.RB_Pipe.Text = "Pipe micropile"
        Me.RB_Pipe.UseVisualStyleBackColor = True
        '
        'RB_Type_2
        '
        Me.RB_Type_2.Location = New System.Drawing.Point(6, 92)
        Me.RB_Type_2.Name = "RB_Type_2"
        Me.RB_Type_2.Size = New System.Drawing.Size(94, 25)
        Me.RB_Type_2.TabIndex = 2
        Me.RB_Type_2.TabStop = True
        Me.RB_Type_2.Tag = "2"
        Me.RB_Type_2.Text = "User area"
        Me.RB_Type_2.UseVisualStyleBackColor = True
        '
        'RB_Type_1
        '
        Me.RB_Type_1.Location = New System.Drawing.Point(6, 59)
        Me.RB_Type_1.Name = "RB_Type_1"
        Me.RB_Type_1.Size = New System.Drawing.Size(94, 27)
        Me.RB_Type_1.TabIndex = 1
        Me.RB_Type_1.TabStop = True
        Me.RB_Type_1.Tag = "1"
        Me.RB_Type_1.Text = "Solid Bar"
        Me.RB_Type_1.UseVisualStyleBackColor = True
        '
        'RB_Type_0
        '
        Me.RB_Type_0.Location = New System.Drawing.Point(5, 16)
        Me.RB_Type_0.Name = "RB_Type_0"
        Me.RB_Type_0.Size = New System.Drawing.Size(94, 37)
        Me.RB_Type_0.TabIndex = 0
        Me.RB_Type_0.TabStop = True
        Me.RB_Type_0.Tag = "0"
        Me.RB_Type_0.Text = "Strands or user bars"
        Me.RB_Type_0.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(513, 42)
        Me.GroupBox2.TabIndex = 44
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Name"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.EfgGroupBox_ShearResistance)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox7)
        Me.TabPage2.Controls.Add(Me.TOG_AdvancedGEO)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(519, 354)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Geotech"
        '
        'EfgGroupBox_ShearResistance
        '
        Me.EfgGroupBox_ShearResistance.Controls.Add(Me.EfgGroupBox10)
        Me.EfgGroupBox_ShearResistance.Controls.Add(Me.EfgGroupBox9)
        Me.EfgGroupBox_ShearResistance.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox_ShearResistance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox_ShearResistance.Location = New System.Drawing.Point(3, 141)
        Me.EfgGroupBox_ShearResistance.Name = "EfgGroupBox_ShearResistance"
        Me.EfgGroupBox_ShearResistance.Size = New System.Drawing.Size(513, 219)
        Me.EfgGroupBox_ShearResistance.TabIndex = 46
        Me.EfgGroupBox_ShearResistance.TabStop = False
        Me.EfgGroupBox_ShearResistance.Text = "3. Estimate Capacity from confining stress"
        Me.EfgGroupBox_ShearResistance.Visible = False
        '
        'EfgGroupBox10
        '
        Me.EfgGroupBox10.Controls.Add(Me.PAN_Adhesion2)
        Me.EfgGroupBox10.Controls.Add(Me.CHK_Cdens)
        Me.EfgGroupBox10.Controls.Add(Me.CHK_UseAdhesion)
        Me.EfgGroupBox10.Controls.Add(Me.TXT_Cdens)
        Me.EfgGroupBox10.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.EfgGroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox10.Location = New System.Drawing.Point(3, 69)
        Me.EfgGroupBox10.Name = "EfgGroupBox10"
        Me.EfgGroupBox10.Size = New System.Drawing.Size(507, 147)
        Me.EfgGroupBox10.TabIndex = 48
        Me.EfgGroupBox10.TabStop = False
        Me.EfgGroupBox10.Text = "B. Cohesional Shear Resistance"
        '
        'PAN_Adhesion2
        '
        Me.PAN_Adhesion2.Controls.Add(Me.Label32)
        Me.PAN_Adhesion2.Controls.Add(Me.Label33)
        Me.PAN_Adhesion2.Controls.Add(Me.TXT_Ca1)
        Me.PAN_Adhesion2.Controls.Add(Me.Label30)
        Me.PAN_Adhesion2.Controls.Add(Me.LAB_COH)
        Me.PAN_Adhesion2.Controls.Add(Me.TXT_Clim1)
        Me.PAN_Adhesion2.Controls.Add(Me.TXT_Ca2)
        Me.PAN_Adhesion2.Controls.Add(Me.TXT_Clim2)
        Me.PAN_Adhesion2.Location = New System.Drawing.Point(103, 49)
        Me.PAN_Adhesion2.Name = "PAN_Adhesion2"
        Me.PAN_Adhesion2.Size = New System.Drawing.Size(289, 92)
        Me.PAN_Adhesion2.TabIndex = 11
        Me.PAN_Adhesion2.Visible = False
        '
        'EfgGroupBox9
        '
        Me.EfgGroupBox9.Controls.Add(Me.TXT_DFR_dens)
        Me.EfgGroupBox9.Controls.Add(Me.CHK_FRdens)
        Me.EfgGroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox9.Location = New System.Drawing.Point(3, 19)
        Me.EfgGroupBox9.Name = "EfgGroupBox9"
        Me.EfgGroupBox9.Size = New System.Drawing.Size(491, 44)
        Me.EfgGroupBox9.TabIndex = 47
        Me.EfgGroupBox9.TabStop = False
        Me.EfgGroupBox9.Text = "A. Frictional Shear Resistance"
        '
        'EfgGroupBox7
        '
        Me.EfgGroupBox7.Controls.Add(Me.LAB_Bond)
        Me.EfgGroupBox7.Controls.Add(Me.CHK_Pressure)
        Me.EfgGroupBox7.Controls.Add(Me.TXT_Pressure)
        Me.EfgGroupBox7.Controls.Add(Me.Label4)
        Me.EfgGroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox7.Location = New System.Drawing.Point(3, 62)
        Me.EfgGroupBox7.Name = "EfgGroupBox7"
        Me.EfgGroupBox7.Size = New System.Drawing.Size(513, 79)
        Me.EfgGroupBox7.TabIndex = 45
        Me.EfgGroupBox7.TabStop = False
        Me.EfgGroupBox7.Text = "2. Use soil-concrete bond strength"
        Me.EfgGroupBox7.Visible = False
        '
        'TOG_AdvancedGEO
        '
        Me.TOG_AdvancedGEO.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_AdvancedGEO.Id = "66500f78-9b8b-4a1c-9575-e301f4b48204"
        Me.TOG_AdvancedGEO.Location = New System.Drawing.Point(3, 41)
        Me.TOG_AdvancedGEO.Name = "TOG_AdvancedGEO"
        Me.TOG_AdvancedGEO.Size = New System.Drawing.Size(513, 21)
        Me.TOG_AdvancedGEO.TabIndex = 47
        Me.TOG_AdvancedGEO.Text = "Show advanced geotech options"
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.TXT_FSgeotech)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(513, 38)
        Me.EfgGroupBox5.TabIndex = 44
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "1. Geotech Safety Factor"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.EfgGroupBox15)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox14)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox13)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox11)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(519, 354)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "C. Advanced"
        '
        'EfgGroupBox15
        '
        Me.EfgGroupBox15.Controls.Add(Me.CHK_UseWire)
        Me.EfgGroupBox15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox15.Location = New System.Drawing.Point(0, 283)
        Me.EfgGroupBox15.Name = "EfgGroupBox15"
        Me.EfgGroupBox15.Size = New System.Drawing.Size(519, 71)
        Me.EfgGroupBox15.TabIndex = 49
        Me.EfgGroupBox15.TabStop = False
        Me.EfgGroupBox15.Text = "B. Beam-on-elastic-foundations Option"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TXT_Ixx)
        Me.GroupBox5.Controls.Add(Me.LAB_IX1)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.TXT_Zxx)
        Me.GroupBox5.Controls.Add(Me.TXT_Sxx)
        Me.GroupBox5.Controls.Add(Me.LAB_SX2)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.LAB_SX3)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(0, 184)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(519, 99)
        Me.GroupBox5.TabIndex = 49
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "5. Structural parameters for soil nails (per strand)"
        '
        'TXT_Ixx
        '
        Me.TXT_Ixx.Location = New System.Drawing.Point(172, 23)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 7
        '
        'LAB_IX1
        '
        Me.LAB_IX1.Location = New System.Drawing.Point(220, 25)
        Me.LAB_IX1.Name = "LAB_IX1"
        Me.LAB_IX1.Size = New System.Drawing.Size(34, 18)
        Me.LAB_IX1.TabIndex = 8
        Me.LAB_IX1.Text = "k"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(70, 23)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(102, 18)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "Ixx.Strand"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(73, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Zxx.Strand"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Zxx
        '
        Me.TXT_Zxx.Location = New System.Drawing.Point(172, 75)
        Me.TXT_Zxx.Name = "TXT_Zxx"
        Me.TXT_Zxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Zxx.TabIndex = 2
        '
        'TXT_Sxx
        '
        Me.TXT_Sxx.Location = New System.Drawing.Point(172, 49)
        Me.TXT_Sxx.Name = "TXT_Sxx"
        Me.TXT_Sxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sxx.TabIndex = 3
        '
        'LAB_SX2
        '
        Me.LAB_SX2.Location = New System.Drawing.Point(220, 51)
        Me.LAB_SX2.Name = "LAB_SX2"
        Me.LAB_SX2.Size = New System.Drawing.Size(34, 18)
        Me.LAB_SX2.TabIndex = 4
        Me.LAB_SX2.Text = "k"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(85, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(87, 20)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Sxx.Strand"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_SX3
        '
        Me.LAB_SX3.Location = New System.Drawing.Point(220, 75)
        Me.LAB_SX3.Name = "LAB_SX3"
        Me.LAB_SX3.Size = New System.Drawing.Size(36, 20)
        Me.LAB_SX3.TabIndex = 5
        Me.LAB_SX3.Text = "k"
        '
        'EfgGroupBox14
        '
        Me.EfgGroupBox14.Controls.Add(Me.Label29)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_Fmax)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_Fall)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_F3)
        Me.EfgGroupBox14.Controls.Add(Me.Label28)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_F4)
        Me.EfgGroupBox14.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox14.Location = New System.Drawing.Point(0, 140)
        Me.EfgGroupBox14.Name = "EfgGroupBox14"
        Me.EfgGroupBox14.Size = New System.Drawing.Size(519, 44)
        Me.EfgGroupBox14.TabIndex = 48
        Me.EfgGroupBox14.TabStop = False
        Me.EfgGroupBox14.Text = "4. Structural Capacities"
        '
        'EfgGroupBox13
        '
        Me.EfgGroupBox13.Controls.Add(Me.Label22)
        Me.EfgGroupBox13.Controls.Add(Me.CHK_UserGeoCap)
        Me.EfgGroupBox13.Controls.Add(Me.Label21)
        Me.EfgGroupBox13.Controls.Add(Me.LAB_F2)
        Me.EfgGroupBox13.Controls.Add(Me.LAB_F1)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_FallGeo)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_FmaxGeo)
        Me.EfgGroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox13.Location = New System.Drawing.Point(0, 82)
        Me.EfgGroupBox13.Name = "EfgGroupBox13"
        Me.EfgGroupBox13.Size = New System.Drawing.Size(519, 58)
        Me.EfgGroupBox13.TabIndex = 47
        Me.EfgGroupBox13.TabStop = False
        Me.EfgGroupBox13.Text = "3. Custom Geotechnical Capacities"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.BTN_FreeColor)
        Me.GroupBox6.Controls.Add(Me.BTN_FixColor)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(0, 38)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(519, 44)
        Me.GroupBox6.TabIndex = 46
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "2. Color Options"
        '
        'EfgGroupBox11
        '
        Me.EfgGroupBox11.Controls.Add(Me.Label25)
        Me.EfgGroupBox11.Controls.Add(Me.TXT_Allfactor)
        Me.EfgGroupBox11.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EfgGroupBox11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox11.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox11.Name = "EfgGroupBox11"
        Me.EfgGroupBox11.Size = New System.Drawing.Size(519, 38)
        Me.EfgGroupBox11.TabIndex = 45
        Me.EfgGroupBox11.TabStop = False
        Me.EfgGroupBox11.Text = "1. Structural Allowable Stress Factor"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel1.Controls.Add(Me.BTN_DataBase)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 389)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(663, 38)
        Me.Panel1.TabIndex = 42
        Me.Panel1.Text = "Panel1"
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "da672210-ff01-4477-9abe-89d4148d8959"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(130, 5)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 75
        Me.BTN_DataBaseSave.Text = "Database"
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "801e118f-6bd3-4fc3-b42e-5130932798b5"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(9, 5)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 74
        Me.BTN_DataBase.Text = "Database"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "e17c1c22-362a-4dbc-b808-a33460757e9f"
        Me.BTNCancel.Location = New System.Drawing.Point(565, 8)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "689b8ef1-f97f-4aee-b88e-e7e5cc4adca6"
        Me.BTNOk.Location = New System.Drawing.Point(501, 8)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'BTN_Import
        '
        Me.BTN_Import.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Import.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Import.Id = "56183b9b-54c6-4d48-ade1-2ad628011f43"
        Me.BTN_Import.Location = New System.Drawing.Point(3, 273)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(121, 43)
        Me.BTN_Import.TabIndex = 50
        Me.BTN_Import.Text = "Import from database"
        Me.BTN_Import.WordWrap = True
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.BTN_Import)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(127, 383)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tieback Sections"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST_Tiebacks)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(121, 257)
        Me.Panel2.TabIndex = 21
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.TabControl1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(663, 389)
        Me.Panel3.TabIndex = 44
        '
        'FRM_Tiebacks
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(663, 427)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TXT_RED_Lmin)
        Me.Controls.Add(Me.TXT_RED_Lmax)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TXT_RED_DL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Tiebacks"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Tieback Anchors - Sections"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.PAN_Type01.ResumeLayout(False)
        Me.Panel_Beams.ResumeLayout(False)
        Me.PAN_PipeSection.ResumeLayout(False)
        Me.PAN_Type1.ResumeLayout(False)
        Me.PAN_Type1.PerformLayout()
        Me.PAN_Type0.ResumeLayout(False)
        Me.PAN_Type0.PerformLayout()
        Me.PAN_STRAND_EFF.ResumeLayout(False)
        Me.PAN_STRAND_EFF.PerformLayout()
        Me.PAN_Area.ResumeLayout(False)
        Me.PAN_Area.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.EfgGroupBox_ShearResistance.ResumeLayout(False)
        Me.EfgGroupBox10.ResumeLayout(False)
        Me.EfgGroupBox10.PerformLayout()
        Me.PAN_Adhesion2.ResumeLayout(False)
        Me.PAN_Adhesion2.PerformLayout()
        Me.EfgGroupBox9.ResumeLayout(False)
        Me.EfgGroupBox9.PerformLayout()
        Me.EfgGroupBox7.ResumeLayout(False)
        Me.EfgGroupBox7.PerformLayout()
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.EfgGroupBox5.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.EfgGroupBox15.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.EfgGroupBox14.ResumeLayout(False)
        Me.EfgGroupBox14.PerformLayout()
        Me.EfgGroupBox13.ResumeLayout(False)
        Me.EfgGroupBox13.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.EfgGroupBox11.ResumeLayout(False)
        Me.EfgGroupBox11.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
