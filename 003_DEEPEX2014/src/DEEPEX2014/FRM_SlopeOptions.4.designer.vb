Namespace DEEPEX2014
Partial Class FRM_SlopeOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SlopeOptions))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CHK_UseSoftSoilExploration = New System.Windows.Forms.CheckBox()
        Me.CBX_AutoAlgorithm = New System.Windows.Forms.ComboBox()
        Me.CHK_MultiThreading = New System.Windows.Forms.CheckBox()
        Me.CHK_MultiSearch = New System.Windows.Forms.CheckBox()
        Me.Label71r = New System.Windows.Forms.Label()
        Me.CBX_HoekBrown = New System.Windows.Forms.ComboBox()
        Me.CHK_UseAvailableResistance = New System.Windows.Forms.CheckBox()
        Me.PAN_TOL = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_CONV = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_nMAX = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RB_Ordinary = New System.Windows.Forms.RadioButton()
        Me.CHK_AutoUse = New System.Windows.Forms.CheckBox()
        Me.RB_Spencer = New System.Windows.Forms.RadioButton()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.GRB_ForceCorrections = New System.Windows.Forms.GroupBox()
        Me.CHK_ApplyForceCorrections = New System.Windows.Forms.CheckBox()
        Me.CHK_ForceTolerance = New System.Windows.Forms.CheckBox()
        Me.PAN_ForceTolerance = New System.Windows.Forms.Panel()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TXT_ForceTolerance = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TXT_MP_LamdaZero = New System.Windows.Forms.TextBox()
        Me.TXT_MP_FSinit = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_MP_vEXP = New System.Windows.Forms.TextBox()
        Me.TXT_MP_mEXP = New System.Windows.Forms.TextBox()
        Me.TXT_Nmin = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LAB_D3 = New System.Windows.Forms.Label()
        Me.TXT_DX = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.RB_Janbu = New System.Windows.Forms.RadioButton()
        Me.RB_Morgensten = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RB_Bishop = New System.Windows.Forms.RadioButton()
        Me.TAB_Auto = New System.Windows.Forms.TabPage()
        Me.PAN_POS_ANG = New System.Windows.Forms.Panel()
        Me.TXT_PosAngleLimit = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.CHK_LimiPosAngle = New System.Windows.Forms.CheckBox()
        Me.PanelNegAngle = New System.Windows.Forms.Panel()
        Me.TXT_NegAngleLimit = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.CHK_LimitNegativeAngles = New System.Windows.Forms.CheckBox()
        Me.TXT_AutoIter = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.LAB_L64 = New System.Windows.Forms.Label()
        Me.LAB_L65 = New System.Windows.Forms.Label()
        Me.TXT_AUTO_XRmax = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.TXT_AUTO_XRmin = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.LAB_L62 = New System.Windows.Forms.Label()
        Me.LAB_L63 = New System.Windows.Forms.Label()
        Me.TXT_AUTO_XLmax = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.TXT_Auto_XLmin = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.TXT_Auto_NP = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.LAB_L60 = New System.Windows.Forms.Label()
        Me.LAB_L61 = New System.Windows.Forms.Label()
        Me.TXT_AUTO_DYi = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.TXT_Auto_DXi = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_Rot = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_Ystep = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_D4 = New System.Windows.Forms.Label()
        Me.LAB_D5 = New System.Windows.Forms.Label()
        Me.TXT_Bottom = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_Top = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_Xstep = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_D2 = New System.Windows.Forms.Label()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.TXT_Right = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Left = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GRB_ExactCenter = New System.Windows.Forms.GroupBox()
        Me.PAN_RECT_DXDY = New System.Windows.Forms.Panel()
        Me.TXT_Ystep1 = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TXT_Xstep1 = New System.Windows.Forms.TextBox()
        Me.TXT_DZZ = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TXT_DXX = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.LAB_L25 = New System.Windows.Forms.Label()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.LAB_L20 = New System.Windows.Forms.Label()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.TXT_Zc = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_Xc = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.CBX_CenterMethod = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_nR = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RB_RtoModelBot = New System.Windows.Forms.RadioButton()
        Me.LAB_D9 = New System.Windows.Forms.Label()
        Me.TXT_Rf_toEL = New System.Windows.Forms.TextBox()
        Me.RB_RtoEL = New System.Windows.Forms.RadioButton()
        Me.LAB_D8 = New System.Windows.Forms.Label()
        Me.TXT_Rf_RsPlus = New System.Windows.Forms.TextBox()
        Me.RB_RtoStartR = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LAB_D7 = New System.Windows.Forms.Label()
        Me.TXT_RfromSub = New System.Windows.Forms.TextBox()
        Me.RB_RfromSub = New System.Windows.Forms.RadioButton()
        Me.LAB_D6 = New System.Windows.Forms.Label()
        Me.TXT_RFromYwall = New System.Windows.Forms.TextBox()
        Me.RB_RfromBwall = New System.Windows.Forms.RadioButton()
        Me.GRB_ExactRadii = New System.Windows.Forms.GroupBox()
        Me.LAB_L24 = New System.Windows.Forms.Label()
        Me.TXT_Rfin = New System.Windows.Forms.TextBox()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.TXT_Rstart = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.GRB_CoordinateR = New System.Windows.Forms.GroupBox()
        Me.LAB_L29 = New System.Windows.Forms.Label()
        Me.TXT_Z2 = New System.Windows.Forms.TextBox()
        Me.LAB_L27 = New System.Windows.Forms.Label()
        Me.TXT_Z1 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.LAB_L28 = New System.Windows.Forms.Label()
        Me.TXT_X2 = New System.Windows.Forms.TextBox()
        Me.LAB_L26 = New System.Windows.Forms.Label()
        Me.TXT_X1 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.CHK_SpecifyRcoordinates = New System.Windows.Forms.CheckBox()
        Me.CHK_UseExactRadius = New System.Windows.Forms.CheckBox()
        Me.LAB_D14 = New System.Windows.Forms.Label()
        Me.TXT_rSingle = New System.Windows.Forms.TextBox()
        Me.CHK_UseSingleRadius = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PANEL_SWEEP_ACT = New System.Windows.Forms.Panel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TXT_Sweep_Act = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TXT_Sweep_ActN = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.CHK_SweepActiveAngle = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_Aact = New System.Windows.Forms.TextBox()
        Me.CHK_ActAngle = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PANEL_SWEEP_PAS = New System.Windows.Forms.Panel()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TXT_Sweep_Pas = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TXT_Sweep_PasN = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.CHK_SweepPassiveAngle = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_Apas = New System.Windows.Forms.TextBox()
        Me.CHK_PassAngle = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.GRB_Block = New System.Windows.Forms.GroupBox()
        Me.TXT_BL_nDIV = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.LAB_L34 = New System.Windows.Forms.Label()
        Me.TXT_BL2_Z = New System.Windows.Forms.TextBox()
        Me.LAB_L32 = New System.Windows.Forms.Label()
        Me.TXT_BL1_Z = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.LAB_L33 = New System.Windows.Forms.Label()
        Me.TXT_BL2_X = New System.Windows.Forms.TextBox()
        Me.LAB_L31 = New System.Windows.Forms.Label()
        Me.TXT_BL1_X = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.CHK_UseBlockAnalysis = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.CHK_IgnoreTBYatWall = New System.Windows.Forms.CheckBox()
        Me.PAN_TiebShearAdjust = New System.Windows.Forms.Panel()
        Me.TXT_FactorTiebackShear = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.CHK_UseAdjustTiebackShear = New System.Windows.Forms.CheckBox()
        Me.CHK_IncludeTiebackOnSliceShear = New System.Windows.Forms.CheckBox()
        Me.GRB_SoilNails = New System.Windows.Forms.GroupBox()
        Me.GRB_SoilNailMob = New System.Windows.Forms.GroupBox()
        Me.TXT_SoilNailMobI = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TXT_SoilNailMinMob = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.CHK_SoilNailMob = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.CBX_SoilReinfType = New System.Windows.Forms.ComboBox()
        Me.RB_SUP_0 = New System.Windows.Forms.RadioButton()
        Me.RB_SUP_3 = New System.Windows.Forms.RadioButton()
        Me.RB_SUP_2 = New System.Windows.Forms.RadioButton()
        Me.RB_SUP_1 = New System.Windows.Forms.RadioButton()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.PAN_Ru = New System.Windows.Forms.Panel()
        Me.Label643 = New System.Windows.Forms.Label()
        Me.TXT_Ru = New System.Windows.Forms.TextBox()
        Me.CHK_UseRu = New System.Windows.Forms.CheckBox()
        Me.GRB_Wave = New System.Windows.Forms.GroupBox()
        Me.PAN_WAVE_ADJUST = New System.Windows.Forms.Panel()
        Me.Label72WR = New System.Windows.Forms.Label()
        Me.TXT_WaveAdjust = New System.Windows.Forms.TextBox()
        Me.CHK_WaveGround = New System.Windows.Forms.CheckBox()
        Me.CHK_Wave = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_VER_nDiv = New System.Windows.Forms.TextBox()
        Me.RB_VER_2 = New System.Windows.Forms.RadioButton()
        Me.RB_VER_1 = New System.Windows.Forms.RadioButton()
        Me.RB_VER_0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.CHK_ForceWallShear = New System.Windows.Forms.CheckBox()
        Me.CHK_IncludeWallPullout = New System.Windows.Forms.CheckBox()
        Me.CHK_UltimateWall = New System.Windows.Forms.CheckBox()
        Me.CHK_UseWallShear = New System.Windows.Forms.CheckBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.LAB_D10 = New System.Windows.Forms.Label()
        Me.RB_3D_Ignore = New System.Windows.Forms.RadioButton()
        Me.LAB_D11 = New System.Windows.Forms.Label()
        Me.TXT_3D_Yplus = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_3D_Ymin = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RB_3D_SUP = New System.Windows.Forms.RadioButton()
        Me.RB_3D_WITHIN = New System.Windows.Forms.RadioButton()
        Me.RB_3D_ALL = New System.Windows.Forms.RadioButton()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GRB_TensionCrack = New System.Windows.Forms.GroupBox()
        Me.LAB_L30 = New System.Windows.Forms.Label()
        Me.CHK_CrackFillWater = New Elegant.Ui.CheckBox()
        Me.LAB_CrackD = New Elegant.Ui.Label()
        Me.TXT_CrackD = New Elegant.Ui.TextBox()
        Me.RB_CrackAuto = New Elegant.Ui.RadioButton()
        Me.RB_CrackUser = New Elegant.Ui.RadioButton()
        Me.CHK_UseTensionCrack = New Elegant.Ui.CheckBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.CBX_DrivingSideMode = New System.Windows.Forms.ComboBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.PAN_TOL.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GRB_ForceCorrections.SuspendLayout()
        Me.PAN_ForceTolerance.SuspendLayout()
        Me.TAB_Auto.SuspendLayout()
        Me.PAN_POS_ANG.SuspendLayout()
        Me.PanelNegAngle.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_ExactCenter.SuspendLayout()
        Me.PAN_RECT_DXDY.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GRB_ExactRadii.SuspendLayout()
        Me.GRB_CoordinateR.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.PANEL_SWEEP_ACT.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.PANEL_SWEEP_PAS.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GRB_Block.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.PAN_TiebShearAdjust.SuspendLayout()
        Me.GRB_SoilNails.SuspendLayout()
        Me.GRB_SoilNailMob.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.PAN_Ru.SuspendLayout()
        Me.GRB_Wave.SuspendLayout()
        Me.PAN_WAVE_ADJUST.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GRB_TensionCrack.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TAB_Auto)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(604, 535)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Label72)
        Me.TabPage1.Controls.Add(Me.CBX_DrivingSideMode)
        Me.TabPage1.Controls.Add(Me.CHK_UseSoftSoilExploration)
        Me.TabPage1.Controls.Add(Me.CBX_AutoAlgorithm)
        Me.TabPage1.Controls.Add(Me.CHK_MultiThreading)
        Me.TabPage1.Controls.Add(Me.CHK_MultiSearch)
        Me.TabPage1.Controls.Add(Me.Label71r)
        Me.TabPage1.Controls.Add(Me.CBX_HoekBrown)
        Me.TabPage1.Controls.Add(Me.CHK_UseAvailableResistance)
        Me.TabPage1.Controls.Add(Me.PAN_TOL)
        Me.TabPage1.Controls.Add(Me.RB_Ordinary)
        Me.TabPage1.Controls.Add(Me.CHK_AutoUse)
        Me.TabPage1.Controls.Add(Me.RB_Spencer)
        Me.TabPage1.Controls.Add(Me.GroupBox16)
        Me.TabPage1.Controls.Add(Me.TXT_Nmin)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.LAB_D3)
        Me.TabPage1.Controls.Add(Me.TXT_DX)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.RB_Janbu)
        Me.TabPage1.Controls.Add(Me.RB_Morgensten)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.RB_Bishop)
        Me.TabPage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage1.Location = New System.Drawing.Point(4, 40)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(596, 491)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Method"
        '
        'CHK_UseSoftSoilExploration
        '
        Me.CHK_UseSoftSoilExploration.Location = New System.Drawing.Point(42, 382)
        Me.CHK_UseSoftSoilExploration.Name = "CHK_UseSoftSoilExploration"
        Me.CHK_UseSoftSoilExploration.Size = New System.Drawing.Size(269, 23)
        Me.CHK_UseSoftSoilExploration.TabIndex = 28
        Me.CHK_UseSoftSoilExploration.Text = "Examine weak layers in initial search"
        Me.CHK_UseSoftSoilExploration.UseVisualStyleBackColor = True
        '
        'CBX_AutoAlgorithm
        '
        Me.CBX_AutoAlgorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_AutoAlgorithm.FormattingEnabled = True
        Me.CBX_AutoAlgorithm.Items.AddRange(New Object() {"Standard search with primary initial selection", "Advanced automatic search multiple candidates", "Cuckoo Search", "Simulated annealing", "Particle swarm optimization"})
        Me.CBX_AutoAlgorithm.Location = New System.Drawing.Point(167, 101)
        Me.CBX_AutoAlgorithm.Name = "CBX_AutoAlgorithm"
        Me.CBX_AutoAlgorithm.Size = New System.Drawing.Size(327, 21)
        Me.CBX_AutoAlgorithm.TabIndex = 27
        Me.CBX_AutoAlgorithm.Visible = False
        '
        'CHK_MultiThreading
        '
        Me.CHK_MultiThreading.AutoSize = True
        Me.CHK_MultiThreading.Location = New System.Drawing.Point(244, 85)
        Me.CHK_MultiThreading.Name = "CHK_MultiThreading"
        Me.CHK_MultiThreading.Size = New System.Drawing.Size(183, 17)
        Me.CHK_MultiThreading.TabIndex = 26
        Me.CHK_MultiThreading.Text = "Use multithreading when possible"
        Me.CHK_MultiThreading.UseVisualStyleBackColor = True
        '
        'CHK_MultiSearch
        '
        Me.CHK_MultiSearch.AutoSize = True
        Me.CHK_MultiSearch.Location = New System.Drawing.Point(34, 85)
        Me.CHK_MultiSearch.Name = "CHK_MultiSearch"
        Me.CHK_MultiSearch.Size = New System.Drawing.Size(177, 17)
        Me.CHK_MultiSearch.TabIndex = 25
        Me.CHK_MultiSearch.Text = "Use multiple surface autosearch"
        Me.CHK_MultiSearch.UseVisualStyleBackColor = True
        '
        'Label71r
        '
        Me.Label71r.Location = New System.Drawing.Point(-1, 126)
        Me.Label71r.Name = "Label71r"
        Me.Label71r.Size = New System.Drawing.Size(162, 23)
        Me.Label71r.TabIndex = 24
        Me.Label71r.Text = "Hoek-Brown Materials"
        Me.Label71r.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HoekBrown
        '
        Me.CBX_HoekBrown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HoekBrown.FormattingEnabled = True
        Me.CBX_HoekBrown.Items.AddRange(New Object() {"Convert to Mohr-Coulomb at each point", "Use shear strength equations (results in smaller FS)"})
        Me.CBX_HoekBrown.Location = New System.Drawing.Point(167, 126)
        Me.CBX_HoekBrown.Name = "CBX_HoekBrown"
        Me.CBX_HoekBrown.Size = New System.Drawing.Size(327, 21)
        Me.CBX_HoekBrown.TabIndex = 23
        '
        'CHK_UseAvailableResistance
        '
        Me.CHK_UseAvailableResistance.Location = New System.Drawing.Point(244, 62)
        Me.CHK_UseAvailableResistance.Name = "CHK_UseAvailableResistance"
        Me.CHK_UseAvailableResistance.Size = New System.Drawing.Size(194, 23)
        Me.CHK_UseAvailableResistance.TabIndex = 22
        Me.CHK_UseAvailableResistance.Text = "Use available resistance method"
        Me.CHK_UseAvailableResistance.UseVisualStyleBackColor = True
        Me.CHK_UseAvailableResistance.Visible = False
        '
        'PAN_TOL
        '
        Me.PAN_TOL.Controls.Add(Me.Label4)
        Me.PAN_TOL.Controls.Add(Me.TXT_CONV)
        Me.PAN_TOL.Controls.Add(Me.Label3)
        Me.PAN_TOL.Controls.Add(Me.TXT_nMAX)
        Me.PAN_TOL.Controls.Add(Me.Label2)
        Me.PAN_TOL.Location = New System.Drawing.Point(7, 278)
        Me.PAN_TOL.Name = "PAN_TOL"
        Me.PAN_TOL.Size = New System.Drawing.Size(356, 51)
        Me.PAN_TOL.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(229, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "%"
        '
        'TXT_CONV
        '
        Me.TXT_CONV.Location = New System.Drawing.Point(165, 27)
        Me.TXT_CONV.Name = "TXT_CONV"
        Me.TXT_CONV.Size = New System.Drawing.Size(64, 20)
        Me.TXT_CONV.TabIndex = 7
        Me.TXT_CONV.Text = "2"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Convergence Tolerance"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nMAX
        '
        Me.TXT_nMAX.Location = New System.Drawing.Point(165, 3)
        Me.TXT_nMAX.Name = "TXT_nMAX"
        Me.TXT_nMAX.Size = New System.Drawing.Size(64, 20)
        Me.TXT_nMAX.TabIndex = 5
        Me.TXT_nMAX.Text = "100"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Maximum number of iterations per search point"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'RB_Ordinary
        '
        Me.RB_Ordinary.Location = New System.Drawing.Point(140, 36)
        Me.RB_Ordinary.Name = "RB_Ordinary"
        Me.RB_Ordinary.Size = New System.Drawing.Size(210, 22)
        Me.RB_Ordinary.TabIndex = 18
        Me.RB_Ordinary.Text = "Ordinary (Swedish Method)"
        '
        'CHK_AutoUse
        '
        Me.CHK_AutoUse.AutoSize = True
        Me.CHK_AutoUse.Location = New System.Drawing.Point(7, 64)
        Me.CHK_AutoUse.Name = "CHK_AutoUse"
        Me.CHK_AutoUse.Size = New System.Drawing.Size(180, 17)
        Me.CHK_AutoUse.TabIndex = 17
        Me.CHK_AutoUse.Text = "Use automatic search procedure"
        Me.CHK_AutoUse.UseVisualStyleBackColor = True
        '
        'RB_Spencer
        '
        Me.RB_Spencer.Location = New System.Drawing.Point(140, 16)
        Me.RB_Spencer.Name = "RB_Spencer"
        Me.RB_Spencer.Size = New System.Drawing.Size(224, 22)
        Me.RB_Spencer.TabIndex = 15
        Me.RB_Spencer.Text = "Spencer (constant interslice Theta)"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.GRB_ForceCorrections)
        Me.GroupBox16.Controls.Add(Me.Label28)
        Me.GroupBox16.Controls.Add(Me.Label29)
        Me.GroupBox16.Controls.Add(Me.TXT_MP_LamdaZero)
        Me.GroupBox16.Controls.Add(Me.TXT_MP_FSinit)
        Me.GroupBox16.Controls.Add(Me.Label24)
        Me.GroupBox16.Controls.Add(Me.Label18)
        Me.GroupBox16.Controls.Add(Me.Label15)
        Me.GroupBox16.Controls.Add(Me.TXT_MP_vEXP)
        Me.GroupBox16.Controls.Add(Me.TXT_MP_mEXP)
        Me.GroupBox16.Enabled = False
        Me.GroupBox16.Location = New System.Drawing.Point(0, 165)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(558, 107)
        Me.GroupBox16.TabIndex = 14
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Morgenstern Price parameters (Interslice function etc)"
        '
        'GRB_ForceCorrections
        '
        Me.GRB_ForceCorrections.Controls.Add(Me.CHK_ApplyForceCorrections)
        Me.GRB_ForceCorrections.Controls.Add(Me.CHK_ForceTolerance)
        Me.GRB_ForceCorrections.Controls.Add(Me.PAN_ForceTolerance)
        Me.GRB_ForceCorrections.Location = New System.Drawing.Point(292, 0)
        Me.GRB_ForceCorrections.Name = "GRB_ForceCorrections"
        Me.GRB_ForceCorrections.Size = New System.Drawing.Size(271, 90)
        Me.GRB_ForceCorrections.TabIndex = 21
        Me.GRB_ForceCorrections.TabStop = False
        Me.GRB_ForceCorrections.Text = "Force balance and tolerances"
        Me.GRB_ForceCorrections.Visible = False
        '
        'CHK_ApplyForceCorrections
        '
        Me.CHK_ApplyForceCorrections.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_ApplyForceCorrections.Location = New System.Drawing.Point(3, 15)
        Me.CHK_ApplyForceCorrections.Name = "CHK_ApplyForceCorrections"
        Me.CHK_ApplyForceCorrections.Size = New System.Drawing.Size(265, 23)
        Me.CHK_ApplyForceCorrections.TabIndex = 20
        Me.CHK_ApplyForceCorrections.Text = "Apply unbalanced force corrections"
        Me.CHK_ApplyForceCorrections.UseVisualStyleBackColor = True
        '
        'CHK_ForceTolerance
        '
        Me.CHK_ForceTolerance.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_ForceTolerance.Location = New System.Drawing.Point(3, 38)
        Me.CHK_ForceTolerance.Name = "CHK_ForceTolerance"
        Me.CHK_ForceTolerance.Size = New System.Drawing.Size(265, 23)
        Me.CHK_ForceTolerance.TabIndex = 18
        Me.CHK_ForceTolerance.Text = "Check force tolerance"
        Me.CHK_ForceTolerance.UseVisualStyleBackColor = True
        '
        'PAN_ForceTolerance
        '
        Me.PAN_ForceTolerance.Controls.Add(Me.Label58)
        Me.PAN_ForceTolerance.Controls.Add(Me.TXT_ForceTolerance)
        Me.PAN_ForceTolerance.Controls.Add(Me.Label59)
        Me.PAN_ForceTolerance.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_ForceTolerance.Location = New System.Drawing.Point(3, 61)
        Me.PAN_ForceTolerance.Name = "PAN_ForceTolerance"
        Me.PAN_ForceTolerance.Size = New System.Drawing.Size(265, 26)
        Me.PAN_ForceTolerance.TabIndex = 19
        Me.PAN_ForceTolerance.Visible = False
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(20, 1)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(103, 24)
        Me.Label58.TabIndex = 15
        Me.Label58.Text = "Force Tolerance"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ForceTolerance
        '
        Me.TXT_ForceTolerance.Location = New System.Drawing.Point(128, 3)
        Me.TXT_ForceTolerance.Name = "TXT_ForceTolerance"
        Me.TXT_ForceTolerance.Size = New System.Drawing.Size(64, 20)
        Me.TXT_ForceTolerance.TabIndex = 16
        Me.TXT_ForceTolerance.Text = "5"
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(198, 7)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(48, 16)
        Me.Label59.TabIndex = 17
        Me.Label59.Text = "%"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label28.Location = New System.Drawing.Point(164, 38)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(28, 23)
        Me.Label28.TabIndex = 14
        Me.Label28.Text = "l0"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(146, 14)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(46, 22)
        Me.Label29.TabIndex = 13
        Me.Label29.Text = "FS0"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MP_LamdaZero
        '
        Me.TXT_MP_LamdaZero.Location = New System.Drawing.Point(197, 40)
        Me.TXT_MP_LamdaZero.Name = "TXT_MP_LamdaZero"
        Me.TXT_MP_LamdaZero.Size = New System.Drawing.Size(64, 20)
        Me.TXT_MP_LamdaZero.TabIndex = 12
        Me.TXT_MP_LamdaZero.Text = "0"
        '
        'TXT_MP_FSinit
        '
        Me.TXT_MP_FSinit.Location = New System.Drawing.Point(197, 16)
        Me.TXT_MP_FSinit.Name = "TXT_MP_FSinit"
        Me.TXT_MP_FSinit.Size = New System.Drawing.Size(64, 20)
        Me.TXT_MP_FSinit.TabIndex = 11
        Me.TXT_MP_FSinit.Text = "1"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(9, 63)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(156, 21)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "f(x) = [sin(PI  * X'^v)]^m"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(9, 38)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 23)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "v"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(9, 14)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(28, 23)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "m"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MP_vEXP
        '
        Me.TXT_MP_vEXP.Location = New System.Drawing.Point(42, 40)
        Me.TXT_MP_vEXP.Name = "TXT_MP_vEXP"
        Me.TXT_MP_vEXP.Size = New System.Drawing.Size(64, 20)
        Me.TXT_MP_vEXP.TabIndex = 7
        Me.TXT_MP_vEXP.Text = "100"
        '
        'TXT_MP_mEXP
        '
        Me.TXT_MP_mEXP.Location = New System.Drawing.Point(42, 16)
        Me.TXT_MP_mEXP.Name = "TXT_MP_mEXP"
        Me.TXT_MP_mEXP.Size = New System.Drawing.Size(64, 20)
        Me.TXT_MP_mEXP.TabIndex = 6
        Me.TXT_MP_mEXP.Text = "100"
        '
        'TXT_Nmin
        '
        Me.TXT_Nmin.Location = New System.Drawing.Point(172, 356)
        Me.TXT_Nmin.Name = "TXT_Nmin"
        Me.TXT_Nmin.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Nmin.TabIndex = 13
        Me.TXT_Nmin.Text = "10"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(20, 356)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(152, 16)
        Me.Label26.TabIndex = 12
        Me.Label26.Text = "Minimun number of slices"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D3
        '
        Me.LAB_D3.Location = New System.Drawing.Point(236, 332)
        Me.LAB_D3.Name = "LAB_D3"
        Me.LAB_D3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D3.TabIndex = 11
        Me.LAB_D3.Text = "ft"
        Me.LAB_D3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_DX
        '
        Me.TXT_DX.Location = New System.Drawing.Point(172, 332)
        Me.TXT_DX.Name = "TXT_DX"
        Me.TXT_DX.Size = New System.Drawing.Size(64, 20)
        Me.TXT_DX.TabIndex = 10
        Me.TXT_DX.Text = "5"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(20, 332)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(152, 16)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Preliminary Slice Width DX"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_Janbu
        '
        Me.RB_Janbu.Enabled = False
        Me.RB_Janbu.Location = New System.Drawing.Point(251, 360)
        Me.RB_Janbu.Name = "RB_Janbu"
        Me.RB_Janbu.Size = New System.Drawing.Size(136, 16)
        Me.RB_Janbu.TabIndex = 3
        Me.RB_Janbu.Text = "Janbu"
        Me.RB_Janbu.Visible = False
        '
        'RB_Morgensten
        '
        Me.RB_Morgensten.Location = New System.Drawing.Point(8, 36)
        Me.RB_Morgensten.Name = "RB_Morgensten"
        Me.RB_Morgensten.Size = New System.Drawing.Size(136, 22)
        Me.RB_Morgensten.TabIndex = 2
        Me.RB_Morgensten.Text = "Morgensten Price"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(256, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select Methof of Analysis"
        '
        'RB_Bishop
        '
        Me.RB_Bishop.Location = New System.Drawing.Point(8, 19)
        Me.RB_Bishop.Name = "RB_Bishop"
        Me.RB_Bishop.Size = New System.Drawing.Size(136, 16)
        Me.RB_Bishop.TabIndex = 0
        Me.RB_Bishop.Text = "Bishop"
        '
        'TAB_Auto
        '
        Me.TAB_Auto.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_Auto.Controls.Add(Me.PAN_POS_ANG)
        Me.TAB_Auto.Controls.Add(Me.CHK_LimiPosAngle)
        Me.TAB_Auto.Controls.Add(Me.PanelNegAngle)
        Me.TAB_Auto.Controls.Add(Me.CHK_LimitNegativeAngles)
        Me.TAB_Auto.Controls.Add(Me.TXT_AutoIter)
        Me.TAB_Auto.Controls.Add(Me.Label55)
        Me.TAB_Auto.Controls.Add(Me.GroupBox22)
        Me.TAB_Auto.Controls.Add(Me.GroupBox21)
        Me.TAB_Auto.Controls.Add(Me.GroupBox24)
        Me.TAB_Auto.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Auto.Name = "TAB_Auto"
        Me.TAB_Auto.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_Auto.Size = New System.Drawing.Size(586, 506)
        Me.TAB_Auto.TabIndex = 8
        Me.TAB_Auto.Text = "2. Automatic search"
        '
        'PAN_POS_ANG
        '
        Me.PAN_POS_ANG.Controls.Add(Me.TXT_PosAngleLimit)
        Me.PAN_POS_ANG.Controls.Add(Me.Label64)
        Me.PAN_POS_ANG.Controls.Add(Me.Label65)
        Me.PAN_POS_ANG.Location = New System.Drawing.Point(89, 292)
        Me.PAN_POS_ANG.Name = "PAN_POS_ANG"
        Me.PAN_POS_ANG.Size = New System.Drawing.Size(266, 36)
        Me.PAN_POS_ANG.TabIndex = 24
        Me.PAN_POS_ANG.Visible = False
        '
        'TXT_PosAngleLimit
        '
        Me.TXT_PosAngleLimit.Location = New System.Drawing.Point(134, 4)
        Me.TXT_PosAngleLimit.Name = "TXT_PosAngleLimit"
        Me.TXT_PosAngleLimit.Size = New System.Drawing.Size(64, 20)
        Me.TXT_PosAngleLimit.TabIndex = 20
        Me.TXT_PosAngleLimit.Text = "185"
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(204, 4)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(46, 24)
        Me.Label64.TabIndex = 21
        Me.Label64.Text = "deg"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(-28, 2)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(160, 20)
        Me.Label65.TabIndex = 19
        Me.Label65.Text = "Min, angle limit"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CHK_LimiPosAngle
        '
        Me.CHK_LimiPosAngle.AutoSize = True
        Me.CHK_LimiPosAngle.Location = New System.Drawing.Point(89, 269)
        Me.CHK_LimiPosAngle.Name = "CHK_LimiPosAngle"
        Me.CHK_LimiPosAngle.Size = New System.Drawing.Size(135, 17)
        Me.CHK_LimiPosAngle.TabIndex = 23
        Me.CHK_LimiPosAngle.Text = "Include Min Angle Limit"
        Me.CHK_LimiPosAngle.UseVisualStyleBackColor = True
        '
        'PanelNegAngle
        '
        Me.PanelNegAngle.Controls.Add(Me.TXT_NegAngleLimit)
        Me.PanelNegAngle.Controls.Add(Me.Label63)
        Me.PanelNegAngle.Controls.Add(Me.Label62)
        Me.PanelNegAngle.Location = New System.Drawing.Point(89, 227)
        Me.PanelNegAngle.Name = "PanelNegAngle"
        Me.PanelNegAngle.Size = New System.Drawing.Size(266, 36)
        Me.PanelNegAngle.TabIndex = 22
        Me.PanelNegAngle.Visible = False
        '
        'TXT_NegAngleLimit
        '
        Me.TXT_NegAngleLimit.Location = New System.Drawing.Point(134, 4)
        Me.TXT_NegAngleLimit.Name = "TXT_NegAngleLimit"
        Me.TXT_NegAngleLimit.Size = New System.Drawing.Size(64, 20)
        Me.TXT_NegAngleLimit.TabIndex = 20
        Me.TXT_NegAngleLimit.Text = "185"
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(204, 4)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(46, 24)
        Me.Label63.TabIndex = 21
        Me.Label63.Text = "deg"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(-28, 4)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(160, 20)
        Me.Label62.TabIndex = 19
        Me.Label62.Text = "Convex angle limit"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CHK_LimitNegativeAngles
        '
        Me.CHK_LimitNegativeAngles.AutoSize = True
        Me.CHK_LimitNegativeAngles.Location = New System.Drawing.Point(89, 204)
        Me.CHK_LimitNegativeAngles.Name = "CHK_LimitNegativeAngles"
        Me.CHK_LimitNegativeAngles.Size = New System.Drawing.Size(119, 17)
        Me.CHK_LimitNegativeAngles.TabIndex = 18
        Me.CHK_LimitNegativeAngles.Text = "Limit convex angles"
        Me.CHK_LimitNegativeAngles.UseVisualStyleBackColor = True
        '
        'TXT_AutoIter
        '
        Me.TXT_AutoIter.Location = New System.Drawing.Point(221, 177)
        Me.TXT_AutoIter.Name = "TXT_AutoIter"
        Me.TXT_AutoIter.Size = New System.Drawing.Size(64, 20)
        Me.TXT_AutoIter.TabIndex = 13
        Me.TXT_AutoIter.Text = "100"
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(61, 177)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(160, 24)
        Me.Label55.TabIndex = 12
        Me.Label55.Text = "Maximum number of iterations per search point"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.LAB_L64)
        Me.GroupBox22.Controls.Add(Me.LAB_L65)
        Me.GroupBox22.Controls.Add(Me.TXT_AUTO_XRmax)
        Me.GroupBox22.Controls.Add(Me.Label60)
        Me.GroupBox22.Controls.Add(Me.TXT_AUTO_XRmin)
        Me.GroupBox22.Controls.Add(Me.Label61)
        Me.GroupBox22.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox22.Location = New System.Drawing.Point(3, 114)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(580, 43)
        Me.GroupBox22.TabIndex = 10
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Right horizontal search limits"
        '
        'LAB_L64
        '
        Me.LAB_L64.Location = New System.Drawing.Point(142, 16)
        Me.LAB_L64.Name = "LAB_L64"
        Me.LAB_L64.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L64.TabIndex = 5
        Me.LAB_L64.Text = "ft"
        Me.LAB_L64.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L65
        '
        Me.LAB_L65.Location = New System.Drawing.Point(274, 16)
        Me.LAB_L65.Name = "LAB_L65"
        Me.LAB_L65.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L65.TabIndex = 4
        Me.LAB_L65.Text = "ft"
        Me.LAB_L65.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AUTO_XRmax
        '
        Me.TXT_AUTO_XRmax.Location = New System.Drawing.Point(218, 16)
        Me.TXT_AUTO_XRmax.Name = "TXT_AUTO_XRmax"
        Me.TXT_AUTO_XRmax.Size = New System.Drawing.Size(56, 20)
        Me.TXT_AUTO_XRmax.TabIndex = 3
        Me.TXT_AUTO_XRmax.Text = "20"
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(165, 16)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(53, 22)
        Me.Label60.TabIndex = 2
        Me.Label60.Text = "XRmax"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AUTO_XRmin
        '
        Me.TXT_AUTO_XRmin.Location = New System.Drawing.Point(86, 16)
        Me.TXT_AUTO_XRmin.Name = "TXT_AUTO_XRmin"
        Me.TXT_AUTO_XRmin.Size = New System.Drawing.Size(56, 20)
        Me.TXT_AUTO_XRmin.TabIndex = 1
        Me.TXT_AUTO_XRmin.Text = "-20"
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(13, 14)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(72, 22)
        Me.Label61.TabIndex = 0
        Me.Label61.Text = "XRmin"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.LAB_L62)
        Me.GroupBox21.Controls.Add(Me.LAB_L63)
        Me.GroupBox21.Controls.Add(Me.TXT_AUTO_XLmax)
        Me.GroupBox21.Controls.Add(Me.Label66)
        Me.GroupBox21.Controls.Add(Me.TXT_Auto_XLmin)
        Me.GroupBox21.Controls.Add(Me.Label67)
        Me.GroupBox21.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox21.Location = New System.Drawing.Point(3, 71)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(580, 43)
        Me.GroupBox21.TabIndex = 9
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Left horizontal search limits"
        '
        'LAB_L62
        '
        Me.LAB_L62.Location = New System.Drawing.Point(142, 16)
        Me.LAB_L62.Name = "LAB_L62"
        Me.LAB_L62.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L62.TabIndex = 5
        Me.LAB_L62.Text = "ft"
        Me.LAB_L62.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L63
        '
        Me.LAB_L63.Location = New System.Drawing.Point(274, 16)
        Me.LAB_L63.Name = "LAB_L63"
        Me.LAB_L63.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L63.TabIndex = 4
        Me.LAB_L63.Text = "ft"
        Me.LAB_L63.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AUTO_XLmax
        '
        Me.TXT_AUTO_XLmax.Location = New System.Drawing.Point(218, 16)
        Me.TXT_AUTO_XLmax.Name = "TXT_AUTO_XLmax"
        Me.TXT_AUTO_XLmax.Size = New System.Drawing.Size(56, 20)
        Me.TXT_AUTO_XLmax.TabIndex = 3
        Me.TXT_AUTO_XLmax.Text = "20"
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(165, 16)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(53, 22)
        Me.Label66.TabIndex = 2
        Me.Label66.Text = "XLmax"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Auto_XLmin
        '
        Me.TXT_Auto_XLmin.Location = New System.Drawing.Point(86, 16)
        Me.TXT_Auto_XLmin.Name = "TXT_Auto_XLmin"
        Me.TXT_Auto_XLmin.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Auto_XLmin.TabIndex = 1
        Me.TXT_Auto_XLmin.Text = "-20"
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(13, 14)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(72, 22)
        Me.Label67.TabIndex = 0
        Me.Label67.Text = "XLmin"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.TXT_Auto_NP)
        Me.GroupBox24.Controls.Add(Me.Label70)
        Me.GroupBox24.Controls.Add(Me.LAB_L60)
        Me.GroupBox24.Controls.Add(Me.LAB_L61)
        Me.GroupBox24.Controls.Add(Me.TXT_AUTO_DYi)
        Me.GroupBox24.Controls.Add(Me.Label68)
        Me.GroupBox24.Controls.Add(Me.TXT_Auto_DXi)
        Me.GroupBox24.Controls.Add(Me.Label69)
        Me.GroupBox24.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox24.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(580, 68)
        Me.GroupBox24.TabIndex = 11
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Search pattern options"
        '
        'TXT_Auto_NP
        '
        Me.TXT_Auto_NP.Location = New System.Drawing.Point(218, 16)
        Me.TXT_Auto_NP.Name = "TXT_Auto_NP"
        Me.TXT_Auto_NP.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Auto_NP.TabIndex = 7
        Me.TXT_Auto_NP.Text = "20"
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(14, 14)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(202, 22)
        Me.Label70.TabIndex = 6
        Me.Label70.Text = "Number of points"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L60
        '
        Me.LAB_L60.Location = New System.Drawing.Point(142, 42)
        Me.LAB_L60.Name = "LAB_L60"
        Me.LAB_L60.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L60.TabIndex = 5
        Me.LAB_L60.Text = "ft"
        Me.LAB_L60.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L61
        '
        Me.LAB_L61.Location = New System.Drawing.Point(274, 42)
        Me.LAB_L61.Name = "LAB_L61"
        Me.LAB_L61.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L61.TabIndex = 4
        Me.LAB_L61.Text = "ft"
        Me.LAB_L61.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AUTO_DYi
        '
        Me.TXT_AUTO_DYi.Location = New System.Drawing.Point(218, 42)
        Me.TXT_AUTO_DYi.Name = "TXT_AUTO_DYi"
        Me.TXT_AUTO_DYi.Size = New System.Drawing.Size(56, 20)
        Me.TXT_AUTO_DYi.TabIndex = 3
        Me.TXT_AUTO_DYi.Text = "20"
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(164, 40)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(54, 22)
        Me.Label68.TabIndex = 2
        Me.Label68.Text = "DZinitial"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Auto_DXi
        '
        Me.TXT_Auto_DXi.Location = New System.Drawing.Point(86, 42)
        Me.TXT_Auto_DXi.Name = "TXT_Auto_DXi"
        Me.TXT_Auto_DXi.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Auto_DXi.TabIndex = 1
        Me.TXT_Auto_DXi.Text = "-20"
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(13, 40)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(72, 22)
        Me.Label69.TabIndex = 0
        Me.Label69.Text = "DXinitial"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox12)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GRB_ExactCenter)
        Me.TabPage2.Controls.Add(Me.GroupBox13)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(586, 506)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Center"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label16)
        Me.GroupBox12.Controls.Add(Me.TXT_Rot)
        Me.GroupBox12.Controls.Add(Me.Label27)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox12.Location = New System.Drawing.Point(0, 330)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(586, 39)
        Me.GroupBox12.TabIndex = 3
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Rotation angle (rectangular search)"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(274, 11)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(43, 24)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "deg"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Rot
        '
        Me.TXT_Rot.Location = New System.Drawing.Point(218, 11)
        Me.TXT_Rot.Name = "TXT_Rot"
        Me.TXT_Rot.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Rot.TabIndex = 1
        Me.TXT_Rot.Text = "0"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(106, 11)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(112, 20)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Rotation"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_Ystep)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.LAB_D4)
        Me.GroupBox2.Controls.Add(Me.LAB_D5)
        Me.GroupBox2.Controls.Add(Me.TXT_Bottom)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TXT_Top)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 261)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(586, 69)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Vertical Search Limits"
        '
        'TXT_Ystep
        '
        Me.TXT_Ystep.Location = New System.Drawing.Point(86, 43)
        Me.TXT_Ystep.Name = "TXT_Ystep"
        Me.TXT_Ystep.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Ystep.TabIndex = 7
        Me.TXT_Ystep.Text = "8"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(13, 43)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 20)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Steps"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D4
        '
        Me.LAB_D4.Location = New System.Drawing.Point(142, 17)
        Me.LAB_D4.Name = "LAB_D4"
        Me.LAB_D4.Size = New System.Drawing.Size(16, 24)
        Me.LAB_D4.TabIndex = 5
        Me.LAB_D4.Text = "ft"
        Me.LAB_D4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_D5
        '
        Me.LAB_D5.Location = New System.Drawing.Point(274, 19)
        Me.LAB_D5.Name = "LAB_D5"
        Me.LAB_D5.Size = New System.Drawing.Size(32, 24)
        Me.LAB_D5.TabIndex = 4
        Me.LAB_D5.Text = "ft"
        Me.LAB_D5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Bottom
        '
        Me.TXT_Bottom.Location = New System.Drawing.Point(218, 19)
        Me.TXT_Bottom.Name = "TXT_Bottom"
        Me.TXT_Bottom.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Bottom.TabIndex = 3
        Me.TXT_Bottom.Text = "20"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(164, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 24)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Bottom"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Top
        '
        Me.TXT_Top.Location = New System.Drawing.Point(86, 17)
        Me.TXT_Top.Name = "TXT_Top"
        Me.TXT_Top.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Top.TabIndex = 1
        Me.TXT_Top.Text = "40"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(10, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 20)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Top"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Xstep)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.LAB_D2)
        Me.GroupBox1.Controls.Add(Me.LAB_D1)
        Me.GroupBox1.Controls.Add(Me.TXT_Right)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TXT_Left)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 195)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(586, 66)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Horizontal Search Limits"
        '
        'TXT_Xstep
        '
        Me.TXT_Xstep.Location = New System.Drawing.Point(86, 40)
        Me.TXT_Xstep.Name = "TXT_Xstep"
        Me.TXT_Xstep.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Xstep.TabIndex = 7
        Me.TXT_Xstep.Text = "8"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 20)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Steps"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D2
        '
        Me.LAB_D2.Location = New System.Drawing.Point(142, 15)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New System.Drawing.Size(16, 24)
        Me.LAB_D2.TabIndex = 5
        Me.LAB_D2.Text = "ft"
        Me.LAB_D2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_D1
        '
        Me.LAB_D1.Location = New System.Drawing.Point(274, 16)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(24, 24)
        Me.LAB_D1.TabIndex = 4
        Me.LAB_D1.Text = "ft"
        Me.LAB_D1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Right
        '
        Me.TXT_Right.Location = New System.Drawing.Point(218, 16)
        Me.TXT_Right.Name = "TXT_Right"
        Me.TXT_Right.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Right.TabIndex = 3
        Me.TXT_Right.Text = "20"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(186, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 24)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Right"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Left
        '
        Me.TXT_Left.Location = New System.Drawing.Point(86, 15)
        Me.TXT_Left.Name = "TXT_Left"
        Me.TXT_Left.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Left.TabIndex = 1
        Me.TXT_Left.Text = "-20"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(13, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 24)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Left"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_ExactCenter
        '
        Me.GRB_ExactCenter.Controls.Add(Me.PAN_RECT_DXDY)
        Me.GRB_ExactCenter.Controls.Add(Me.Label31)
        Me.GRB_ExactCenter.Controls.Add(Me.LAB_L25)
        Me.GRB_ExactCenter.Controls.Add(Me.LAB_L22)
        Me.GRB_ExactCenter.Controls.Add(Me.LAB_L20)
        Me.GRB_ExactCenter.Controls.Add(Me.LAB_L21)
        Me.GRB_ExactCenter.Controls.Add(Me.TXT_Zc)
        Me.GRB_ExactCenter.Controls.Add(Me.Label33)
        Me.GRB_ExactCenter.Controls.Add(Me.TXT_Xc)
        Me.GRB_ExactCenter.Controls.Add(Me.Label34)
        Me.GRB_ExactCenter.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ExactCenter.Location = New System.Drawing.Point(0, 101)
        Me.GRB_ExactCenter.Name = "GRB_ExactCenter"
        Me.GRB_ExactCenter.Size = New System.Drawing.Size(586, 94)
        Me.GRB_ExactCenter.TabIndex = 5
        Me.GRB_ExactCenter.TabStop = False
        Me.GRB_ExactCenter.Text = "Horizontal Search Limits"
        Me.GRB_ExactCenter.Visible = False
        '
        'PAN_RECT_DXDY
        '
        Me.PAN_RECT_DXDY.Controls.Add(Me.TXT_Ystep1)
        Me.PAN_RECT_DXDY.Controls.Add(Me.Label36)
        Me.PAN_RECT_DXDY.Controls.Add(Me.TXT_Xstep1)
        Me.PAN_RECT_DXDY.Controls.Add(Me.TXT_DZZ)
        Me.PAN_RECT_DXDY.Controls.Add(Me.Label35)
        Me.PAN_RECT_DXDY.Controls.Add(Me.TXT_DXX)
        Me.PAN_RECT_DXDY.Controls.Add(Me.Label30)
        Me.PAN_RECT_DXDY.Location = New System.Drawing.Point(9, 39)
        Me.PAN_RECT_DXDY.Name = "PAN_RECT_DXDY"
        Me.PAN_RECT_DXDY.Size = New System.Drawing.Size(318, 54)
        Me.PAN_RECT_DXDY.TabIndex = 16
        '
        'TXT_Ystep1
        '
        Me.TXT_Ystep1.Location = New System.Drawing.Point(209, 27)
        Me.TXT_Ystep1.Name = "TXT_Ystep1"
        Me.TXT_Ystep1.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Ystep1.TabIndex = 15
        Me.TXT_Ystep1.Text = "8"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(159, 27)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(50, 17)
        Me.Label36.TabIndex = 14
        Me.Label36.Text = "Steps"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Xstep1
        '
        Me.TXT_Xstep1.Location = New System.Drawing.Point(77, 28)
        Me.TXT_Xstep1.Name = "TXT_Xstep1"
        Me.TXT_Xstep1.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Xstep1.TabIndex = 13
        Me.TXT_Xstep1.Text = "8"
        '
        'TXT_DZZ
        '
        Me.TXT_DZZ.Location = New System.Drawing.Point(209, 2)
        Me.TXT_DZZ.Name = "TXT_DZZ"
        Me.TXT_DZZ.Size = New System.Drawing.Size(56, 20)
        Me.TXT_DZZ.TabIndex = 10
        Me.TXT_DZZ.Text = "8"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(168, 4)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(40, 16)
        Me.Label35.TabIndex = 9
        Me.Label35.Text = "DZ"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DXX
        '
        Me.TXT_DXX.Location = New System.Drawing.Point(77, 2)
        Me.TXT_DXX.Name = "TXT_DXX"
        Me.TXT_DXX.Size = New System.Drawing.Size(56, 20)
        Me.TXT_DXX.TabIndex = 7
        Me.TXT_DXX.Text = "8"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(4, 4)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 16)
        Me.Label30.TabIndex = 6
        Me.Label30.Text = "DX"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 67)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(78, 16)
        Me.Label31.TabIndex = 12
        Me.Label31.Text = "Steps"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L25
        '
        Me.LAB_L25.Location = New System.Drawing.Point(275, 38)
        Me.LAB_L25.Name = "LAB_L25"
        Me.LAB_L25.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L25.TabIndex = 11
        Me.LAB_L25.Text = "ft"
        Me.LAB_L25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L22
        '
        Me.LAB_L22.Location = New System.Drawing.Point(143, 38)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L22.TabIndex = 8
        Me.LAB_L22.Text = "ft"
        Me.LAB_L22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L20
        '
        Me.LAB_L20.Location = New System.Drawing.Point(142, 16)
        Me.LAB_L20.Name = "LAB_L20"
        Me.LAB_L20.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L20.TabIndex = 5
        Me.LAB_L20.Text = "ft"
        Me.LAB_L20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L21
        '
        Me.LAB_L21.Location = New System.Drawing.Point(274, 16)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L21.TabIndex = 4
        Me.LAB_L21.Text = "ft"
        Me.LAB_L21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Zc
        '
        Me.TXT_Zc.Location = New System.Drawing.Point(218, 16)
        Me.TXT_Zc.Name = "TXT_Zc"
        Me.TXT_Zc.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Zc.TabIndex = 3
        Me.TXT_Zc.Text = "20"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(186, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(32, 24)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "Zc"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Xc
        '
        Me.TXT_Xc.Location = New System.Drawing.Point(86, 16)
        Me.TXT_Xc.Name = "TXT_Xc"
        Me.TXT_Xc.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Xc.TabIndex = 1
        Me.TXT_Xc.Text = "-20"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(13, 14)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(72, 22)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Xc"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.CBX_CenterMethod)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.Location = New System.Drawing.Point(0, 28)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(586, 73)
        Me.GroupBox13.TabIndex = 4
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Create a search grid or single point"
        '
        'CBX_CenterMethod
        '
        Me.CBX_CenterMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CenterMethod.FormattingEnabled = True
        Me.CBX_CenterMethod.Items.AddRange(New Object() {"Rectangle with exact coordinates", "Single point with exact coordinates", "Rectangle with coordinates relative to wall", "Single point with coordinates relative to wall", "Single point at the lowest support Elev.", "Single point at the lowest support Elev. (right wall)"})
        Me.CBX_CenterMethod.Location = New System.Drawing.Point(16, 28)
        Me.CBX_CenterMethod.Name = "CBX_CenterMethod"
        Me.CBX_CenterMethod.Size = New System.Drawing.Size(370, 21)
        Me.CBX_CenterMethod.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(586, 28)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Search circle grid distances are defined from top left corner of wall"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.GRB_ExactRadii)
        Me.TabPage3.Controls.Add(Me.GRB_CoordinateR)
        Me.TabPage3.Controls.Add(Me.GroupBox14)
        Me.TabPage3.Controls.Add(Me.Label14)
        Me.TabPage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(586, 506)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "3. Radius Search"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TXT_nR)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(0, 359)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(586, 36)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        '
        'TXT_nR
        '
        Me.TXT_nR.Location = New System.Drawing.Point(120, 10)
        Me.TXT_nR.Name = "TXT_nR"
        Me.TXT_nR.Size = New System.Drawing.Size(56, 20)
        Me.TXT_nR.TabIndex = 1
        Me.TXT_nR.Text = "5"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(114, 20)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Radii Increments"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RB_RtoModelBot)
        Me.GroupBox4.Controls.Add(Me.LAB_D9)
        Me.GroupBox4.Controls.Add(Me.TXT_Rf_toEL)
        Me.GroupBox4.Controls.Add(Me.RB_RtoEL)
        Me.GroupBox4.Controls.Add(Me.LAB_D8)
        Me.GroupBox4.Controls.Add(Me.TXT_Rf_RsPlus)
        Me.GroupBox4.Controls.Add(Me.RB_RtoStartR)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 279)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(586, 80)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Radius Ends At"
        '
        'RB_RtoModelBot
        '
        Me.RB_RtoModelBot.Location = New System.Drawing.Point(8, 16)
        Me.RB_RtoModelBot.Name = "RB_RtoModelBot"
        Me.RB_RtoModelBot.Size = New System.Drawing.Size(112, 16)
        Me.RB_RtoModelBot.TabIndex = 10
        Me.RB_RtoModelBot.Text = "Bottom of model"
        '
        'LAB_D9
        '
        Me.LAB_D9.Location = New System.Drawing.Point(176, 56)
        Me.LAB_D9.Name = "LAB_D9"
        Me.LAB_D9.Size = New System.Drawing.Size(16, 16)
        Me.LAB_D9.TabIndex = 9
        Me.LAB_D9.Text = "ft"
        Me.LAB_D9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Rf_toEL
        '
        Me.TXT_Rf_toEL.Location = New System.Drawing.Point(120, 56)
        Me.TXT_Rf_toEL.Name = "TXT_Rf_toEL"
        Me.TXT_Rf_toEL.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Rf_toEL.TabIndex = 8
        Me.TXT_Rf_toEL.Text = "0"
        '
        'RB_RtoEL
        '
        Me.RB_RtoEL.Location = New System.Drawing.Point(8, 56)
        Me.RB_RtoEL.Name = "RB_RtoEL"
        Me.RB_RtoEL.Size = New System.Drawing.Size(96, 16)
        Me.RB_RtoEL.TabIndex = 7
        Me.RB_RtoEL.Text = "Elevation"
        '
        'LAB_D8
        '
        Me.LAB_D8.Location = New System.Drawing.Point(176, 32)
        Me.LAB_D8.Name = "LAB_D8"
        Me.LAB_D8.Size = New System.Drawing.Size(16, 24)
        Me.LAB_D8.TabIndex = 6
        Me.LAB_D8.Text = "ft"
        Me.LAB_D8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Rf_RsPlus
        '
        Me.TXT_Rf_RsPlus.Location = New System.Drawing.Point(120, 32)
        Me.TXT_Rf_RsPlus.Name = "TXT_Rf_RsPlus"
        Me.TXT_Rf_RsPlus.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Rf_RsPlus.TabIndex = 1
        Me.TXT_Rf_RsPlus.Text = "0"
        '
        'RB_RtoStartR
        '
        Me.RB_RtoStartR.Location = New System.Drawing.Point(8, 32)
        Me.RB_RtoStartR.Name = "RB_RtoStartR"
        Me.RB_RtoStartR.Size = New System.Drawing.Size(112, 24)
        Me.RB_RtoStartR.TabIndex = 0
        Me.RB_RtoStartR.Text = "Start radius +"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LAB_D7)
        Me.GroupBox3.Controls.Add(Me.TXT_RfromSub)
        Me.GroupBox3.Controls.Add(Me.RB_RfromSub)
        Me.GroupBox3.Controls.Add(Me.LAB_D6)
        Me.GroupBox3.Controls.Add(Me.TXT_RFromYwall)
        Me.GroupBox3.Controls.Add(Me.RB_RfromBwall)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 215)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(586, 64)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Radius Starts From"
        '
        'LAB_D7
        '
        Me.LAB_D7.Location = New System.Drawing.Point(160, 40)
        Me.LAB_D7.Name = "LAB_D7"
        Me.LAB_D7.Size = New System.Drawing.Size(16, 16)
        Me.LAB_D7.TabIndex = 9
        Me.LAB_D7.Text = "ft"
        Me.LAB_D7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RfromSub
        '
        Me.TXT_RfromSub.Location = New System.Drawing.Point(104, 40)
        Me.TXT_RfromSub.Name = "TXT_RfromSub"
        Me.TXT_RfromSub.Size = New System.Drawing.Size(56, 20)
        Me.TXT_RfromSub.TabIndex = 8
        Me.TXT_RfromSub.Text = "5"
        '
        'RB_RfromSub
        '
        Me.RB_RfromSub.Location = New System.Drawing.Point(8, 40)
        Me.RB_RfromSub.Name = "RB_RfromSub"
        Me.RB_RfromSub.Size = New System.Drawing.Size(112, 16)
        Me.RB_RfromSub.TabIndex = 7
        Me.RB_RfromSub.Text = "Subgrade+"
        '
        'LAB_D6
        '
        Me.LAB_D6.Location = New System.Drawing.Point(160, 16)
        Me.LAB_D6.Name = "LAB_D6"
        Me.LAB_D6.Size = New System.Drawing.Size(16, 24)
        Me.LAB_D6.TabIndex = 6
        Me.LAB_D6.Text = "ft"
        Me.LAB_D6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RFromYwall
        '
        Me.TXT_RFromYwall.Location = New System.Drawing.Point(104, 16)
        Me.TXT_RFromYwall.Name = "TXT_RFromYwall"
        Me.TXT_RFromYwall.Size = New System.Drawing.Size(56, 20)
        Me.TXT_RFromYwall.TabIndex = 1
        Me.TXT_RFromYwall.Text = "0"
        '
        'RB_RfromBwall
        '
        Me.RB_RfromBwall.Location = New System.Drawing.Point(8, 16)
        Me.RB_RfromBwall.Name = "RB_RfromBwall"
        Me.RB_RfromBwall.Size = New System.Drawing.Size(112, 24)
        Me.RB_RfromBwall.TabIndex = 0
        Me.RB_RfromBwall.Text = "Bottom of wall+"
        '
        'GRB_ExactRadii
        '
        Me.GRB_ExactRadii.Controls.Add(Me.LAB_L24)
        Me.GRB_ExactRadii.Controls.Add(Me.TXT_Rfin)
        Me.GRB_ExactRadii.Controls.Add(Me.LAB_L23)
        Me.GRB_ExactRadii.Controls.Add(Me.TXT_Rstart)
        Me.GRB_ExactRadii.Controls.Add(Me.Label37)
        Me.GRB_ExactRadii.Controls.Add(Me.Label40)
        Me.GRB_ExactRadii.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ExactRadii.Location = New System.Drawing.Point(0, 173)
        Me.GRB_ExactRadii.Name = "GRB_ExactRadii"
        Me.GRB_ExactRadii.Size = New System.Drawing.Size(586, 42)
        Me.GRB_ExactRadii.TabIndex = 6
        Me.GRB_ExactRadii.TabStop = False
        Me.GRB_ExactRadii.Text = "Radii search limits"
        Me.GRB_ExactRadii.Visible = False
        '
        'LAB_L24
        '
        Me.LAB_L24.Location = New System.Drawing.Point(325, 11)
        Me.LAB_L24.Name = "LAB_L24"
        Me.LAB_L24.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L24.TabIndex = 10
        Me.LAB_L24.Text = "ft"
        Me.LAB_L24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Rfin
        '
        Me.TXT_Rfin.Location = New System.Drawing.Point(269, 13)
        Me.TXT_Rfin.Name = "TXT_Rfin"
        Me.TXT_Rfin.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Rfin.TabIndex = 9
        Me.TXT_Rfin.Text = "5"
        '
        'LAB_L23
        '
        Me.LAB_L23.Location = New System.Drawing.Point(160, 16)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L23.TabIndex = 7
        Me.LAB_L23.Text = "ft"
        Me.LAB_L23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Rstart
        '
        Me.TXT_Rstart.Location = New System.Drawing.Point(104, 14)
        Me.TXT_Rstart.Name = "TXT_Rstart"
        Me.TXT_Rstart.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Rstart.TabIndex = 1
        Me.TXT_Rstart.Text = "5"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 14)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(96, 16)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Initial R"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(173, 14)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(96, 16)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "Final R"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_CoordinateR
        '
        Me.GRB_CoordinateR.Controls.Add(Me.LAB_L29)
        Me.GRB_CoordinateR.Controls.Add(Me.TXT_Z2)
        Me.GRB_CoordinateR.Controls.Add(Me.LAB_L27)
        Me.GRB_CoordinateR.Controls.Add(Me.TXT_Z1)
        Me.GRB_CoordinateR.Controls.Add(Me.Label44)
        Me.GRB_CoordinateR.Controls.Add(Me.Label45)
        Me.GRB_CoordinateR.Controls.Add(Me.LAB_L28)
        Me.GRB_CoordinateR.Controls.Add(Me.TXT_X2)
        Me.GRB_CoordinateR.Controls.Add(Me.LAB_L26)
        Me.GRB_CoordinateR.Controls.Add(Me.TXT_X1)
        Me.GRB_CoordinateR.Controls.Add(Me.Label39)
        Me.GRB_CoordinateR.Controls.Add(Me.Label41)
        Me.GRB_CoordinateR.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_CoordinateR.Location = New System.Drawing.Point(0, 107)
        Me.GRB_CoordinateR.Name = "GRB_CoordinateR"
        Me.GRB_CoordinateR.Size = New System.Drawing.Size(586, 66)
        Me.GRB_CoordinateR.TabIndex = 7
        Me.GRB_CoordinateR.TabStop = False
        Me.GRB_CoordinateR.Text = "Radii search limits with two points"
        Me.GRB_CoordinateR.Visible = False
        '
        'LAB_L29
        '
        Me.LAB_L29.Location = New System.Drawing.Point(325, 36)
        Me.LAB_L29.Name = "LAB_L29"
        Me.LAB_L29.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L29.TabIndex = 16
        Me.LAB_L29.Text = "ft"
        Me.LAB_L29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Z2
        '
        Me.TXT_Z2.Location = New System.Drawing.Point(269, 38)
        Me.TXT_Z2.Name = "TXT_Z2"
        Me.TXT_Z2.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Z2.TabIndex = 15
        Me.TXT_Z2.Text = "5"
        '
        'LAB_L27
        '
        Me.LAB_L27.Location = New System.Drawing.Point(160, 36)
        Me.LAB_L27.Name = "LAB_L27"
        Me.LAB_L27.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L27.TabIndex = 13
        Me.LAB_L27.Text = "ft"
        Me.LAB_L27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Z1
        '
        Me.TXT_Z1.Location = New System.Drawing.Point(104, 38)
        Me.TXT_Z1.Name = "TXT_Z1"
        Me.TXT_Z1.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Z1.TabIndex = 12
        Me.TXT_Z1.Text = "5"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(8, 38)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(96, 16)
        Me.Label44.TabIndex = 11
        Me.Label44.Text = "Initial Z"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(211, 39)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(58, 15)
        Me.Label45.TabIndex = 14
        Me.Label45.Text = "Final Z"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L28
        '
        Me.LAB_L28.Location = New System.Drawing.Point(325, 12)
        Me.LAB_L28.Name = "LAB_L28"
        Me.LAB_L28.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L28.TabIndex = 10
        Me.LAB_L28.Text = "ft"
        Me.LAB_L28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_X2
        '
        Me.TXT_X2.Location = New System.Drawing.Point(269, 14)
        Me.TXT_X2.Name = "TXT_X2"
        Me.TXT_X2.Size = New System.Drawing.Size(56, 20)
        Me.TXT_X2.TabIndex = 9
        Me.TXT_X2.Text = "5"
        '
        'LAB_L26
        '
        Me.LAB_L26.Location = New System.Drawing.Point(160, 12)
        Me.LAB_L26.Name = "LAB_L26"
        Me.LAB_L26.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L26.TabIndex = 7
        Me.LAB_L26.Text = "ft"
        Me.LAB_L26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_X1
        '
        Me.TXT_X1.Location = New System.Drawing.Point(104, 14)
        Me.TXT_X1.Name = "TXT_X1"
        Me.TXT_X1.Size = New System.Drawing.Size(56, 20)
        Me.TXT_X1.TabIndex = 1
        Me.TXT_X1.Text = "5"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 14)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(96, 16)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Initial X"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(211, 15)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(58, 15)
        Me.Label41.TabIndex = 8
        Me.Label41.Text = "Final X"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.CHK_SpecifyRcoordinates)
        Me.GroupBox14.Controls.Add(Me.CHK_UseExactRadius)
        Me.GroupBox14.Controls.Add(Me.LAB_D14)
        Me.GroupBox14.Controls.Add(Me.TXT_rSingle)
        Me.GroupBox14.Controls.Add(Me.CHK_UseSingleRadius)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox14.Location = New System.Drawing.Point(0, 32)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(586, 75)
        Me.GroupBox14.TabIndex = 5
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Option: Use a single radius"
        '
        'CHK_SpecifyRcoordinates
        '
        Me.CHK_SpecifyRcoordinates.AutoSize = True
        Me.CHK_SpecifyRcoordinates.Location = New System.Drawing.Point(8, 55)
        Me.CHK_SpecifyRcoordinates.Name = "CHK_SpecifyRcoordinates"
        Me.CHK_SpecifyRcoordinates.Size = New System.Drawing.Size(195, 17)
        Me.CHK_SpecifyRcoordinates.TabIndex = 10
        Me.CHK_SpecifyRcoordinates.Text = "Specify exact coordinates (2 Points)"
        Me.CHK_SpecifyRcoordinates.UseVisualStyleBackColor = True
        '
        'CHK_UseExactRadius
        '
        Me.CHK_UseExactRadius.AutoSize = True
        Me.CHK_UseExactRadius.Location = New System.Drawing.Point(8, 35)
        Me.CHK_UseExactRadius.Name = "CHK_UseExactRadius"
        Me.CHK_UseExactRadius.Size = New System.Drawing.Size(137, 17)
        Me.CHK_UseExactRadius.TabIndex = 9
        Me.CHK_UseExactRadius.Text = "Specify exact radii limits"
        Me.CHK_UseExactRadius.UseVisualStyleBackColor = True
        '
        'LAB_D14
        '
        Me.LAB_D14.Location = New System.Drawing.Point(325, 14)
        Me.LAB_D14.Name = "LAB_D14"
        Me.LAB_D14.Size = New System.Drawing.Size(16, 24)
        Me.LAB_D14.TabIndex = 8
        Me.LAB_D14.Text = "ft"
        Me.LAB_D14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_rSingle
        '
        Me.TXT_rSingle.Enabled = False
        Me.TXT_rSingle.Location = New System.Drawing.Point(269, 14)
        Me.TXT_rSingle.Name = "TXT_rSingle"
        Me.TXT_rSingle.Size = New System.Drawing.Size(56, 20)
        Me.TXT_rSingle.TabIndex = 7
        Me.TXT_rSingle.Text = "0"
        '
        'CHK_UseSingleRadius
        '
        Me.CHK_UseSingleRadius.AutoSize = True
        Me.CHK_UseSingleRadius.Location = New System.Drawing.Point(8, 16)
        Me.CHK_UseSingleRadius.Name = "CHK_UseSingleRadius"
        Me.CHK_UseSingleRadius.Size = New System.Drawing.Size(165, 17)
        Me.CHK_UseSingleRadius.TabIndex = 0
        Me.CHK_UseSingleRadius.Text = "Use a single radius for search"
        Me.CHK_UseSingleRadius.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label14.Location = New System.Drawing.Point(0, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(586, 32)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "All search surface radii are defined from this form as passing from the horizonta" &
    "l left coordinate of the wall"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GroupBox6)
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.Controls.Add(Me.Label22)
        Me.TabPage4.Controls.Add(Me.GroupBox17)
        Me.TabPage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(586, 506)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "4. Active/Passive"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PANEL_SWEEP_ACT)
        Me.GroupBox6.Controls.Add(Me.CHK_SweepActiveAngle)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.TXT_Aact)
        Me.GroupBox6.Controls.Add(Me.CHK_ActAngle)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(0, 32)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(586, 240)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Active Angle Limit"
        '
        'PANEL_SWEEP_ACT
        '
        Me.PANEL_SWEEP_ACT.Controls.Add(Me.Label47)
        Me.PANEL_SWEEP_ACT.Controls.Add(Me.TXT_Sweep_Act)
        Me.PANEL_SWEEP_ACT.Controls.Add(Me.Label46)
        Me.PANEL_SWEEP_ACT.Controls.Add(Me.TXT_Sweep_ActN)
        Me.PANEL_SWEEP_ACT.Controls.Add(Me.Label38)
        Me.PANEL_SWEEP_ACT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PANEL_SWEEP_ACT.Location = New System.Drawing.Point(3, 207)
        Me.PANEL_SWEEP_ACT.Name = "PANEL_SWEEP_ACT"
        Me.PANEL_SWEEP_ACT.Size = New System.Drawing.Size(580, 30)
        Me.PANEL_SWEEP_ACT.TabIndex = 4
        Me.PANEL_SWEEP_ACT.Visible = False
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(195, 3)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(48, 18)
        Me.Label47.TabIndex = 35
        Me.Label47.Text = "deg"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Sweep_Act
        '
        Me.TXT_Sweep_Act.Location = New System.Drawing.Point(147, 3)
        Me.TXT_Sweep_Act.Name = "TXT_Sweep_Act"
        Me.TXT_Sweep_Act.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sweep_Act.TabIndex = 34
        Me.TXT_Sweep_Act.Text = "1"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(5, 3)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(142, 20)
        Me.Label46.TabIndex = 33
        Me.Label46.Text = "Angle Range +-"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Sweep_ActN
        '
        Me.TXT_Sweep_ActN.Location = New System.Drawing.Point(295, 3)
        Me.TXT_Sweep_ActN.Name = "TXT_Sweep_ActN"
        Me.TXT_Sweep_ActN.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Sweep_ActN.TabIndex = 32
        Me.TXT_Sweep_ActN.Text = "1"
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(222, 4)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(73, 17)
        Me.Label38.TabIndex = 31
        Me.Label38.Text = "Steps"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_SweepActiveAngle
        '
        Me.CHK_SweepActiveAngle.Location = New System.Drawing.Point(40, 40)
        Me.CHK_SweepActiveAngle.Name = "CHK_SweepActiveAngle"
        Me.CHK_SweepActiveAngle.Size = New System.Drawing.Size(160, 17)
        Me.CHK_SweepActiveAngle.TabIndex = 3
        Me.CHK_SweepActiveAngle.Text = "Sweep active angle"
        Me.CHK_SweepActiveAngle.Visible = False
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(200, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 24)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "deg"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Aact
        '
        Me.TXT_Aact.Enabled = False
        Me.TXT_Aact.Location = New System.Drawing.Point(152, 16)
        Me.TXT_Aact.Name = "TXT_Aact"
        Me.TXT_Aact.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Aact.TabIndex = 1
        Me.TXT_Aact.Text = "30"
        '
        'CHK_ActAngle
        '
        Me.CHK_ActAngle.Location = New System.Drawing.Point(8, 16)
        Me.CHK_ActAngle.Name = "CHK_ActAngle"
        Me.CHK_ActAngle.Size = New System.Drawing.Size(160, 24)
        Me.CHK_ActAngle.TabIndex = 0
        Me.CHK_ActAngle.Text = "Include active angle limit"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PANEL_SWEEP_PAS)
        Me.GroupBox7.Controls.Add(Me.CHK_SweepPassiveAngle)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.TXT_Apas)
        Me.GroupBox7.Controls.Add(Me.CHK_PassAngle)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox7.Location = New System.Drawing.Point(0, 272)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(586, 94)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Passive Angle Limit"
        '
        'PANEL_SWEEP_PAS
        '
        Me.PANEL_SWEEP_PAS.Controls.Add(Me.Label50)
        Me.PANEL_SWEEP_PAS.Controls.Add(Me.TXT_Sweep_Pas)
        Me.PANEL_SWEEP_PAS.Controls.Add(Me.Label51)
        Me.PANEL_SWEEP_PAS.Controls.Add(Me.TXT_Sweep_PasN)
        Me.PANEL_SWEEP_PAS.Controls.Add(Me.Label52)
        Me.PANEL_SWEEP_PAS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PANEL_SWEEP_PAS.Location = New System.Drawing.Point(3, 61)
        Me.PANEL_SWEEP_PAS.Name = "PANEL_SWEEP_PAS"
        Me.PANEL_SWEEP_PAS.Size = New System.Drawing.Size(580, 30)
        Me.PANEL_SWEEP_PAS.TabIndex = 6
        Me.PANEL_SWEEP_PAS.Visible = False
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(195, 3)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(48, 18)
        Me.Label50.TabIndex = 35
        Me.Label50.Text = "deg"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Sweep_Pas
        '
        Me.TXT_Sweep_Pas.Location = New System.Drawing.Point(147, 3)
        Me.TXT_Sweep_Pas.Name = "TXT_Sweep_Pas"
        Me.TXT_Sweep_Pas.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sweep_Pas.TabIndex = 34
        Me.TXT_Sweep_Pas.Text = "1"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(5, 3)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(142, 20)
        Me.Label51.TabIndex = 33
        Me.Label51.Text = "Angle Range +-"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Sweep_PasN
        '
        Me.TXT_Sweep_PasN.Location = New System.Drawing.Point(295, 3)
        Me.TXT_Sweep_PasN.Name = "TXT_Sweep_PasN"
        Me.TXT_Sweep_PasN.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Sweep_PasN.TabIndex = 32
        Me.TXT_Sweep_PasN.Text = "1"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(235, 4)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(60, 17)
        Me.Label52.TabIndex = 31
        Me.Label52.Text = "Steps"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_SweepPassiveAngle
        '
        Me.CHK_SweepPassiveAngle.Location = New System.Drawing.Point(40, 40)
        Me.CHK_SweepPassiveAngle.Name = "CHK_SweepPassiveAngle"
        Me.CHK_SweepPassiveAngle.Size = New System.Drawing.Size(240, 17)
        Me.CHK_SweepPassiveAngle.TabIndex = 5
        Me.CHK_SweepPassiveAngle.Text = "Sweep active angle"
        Me.CHK_SweepPassiveAngle.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(200, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 24)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "deg"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Apas
        '
        Me.TXT_Apas.Enabled = False
        Me.TXT_Apas.Location = New System.Drawing.Point(152, 16)
        Me.TXT_Apas.Name = "TXT_Apas"
        Me.TXT_Apas.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Apas.TabIndex = 1
        Me.TXT_Apas.Text = "60"
        '
        'CHK_PassAngle
        '
        Me.CHK_PassAngle.Location = New System.Drawing.Point(8, 16)
        Me.CHK_PassAngle.Name = "CHK_PassAngle"
        Me.CHK_PassAngle.Size = New System.Drawing.Size(160, 24)
        Me.CHK_PassAngle.TabIndex = 0
        Me.CHK_PassAngle.Text = "Include passive angle limit"
        '
        'Label22
        '
        Me.Label22.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label22.Location = New System.Drawing.Point(0, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(586, 32)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Limit angles for passive and active wedges are defined from vertical"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.GRB_Block)
        Me.GroupBox17.Controls.Add(Me.CHK_UseBlockAnalysis)
        Me.GroupBox17.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox17.Location = New System.Drawing.Point(0, 366)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(586, 140)
        Me.GroupBox17.TabIndex = 3
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Block analysis"
        '
        'GRB_Block
        '
        Me.GRB_Block.Controls.Add(Me.TXT_BL_nDIV)
        Me.GRB_Block.Controls.Add(Me.Label32)
        Me.GRB_Block.Controls.Add(Me.LAB_L34)
        Me.GRB_Block.Controls.Add(Me.TXT_BL2_Z)
        Me.GRB_Block.Controls.Add(Me.LAB_L32)
        Me.GRB_Block.Controls.Add(Me.TXT_BL1_Z)
        Me.GRB_Block.Controls.Add(Me.Label42)
        Me.GRB_Block.Controls.Add(Me.Label43)
        Me.GRB_Block.Controls.Add(Me.LAB_L33)
        Me.GRB_Block.Controls.Add(Me.TXT_BL2_X)
        Me.GRB_Block.Controls.Add(Me.LAB_L31)
        Me.GRB_Block.Controls.Add(Me.TXT_BL1_X)
        Me.GRB_Block.Controls.Add(Me.Label48)
        Me.GRB_Block.Controls.Add(Me.Label49)
        Me.GRB_Block.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Block.Location = New System.Drawing.Point(3, 33)
        Me.GRB_Block.Name = "GRB_Block"
        Me.GRB_Block.Size = New System.Drawing.Size(580, 104)
        Me.GRB_Block.TabIndex = 1
        Me.GRB_Block.TabStop = False
        Me.GRB_Block.Text = "Block analysis options"
        Me.GRB_Block.Visible = False
        '
        'TXT_BL_nDIV
        '
        Me.TXT_BL_nDIV.Location = New System.Drawing.Point(141, 71)
        Me.TXT_BL_nDIV.Name = "TXT_BL_nDIV"
        Me.TXT_BL_nDIV.Size = New System.Drawing.Size(56, 20)
        Me.TXT_BL_nDIV.TabIndex = 30
        Me.TXT_BL_nDIV.Text = "1"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(9, 71)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(132, 20)
        Me.Label32.TabIndex = 29
        Me.Label32.Text = "Steps"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L34
        '
        Me.LAB_L34.Location = New System.Drawing.Point(351, 41)
        Me.LAB_L34.Name = "LAB_L34"
        Me.LAB_L34.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L34.TabIndex = 28
        Me.LAB_L34.Text = "ft"
        Me.LAB_L34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_BL2_Z
        '
        Me.TXT_BL2_Z.Location = New System.Drawing.Point(295, 43)
        Me.TXT_BL2_Z.Name = "TXT_BL2_Z"
        Me.TXT_BL2_Z.Size = New System.Drawing.Size(56, 20)
        Me.TXT_BL2_Z.TabIndex = 27
        Me.TXT_BL2_Z.Text = "5"
        '
        'LAB_L32
        '
        Me.LAB_L32.Location = New System.Drawing.Point(197, 41)
        Me.LAB_L32.Name = "LAB_L32"
        Me.LAB_L32.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L32.TabIndex = 25
        Me.LAB_L32.Text = "ft"
        Me.LAB_L32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_BL1_Z
        '
        Me.TXT_BL1_Z.Location = New System.Drawing.Point(141, 43)
        Me.TXT_BL1_Z.Name = "TXT_BL1_Z"
        Me.TXT_BL1_Z.Size = New System.Drawing.Size(56, 20)
        Me.TXT_BL1_Z.TabIndex = 24
        Me.TXT_BL1_Z.Text = "5"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(6, 43)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(135, 16)
        Me.Label42.TabIndex = 23
        Me.Label42.Text = "Initial Z"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(219, 44)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(76, 19)
        Me.Label43.TabIndex = 26
        Me.Label43.Text = "Final Z"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L33
        '
        Me.LAB_L33.Location = New System.Drawing.Point(351, 17)
        Me.LAB_L33.Name = "LAB_L33"
        Me.LAB_L33.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L33.TabIndex = 22
        Me.LAB_L33.Text = "ft"
        Me.LAB_L33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_BL2_X
        '
        Me.TXT_BL2_X.Location = New System.Drawing.Point(295, 19)
        Me.TXT_BL2_X.Name = "TXT_BL2_X"
        Me.TXT_BL2_X.Size = New System.Drawing.Size(56, 20)
        Me.TXT_BL2_X.TabIndex = 21
        Me.TXT_BL2_X.Text = "5"
        '
        'LAB_L31
        '
        Me.LAB_L31.Location = New System.Drawing.Point(197, 17)
        Me.LAB_L31.Name = "LAB_L31"
        Me.LAB_L31.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L31.TabIndex = 19
        Me.LAB_L31.Text = "ft"
        Me.LAB_L31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_BL1_X
        '
        Me.TXT_BL1_X.Location = New System.Drawing.Point(141, 19)
        Me.TXT_BL1_X.Name = "TXT_BL1_X"
        Me.TXT_BL1_X.Size = New System.Drawing.Size(56, 20)
        Me.TXT_BL1_X.TabIndex = 18
        Me.TXT_BL1_X.Text = "5"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(6, 19)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(135, 20)
        Me.Label48.TabIndex = 17
        Me.Label48.Text = "Initial X"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(219, 20)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(76, 19)
        Me.Label49.TabIndex = 20
        Me.Label49.Text = "Final X"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseBlockAnalysis
        '
        Me.CHK_UseBlockAnalysis.AutoSize = True
        Me.CHK_UseBlockAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseBlockAnalysis.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseBlockAnalysis.Name = "CHK_UseBlockAnalysis"
        Me.CHK_UseBlockAnalysis.Size = New System.Drawing.Size(580, 17)
        Me.CHK_UseBlockAnalysis.TabIndex = 0
        Me.CHK_UseBlockAnalysis.Text = "Use block analysis"
        Me.CHK_UseBlockAnalysis.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.GroupBox15)
        Me.TabPage5.Controls.Add(Me.GRB_SoilNails)
        Me.TabPage5.Controls.Add(Me.GroupBox8)
        Me.TabPage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(586, 506)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "5. Supports"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.CHK_IgnoreTBYatWall)
        Me.GroupBox15.Controls.Add(Me.PAN_TiebShearAdjust)
        Me.GroupBox15.Controls.Add(Me.CHK_UseAdjustTiebackShear)
        Me.GroupBox15.Controls.Add(Me.CHK_IncludeTiebackOnSliceShear)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox15.Location = New System.Drawing.Point(0, 247)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(586, 133)
        Me.GroupBox15.TabIndex = 2
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Options for tiebacks"
        '
        'CHK_IgnoreTBYatWall
        '
        Me.CHK_IgnoreTBYatWall.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IgnoreTBYatWall.Location = New System.Drawing.Point(3, 94)
        Me.CHK_IgnoreTBYatWall.Name = "CHK_IgnoreTBYatWall"
        Me.CHK_IgnoreTBYatWall.Size = New System.Drawing.Size(580, 24)
        Me.CHK_IgnoreTBYatWall.TabIndex = 4
        Me.CHK_IgnoreTBYatWall.Text = "Ignore tieback vertical force at wall"
        Me.CHK_IgnoreTBYatWall.UseVisualStyleBackColor = True
        Me.CHK_IgnoreTBYatWall.Visible = False
        '
        'PAN_TiebShearAdjust
        '
        Me.PAN_TiebShearAdjust.Controls.Add(Me.TXT_FactorTiebackShear)
        Me.PAN_TiebShearAdjust.Controls.Add(Me.Label57)
        Me.PAN_TiebShearAdjust.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_TiebShearAdjust.Location = New System.Drawing.Point(3, 57)
        Me.PAN_TiebShearAdjust.Name = "PAN_TiebShearAdjust"
        Me.PAN_TiebShearAdjust.Size = New System.Drawing.Size(580, 37)
        Me.PAN_TiebShearAdjust.TabIndex = 2
        Me.PAN_TiebShearAdjust.Visible = False
        '
        'TXT_FactorTiebackShear
        '
        Me.TXT_FactorTiebackShear.Location = New System.Drawing.Point(294, 6)
        Me.TXT_FactorTiebackShear.Name = "TXT_FactorTiebackShear"
        Me.TXT_FactorTiebackShear.Size = New System.Drawing.Size(54, 20)
        Me.TXT_FactorTiebackShear.TabIndex = 6
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(6, 6)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(282, 19)
        Me.Label57.TabIndex = 5
        Me.Label57.Text = "Adjustment factor for tieback shear (0 to 1)"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseAdjustTiebackShear
        '
        Me.CHK_UseAdjustTiebackShear.AutoSize = True
        Me.CHK_UseAdjustTiebackShear.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseAdjustTiebackShear.Location = New System.Drawing.Point(3, 40)
        Me.CHK_UseAdjustTiebackShear.Name = "CHK_UseAdjustTiebackShear"
        Me.CHK_UseAdjustTiebackShear.Size = New System.Drawing.Size(580, 17)
        Me.CHK_UseAdjustTiebackShear.TabIndex = 1
        Me.CHK_UseAdjustTiebackShear.Text = "Adjust shear due to tieback normal reaction on slice (CN code recommends 0.5)"
        Me.CHK_UseAdjustTiebackShear.UseVisualStyleBackColor = True
        '
        'CHK_IncludeTiebackOnSliceShear
        '
        Me.CHK_IncludeTiebackOnSliceShear.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IncludeTiebackOnSliceShear.Location = New System.Drawing.Point(3, 16)
        Me.CHK_IncludeTiebackOnSliceShear.Name = "CHK_IncludeTiebackOnSliceShear"
        Me.CHK_IncludeTiebackOnSliceShear.Size = New System.Drawing.Size(580, 24)
        Me.CHK_IncludeTiebackOnSliceShear.TabIndex = 0
        Me.CHK_IncludeTiebackOnSliceShear.Text = "Include tieback shear on slice base."
        Me.CHK_IncludeTiebackOnSliceShear.UseVisualStyleBackColor = True
        '
        'GRB_SoilNails
        '
        Me.GRB_SoilNails.Controls.Add(Me.GRB_SoilNailMob)
        Me.GRB_SoilNails.Controls.Add(Me.CHK_SoilNailMob)
        Me.GRB_SoilNails.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoilNails.Location = New System.Drawing.Point(0, 116)
        Me.GRB_SoilNails.Name = "GRB_SoilNails"
        Me.GRB_SoilNails.Size = New System.Drawing.Size(586, 131)
        Me.GRB_SoilNails.TabIndex = 1
        Me.GRB_SoilNails.TabStop = False
        Me.GRB_SoilNails.Text = "Soil nailing options"
        '
        'GRB_SoilNailMob
        '
        Me.GRB_SoilNailMob.Controls.Add(Me.TXT_SoilNailMobI)
        Me.GRB_SoilNailMob.Controls.Add(Me.Label56)
        Me.GRB_SoilNailMob.Controls.Add(Me.Label54)
        Me.GRB_SoilNailMob.Controls.Add(Me.TXT_SoilNailMinMob)
        Me.GRB_SoilNailMob.Controls.Add(Me.Label53)
        Me.GRB_SoilNailMob.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoilNailMob.Location = New System.Drawing.Point(3, 50)
        Me.GRB_SoilNailMob.Name = "GRB_SoilNailMob"
        Me.GRB_SoilNailMob.Size = New System.Drawing.Size(580, 66)
        Me.GRB_SoilNailMob.TabIndex = 1
        Me.GRB_SoilNailMob.TabStop = False
        Me.GRB_SoilNailMob.Text = "Soil nail force mobilization options"
        Me.GRB_SoilNailMob.Visible = False
        '
        'TXT_SoilNailMobI
        '
        Me.TXT_SoilNailMobI.Location = New System.Drawing.Point(294, 42)
        Me.TXT_SoilNailMobI.Name = "TXT_SoilNailMobI"
        Me.TXT_SoilNailMobI.Size = New System.Drawing.Size(54, 20)
        Me.TXT_SoilNailMobI.TabIndex = 4
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(6, 42)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(282, 19)
        Me.Label56.TabIndex = 3
        Me.Label56.Text = "Mobilzation interaction factor Inails.mob (0 to 1)"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(348, 19)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(15, 13)
        Me.Label54.TabIndex = 2
        Me.Label54.Text = "%"
        '
        'TXT_SoilNailMinMob
        '
        Me.TXT_SoilNailMinMob.Location = New System.Drawing.Point(294, 16)
        Me.TXT_SoilNailMinMob.Name = "TXT_SoilNailMinMob"
        Me.TXT_SoilNailMinMob.Size = New System.Drawing.Size(54, 20)
        Me.TXT_SoilNailMinMob.TabIndex = 1
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(9, 16)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(279, 19)
        Me.Label53.TabIndex = 0
        Me.Label53.Text = "Min. mobilization factor"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_SoilNailMob
        '
        Me.CHK_SoilNailMob.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SoilNailMob.Location = New System.Drawing.Point(3, 16)
        Me.CHK_SoilNailMob.Name = "CHK_SoilNailMob"
        Me.CHK_SoilNailMob.Size = New System.Drawing.Size(580, 34)
        Me.CHK_SoilNailMob.TabIndex = 0
        Me.CHK_SoilNailMob.Text = "Determine soil nail mobilized forces from iteration (longer calculation time)"
        Me.CHK_SoilNailMob.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label71)
        Me.GroupBox8.Controls.Add(Me.CBX_SoilReinfType)
        Me.GroupBox8.Controls.Add(Me.RB_SUP_0)
        Me.GroupBox8.Controls.Add(Me.RB_SUP_3)
        Me.GroupBox8.Controls.Add(Me.RB_SUP_2)
        Me.GroupBox8.Controls.Add(Me.RB_SUP_1)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(586, 116)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Support Force Options"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(12, 93)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(160, 19)
        Me.Label71.TabIndex = 25
        Me.Label71.Text = "Soil reinforcements"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SoilReinfType
        '
        Me.CBX_SoilReinfType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SoilReinfType.FormattingEnabled = True
        Me.CBX_SoilReinfType.Items.AddRange(New Object() {"Use ultimate strengths for slope stability", "Use allowable strengths for slope stability"})
        Me.CBX_SoilReinfType.Location = New System.Drawing.Point(175, 92)
        Me.CBX_SoilReinfType.Name = "CBX_SoilReinfType"
        Me.CBX_SoilReinfType.Size = New System.Drawing.Size(333, 21)
        Me.CBX_SoilReinfType.TabIndex = 24
        '
        'RB_SUP_0
        '
        Me.RB_SUP_0.Location = New System.Drawing.Point(8, 16)
        Me.RB_SUP_0.Name = "RB_SUP_0"
        Me.RB_SUP_0.Size = New System.Drawing.Size(208, 16)
        Me.RB_SUP_0.TabIndex = 3
        Me.RB_SUP_0.Text = "Include Support Reactions"
        '
        'RB_SUP_3
        '
        Me.RB_SUP_3.Location = New System.Drawing.Point(8, 64)
        Me.RB_SUP_3.Name = "RB_SUP_3"
        Me.RB_SUP_3.Size = New System.Drawing.Size(208, 16)
        Me.RB_SUP_3.TabIndex = 2
        Me.RB_SUP_3.Text = "Ignore support forces"
        '
        'RB_SUP_2
        '
        Me.RB_SUP_2.Location = New System.Drawing.Point(8, 48)
        Me.RB_SUP_2.Name = "RB_SUP_2"
        Me.RB_SUP_2.Size = New System.Drawing.Size(208, 16)
        Me.RB_SUP_2.TabIndex = 1
        Me.RB_SUP_2.Text = "Include support Ultimate capacities"
        '
        'RB_SUP_1
        '
        Me.RB_SUP_1.Location = New System.Drawing.Point(8, 32)
        Me.RB_SUP_1.Name = "RB_SUP_1"
        Me.RB_SUP_1.Size = New System.Drawing.Size(208, 16)
        Me.RB_SUP_1.TabIndex = 0
        Me.RB_SUP_1.Text = "Include support Service capacities"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.GroupBox18)
        Me.TabPage6.Controls.Add(Me.GRB_Wave)
        Me.TabPage6.Controls.Add(Me.GroupBox10)
        Me.TabPage6.Controls.Add(Me.GroupBox9)
        Me.TabPage6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(586, 506)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "6. Misc."
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.PAN_Ru)
        Me.GroupBox18.Controls.Add(Me.CHK_UseRu)
        Me.GroupBox18.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox18.Location = New System.Drawing.Point(0, 369)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(586, 57)
        Me.GroupBox18.TabIndex = 3
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Water Pressures with Ru (not recommended)"
        '
        'PAN_Ru
        '
        Me.PAN_Ru.Controls.Add(Me.Label643)
        Me.PAN_Ru.Controls.Add(Me.TXT_Ru)
        Me.PAN_Ru.Location = New System.Drawing.Point(263, 17)
        Me.PAN_Ru.Name = "PAN_Ru"
        Me.PAN_Ru.Size = New System.Drawing.Size(162, 28)
        Me.PAN_Ru.TabIndex = 6
        Me.PAN_Ru.Visible = False
        '
        'Label643
        '
        Me.Label643.Location = New System.Drawing.Point(37, 3)
        Me.Label643.Name = "Label643"
        Me.Label643.Size = New System.Drawing.Size(38, 14)
        Me.Label643.TabIndex = 5
        Me.Label643.Text = "Ru"
        Me.Label643.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ru
        '
        Me.TXT_Ru.Location = New System.Drawing.Point(78, 0)
        Me.TXT_Ru.Name = "TXT_Ru"
        Me.TXT_Ru.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Ru.TabIndex = 4
        Me.TXT_Ru.Text = "0.5"
        '
        'CHK_UseRu
        '
        Me.CHK_UseRu.Location = New System.Drawing.Point(6, 19)
        Me.CHK_UseRu.Name = "CHK_UseRu"
        Me.CHK_UseRu.Size = New System.Drawing.Size(222, 17)
        Me.CHK_UseRu.TabIndex = 1
        Me.CHK_UseRu.Text = "Use Ru factor for water pressures"
        '
        'GRB_Wave
        '
        Me.GRB_Wave.Controls.Add(Me.PAN_WAVE_ADJUST)
        Me.GRB_Wave.Controls.Add(Me.CHK_WaveGround)
        Me.GRB_Wave.Controls.Add(Me.CHK_Wave)
        Me.GRB_Wave.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Wave.Location = New System.Drawing.Point(0, 262)
        Me.GRB_Wave.Name = "GRB_Wave"
        Me.GRB_Wave.Size = New System.Drawing.Size(586, 107)
        Me.GRB_Wave.TabIndex = 2
        Me.GRB_Wave.TabStop = False
        Me.GRB_Wave.Text = "Wave Pressures"
        '
        'PAN_WAVE_ADJUST
        '
        Me.PAN_WAVE_ADJUST.Controls.Add(Me.Label72WR)
        Me.PAN_WAVE_ADJUST.Controls.Add(Me.TXT_WaveAdjust)
        Me.PAN_WAVE_ADJUST.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WAVE_ADJUST.Location = New System.Drawing.Point(3, 70)
        Me.PAN_WAVE_ADJUST.Name = "PAN_WAVE_ADJUST"
        Me.PAN_WAVE_ADJUST.Size = New System.Drawing.Size(580, 28)
        Me.PAN_WAVE_ADJUST.TabIndex = 7
        Me.PAN_WAVE_ADJUST.Visible = False
        '
        'Label72WR
        '
        Me.Label72WR.Location = New System.Drawing.Point(89, 7)
        Me.Label72WR.Name = "Label72WR"
        Me.Label72WR.Size = New System.Drawing.Size(243, 14)
        Me.Label72WR.TabIndex = 5
        Me.Label72WR.Text = "Adjustment factor for pressures (porosity, etc)"
        Me.Label72WR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WaveAdjust
        '
        Me.TXT_WaveAdjust.Location = New System.Drawing.Point(338, 5)
        Me.TXT_WaveAdjust.Name = "TXT_WaveAdjust"
        Me.TXT_WaveAdjust.Size = New System.Drawing.Size(64, 20)
        Me.TXT_WaveAdjust.TabIndex = 4
        Me.TXT_WaveAdjust.Text = "0.5"
        '
        'CHK_WaveGround
        '
        Me.CHK_WaveGround.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_WaveGround.Location = New System.Drawing.Point(3, 43)
        Me.CHK_WaveGround.Name = "CHK_WaveGround"
        Me.CHK_WaveGround.Size = New System.Drawing.Size(580, 27)
        Me.CHK_WaveGround.TabIndex = 2
        Me.CHK_WaveGround.Text = "Include wave pressures in stability analysis from wave run up on ground surface (" &
    "simplified approach)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'CHK_Wave
        '
        Me.CHK_Wave.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Wave.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Wave.Name = "CHK_Wave"
        Me.CHK_Wave.Size = New System.Drawing.Size(580, 27)
        Me.CHK_Wave.TabIndex = 1
        Me.CHK_Wave.Text = "Include wave pressures in stability analysis (on walls)"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label10)
        Me.GroupBox10.Controls.Add(Me.Label25)
        Me.GroupBox10.Controls.Add(Me.TXT_VER_nDiv)
        Me.GroupBox10.Controls.Add(Me.RB_VER_2)
        Me.GroupBox10.Controls.Add(Me.RB_VER_1)
        Me.GroupBox10.Controls.Add(Me.RB_VER_0)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.Location = New System.Drawing.Point(0, 126)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(586, 136)
        Me.GroupBox10.TabIndex = 1
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Soil Shear on Vertical Faces of End and Start Slices"
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label10.Location = New System.Drawing.Point(3, 101)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(580, 32)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Note: This option also controls the unbalanced lateral load pushing against the s" &
    "tart and end vertical faces"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(72, 72)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(168, 16)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "Number of vertical intervals"
        '
        'TXT_VER_nDiv
        '
        Me.TXT_VER_nDiv.Location = New System.Drawing.Point(8, 72)
        Me.TXT_VER_nDiv.Name = "TXT_VER_nDiv"
        Me.TXT_VER_nDiv.Size = New System.Drawing.Size(64, 20)
        Me.TXT_VER_nDiv.TabIndex = 3
        Me.TXT_VER_nDiv.Text = "10"
        '
        'RB_VER_2
        '
        Me.RB_VER_2.Location = New System.Drawing.Point(8, 48)
        Me.RB_VER_2.Name = "RB_VER_2"
        Me.RB_VER_2.Size = New System.Drawing.Size(208, 16)
        Me.RB_VER_2.TabIndex = 2
        Me.RB_VER_2.Text = "Use active/passive  pressures"
        '
        'RB_VER_1
        '
        Me.RB_VER_1.Location = New System.Drawing.Point(8, 32)
        Me.RB_VER_1.Name = "RB_VER_1"
        Me.RB_VER_1.Size = New System.Drawing.Size(184, 16)
        Me.RB_VER_1.TabIndex = 1
        Me.RB_VER_1.Text = "Use at-rest pressures"
        '
        'RB_VER_0
        '
        Me.RB_VER_0.Location = New System.Drawing.Point(8, 16)
        Me.RB_VER_0.Name = "RB_VER_0"
        Me.RB_VER_0.Size = New System.Drawing.Size(184, 16)
        Me.RB_VER_0.TabIndex = 0
        Me.RB_VER_0.Text = "Ignore"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.CHK_ForceWallShear)
        Me.GroupBox9.Controls.Add(Me.CHK_IncludeWallPullout)
        Me.GroupBox9.Controls.Add(Me.CHK_UltimateWall)
        Me.GroupBox9.Controls.Add(Me.CHK_UseWallShear)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(586, 126)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Wall Shearing"
        '
        'CHK_ForceWallShear
        '
        Me.CHK_ForceWallShear.Location = New System.Drawing.Point(8, 96)
        Me.CHK_ForceWallShear.Name = "CHK_ForceWallShear"
        Me.CHK_ForceWallShear.Size = New System.Drawing.Size(397, 24)
        Me.CHK_ForceWallShear.TabIndex = 3
        Me.CHK_ForceWallShear.Text = "Use only structural shear capacity (do not consider soil resistance)"
        '
        'CHK_IncludeWallPullout
        '
        Me.CHK_IncludeWallPullout.Location = New System.Drawing.Point(8, 75)
        Me.CHK_IncludeWallPullout.Name = "CHK_IncludeWallPullout"
        Me.CHK_IncludeWallPullout.Size = New System.Drawing.Size(351, 21)
        Me.CHK_IncludeWallPullout.TabIndex = 2
        Me.CHK_IncludeWallPullout.Text = "Include tension geotechnical capacity"
        '
        'CHK_UltimateWall
        '
        Me.CHK_UltimateWall.Location = New System.Drawing.Point(8, 48)
        Me.CHK_UltimateWall.Name = "CHK_UltimateWall"
        Me.CHK_UltimateWall.Size = New System.Drawing.Size(248, 24)
        Me.CHK_UltimateWall.TabIndex = 1
        Me.CHK_UltimateWall.Text = "Use ultimate wall capacities"
        '
        'CHK_UseWallShear
        '
        Me.CHK_UseWallShear.Location = New System.Drawing.Point(8, 16)
        Me.CHK_UseWallShear.Name = "CHK_UseWallShear"
        Me.CHK_UseWallShear.Size = New System.Drawing.Size(256, 32)
        Me.CHK_UseWallShear.TabIndex = 0
        Me.CHK_UseWallShear.Text = "Include shear capacity of wall in stability"
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.GroupBox11)
        Me.TabPage7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage7.Location = New System.Drawing.Point(4, 40)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(586, 488)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "7. 3D Loads"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.LAB_D10)
        Me.GroupBox11.Controls.Add(Me.RB_3D_Ignore)
        Me.GroupBox11.Controls.Add(Me.LAB_D11)
        Me.GroupBox11.Controls.Add(Me.TXT_3D_Yplus)
        Me.GroupBox11.Controls.Add(Me.Label17)
        Me.GroupBox11.Controls.Add(Me.TXT_3D_Ymin)
        Me.GroupBox11.Controls.Add(Me.Label11)
        Me.GroupBox11.Controls.Add(Me.RB_3D_SUP)
        Me.GroupBox11.Controls.Add(Me.RB_3D_WITHIN)
        Me.GroupBox11.Controls.Add(Me.RB_3D_ALL)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox11.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(586, 208)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Method for determining footing loads on slices"
        '
        'LAB_D10
        '
        Me.LAB_D10.Location = New System.Drawing.Point(112, 144)
        Me.LAB_D10.Name = "LAB_D10"
        Me.LAB_D10.Size = New System.Drawing.Size(24, 24)
        Me.LAB_D10.TabIndex = 11
        Me.LAB_D10.Text = "ft"
        Me.LAB_D10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RB_3D_Ignore
        '
        Me.RB_3D_Ignore.Location = New System.Drawing.Point(8, 16)
        Me.RB_3D_Ignore.Name = "RB_3D_Ignore"
        Me.RB_3D_Ignore.Size = New System.Drawing.Size(224, 16)
        Me.RB_3D_Ignore.TabIndex = 10
        Me.RB_3D_Ignore.Text = "IGNORE All Footing Loads"
        '
        'LAB_D11
        '
        Me.LAB_D11.Location = New System.Drawing.Point(232, 144)
        Me.LAB_D11.Name = "LAB_D11"
        Me.LAB_D11.Size = New System.Drawing.Size(24, 24)
        Me.LAB_D11.TabIndex = 8
        Me.LAB_D11.Text = "ft"
        Me.LAB_D11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_3D_Yplus
        '
        Me.TXT_3D_Yplus.Location = New System.Drawing.Point(176, 144)
        Me.TXT_3D_Yplus.Name = "TXT_3D_Yplus"
        Me.TXT_3D_Yplus.Size = New System.Drawing.Size(56, 20)
        Me.TXT_3D_Yplus.TabIndex = 7
        Me.TXT_3D_Yplus.Text = "10"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(144, 144)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 24)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "to Y+"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_3D_Ymin
        '
        Me.TXT_3D_Ymin.Location = New System.Drawing.Point(64, 144)
        Me.TXT_3D_Ymin.Name = "TXT_3D_Ymin"
        Me.TXT_3D_Ymin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_3D_Ymin.TabIndex = 4
        Me.TXT_3D_Ymin.Text = "-10"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 144)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 24)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "from Y+"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_3D_SUP
        '
        Me.RB_3D_SUP.Location = New System.Drawing.Point(8, 64)
        Me.RB_3D_SUP.Name = "RB_3D_SUP"
        Me.RB_3D_SUP.Size = New System.Drawing.Size(248, 32)
        Me.RB_3D_SUP.TabIndex = 2
        Me.RB_3D_SUP.Text = "Include footing loads within maximum support spacing from wall Y coordinate."
        '
        'RB_3D_WITHIN
        '
        Me.RB_3D_WITHIN.Location = New System.Drawing.Point(8, 104)
        Me.RB_3D_WITHIN.Name = "RB_3D_WITHIN"
        Me.RB_3D_WITHIN.Size = New System.Drawing.Size(248, 40)
        Me.RB_3D_WITHIN.TabIndex = 1
        Me.RB_3D_WITHIN.Text = "Include footing loads only between out-of-plane search limits, relative to wall Y" &
    " coord."
        '
        'RB_3D_ALL
        '
        Me.RB_3D_ALL.Location = New System.Drawing.Point(8, 40)
        Me.RB_3D_ALL.Name = "RB_3D_ALL"
        Me.RB_3D_ALL.Size = New System.Drawing.Size(224, 16)
        Me.RB_3D_ALL.TabIndex = 0
        Me.RB_3D_ALL.Text = "Include All Footing Loads"
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.GRB_TensionCrack)
        Me.TabPage8.Controls.Add(Me.CHK_UseTensionCrack)
        Me.TabPage8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage8.Location = New System.Drawing.Point(4, 40)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(586, 488)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "8. Tension crack"
        '
        'GRB_TensionCrack
        '
        Me.GRB_TensionCrack.Controls.Add(Me.LAB_L30)
        Me.GRB_TensionCrack.Controls.Add(Me.CHK_CrackFillWater)
        Me.GRB_TensionCrack.Controls.Add(Me.LAB_CrackD)
        Me.GRB_TensionCrack.Controls.Add(Me.TXT_CrackD)
        Me.GRB_TensionCrack.Controls.Add(Me.RB_CrackAuto)
        Me.GRB_TensionCrack.Controls.Add(Me.RB_CrackUser)
        Me.GRB_TensionCrack.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TensionCrack.Enabled = False
        Me.GRB_TensionCrack.Location = New System.Drawing.Point(3, 25)
        Me.GRB_TensionCrack.Name = "GRB_TensionCrack"
        Me.GRB_TensionCrack.Size = New System.Drawing.Size(580, 151)
        Me.GRB_TensionCrack.TabIndex = 1
        Me.GRB_TensionCrack.TabStop = False
        Me.GRB_TensionCrack.Text = "Tension crack options"
        '
        'LAB_L30
        '
        Me.LAB_L30.Location = New System.Drawing.Point(308, 39)
        Me.LAB_L30.Name = "LAB_L30"
        Me.LAB_L30.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L30.TabIndex = 5
        Me.LAB_L30.Text = "ft"
        Me.LAB_L30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_CrackFillWater
        '
        Me.CHK_CrackFillWater.Id = "203b7342-e6c7-437f-9319-8c360708e571"
        Me.CHK_CrackFillWater.Location = New System.Drawing.Point(6, 110)
        Me.CHK_CrackFillWater.Name = "CHK_CrackFillWater"
        Me.CHK_CrackFillWater.Size = New System.Drawing.Size(298, 21)
        Me.CHK_CrackFillWater.TabIndex = 4
        Me.CHK_CrackFillWater.Text = "Fill crack with water"
        '
        'LAB_CrackD
        '
        Me.LAB_CrackD.Location = New System.Drawing.Point(6, 42)
        Me.LAB_CrackD.Name = "LAB_CrackD"
        Me.LAB_CrackD.Size = New System.Drawing.Size(236, 18)
        Me.LAB_CrackD.TabIndex = 3
        Me.LAB_CrackD.Text = "Tension crack depth"
        Me.LAB_CrackD.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CrackD
        '
        Me.TXT_CrackD.Id = "3c8c0792-6111-4678-8eb1-3c0cdf66cfcc"
        Me.TXT_CrackD.Location = New System.Drawing.Point(242, 39)
        Me.TXT_CrackD.Name = "TXT_CrackD"
        Me.TXT_CrackD.Size = New System.Drawing.Size(62, 21)
        Me.TXT_CrackD.TabIndex = 2
        Me.TXT_CrackD.Text = "0"
        Me.TXT_CrackD.TextEditorWidth = 56
        '
        'RB_CrackAuto
        '
        Me.RB_CrackAuto.Id = "7da29fc6-c498-44b9-b249-08c64dab2e7c"
        Me.RB_CrackAuto.Location = New System.Drawing.Point(6, 66)
        Me.RB_CrackAuto.Name = "RB_CrackAuto"
        Me.RB_CrackAuto.RadioGroupName = "RB_Crack"
        Me.RB_CrackAuto.Size = New System.Drawing.Size(340, 23)
        Me.RB_CrackAuto.TabIndex = 1
        Me.RB_CrackAuto.Tag = "0"
        Me.RB_CrackAuto.Text = "Automatic crack depth (from 1st layer)"
        '
        'RB_CrackUser
        '
        Me.RB_CrackUser.Checked = True
        Me.RB_CrackUser.Id = "6c6718cb-2b12-487e-b42c-acc006ef21f8"
        Me.RB_CrackUser.Location = New System.Drawing.Point(6, 17)
        Me.RB_CrackUser.Name = "RB_CrackUser"
        Me.RB_CrackUser.RadioGroupName = "RB_Crack"
        Me.RB_CrackUser.Size = New System.Drawing.Size(246, 23)
        Me.RB_CrackUser.TabIndex = 0
        Me.RB_CrackUser.Tag = "1"
        Me.RB_CrackUser.Text = "User specified tension crack depth"
        '
        'CHK_UseTensionCrack
        '
        Me.CHK_UseTensionCrack.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseTensionCrack.Id = "b044cb7b-0759-477e-9bed-2604163366fd"
        Me.CHK_UseTensionCrack.Location = New System.Drawing.Point(3, 3)
        Me.CHK_UseTensionCrack.Name = "CHK_UseTensionCrack"
        Me.CHK_UseTensionCrack.Size = New System.Drawing.Size(580, 22)
        Me.CHK_UseTensionCrack.TabIndex = 0
        Me.CHK_UseTensionCrack.Text = "Include tension crack"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 535)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(604, 35)
        Me.Panel1.TabIndex = 43
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "c99469d7-ff80-44c1-8eb6-3fecf08233dc"
        Me.BTNOk.Location = New System.Drawing.Point(456, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 35)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(511, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(22, 35)
        Me.Panel2.TabIndex = 45
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "4b1f5887-0882-46e4-83ac-bfaf2836af51"
        Me.BTNCancel.Location = New System.Drawing.Point(533, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 35)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'CBX_DrivingSideMode
        '
        Me.CBX_DrivingSideMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DrivingSideMode.FormattingEnabled = True
        Me.CBX_DrivingSideMode.Items.AddRange(New Object() {"Sliding towards the right", "From default routines (wall etc)", "Sliding towards the left", "Use higher elevation"})
        Me.CBX_DrivingSideMode.Location = New System.Drawing.Point(172, 411)
        Me.CBX_DrivingSideMode.Name = "CBX_DrivingSideMode"
        Me.CBX_DrivingSideMode.Size = New System.Drawing.Size(291, 21)
        Me.CBX_DrivingSideMode.TabIndex = 29
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(16, 414)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(152, 16)
        Me.Label72.TabIndex = 30
        Me.Label72.Text = "Sliding direction"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_SlopeOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(604, 570)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SlopeOptions"
        Me.ShowInTaskbar = False
        Me.Text = "Slope Stability Options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.PAN_TOL.ResumeLayout(False)
        Me.PAN_TOL.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GRB_ForceCorrections.ResumeLayout(False)
        Me.PAN_ForceTolerance.ResumeLayout(False)
        Me.PAN_ForceTolerance.PerformLayout()
        Me.TAB_Auto.ResumeLayout(False)
        Me.TAB_Auto.PerformLayout()
        Me.PAN_POS_ANG.ResumeLayout(False)
        Me.PAN_POS_ANG.PerformLayout()
        Me.PanelNegAngle.ResumeLayout(False)
        Me.PanelNegAngle.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GRB_ExactCenter.ResumeLayout(False)
        Me.GRB_ExactCenter.PerformLayout()
        Me.PAN_RECT_DXDY.ResumeLayout(False)
        Me.PAN_RECT_DXDY.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GRB_ExactRadii.ResumeLayout(False)
        Me.GRB_ExactRadii.PerformLayout()
        Me.GRB_CoordinateR.ResumeLayout(False)
        Me.GRB_CoordinateR.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.PANEL_SWEEP_ACT.ResumeLayout(False)
        Me.PANEL_SWEEP_ACT.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.PANEL_SWEEP_PAS.ResumeLayout(False)
        Me.PANEL_SWEEP_PAS.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GRB_Block.ResumeLayout(False)
        Me.GRB_Block.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.PAN_TiebShearAdjust.ResumeLayout(False)
        Me.PAN_TiebShearAdjust.PerformLayout()
        Me.GRB_SoilNails.ResumeLayout(False)
        Me.GRB_SoilNailMob.ResumeLayout(False)
        Me.GRB_SoilNailMob.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        Me.PAN_Ru.ResumeLayout(False)
        Me.PAN_Ru.PerformLayout()
        Me.GRB_Wave.ResumeLayout(False)
        Me.PAN_WAVE_ADJUST.ResumeLayout(False)
        Me.PAN_WAVE_ADJUST.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.GRB_TensionCrack.ResumeLayout(False)
        Me.GRB_TensionCrack.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
