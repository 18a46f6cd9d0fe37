Imports Elegant.Ui
Namespace DEEPEX2014
Partial Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_QuickCalcOptions))
        Me.LAB_FHWAnote = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel_Ok = New Elegant.Ui.Panel
        Me.GRB_Drive_Adaptive = New System.Windows.Forms.GroupBox
        Me.PAN_AdaptKaKo = New System.Windows.Forms.Panel
        Me.LAB_AdaptKaKo = New System.Windows.Forms.Label
        Me.TXT_RatKaKo = New Elegant.Ui.TextBox
        Me.PAN_AdaptDR_mH = New System.Windows.Forms.Panel
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.TXT_DriveAdapt_mH2 = New Elegant.Ui.TextBox
        Me.BTN_EditSoilPress = New System.Windows.Forms.Button
        Me.PAN_Adapt_mKa = New System.Windows.Forms.Panel
        Me.CHK_Adapt_UseSuPeck = New System.Windows.Forms.CheckBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.TXT_Adapt_mKA = New Elegant.Ui.TextBox
        Me.CBX_Apparent_Method = New System.Windows.Forms.ComboBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LAB_ADAP_HBOT = New System.Windows.Forms.Label
        Me.LAB_ADAP_HTOP = New System.Windows.Forms.Label
        Me.TXT_Adapt_Hbot = New Elegant.Ui.TextBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.TXT_Adapt_Htop = New Elegant.Ui.TextBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.CBX_Adaptive_HMethod = New System.Windows.Forms.ComboBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.GRB_19_NEG_MOMENTS = New System.Windows.Forms.GroupBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.TXT_WallBeam_NegativeMoment = New Elegant.Ui.TextBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.GRB18 = New System.Windows.Forms.GroupBox
        Me.BTN_LayerLinesModify = New Elegant.Ui.Button
        Me.CBX_LayerLines = New Elegant.Ui.ComboBox
        Me.Lab_LayerList = New System.Windows.Forms.Label
        Me.GRB17_AdvancedNL = New System.Windows.Forms.GroupBox
        Me.CHK_AllowTension = New Elegant.Ui.CheckBox
        Me.GRB16_ToeFS = New System.Windows.Forms.GroupBox
        Me.PAN_FS_ROT_WALL = New System.Windows.Forms.Panel
        Me.PAN_FS_ROT_WALLM = New System.Windows.Forms.Panel
        Me.LAB_M1 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.TXT_FS_ROT_mRES_USER = New Elegant.Ui.TextBox
        Me.PAN_FS_ROT_WALL_OPT = New System.Windows.Forms.Panel
        Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION = New System.Windows.Forms.ComboBox
        Me.CBX_FS_ROT_WALL_OPTION = New System.Windows.Forms.ComboBox
        Me.CHK_Toe_UseFSrot = New Elegant.Ui.CheckBox
        Me.CHK_Toe_UseFSpass = New Elegant.Ui.CheckBox
        Me.CHK_Toe_UseLength = New Elegant.Ui.CheckBox
        Me.Group_Basal = New System.Windows.Forms.GroupBox
        Me.CHK_BasalFS_Standard = New System.Windows.Forms.CheckBox
        Me.CHK_Basal_Prandtl = New System.Windows.Forms.CheckBox
        Me.CHK_Basal_PrandtlCN = New System.Windows.Forms.CheckBox
        Me.CHK_BasalFS_Circular = New System.Windows.Forms.CheckBox
        Me.CHK_Clough = New Elegant.Ui.CheckBox
        Me.CHK_BasalFS = New Elegant.Ui.CheckBox
        Me.GRB_CIRC_BASAL = New System.Windows.Forms.GroupBox
        Me.CBX_CIRC_SLOPE_METHOD = New System.Windows.Forms.ComboBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.GRB_7_8 = New System.Windows.Forms.GroupBox
        Me.CBX_DistributionApproach = New System.Windows.Forms.ComboBox
        Me.EfgGroup8_ParatieElastic = New System.Windows.Forms.GroupBox
        Me.TXT_STRIP_BETA = New Elegant.Ui.TextBox
        Me.CHK_STRIP_Paratie = New Elegant.Ui.CheckBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.EfgGroup7_ElasticM = New System.Windows.Forms.GroupBox
        Me.CHK_UseWallRigidity = New Elegant.Ui.CheckBox
        Me.TXT_mElastic = New Elegant.Ui.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.GRB_15_Wedge = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.TXT_WpassMax = New Elegant.Ui.TextBox
        Me.TXT_WpassMIN = New Elegant.Ui.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.TXT_WactMAX = New Elegant.Ui.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.TXT_WactMIN = New Elegant.Ui.TextBox
        Me.CHK_OptimizeWedge = New Elegant.Ui.CheckBox
        Me.CHK_ForceWedge = New Elegant.Ui.CheckBox
        Me.CHK_Wedge_ACT = New Elegant.Ui.CheckBox
        Me.EFGgroup14_PassiveLimit = New System.Windows.Forms.GroupBox
        Me.LAB_S3 = New System.Windows.Forms.Label
        Me.CHK_LimitPassive = New Elegant.Ui.CheckBox
        Me.TXT_PassiveMaxPressure = New Elegant.Ui.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.RBTN_Cancel_ = New Elegant.Ui.Button
        Me.RBTN_OK_ = New Elegant.Ui.Button
        Me.EfgGroup13_SCODES = New System.Windows.Forms.GroupBox
        Me.CBX_SoilCodeCase = New Elegant.Ui.ComboBox
        Me.CBX_SoilCode = New Elegant.Ui.ComboBox
        Me.RBTN_SCODES_EDIT = New Elegant.Ui.Button
        Me.RB_Code_Multi = New Elegant.Ui.RadioButton
        Me.RB_Code_OneCase = New Elegant.Ui.RadioButton
        Me.RB_Code_No = New Elegant.Ui.RadioButton
        Me.LAB_SoilCase = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.EfgGroup12_Kp = New System.Windows.Forms.GroupBox
        Me.RB_KpSoubra = New Elegant.Ui.RadioButton
        Me.RB_KpCaquot = New Elegant.Ui.RadioButton
        Me.RB_Kp_Lancelotta = New Elegant.Ui.RadioButton
        Me.RB_Kp_Coulomb = New Elegant.Ui.RadioButton
        Me.RB_Kp_Rankine = New Elegant.Ui.RadioButton
        Me.EfgGroup11_Caquot = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.CHK_KpCaquotEquation = New Elegant.Ui.CheckBox
        Me.EfgGroup9_StatisticalOpt = New System.Windows.Forms.GroupBox
        Me.TXT_Confidence = New Elegant.Ui.TextBox
        Me.CHK_STAT_AutoSTRConfidence = New Elegant.Ui.CheckBox
        Me.TXT_STAT_nIter = New Elegant.Ui.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.EfgGroup10_Paratie = New System.Windows.Forms.GroupBox
        Me.CBX_NL_ANALYSIS_TYPE = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.CHK_UserDrivingSide = New Elegant.Ui.CheckBox
        Me.CBX_ProblemType = New Elegant.Ui.ComboBox
        Me.CBX_SolveUntilStage = New Elegant.Ui.ComboBox
        Me.CHK_SolveUntilStage = New Elegant.Ui.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.CHK_UseActualKaKp = New Elegant.Ui.CheckBox
        Me.CHK_ControlESP = New Elegant.Ui.CheckBox
        Me.TXT_Delta = New Elegant.Ui.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TXT_Paratie_Niter = New Elegant.Ui.TextBox
        Me.LAB_Delta = New System.Windows.Forms.Label
        Me.EfgGroup5_UserEQ = New System.Windows.Forms.GroupBox
        Me.TXT_EQ_Ru = New Elegant.Ui.TextBox
        Me.RB_EQ_Impervious = New Elegant.Ui.RadioButton
        Me.TXT_EQ_Pbot = New Elegant.Ui.TextBox
        Me.RB_EQ_Pervious = New Elegant.Ui.RadioButton
        Me.LAB_EQ_ExcessRu = New System.Windows.Forms.Label
        Me.LAB_EQ_BEF2 = New System.Windows.Forms.Label
        Me.TXT_EQ_Zbot = New Elegant.Ui.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TXT_EQ_Ptop = New Elegant.Ui.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.TXT_EQ_Ztop = New Elegant.Ui.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.EfgGroup4_PassiveFS = New System.Windows.Forms.GroupBox
        Me.TXT_KoPass = New Elegant.Ui.TextBox
        Me.LAB_KoMult = New System.Windows.Forms.Label
        Me.TXT_KpDiv = New Elegant.Ui.TextBox
        Me.LAB_KpFS = New System.Windows.Forms.Label
        Me.EfgGroupBox2 = New System.Windows.Forms.GroupBox
        Me.CBX_ApplyToWalls = New System.Windows.Forms.ComboBox
        Me.Label17 = New Elegant.Ui.Label
        Me.TXT_Pr2 = New Elegant.Ui.TextBox
        Me.RB_PrestFromTo = New Elegant.Ui.RadioButton
        Me.TXT_Pr1 = New Elegant.Ui.TextBox
        Me.RB_PrestAll = New Elegant.Ui.RadioButton
        Me.RB_PrestThisStage = New Elegant.Ui.RadioButton
        Me.EfgGroup6_Settlement = New System.Windows.Forms.GroupBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.SETTL_RAT_CANT = New Elegant.Ui.TextBox
        Me.SETTL_RAT_SUP_REMOVED = New Elegant.Ui.TextBox
        Me.SETTL_RAT_SUP_INPLACE = New Elegant.Ui.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.TXT_SETTL_DsF = New Elegant.Ui.TextBox
        Me.TXT_SETTL_nD = New Elegant.Ui.TextBox
        Me.CHK_SETTL_SpringClough = New Elegant.Ui.CheckBox
        Me.TXT_SETTL_iFP = New Elegant.Ui.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.TXT_SETTL_DcminF = New Elegant.Ui.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.CHK_SupportsArePermanent = New System.Windows.Forms.CheckBox
        Me.EfgGroup3_TwoStepPress = New System.Windows.Forms.GroupBox
        Me.TXT_Drive_TwoStep_RM2 = New Elegant.Ui.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TXT_Drive_TwoStep_RM1 = New Elegant.Ui.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.EfgGroup1_PeckFHWA = New System.Windows.Forms.GroupBox
        Me.CHK_FHWA_MultWATER = New System.Windows.Forms.CheckBox
        Me.CHK_FWHA_AddWaterToThrust = New System.Windows.Forms.CheckBox
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH = New System.Windows.Forms.ComboBox
        Me.PAN_FHWA2 = New System.Windows.Forms.Panel
        Me.CHK_FHWA_UseFSrot = New System.Windows.Forms.CheckBox
        Me.TXT_KaTrapezoid2 = New Elegant.Ui.TextBox
        Me.TXT_mClays = New Elegant.Ui.TextBox
        Me.PAN_FHWA_HEXC = New System.Windows.Forms.Panel
        Me.TXT_BtrapFHWA = New Elegant.Ui.TextBox
        Me.CHK_Drive_FHWASetPressure = New Elegant.Ui.CheckBox
        Me.CHK_Use50PercentLimit = New Elegant.Ui.CheckBox
        Me.EfgGroup0_TrapezoidPressureOptions = New System.Windows.Forms.GroupBox
        Me.TXT_Btrap = New Elegant.Ui.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.CHK_Drive_TrapSetPressure = New Elegant.Ui.CheckBox
        Me.TXT_HtriangBot = New Elegant.Ui.TextBox
        Me.TXT_HtriangKa = New Elegant.Ui.TextBox
        Me.TXT_KaTrapezoid = New Elegant.Ui.TextBox
        Me.ScreenTipControl1 = New Elegant.Ui.ScreenTip(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner
        Me.CBX_NL_ENGINE = New System.Windows.Forms.ComboBox
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Ok.SuspendLayout()
        Me.GRB_Drive_Adaptive.SuspendLayout()
        Me.PAN_AdaptKaKo.SuspendLayout()
        Me.PAN_AdaptDR_mH.SuspendLayout()
        Me.PAN_Adapt_mKa.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB_19_NEG_MOMENTS.SuspendLayout()
        Me.GRB18.SuspendLayout()
        Me.GRB17_AdvancedNL.SuspendLayout()
        Me.GRB16_ToeFS.SuspendLayout()
        Me.PAN_FS_ROT_WALL.SuspendLayout()
        Me.PAN_FS_ROT_WALLM.SuspendLayout()
        Me.PAN_FS_ROT_WALL_OPT.SuspendLayout()
        Me.Group_Basal.SuspendLayout()
        Me.GRB_CIRC_BASAL.SuspendLayout()
        Me.GRB_7_8.SuspendLayout()
        Me.EfgGroup8_ParatieElastic.SuspendLayout()
        Me.EfgGroup7_ElasticM.SuspendLayout()
        Me.GRB_15_Wedge.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.EFGgroup14_PassiveLimit.SuspendLayout()
        Me.EfgGroup13_SCODES.SuspendLayout()
        Me.EfgGroup12_Kp.SuspendLayout()
        Me.EfgGroup11_Caquot.SuspendLayout()
        Me.EfgGroup9_StatisticalOpt.SuspendLayout()
        Me.EfgGroup10_Paratie.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.EfgGroup5_UserEQ.SuspendLayout()
        Me.EfgGroup4_PassiveFS.SuspendLayout()
        Me.EfgGroupBox2.SuspendLayout()
        Me.EfgGroup6_Settlement.SuspendLayout()
        Me.EfgGroup3_TwoStepPress.SuspendLayout()
        Me.EfgGroup1_PeckFHWA.SuspendLayout()
        Me.PAN_FHWA2.SuspendLayout()
        Me.PAN_FHWA_HEXC.SuspendLayout()
        Me.EfgGroup0_TrapezoidPressureOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'LAB_FHWAnote
        '
        Me.LAB_FHWAnote.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LAB_FHWAnote.Font = New System.Drawing.Font("Verdana", 6.25!)
        Me.LAB_FHWAnote.Location = New System.Drawing.Point(0, 78)
        Me.LAB_FHWAnote.Name = "LAB_FHWAnote"
        Me.LAB_FHWAnote.Size = New System.Drawing.Size(216, 16)
        Me.LAB_FHWAnote.TabIndex = 11
        Me.LAB_FHWAnote.Text = "FHWA recommends min M=1.3"
        Me.LAB_FHWAnote.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, -3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 37)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Multiplier for clay pressures (m x g h), mClays="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 24)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Multiply active earth pressures x M="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 38)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Bottom Triangular Pressure to % Excavation Depth from Bottom"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(154, 33)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Top Triangular Pressure to % Excavation Depth from Top"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 30)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Multiply active earth pressures x M="
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel_Ok
        '
        Me.Panel_Ok.Controls.Add(Me.GRB_Drive_Adaptive)
        Me.Panel_Ok.Controls.Add(Me.GRB_19_NEG_MOMENTS)
        Me.Panel_Ok.Controls.Add(Me.GRB18)
        Me.Panel_Ok.Controls.Add(Me.GRB17_AdvancedNL)
        Me.Panel_Ok.Controls.Add(Me.GRB16_ToeFS)
        Me.Panel_Ok.Controls.Add(Me.Group_Basal)
        Me.Panel_Ok.Controls.Add(Me.GRB_7_8)
        Me.Panel_Ok.Controls.Add(Me.GRB_15_Wedge)
        Me.Panel_Ok.Controls.Add(Me.EFGgroup14_PassiveLimit)
        Me.Panel_Ok.Controls.Add(Me.RBTN_Cancel_)
        Me.Panel_Ok.Controls.Add(Me.RBTN_OK_)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup13_SCODES)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup12_Kp)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup11_Caquot)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup9_StatisticalOpt)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup10_Paratie)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup5_UserEQ)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup4_PassiveFS)
        Me.Panel_Ok.Controls.Add(Me.EfgGroupBox2)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup6_Settlement)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup3_TwoStepPress)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup1_PeckFHWA)
        Me.Panel_Ok.Controls.Add(Me.EfgGroup0_TrapezoidPressureOptions)
        Me.Panel_Ok.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Ok.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Ok.Name = "Panel_Ok"
        Me.Panel_Ok.Size = New System.Drawing.Size(1570, 950)
        Me.Panel_Ok.TabIndex = 4
        Me.Panel_Ok.Text = "Panel1"
        '
        'GRB_Drive_Adaptive
        '
        Me.GRB_Drive_Adaptive.BackColor = System.Drawing.Color.Transparent
        Me.GRB_Drive_Adaptive.Controls.Add(Me.PAN_AdaptKaKo)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.PAN_AdaptDR_mH)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.BTN_EditSoilPress)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.PAN_Adapt_mKa)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.CBX_Apparent_Method)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.Label57)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.Panel1)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.Label54)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.CBX_Adaptive_HMethod)
        Me.GRB_Drive_Adaptive.Controls.Add(Me.Label53)
        Me.GRB_Drive_Adaptive.Location = New System.Drawing.Point(1128, 4)
        Me.GRB_Drive_Adaptive.Name = "GRB_Drive_Adaptive"
        Me.GRB_Drive_Adaptive.Size = New System.Drawing.Size(265, 376)
        Me.GRB_Drive_Adaptive.TabIndex = 39
        Me.GRB_Drive_Adaptive.TabStop = False
        Me.GRB_Drive_Adaptive.Text = "Adaptive Apparent Earth Pressures"
        '
        'PAN_AdaptKaKo
        '
        Me.PAN_AdaptKaKo.Controls.Add(Me.LAB_AdaptKaKo)
        Me.PAN_AdaptKaKo.Controls.Add(Me.TXT_RatKaKo)
        Me.PAN_AdaptKaKo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_AdaptKaKo.Location = New System.Drawing.Point(3, 317)
        Me.PAN_AdaptKaKo.Name = "PAN_AdaptKaKo"
        Me.PAN_AdaptKaKo.Size = New System.Drawing.Size(259, 30)
        Me.PAN_AdaptKaKo.TabIndex = 39
        Me.PAN_AdaptKaKo.Visible = False
        '
        'LAB_AdaptKaKo
        '
        Me.LAB_AdaptKaKo.Location = New System.Drawing.Point(6, 4)
        Me.LAB_AdaptKaKo.Name = "LAB_AdaptKaKo"
        Me.LAB_AdaptKaKo.Size = New System.Drawing.Size(182, 17)
        Me.LAB_AdaptKaKo.TabIndex = 38
        Me.LAB_AdaptKaKo.Text = "m="
        Me.LAB_AdaptKaKo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RatKaKo
        '
        Me.TXT_RatKaKo.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RatKaKo.Id = "c20c7707-6bdc-4720-82be-7a2ba6e2ef51"
        Me.TXT_RatKaKo.Location = New System.Drawing.Point(192, 3)
        Me.TXT_RatKaKo.Name = "TXT_RatKaKo"
        Me.TXT_RatKaKo.Size = New System.Drawing.Size(51, 21)
        Me.TXT_RatKaKo.TabIndex = 36
        Me.TXT_RatKaKo.Text = "TextBox1"
        Me.TXT_RatKaKo.TextEditorWidth = 45
        '
        'PAN_AdaptDR_mH
        '
        Me.PAN_AdaptDR_mH.Controls.Add(Me.Label60)
        Me.PAN_AdaptDR_mH.Controls.Add(Me.Label59)
        Me.PAN_AdaptDR_mH.Controls.Add(Me.TXT_DriveAdapt_mH2)
        Me.PAN_AdaptDR_mH.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_AdaptDR_mH.Location = New System.Drawing.Point(3, 287)
        Me.PAN_AdaptDR_mH.Name = "PAN_AdaptDR_mH"
        Me.PAN_AdaptDR_mH.Size = New System.Drawing.Size(259, 30)
        Me.PAN_AdaptDR_mH.TabIndex = 38
        Me.PAN_AdaptDR_mH.Visible = False
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(79, 7)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(43, 13)
        Me.Label60.TabIndex = 38
        Me.Label60.Text = "m="
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(179, 8)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(35, 13)
        Me.Label59.TabIndex = 37
        Me.Label59.Text = "x H^2"
        '
        'TXT_DriveAdapt_mH2
        '
        Me.TXT_DriveAdapt_mH2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DriveAdapt_mH2.Id = "72ba32d6-63a4-407d-9cef-6f7f1d111573"
        Me.TXT_DriveAdapt_mH2.Location = New System.Drawing.Point(126, 3)
        Me.TXT_DriveAdapt_mH2.Name = "TXT_DriveAdapt_mH2"
        Me.TXT_DriveAdapt_mH2.Size = New System.Drawing.Size(51, 21)
        Me.TXT_DriveAdapt_mH2.TabIndex = 36
        Me.TXT_DriveAdapt_mH2.Text = "TextBox1"
        Me.TXT_DriveAdapt_mH2.TextEditorWidth = 45
        '
        'BTN_EditSoilPress
        '
        Me.BTN_EditSoilPress.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_EditSoilPress.Location = New System.Drawing.Point(3, 266)
        Me.BTN_EditSoilPress.Name = "BTN_EditSoilPress"
        Me.BTN_EditSoilPress.Size = New System.Drawing.Size(259, 21)
        Me.BTN_EditSoilPress.TabIndex = 13
        Me.BTN_EditSoilPress.Text = "Edit multipliers"
        Me.BTN_EditSoilPress.UseVisualStyleBackColor = True
        Me.BTN_EditSoilPress.Visible = False
        '
        'PAN_Adapt_mKa
        '
        Me.PAN_Adapt_mKa.Controls.Add(Me.CHK_Adapt_UseSuPeck)
        Me.PAN_Adapt_mKa.Controls.Add(Me.Label58)
        Me.PAN_Adapt_mKa.Controls.Add(Me.TXT_Adapt_mKA)
        Me.PAN_Adapt_mKa.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Adapt_mKa.Location = New System.Drawing.Point(3, 205)
        Me.PAN_Adapt_mKa.Name = "PAN_Adapt_mKa"
        Me.PAN_Adapt_mKa.Size = New System.Drawing.Size(259, 61)
        Me.PAN_Adapt_mKa.TabIndex = 13
        Me.PAN_Adapt_mKa.Visible = False
        '
        'CHK_Adapt_UseSuPeck
        '
        Me.CHK_Adapt_UseSuPeck.AutoSize = True
        Me.CHK_Adapt_UseSuPeck.Location = New System.Drawing.Point(6, 40)
        Me.CHK_Adapt_UseSuPeck.Name = "CHK_Adapt_UseSuPeck"
        Me.CHK_Adapt_UseSuPeck.Size = New System.Drawing.Size(165, 17)
        Me.CHK_Adapt_UseSuPeck.TabIndex = 12
        Me.CHK_Adapt_UseSuPeck.Text = "Use Peck for undrained clays"
        Me.CHK_Adapt_UseSuPeck.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(0, 4)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(177, 30)
        Me.Label58.TabIndex = 10
        Me.Label58.Text = "Multiply active earth pressures x M="
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_Adapt_mKA
        '
        Me.TXT_Adapt_mKA.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Adapt_mKA.Id = "d64619a7-1453-466d-9ddb-d253f059333a"
        Me.TXT_Adapt_mKA.Location = New System.Drawing.Point(182, 11)
        Me.TXT_Adapt_mKA.Name = "TXT_Adapt_mKA"
        Me.TXT_Adapt_mKA.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Adapt_mKA.TabIndex = 11
        Me.TXT_Adapt_mKA.Text = "0"
        Me.TXT_Adapt_mKA.TextEditorWidth = 45
        '
        'CBX_Apparent_Method
        '
        Me.CBX_Apparent_Method.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Apparent_Method.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Apparent_Method.FormattingEnabled = True
        Me.CBX_Apparent_Method.Items.AddRange(New Object() {"Active force x multiplier", "Soil type pressure multipliers on Hexc", "Total thrust m H^2", "Total thrust between Ka and Ko"})
        Me.CBX_Apparent_Method.Location = New System.Drawing.Point(3, 184)
        Me.CBX_Apparent_Method.Name = "CBX_Apparent_Method"
        Me.CBX_Apparent_Method.Size = New System.Drawing.Size(259, 21)
        Me.CBX_Apparent_Method.TabIndex = 12
        '
        'Label57
        '
        Me.Label57.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(3, 160)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(259, 24)
        Me.Label57.TabIndex = 11
        Me.Label57.Text = "3. Define how pressures are calculated"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LAB_ADAP_HBOT)
        Me.Panel1.Controls.Add(Me.LAB_ADAP_HTOP)
        Me.Panel1.Controls.Add(Me.TXT_Adapt_Hbot)
        Me.Panel1.Controls.Add(Me.Label55)
        Me.Panel1.Controls.Add(Me.TXT_Adapt_Htop)
        Me.Panel1.Controls.Add(Me.Label56)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 84)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(259, 76)
        Me.Panel1.TabIndex = 10
        '
        'LAB_ADAP_HBOT
        '
        Me.LAB_ADAP_HBOT.AutoSize = True
        Me.LAB_ADAP_HBOT.Location = New System.Drawing.Point(198, 44)
        Me.LAB_ADAP_HBOT.Name = "LAB_ADAP_HBOT"
        Me.LAB_ADAP_HBOT.Size = New System.Drawing.Size(43, 13)
        Me.LAB_ADAP_HBOT.TabIndex = 17
        Me.LAB_ADAP_HBOT.Text = "% Hexc"
        '
        'LAB_ADAP_HTOP
        '
        Me.LAB_ADAP_HTOP.AutoSize = True
        Me.LAB_ADAP_HTOP.Location = New System.Drawing.Point(198, 7)
        Me.LAB_ADAP_HTOP.Name = "LAB_ADAP_HTOP"
        Me.LAB_ADAP_HTOP.Size = New System.Drawing.Size(43, 13)
        Me.LAB_ADAP_HTOP.TabIndex = 16
        Me.LAB_ADAP_HTOP.Text = "% Hexc"
        '
        'TXT_Adapt_Hbot
        '
        Me.TXT_Adapt_Hbot.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Adapt_Hbot.Id = "c2dcb224-52f0-4afd-98f7-298c0a7d497e"
        Me.TXT_Adapt_Hbot.Location = New System.Drawing.Point(151, 40)
        Me.TXT_Adapt_Hbot.Name = "TXT_Adapt_Hbot"
        Me.TXT_Adapt_Hbot.Size = New System.Drawing.Size(43, 21)
        Me.TXT_Adapt_Hbot.TabIndex = 15
        Me.TXT_Adapt_Hbot.Text = "TextBox3"
        Me.TXT_Adapt_Hbot.TextEditorWidth = 37
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(3, 35)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(144, 28)
        Me.Label55.TabIndex = 13
        Me.Label55.Text = "Bottom Triangular Pressure Depth from Bottom"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_Adapt_Htop
        '
        Me.TXT_Adapt_Htop.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Adapt_Htop.Id = "fa300ca1-3a69-44d6-b555-41cf20ae577b"
        Me.TXT_Adapt_Htop.Location = New System.Drawing.Point(151, 3)
        Me.TXT_Adapt_Htop.Name = "TXT_Adapt_Htop"
        Me.TXT_Adapt_Htop.Size = New System.Drawing.Size(43, 21)
        Me.TXT_Adapt_Htop.TabIndex = 14
        Me.TXT_Adapt_Htop.Text = "TextBox2"
        Me.TXT_Adapt_Htop.TextEditorWidth = 37
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(3, 0)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(144, 24)
        Me.Label56.TabIndex = 12
        Me.Label56.Text = "Top Triangular Pressure Depth from Top"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label54
        '
        Me.Label54.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(3, 60)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(259, 24)
        Me.Label54.TabIndex = 9
        Me.Label54.Text = "2. Define percentages for triangular heights"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CBX_Adaptive_HMethod
        '
        Me.CBX_Adaptive_HMethod.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Adaptive_HMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Adaptive_HMethod.FormattingEnabled = True
        Me.CBX_Adaptive_HMethod.Items.AddRange(New Object() {"Percent of excavation Height H", "Percent of support clear Hsup"})
        Me.CBX_Adaptive_HMethod.Location = New System.Drawing.Point(3, 39)
        Me.CBX_Adaptive_HMethod.Name = "CBX_Adaptive_HMethod"
        Me.CBX_Adaptive_HMethod.Size = New System.Drawing.Size(259, 21)
        Me.CBX_Adaptive_HMethod.TabIndex = 0
        '
        'Label53
        '
        Me.Label53.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(3, 16)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(259, 23)
        Me.Label53.TabIndex = 8
        Me.Label53.Text = "1. Define how triangular portions are determined"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRB_19_NEG_MOMENTS
        '
        Me.GRB_19_NEG_MOMENTS.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_19_NEG_MOMENTS.Controls.Add(Me.Label50)
        Me.GRB_19_NEG_MOMENTS.Controls.Add(Me.TXT_WallBeam_NegativeMoment)
        Me.GRB_19_NEG_MOMENTS.Controls.Add(Me.Label51)
        Me.GRB_19_NEG_MOMENTS.Controls.Add(Me.Label52)
        Me.GRB_19_NEG_MOMENTS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_19_NEG_MOMENTS.Location = New System.Drawing.Point(927, 855)
        Me.GRB_19_NEG_MOMENTS.Name = "GRB_19_NEG_MOMENTS"
        Me.GRB_19_NEG_MOMENTS.Size = New System.Drawing.Size(220, 180)
        Me.GRB_19_NEG_MOMENTS.TabIndex = 38
        Me.GRB_19_NEG_MOMENTS.TabStop = False
        Me.GRB_19_NEG_MOMENTS.Text = "Simple span beam analysis"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(177, 20)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(15, 13)
        Me.Label50.TabIndex = 34
        Me.Label50.Text = "%"
        '
        'TXT_WallBeam_NegativeMoment
        '
        Me.TXT_WallBeam_NegativeMoment.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WallBeam_NegativeMoment.Id = "14919a3a-c0ea-43b5-b2f9-f789d2111de2"
        Me.TXT_WallBeam_NegativeMoment.Location = New System.Drawing.Point(122, 15)
        Me.TXT_WallBeam_NegativeMoment.Name = "TXT_WallBeam_NegativeMoment"
        Me.TXT_WallBeam_NegativeMoment.Size = New System.Drawing.Size(51, 21)
        Me.TXT_WallBeam_NegativeMoment.TabIndex = 33
        Me.TXT_WallBeam_NegativeMoment.Text = "TextBox1"
        Me.TXT_WallBeam_NegativeMoment.TextEditorWidth = 45
        '
        'Label51
        '
        Me.Label51.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label51.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(3, 39)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(214, 138)
        Me.Label51.TabIndex = 11
        Me.Label51.Text = resources.GetString("Label51.Text")
        Me.Label51.Visible = False
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(4, 16)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(117, 23)
        Me.Label52.TabIndex = 7
        Me.Label52.Text = "Negative moment"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB18
        '
        Me.GRB18.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB18.Controls.Add(Me.BTN_LayerLinesModify)
        Me.GRB18.Controls.Add(Me.CBX_LayerLines)
        Me.GRB18.Controls.Add(Me.Lab_LayerList)
        Me.GRB18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB18.Location = New System.Drawing.Point(699, 856)
        Me.GRB18.Name = "GRB18"
        Me.GRB18.Size = New System.Drawing.Size(220, 180)
        Me.GRB18.TabIndex = 37
        Me.GRB18.TabStop = False
        '
        'BTN_LayerLinesModify
        '
        Me.BTN_LayerLinesModify.Id = "29376020-977e-48c9-8a70-243903c9772e"
        Me.BTN_LayerLinesModify.Location = New System.Drawing.Point(99, 59)
        Me.BTN_LayerLinesModify.Name = "BTN_LayerLinesModify"
        Me.BTN_LayerLinesModify.Size = New System.Drawing.Size(113, 27)
        Me.BTN_LayerLinesModify.TabIndex = 30
        Me.BTN_LayerLinesModify.Text = "Modify"
        '
        'CBX_LayerLines
        '
        Me.CBX_LayerLines.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_LayerLines.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_LayerLines.Editable = False
        Me.CBX_LayerLines.Enabled = False
        Me.CBX_LayerLines.FormattingEnabled = False
        Me.CBX_LayerLines.Id = "3fb26a12-558c-4b86-a246-55be77304289"
        Me.CBX_LayerLines.Location = New System.Drawing.Point(3, 29)
        Me.CBX_LayerLines.Name = "CBX_LayerLines"
        Me.CBX_LayerLines.Size = New System.Drawing.Size(214, 21)
        Me.CBX_LayerLines.TabIndex = 5
        Me.CBX_LayerLines.TextEditorWidth = 195
        '
        'Lab_LayerList
        '
        Me.Lab_LayerList.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lab_LayerList.Location = New System.Drawing.Point(3, 16)
        Me.Lab_LayerList.Name = "Lab_LayerList"
        Me.Lab_LayerList.Size = New System.Drawing.Size(214, 13)
        Me.Lab_LayerList.TabIndex = 0
        Me.Lab_LayerList.Text = "List of layer lines"
        Me.Lab_LayerList.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'GRB17_AdvancedNL
        '
        Me.GRB17_AdvancedNL.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB17_AdvancedNL.Controls.Add(Me.CHK_AllowTension)
        Me.GRB17_AdvancedNL.Controls.Add(Me.CBX_NL_ENGINE)
        Me.GRB17_AdvancedNL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB17_AdvancedNL.Location = New System.Drawing.Point(927, 669)
        Me.GRB17_AdvancedNL.Name = "GRB17_AdvancedNL"
        Me.GRB17_AdvancedNL.Size = New System.Drawing.Size(220, 180)
        Me.GRB17_AdvancedNL.TabIndex = 36
        Me.GRB17_AdvancedNL.TabStop = False
        Me.GRB17_AdvancedNL.Text = "Non-linear analysis advanced"
        '
        'CHK_AllowTension
        '
        Me.CHK_AllowTension.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_AllowTension.Id = "725a0af3-7033-405b-8738-0e9365b1ed36"
        Me.CHK_AllowTension.Location = New System.Drawing.Point(3, 37)
        Me.CHK_AllowTension.Name = "CHK_AllowTension"
        Me.CHK_AllowTension.Size = New System.Drawing.Size(214, 138)
        Me.CHK_AllowTension.TabIndex = 2
        Me.CHK_AllowTension.Text = resources.GetString("CHK_AllowTension.Text")
        Me.CHK_AllowTension.WordWrap = True
        '
        'GRB16_ToeFS
        '
        Me.GRB16_ToeFS.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB16_ToeFS.Controls.Add(Me.PAN_FS_ROT_WALL)
        Me.GRB16_ToeFS.Controls.Add(Me.CHK_Toe_UseFSrot)
        Me.GRB16_ToeFS.Controls.Add(Me.CHK_Toe_UseFSpass)
        Me.GRB16_ToeFS.Controls.Add(Me.CHK_Toe_UseLength)
        Me.GRB16_ToeFS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB16_ToeFS.Location = New System.Drawing.Point(695, 669)
        Me.GRB16_ToeFS.Name = "GRB16_ToeFS"
        Me.GRB16_ToeFS.Size = New System.Drawing.Size(220, 180)
        Me.GRB16_ToeFS.TabIndex = 35
        Me.GRB16_ToeFS.TabStop = False
        Me.GRB16_ToeFS.Text = "LEM wall embedment FS"
        '
        'PAN_FS_ROT_WALL
        '
        Me.PAN_FS_ROT_WALL.Controls.Add(Me.PAN_FS_ROT_WALLM)
        Me.PAN_FS_ROT_WALL.Controls.Add(Me.PAN_FS_ROT_WALL_OPT)
        Me.PAN_FS_ROT_WALL.Controls.Add(Me.CBX_FS_ROT_WALL_OPTION)
        Me.PAN_FS_ROT_WALL.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FS_ROT_WALL.Location = New System.Drawing.Point(3, 100)
        Me.PAN_FS_ROT_WALL.Name = "PAN_FS_ROT_WALL"
        Me.PAN_FS_ROT_WALL.Size = New System.Drawing.Size(214, 74)
        Me.PAN_FS_ROT_WALL.TabIndex = 3
        Me.PAN_FS_ROT_WALL.Visible = False
        '
        'PAN_FS_ROT_WALLM
        '
        Me.PAN_FS_ROT_WALLM.Controls.Add(Me.LAB_M1)
        Me.PAN_FS_ROT_WALLM.Controls.Add(Me.Label61)
        Me.PAN_FS_ROT_WALLM.Controls.Add(Me.TXT_FS_ROT_mRES_USER)
        Me.PAN_FS_ROT_WALLM.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FS_ROT_WALLM.Location = New System.Drawing.Point(0, 44)
        Me.PAN_FS_ROT_WALLM.Name = "PAN_FS_ROT_WALLM"
        Me.PAN_FS_ROT_WALLM.Size = New System.Drawing.Size(214, 24)
        Me.PAN_FS_ROT_WALLM.TabIndex = 38
        Me.PAN_FS_ROT_WALLM.Visible = False
        '
        'LAB_M1
        '
        Me.LAB_M1.AutoSize = True
        Me.LAB_M1.Location = New System.Drawing.Point(166, 4)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(26, 13)
        Me.LAB_M1.TabIndex = 36
        Me.LAB_M1.Text = "kPa"
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label61.Location = New System.Drawing.Point(-2, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(110, 20)
        Me.Label61.TabIndex = 37
        Me.Label61.Text = "Resisting wall M"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_ROT_mRES_USER
        '
        Me.TXT_FS_ROT_mRES_USER.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FS_ROT_mRES_USER.Id = "f4c2d7b3-b2c6-4b2f-a4ab-5ff872b2b203"
        Me.TXT_FS_ROT_mRES_USER.Location = New System.Drawing.Point(111, 0)
        Me.TXT_FS_ROT_mRES_USER.Name = "TXT_FS_ROT_mRES_USER"
        Me.TXT_FS_ROT_mRES_USER.Size = New System.Drawing.Size(51, 21)
        Me.TXT_FS_ROT_mRES_USER.TabIndex = 35
        Me.TXT_FS_ROT_mRES_USER.Text = "TextBox1"
        Me.TXT_FS_ROT_mRES_USER.TextEditorWidth = 45
        '
        'PAN_FS_ROT_WALL_OPT
        '
        Me.PAN_FS_ROT_WALL_OPT.Controls.Add(Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION)
        Me.PAN_FS_ROT_WALL_OPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FS_ROT_WALL_OPT.Location = New System.Drawing.Point(0, 21)
        Me.PAN_FS_ROT_WALL_OPT.Name = "PAN_FS_ROT_WALL_OPT"
        Me.PAN_FS_ROT_WALL_OPT.Size = New System.Drawing.Size(214, 23)
        Me.PAN_FS_ROT_WALL_OPT.TabIndex = 1
        Me.PAN_FS_ROT_WALL_OPT.Visible = False
        '
        'CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION
        '
        Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.FormattingEnabled = True
        Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.Items.AddRange(New Object() {"Limit moments by soil pressures above", "Limit moments by kP pressures above"})
        Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.Location = New System.Drawing.Point(23, 0)
        Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.Name = "CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION"
        Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.Size = New System.Drawing.Size(191, 21)
        Me.CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.TabIndex = 1
        '
        'CBX_FS_ROT_WALL_OPTION
        '
        Me.CBX_FS_ROT_WALL_OPTION.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_FS_ROT_WALL_OPTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FS_ROT_WALL_OPTION.FormattingEnabled = True
        Me.CBX_FS_ROT_WALL_OPTION.Items.AddRange(New Object() {"Ignore wall capacity in FS.rot", "Include wall capacity in FS.rot", "User defined capacity in FS.rot"})
        Me.CBX_FS_ROT_WALL_OPTION.Location = New System.Drawing.Point(0, 0)
        Me.CBX_FS_ROT_WALL_OPTION.Name = "CBX_FS_ROT_WALL_OPTION"
        Me.CBX_FS_ROT_WALL_OPTION.Size = New System.Drawing.Size(214, 21)
        Me.CBX_FS_ROT_WALL_OPTION.TabIndex = 0
        '
        'CHK_Toe_UseFSrot
        '
        Me.CHK_Toe_UseFSrot.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Toe_UseFSrot.Id = "8fe2e640-e94c-4cdc-b78b-81aa5eb2addb"
        Me.CHK_Toe_UseFSrot.Location = New System.Drawing.Point(3, 72)
        Me.CHK_Toe_UseFSrot.Name = "CHK_Toe_UseFSrot"
        Me.CHK_Toe_UseFSrot.Size = New System.Drawing.Size(214, 28)
        Me.CHK_Toe_UseFSrot.TabIndex = 1
        Me.CHK_Toe_UseFSrot.Text = "Calculate FS based on rotation moments"
        Me.CHK_Toe_UseFSrot.WordWrap = True
        '
        'CHK_Toe_UseFSpass
        '
        Me.CHK_Toe_UseFSpass.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Toe_UseFSpass.Id = "d1b7ed54-298d-478d-a495-e1ac38321f47"
        Me.CHK_Toe_UseFSpass.Location = New System.Drawing.Point(3, 44)
        Me.CHK_Toe_UseFSpass.Name = "CHK_Toe_UseFSpass"
        Me.CHK_Toe_UseFSpass.Size = New System.Drawing.Size(214, 28)
        Me.CHK_Toe_UseFSpass.TabIndex = 2
        Me.CHK_Toe_UseFSpass.Text = "Calculate FS based on horizontal force equilibrium"
        Me.CHK_Toe_UseFSpass.WordWrap = True
        '
        'CHK_Toe_UseLength
        '
        Me.CHK_Toe_UseLength.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Toe_UseLength.Id = "da79d4ef-2877-4e85-9d6d-e6f4e7222a89"
        Me.CHK_Toe_UseLength.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Toe_UseLength.Name = "CHK_Toe_UseLength"
        Me.CHK_Toe_UseLength.Size = New System.Drawing.Size(214, 28)
        Me.CHK_Toe_UseLength.TabIndex = 0
        Me.CHK_Toe_UseLength.Text = "Calculate based on max required length from FS.rot and FS.passive"
        Me.CHK_Toe_UseLength.WordWrap = True
        '
        'Group_Basal
        '
        Me.Group_Basal.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Group_Basal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Group_Basal.Controls.Add(Me.CHK_BasalFS_Standard)
        Me.Group_Basal.Controls.Add(Me.CHK_Basal_Prandtl)
        Me.Group_Basal.Controls.Add(Me.CHK_Basal_PrandtlCN)
        Me.Group_Basal.Controls.Add(Me.CHK_BasalFS_Circular)
        Me.Group_Basal.Controls.Add(Me.CHK_Clough)
        Me.Group_Basal.Controls.Add(Me.CHK_BasalFS)
        Me.Group_Basal.Controls.Add(Me.GRB_CIRC_BASAL)
        Me.Group_Basal.Controls.Add(Me.Panel4)
        Me.Group_Basal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Group_Basal.Location = New System.Drawing.Point(466, 195)
        Me.Group_Basal.Name = "Group_Basal"
        Me.Group_Basal.Size = New System.Drawing.Size(538, 261)
        Me.Group_Basal.TabIndex = 34
        Me.Group_Basal.TabStop = False
        Me.Group_Basal.Text = "Basal Stability and Clough"
        Me.Group_Basal.Visible = False
        '
        'CHK_BasalFS_Standard
        '
        Me.CHK_BasalFS_Standard.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_BasalFS_Standard.Location = New System.Drawing.Point(3, 111)
        Me.CHK_BasalFS_Standard.Name = "CHK_BasalFS_Standard"
        Me.CHK_BasalFS_Standard.Size = New System.Drawing.Size(186, 20)
        Me.CHK_BasalFS_Standard.TabIndex = 8
        Me.CHK_BasalFS_Standard.Text = "Basal FS Standard method"
        Me.CHK_BasalFS_Standard.UseVisualStyleBackColor = True
        '
        'CHK_Basal_Prandtl
        '
        Me.CHK_Basal_Prandtl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_Basal_Prandtl.Location = New System.Drawing.Point(3, 131)
        Me.CHK_Basal_Prandtl.Name = "CHK_Basal_Prandtl"
        Me.CHK_Basal_Prandtl.Size = New System.Drawing.Size(186, 20)
        Me.CHK_Basal_Prandtl.TabIndex = 9
        Me.CHK_Basal_Prandtl.Text = "Basal FS Prandtl (average)"
        Me.CHK_Basal_Prandtl.UseVisualStyleBackColor = True
        '
        'CHK_Basal_PrandtlCN
        '
        Me.CHK_Basal_PrandtlCN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_Basal_PrandtlCN.Location = New System.Drawing.Point(3, 151)
        Me.CHK_Basal_PrandtlCN.Name = "CHK_Basal_PrandtlCN"
        Me.CHK_Basal_PrandtlCN.Size = New System.Drawing.Size(186, 20)
        Me.CHK_Basal_PrandtlCN.TabIndex = 6
        Me.CHK_Basal_PrandtlCN.Text = "Basal FS Prandtl (CN Code)"
        Me.CHK_Basal_PrandtlCN.UseVisualStyleBackColor = True
        '
        'CHK_BasalFS_Circular
        '
        Me.CHK_BasalFS_Circular.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_BasalFS_Circular.Location = New System.Drawing.Point(3, 171)
        Me.CHK_BasalFS_Circular.Name = "CHK_BasalFS_Circular"
        Me.CHK_BasalFS_Circular.Size = New System.Drawing.Size(186, 36)
        Me.CHK_BasalFS_Circular.TabIndex = 7
        Me.CHK_BasalFS_Circular.Text = "Basal FS circular about lowest support"
        Me.CHK_BasalFS_Circular.UseVisualStyleBackColor = True
        '
        'CHK_Clough
        '
        Me.CHK_Clough.Id = "fbd4b994-6c77-4493-b71e-6ab53ab6c58a"
        Me.CHK_Clough.Location = New System.Drawing.Point(10, 62)
        Me.CHK_Clough.Name = "CHK_Clough"
        Me.CHK_Clough.Size = New System.Drawing.Size(170, 50)
        Me.CHK_Clough.TabIndex = 1
        Me.CHK_Clough.Text = "Calculate maximum horizontal wall displacements with Clough method"
        Me.CHK_Clough.WordWrap = True
        '
        'CHK_BasalFS
        '
        Me.CHK_BasalFS.Id = "28d8fe92-af27-42ef-8064-1ec8fe08feb9"
        Me.CHK_BasalFS.Location = New System.Drawing.Point(10, 17)
        Me.CHK_BasalFS.Name = "CHK_BasalFS"
        Me.CHK_BasalFS.Size = New System.Drawing.Size(170, 39)
        Me.CHK_BasalFS.TabIndex = 0
        Me.CHK_BasalFS.Text = "Calculate basal stability FS index (mostly applicable for clays)"
        Me.CHK_BasalFS.WordWrap = True
        '
        'GRB_CIRC_BASAL
        '
        Me.GRB_CIRC_BASAL.Controls.Add(Me.CBX_CIRC_SLOPE_METHOD)
        Me.GRB_CIRC_BASAL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_CIRC_BASAL.Location = New System.Drawing.Point(3, 207)
        Me.GRB_CIRC_BASAL.Name = "GRB_CIRC_BASAL"
        Me.GRB_CIRC_BASAL.Size = New System.Drawing.Size(186, 51)
        Me.GRB_CIRC_BASAL.TabIndex = 5
        Me.GRB_CIRC_BASAL.TabStop = False
        Me.GRB_CIRC_BASAL.Text = "Slope method"
        Me.GRB_CIRC_BASAL.Visible = False
        '
        'CBX_CIRC_SLOPE_METHOD
        '
        Me.CBX_CIRC_SLOPE_METHOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CIRC_SLOPE_METHOD.FormattingEnabled = True
        Me.CBX_CIRC_SLOPE_METHOD.Items.AddRange(New Object() {"Bishop", "Janbu", "Morgenstern-Price", "Spencer", "Ordinary (Swedish)"})
        Me.CBX_CIRC_SLOPE_METHOD.Location = New System.Drawing.Point(6, 20)
        Me.CBX_CIRC_SLOPE_METHOD.Name = "CBX_CIRC_SLOPE_METHOD"
        Me.CBX_CIRC_SLOPE_METHOD.Size = New System.Drawing.Size(156, 21)
        Me.CBX_CIRC_SLOPE_METHOD.TabIndex = 4
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(189, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(346, 242)
        Me.Panel4.TabIndex = 2
        '
        'GRB_7_8
        '
        Me.GRB_7_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_7_8.Controls.Add(Me.CBX_DistributionApproach)
        Me.GRB_7_8.Controls.Add(Me.EfgGroup8_ParatieElastic)
        Me.GRB_7_8.Controls.Add(Me.EfgGroup7_ElasticM)
        Me.GRB_7_8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_7_8.Location = New System.Drawing.Point(699, 3)
        Me.GRB_7_8.Name = "GRB_7_8"
        Me.GRB_7_8.Size = New System.Drawing.Size(456, 197)
        Me.GRB_7_8.TabIndex = 33
        Me.GRB_7_8.TabStop = False
        Me.GRB_7_8.Text = "External load analysis options"
        '
        'CBX_DistributionApproach
        '
        Me.CBX_DistributionApproach.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_DistributionApproach.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DistributionApproach.FormattingEnabled = True
        Me.CBX_DistributionApproach.Items.AddRange(New Object() {"Elasticity equations for LEM", "Two way distribution angle for LEM", "One way distribution angle for LEM", "One way distr. LEM angle from soil PHI", "Elasticity to vertical stress x Ka (or Ko)", "CIRIA Special Pub 95 - 1993", "WMATA Adj. Const. Manual 2015", "NYC DEP", "AREMA 2015 Railway Manual (Hwall)", "AASHTO wedge (surcharge 1st)", "AASHTO wedge (soil wedge 1st)", "AASHTO wedge (difference)"})
        Me.CBX_DistributionApproach.Location = New System.Drawing.Point(223, 16)
        Me.CBX_DistributionApproach.Name = "CBX_DistributionApproach"
        Me.CBX_DistributionApproach.Size = New System.Drawing.Size(230, 21)
        Me.CBX_DistributionApproach.TabIndex = 26
        '
        'EfgGroup8_ParatieElastic
        '
        Me.EfgGroup8_ParatieElastic.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup8_ParatieElastic.Controls.Add(Me.TXT_STRIP_BETA)
        Me.EfgGroup8_ParatieElastic.Controls.Add(Me.CHK_STRIP_Paratie)
        Me.EfgGroup8_ParatieElastic.Controls.Add(Me.Label42)
        Me.EfgGroup8_ParatieElastic.Controls.Add(Me.Label43)
        Me.EfgGroup8_ParatieElastic.Controls.Add(Me.Label44)
        Me.EfgGroup8_ParatieElastic.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup8_ParatieElastic.Location = New System.Drawing.Point(223, 49)
        Me.EfgGroup8_ParatieElastic.Name = "EfgGroup8_ParatieElastic"
        Me.EfgGroup8_ParatieElastic.Size = New System.Drawing.Size(230, 145)
        Me.EfgGroup8_ParatieElastic.TabIndex = 25
        Me.EfgGroup8_ParatieElastic.TabStop = False
        Me.EfgGroup8_ParatieElastic.Text = "Non linear engine load options"
        '
        'TXT_STRIP_BETA
        '
        Me.TXT_STRIP_BETA.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_STRIP_BETA.Id = "3c768526-0b92-430f-bad3-ec3ee0402625"
        Me.TXT_STRIP_BETA.Location = New System.Drawing.Point(127, 45)
        Me.TXT_STRIP_BETA.Name = "TXT_STRIP_BETA"
        Me.TXT_STRIP_BETA.Size = New System.Drawing.Size(43, 21)
        Me.TXT_STRIP_BETA.TabIndex = 12
        Me.TXT_STRIP_BETA.Text = "TextBox1"
        Me.TXT_STRIP_BETA.TextEditorWidth = 37
        '
        'CHK_STRIP_Paratie
        '
        Me.CHK_STRIP_Paratie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_STRIP_Paratie.Id = "3eea5b58-0f86-45f9-8faa-af17b5f1a5a8"
        Me.CHK_STRIP_Paratie.Location = New System.Drawing.Point(5, 12)
        Me.CHK_STRIP_Paratie.Name = "CHK_STRIP_Paratie"
        Me.CHK_STRIP_Paratie.Size = New System.Drawing.Size(225, 30)
        Me.CHK_STRIP_Paratie.TabIndex = 0
        Me.CHK_STRIP_Paratie.Text = "Use simplified model for non wall surcharges (except footings and line loads)"
        Me.CHK_STRIP_Paratie.WordWrap = True
        '
        'Label42
        '
        Me.Label42.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(3, 80)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(224, 62)
        Me.Label42.TabIndex = 6
        Me.Label42.Text = resources.GetString("Label42.Text")
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(6, 45)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(120, 32)
        Me.Label43.TabIndex = 7
        Me.Label43.Text = "Dispersion angle for strip command"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(172, 47)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(25, 13)
        Me.Label44.TabIndex = 8
        Me.Label44.Text = "deg"
        '
        'EfgGroup7_ElasticM
        '
        Me.EfgGroup7_ElasticM.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup7_ElasticM.Controls.Add(Me.CHK_UseWallRigidity)
        Me.EfgGroup7_ElasticM.Controls.Add(Me.TXT_mElastic)
        Me.EfgGroup7_ElasticM.Controls.Add(Me.Label10)
        Me.EfgGroup7_ElasticM.Controls.Add(Me.Label48)
        Me.EfgGroup7_ElasticM.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroup7_ElasticM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup7_ElasticM.Location = New System.Drawing.Point(3, 16)
        Me.EfgGroup7_ElasticM.Name = "EfgGroup7_ElasticM"
        Me.EfgGroup7_ElasticM.Size = New System.Drawing.Size(220, 178)
        Me.EfgGroup7_ElasticM.TabIndex = 22
        Me.EfgGroup7_ElasticM.TabStop = False
        Me.EfgGroup7_ElasticM.Text = "Elastic Load Options"
        '
        'CHK_UseWallRigidity
        '
        Me.CHK_UseWallRigidity.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_UseWallRigidity.Id = "241266dc-caed-47f9-8173-bdd16f97cd4e"
        Me.CHK_UseWallRigidity.Location = New System.Drawing.Point(3, 140)
        Me.CHK_UseWallRigidity.Name = "CHK_UseWallRigidity"
        Me.CHK_UseWallRigidity.Size = New System.Drawing.Size(214, 35)
        Me.CHK_UseWallRigidity.TabIndex = 22
        Me.CHK_UseWallRigidity.Text = "Use equations with wall rigidity when applicable (see manual)"
        Me.CHK_UseWallRigidity.WordWrap = True
        '
        'TXT_mElastic
        '
        Me.TXT_mElastic.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mElastic.Id = "1dbe5424-ec86-4bbb-bb52-74ad41706563"
        Me.TXT_mElastic.Location = New System.Drawing.Point(155, 108)
        Me.TXT_mElastic.Name = "TXT_mElastic"
        Me.TXT_mElastic.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mElastic.TabIndex = 21
        Me.TXT_mElastic.Text = "TextBox1"
        Me.TXT_mElastic.TextEditorWidth = 45
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label10.Location = New System.Drawing.Point(16, 98)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(135, 30)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "mElastic"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label48.Location = New System.Drawing.Point(6, 15)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(207, 83)
        Me.Label48.TabIndex = 6
        Me.Label48.Text = "This factor multiplies horizontal footing stresses calculated from elastic surcha" & _
            "rge solutions for infinite space, such as Bousinesq , to account for wall rigidi" & _
            "ty."
        '
        'GRB_15_Wedge
        '
        Me.GRB_15_Wedge.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_15_Wedge.Controls.Add(Me.GroupBox1)
        Me.GRB_15_Wedge.Controls.Add(Me.CHK_OptimizeWedge)
        Me.GRB_15_Wedge.Controls.Add(Me.CHK_ForceWedge)
        Me.GRB_15_Wedge.Controls.Add(Me.CHK_Wedge_ACT)
        Me.GRB_15_Wedge.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_15_Wedge.Location = New System.Drawing.Point(2, 747)
        Me.GRB_15_Wedge.Name = "GRB_15_Wedge"
        Me.GRB_15_Wedge.Size = New System.Drawing.Size(220, 180)
        Me.GRB_15_Wedge.TabIndex = 32
        Me.GRB_15_Wedge.TabStop = False
        Me.GRB_15_Wedge.Text = "Wedge analysis options"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label47)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.GroupBox1.Controls.Add(Me.TXT_WpassMax)
        Me.GroupBox1.Controls.Add(Me.TXT_WpassMIN)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.TXT_WactMAX)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.TXT_WactMIN)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 76)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 101)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Wedge search limits"
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(5, 61)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(197, 13)
        Me.Label47.TabIndex = 24
        Me.Label47.Text = "Passive limits (x H tan(45+fr/2))"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(82, 76)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(32, 20)
        Me.Label40.TabIndex = 23
        Me.Label40.Text = "max"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(5, 76)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(32, 20)
        Me.Label41.TabIndex = 22
        Me.Label41.Text = "min"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_WpassMax
        '
        Me.TXT_WpassMax.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WpassMax.Id = "a6a79857-2abd-4fd9-8e2f-8509d0c02366"
        Me.TXT_WpassMax.Location = New System.Drawing.Point(117, 78)
        Me.TXT_WpassMax.Name = "TXT_WpassMax"
        Me.TXT_WpassMax.Size = New System.Drawing.Size(35, 21)
        Me.TXT_WpassMax.TabIndex = 21
        Me.TXT_WpassMax.Text = "1.25"
        Me.TXT_WpassMax.TextEditorWidth = 29
        '
        'TXT_WpassMIN
        '
        Me.TXT_WpassMIN.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WpassMIN.Id = "39500041-27ce-488c-abf5-5f4bd800eb5c"
        Me.TXT_WpassMIN.Location = New System.Drawing.Point(41, 77)
        Me.TXT_WpassMIN.Name = "TXT_WpassMIN"
        Me.TXT_WpassMIN.Size = New System.Drawing.Size(35, 21)
        Me.TXT_WpassMIN.TabIndex = 20
        Me.TXT_WpassMIN.Text = "0.75"
        Me.TXT_WpassMIN.TextEditorWidth = 29
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(81, 33)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(32, 20)
        Me.Label39.TabIndex = 19
        Me.Label39.Text = "max"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(5, 33)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(32, 20)
        Me.Label38.TabIndex = 18
        Me.Label38.Text = "min"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_WactMAX
        '
        Me.TXT_WactMAX.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WactMAX.Id = "e0d84293-b268-4cf8-b6ac-8a199ae89001"
        Me.TXT_WactMAX.Location = New System.Drawing.Point(117, 35)
        Me.TXT_WactMAX.Name = "TXT_WactMAX"
        Me.TXT_WactMAX.Size = New System.Drawing.Size(35, 21)
        Me.TXT_WactMAX.TabIndex = 17
        Me.TXT_WactMAX.Text = "1.25"
        Me.TXT_WactMAX.TextEditorWidth = 29
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(5, 14)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(205, 15)
        Me.Label30.TabIndex = 15
        Me.Label30.Text = "Active limits (x H tan(45-fr/2))"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TXT_WactMIN
        '
        Me.TXT_WactMIN.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WactMIN.Id = "ee8886b9-ccfb-4b68-9393-620a804d648b"
        Me.TXT_WactMIN.Location = New System.Drawing.Point(41, 34)
        Me.TXT_WactMIN.Name = "TXT_WactMIN"
        Me.TXT_WactMIN.Size = New System.Drawing.Size(35, 21)
        Me.TXT_WactMIN.TabIndex = 16
        Me.TXT_WactMIN.Text = "0.75"
        Me.TXT_WactMIN.TextEditorWidth = 29
        '
        'CHK_OptimizeWedge
        '
        Me.CHK_OptimizeWedge.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_OptimizeWedge.Id = "a724b298-037c-449b-b1d0-5e07df516ce1"
        Me.CHK_OptimizeWedge.Location = New System.Drawing.Point(3, 56)
        Me.CHK_OptimizeWedge.Name = "CHK_OptimizeWedge"
        Me.CHK_OptimizeWedge.Size = New System.Drawing.Size(214, 20)
        Me.CHK_OptimizeWedge.TabIndex = 17
        Me.CHK_OptimizeWedge.Text = "Optimize wedge analysis"
        '
        'CHK_ForceWedge
        '
        Me.CHK_ForceWedge.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ForceWedge.Id = "4d5cc8b9-546b-4bab-b872-f20840b0f4f2"
        Me.CHK_ForceWedge.Location = New System.Drawing.Point(3, 36)
        Me.CHK_ForceWedge.Name = "CHK_ForceWedge"
        Me.CHK_ForceWedge.Size = New System.Drawing.Size(214, 20)
        Me.CHK_ForceWedge.TabIndex = 12
        Me.CHK_ForceWedge.Text = "Use passive wedges (2 walls)"
        '
        'CHK_Wedge_ACT
        '
        Me.CHK_Wedge_ACT.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Wedge_ACT.Id = "f00dd5cc-77a6-4cea-b329-c9ce60e9456e"
        Me.CHK_Wedge_ACT.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Wedge_ACT.Name = "CHK_Wedge_ACT"
        Me.CHK_Wedge_ACT.Size = New System.Drawing.Size(214, 20)
        Me.CHK_Wedge_ACT.TabIndex = 19
        Me.CHK_Wedge_ACT.Text = "Use active wedges (2 walls)"
        '
        'EFGgroup14_PassiveLimit
        '
        Me.EFGgroup14_PassiveLimit.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EFGgroup14_PassiveLimit.Controls.Add(Me.LAB_S3)
        Me.EFGgroup14_PassiveLimit.Controls.Add(Me.CHK_LimitPassive)
        Me.EFGgroup14_PassiveLimit.Controls.Add(Me.TXT_PassiveMaxPressure)
        Me.EFGgroup14_PassiveLimit.Controls.Add(Me.Label18)
        Me.EFGgroup14_PassiveLimit.Controls.Add(Me.Label20)
        Me.EFGgroup14_PassiveLimit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EFGgroup14_PassiveLimit.Location = New System.Drawing.Point(466, 672)
        Me.EFGgroup14_PassiveLimit.Name = "EFGgroup14_PassiveLimit"
        Me.EFGgroup14_PassiveLimit.Size = New System.Drawing.Size(220, 180)
        Me.EFGgroup14_PassiveLimit.TabIndex = 31
        Me.EFGgroup14_PassiveLimit.TabStop = False
        Me.EFGgroup14_PassiveLimit.Text = "Maximum passive pressure limit"
        '
        'LAB_S3
        '
        Me.LAB_S3.AutoSize = True
        Me.LAB_S3.Location = New System.Drawing.Point(179, 58)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(26, 13)
        Me.LAB_S3.TabIndex = 34
        Me.LAB_S3.Text = "kPa"
        '
        'CHK_LimitPassive
        '
        Me.CHK_LimitPassive.Id = "6b4145c5-d079-46c6-822c-0706806ab4d1"
        Me.CHK_LimitPassive.Location = New System.Drawing.Point(11, 16)
        Me.CHK_LimitPassive.Name = "CHK_LimitPassive"
        Me.CHK_LimitPassive.Size = New System.Drawing.Size(196, 35)
        Me.CHK_LimitPassive.TabIndex = 12
        Me.CHK_LimitPassive.Text = "Limit the maximum passive pressure on resisting side."
        '
        'TXT_PassiveMaxPressure
        '
        Me.TXT_PassiveMaxPressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PassiveMaxPressure.Enabled = False
        Me.TXT_PassiveMaxPressure.Id = "4e0c9808-02a4-4f94-a5c3-0a75cf56185d"
        Me.TXT_PassiveMaxPressure.Location = New System.Drawing.Point(124, 53)
        Me.TXT_PassiveMaxPressure.Name = "TXT_PassiveMaxPressure"
        Me.TXT_PassiveMaxPressure.Size = New System.Drawing.Size(51, 21)
        Me.TXT_PassiveMaxPressure.TabIndex = 33
        Me.TXT_PassiveMaxPressure.Text = "TextBox1"
        Me.TXT_PassiveMaxPressure.TextEditorWidth = 45
        '
        'Label18
        '
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(3, 84)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(214, 93)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "NOTE: Sometimes, engineers specify a maximum passive pressure limit. This approac" & _
            "h should be used with caution as it might produce inconsistent results. This lim" & _
            "it is typically 3 ksf or 150 kPa."
        Me.Label18.Visible = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(6, 51)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(117, 33)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Maximum passive pressure sp'max="
        '
        'RBTN_Cancel_
        '
        Me.RBTN_Cancel_.Id = "64269ff1-3d43-4b13-9413-b89584f897c0"
        Me.RBTN_Cancel_.Location = New System.Drawing.Point(158, 285)
        Me.RBTN_Cancel_.Name = "RBTN_Cancel_"
        Me.RBTN_Cancel_.Size = New System.Drawing.Size(62, 27)
        Me.RBTN_Cancel_.TabIndex = 30
        Me.RBTN_Cancel_.Text = "Cancel"
        '
        'RBTN_OK_
        '
        Me.RBTN_OK_.Id = "2afbc8bb-0fe1-481a-bb06-7aadaf092c86"
        Me.RBTN_OK_.Location = New System.Drawing.Point(91, 285)
        Me.RBTN_OK_.Name = "RBTN_OK_"
        Me.RBTN_OK_.Size = New System.Drawing.Size(62, 27)
        Me.RBTN_OK_.TabIndex = 29
        Me.RBTN_OK_.Text = "OK"
        '
        'EfgGroup13_SCODES
        '
        Me.EfgGroup13_SCODES.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup13_SCODES.Controls.Add(Me.CBX_SoilCodeCase)
        Me.EfgGroup13_SCODES.Controls.Add(Me.CBX_SoilCode)
        Me.EfgGroup13_SCODES.Controls.Add(Me.RBTN_SCODES_EDIT)
        Me.EfgGroup13_SCODES.Controls.Add(Me.RB_Code_Multi)
        Me.EfgGroup13_SCODES.Controls.Add(Me.RB_Code_OneCase)
        Me.EfgGroup13_SCODES.Controls.Add(Me.RB_Code_No)
        Me.EfgGroup13_SCODES.Controls.Add(Me.LAB_SoilCase)
        Me.EfgGroup13_SCODES.Controls.Add(Me.Label16)
        Me.EfgGroup13_SCODES.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup13_SCODES.Location = New System.Drawing.Point(231, 565)
        Me.EfgGroup13_SCODES.Name = "EfgGroup13_SCODES"
        Me.EfgGroup13_SCODES.Size = New System.Drawing.Size(220, 180)
        Me.EfgGroup13_SCODES.TabIndex = 28
        Me.EfgGroup13_SCODES.TabStop = False
        Me.EfgGroup13_SCODES.Text = "Design Approach"
        '
        'CBX_SoilCodeCase
        '
        Me.CBX_SoilCodeCase.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SoilCodeCase.Editable = False
        Me.CBX_SoilCodeCase.FormattingEnabled = False
        Me.CBX_SoilCodeCase.Id = "88a2dbd9-bdae-420e-961e-6b525ccc3fec"
        Me.CBX_SoilCodeCase.Location = New System.Drawing.Point(8, 154)
        Me.CBX_SoilCodeCase.Name = "CBX_SoilCodeCase"
        Me.CBX_SoilCodeCase.Size = New System.Drawing.Size(205, 21)
        Me.CBX_SoilCodeCase.TabIndex = 5
        Me.CBX_SoilCodeCase.TextEditorWidth = 186
        Me.CBX_SoilCodeCase.Visible = False
        '
        'CBX_SoilCode
        '
        Me.CBX_SoilCode.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SoilCode.Editable = False
        Me.CBX_SoilCode.Enabled = False
        Me.CBX_SoilCode.FormattingEnabled = False
        Me.CBX_SoilCode.Id = "67ab1e05-da8a-4b33-a965-10cd447c308d"
        Me.CBX_SoilCode.Location = New System.Drawing.Point(8, 116)
        Me.CBX_SoilCode.Name = "CBX_SoilCode"
        Me.CBX_SoilCode.Size = New System.Drawing.Size(205, 21)
        Me.CBX_SoilCode.TabIndex = 4
        Me.CBX_SoilCode.TextEditorWidth = 186
        '
        'RBTN_SCODES_EDIT
        '
        Me.RBTN_SCODES_EDIT.Id = "64b85f47-a17c-49dc-8bad-2192152cb0c7"
        Me.RBTN_SCODES_EDIT.Location = New System.Drawing.Point(135, 70)
        Me.RBTN_SCODES_EDIT.Name = "RBTN_SCODES_EDIT"
        Me.RBTN_SCODES_EDIT.Size = New System.Drawing.Size(75, 40)
        Me.RBTN_SCODES_EDIT.TabIndex = 3
        Me.RBTN_SCODES_EDIT.Text = "Edit multiple cases."
        Me.RBTN_SCODES_EDIT.Visible = False
        '
        'RB_Code_Multi
        '
        Me.RB_Code_Multi.Id = "44f2bdd6-39e7-48eb-a741-838a9b37ad1c"
        Me.RB_Code_Multi.Location = New System.Drawing.Point(8, 72)
        Me.RB_Code_Multi.Name = "RB_Code_Multi"
        Me.RB_Code_Multi.RadioGroupName = "RDA"
        Me.RB_Code_Multi.Size = New System.Drawing.Size(123, 23)
        Me.RB_Code_Multi.TabIndex = 2
        Me.RB_Code_Multi.Text = "Analyze Multiple Cases"
        Me.RB_Code_Multi.Visible = False
        '
        'RB_Code_OneCase
        '
        Me.RB_Code_OneCase.Id = "f1f0fdd6-a5b3-4aae-bed2-7dc4fec2a615"
        Me.RB_Code_OneCase.Location = New System.Drawing.Point(8, 45)
        Me.RB_Code_OneCase.Name = "RB_Code_OneCase"
        Me.RB_Code_OneCase.RadioGroupName = "RDA"
        Me.RB_Code_OneCase.Size = New System.Drawing.Size(205, 23)
        Me.RB_Code_OneCase.TabIndex = 1
        Me.RB_Code_OneCase.Text = "Analyze only one Code Case"
        '
        'RB_Code_No
        '
        Me.RB_Code_No.Id = "f06cd3e8-893d-4fed-8e26-0dc7d9ca974b"
        Me.RB_Code_No.Location = New System.Drawing.Point(8, 21)
        Me.RB_Code_No.Name = "RB_Code_No"
        Me.RB_Code_No.RadioGroupName = "RDA"
        Me.RB_Code_No.Size = New System.Drawing.Size(205, 23)
        Me.RB_Code_No.TabIndex = 0
        Me.RB_Code_No.Text = "Do Not Use A Code"
        '
        'LAB_SoilCase
        '
        Me.LAB_SoilCase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LAB_SoilCase.Location = New System.Drawing.Point(7, 137)
        Me.LAB_SoilCase.Name = "LAB_SoilCase"
        Me.LAB_SoilCase.Size = New System.Drawing.Size(200, 19)
        Me.LAB_SoilCase.TabIndex = 22
        Me.LAB_SoilCase.Text = "Load Case"
        Me.LAB_SoilCase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_SoilCase.Visible = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label16.Location = New System.Drawing.Point(7, 97)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(124, 19)
        Me.Label16.TabIndex = 21
        Me.Label16.Text = "Design Code"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EfgGroup12_Kp
        '
        Me.EfgGroup12_Kp.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup12_Kp.Controls.Add(Me.RB_KpSoubra)
        Me.EfgGroup12_Kp.Controls.Add(Me.RB_KpCaquot)
        Me.EfgGroup12_Kp.Controls.Add(Me.RB_Kp_Lancelotta)
        Me.EfgGroup12_Kp.Controls.Add(Me.RB_Kp_Coulomb)
        Me.EfgGroup12_Kp.Controls.Add(Me.RB_Kp_Rankine)
        Me.EfgGroup12_Kp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup12_Kp.Location = New System.Drawing.Point(2, 561)
        Me.EfgGroup12_Kp.Name = "EfgGroup12_Kp"
        Me.EfgGroup12_Kp.Size = New System.Drawing.Size(220, 180)
        Me.EfgGroup12_Kp.TabIndex = 27
        Me.EfgGroup12_Kp.TabStop = False
        Me.EfgGroup12_Kp.Text = "Kp Passive Method"
        Me.EfgGroup12_Kp.Visible = False
        '
        'RB_KpSoubra
        '
        Me.RB_KpSoubra.Enabled = False
        Me.RB_KpSoubra.Id = "3df8f068-70c5-4129-bb18-c5a06c69b72d"
        Me.RB_KpSoubra.Location = New System.Drawing.Point(9, 145)
        Me.RB_KpSoubra.Name = "RB_KpSoubra"
        Me.RB_KpSoubra.RadioGroupName = "KpMETHOD"
        Me.RB_KpSoubra.Size = New System.Drawing.Size(205, 32)
        Me.RB_KpSoubra.TabIndex = 4
        Me.RB_KpSoubra.Tag = "1"
        Me.RB_KpSoubra.Text = "Soubra Kp (with wall friction, EQ, surface angle)"
        Me.RB_KpSoubra.WordWrap = True
        '
        'RB_KpCaquot
        '
        Me.RB_KpCaquot.Id = "11ccf6ae-114a-4176-82d5-636e0be23af3"
        Me.RB_KpCaquot.Location = New System.Drawing.Point(9, 114)
        Me.RB_KpCaquot.Name = "RB_KpCaquot"
        Me.RB_KpCaquot.RadioGroupName = "KpMETHOD"
        Me.RB_KpCaquot.Size = New System.Drawing.Size(205, 27)
        Me.RB_KpCaquot.TabIndex = 3
        Me.RB_KpCaquot.Tag = "1"
        Me.RB_KpCaquot.Text = "Caquot-Kerisel Kp (with wall friction, EQ, surface angle)"
        Me.RB_KpCaquot.WordWrap = True
        '
        'RB_Kp_Lancelotta
        '
        Me.RB_Kp_Lancelotta.Id = "c3600baf-4cc3-4e3d-b777-be45f623580c"
        Me.RB_Kp_Lancelotta.Location = New System.Drawing.Point(9, 78)
        Me.RB_Kp_Lancelotta.Name = "RB_Kp_Lancelotta"
        Me.RB_Kp_Lancelotta.RadioGroupName = "KpMETHOD"
        Me.RB_Kp_Lancelotta.Size = New System.Drawing.Size(205, 36)
        Me.RB_Kp_Lancelotta.TabIndex = 2
        Me.RB_Kp_Lancelotta.Tag = "1"
        Me.RB_Kp_Lancelotta.Text = "Lancellota Kp (with wall friction, EQ, surface angle)"
        Me.RB_Kp_Lancelotta.WordWrap = True
        '
        'RB_Kp_Coulomb
        '
        Me.RB_Kp_Coulomb.Id = "d879a3b4-a06f-47f0-af2a-5245e125a658"
        Me.RB_Kp_Coulomb.Location = New System.Drawing.Point(9, 55)
        Me.RB_Kp_Coulomb.Name = "RB_Kp_Coulomb"
        Me.RB_Kp_Coulomb.RadioGroupName = "KpMETHOD"
        Me.RB_Kp_Coulomb.Size = New System.Drawing.Size(205, 23)
        Me.RB_Kp_Coulomb.TabIndex = 1
        Me.RB_Kp_Coulomb.Tag = "1"
        Me.RB_Kp_Coulomb.Text = "Coulomb Kp (with wall friction, EQ)"
        Me.RB_Kp_Coulomb.WordWrap = True
        '
        'RB_Kp_Rankine
        '
        Me.RB_Kp_Rankine.Id = "09a8deaa-51c1-42dc-824a-6b5bf85f137d"
        Me.RB_Kp_Rankine.Location = New System.Drawing.Point(9, 18)
        Me.RB_Kp_Rankine.Name = "RB_Kp_Rankine"
        Me.RB_Kp_Rankine.RadioGroupName = "KpMETHOD"
        Me.RB_Kp_Rankine.Size = New System.Drawing.Size(205, 37)
        Me.RB_Kp_Rankine.TabIndex = 0
        Me.RB_Kp_Rankine.Tag = "0"
        Me.RB_Kp_Rankine.Text = "Rankine Kp (no wall friction, Coulomb when Surface is not level)"
        Me.RB_Kp_Rankine.WordWrap = True
        '
        'EfgGroup11_Caquot
        '
        Me.EfgGroup11_Caquot.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup11_Caquot.Controls.Add(Me.Label14)
        Me.EfgGroup11_Caquot.Controls.Add(Me.CHK_KpCaquotEquation)
        Me.EfgGroup11_Caquot.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup11_Caquot.Location = New System.Drawing.Point(231, 751)
        Me.EfgGroup11_Caquot.Name = "EfgGroup11_Caquot"
        Me.EfgGroup11_Caquot.Size = New System.Drawing.Size(220, 180)
        Me.EfgGroup11_Caquot.TabIndex = 26
        Me.EfgGroup11_Caquot.TabStop = False
        Me.EfgGroup11_Caquot.Text = "Caquot-Kerisel Kp Values"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 66)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(207, 110)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = resources.GetString("Label14.Text")
        '
        'CHK_KpCaquotEquation
        '
        Me.CHK_KpCaquotEquation.Id = "012832e0-e4b9-413a-b369-b8e2f8e1ac96"
        Me.CHK_KpCaquotEquation.Location = New System.Drawing.Point(12, 20)
        Me.CHK_KpCaquotEquation.Name = "CHK_KpCaquotEquation"
        Me.CHK_KpCaquotEquation.Size = New System.Drawing.Size(205, 40)
        Me.CHK_KpCaquotEquation.TabIndex = 0
        Me.CHK_KpCaquotEquation.Text = "Use Equation Fit to calculate Kp for Caquot-Kerisel (Applies to both walls when wa" & _
            "ll friction is used)"
        Me.CHK_KpCaquotEquation.WordWrap = True
        '
        'EfgGroup9_StatisticalOpt
        '
        Me.EfgGroup9_StatisticalOpt.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup9_StatisticalOpt.Controls.Add(Me.TXT_Confidence)
        Me.EfgGroup9_StatisticalOpt.Controls.Add(Me.CHK_STAT_AutoSTRConfidence)
        Me.EfgGroup9_StatisticalOpt.Controls.Add(Me.TXT_STAT_nIter)
        Me.EfgGroup9_StatisticalOpt.Controls.Add(Me.Label45)
        Me.EfgGroup9_StatisticalOpt.Controls.Add(Me.Label12)
        Me.EfgGroup9_StatisticalOpt.Controls.Add(Me.Label11)
        Me.EfgGroup9_StatisticalOpt.Controls.Add(Me.Label46)
        Me.EfgGroup9_StatisticalOpt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup9_StatisticalOpt.Location = New System.Drawing.Point(231, 375)
        Me.EfgGroup9_StatisticalOpt.Name = "EfgGroup9_StatisticalOpt"
        Me.EfgGroup9_StatisticalOpt.Size = New System.Drawing.Size(220, 180)
        Me.EfgGroup9_StatisticalOpt.TabIndex = 24
        Me.EfgGroup9_StatisticalOpt.TabStop = False
        Me.EfgGroup9_StatisticalOpt.Text = "Statistical Analysis Options"
        '
        'TXT_Confidence
        '
        Me.TXT_Confidence.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Confidence.Id = "8f48380f-e132-4ee3-aa0d-893ccf3552b0"
        Me.TXT_Confidence.Location = New System.Drawing.Point(110, 145)
        Me.TXT_Confidence.Name = "TXT_Confidence"
        Me.TXT_Confidence.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Confidence.TabIndex = 23
        Me.TXT_Confidence.Text = "TextBox1"
        Me.TXT_Confidence.TextEditorWidth = 45
        '
        'CHK_STAT_AutoSTRConfidence
        '
        Me.CHK_STAT_AutoSTRConfidence.Id = "36db714b-09b4-45af-8013-546091cf09b4"
        Me.CHK_STAT_AutoSTRConfidence.Location = New System.Drawing.Point(8, 90)
        Me.CHK_STAT_AutoSTRConfidence.Name = "CHK_STAT_AutoSTRConfidence"
        Me.CHK_STAT_AutoSTRConfidence.Size = New System.Drawing.Size(209, 50)
        Me.CHK_STAT_AutoSTRConfidence.TabIndex = 24
        Me.CHK_STAT_AutoSTRConfidence.Text = "When statistical analysis is used. Determine Min Wall Properties from Confidence " & _
            "Level Moments"
        Me.CHK_STAT_AutoSTRConfidence.WordWrap = True
        '
        'TXT_STAT_nIter
        '
        Me.TXT_STAT_nIter.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_STAT_nIter.Id = "6964e364-932a-4b53-a85d-c89a5a66394b"
        Me.TXT_STAT_nIter.Location = New System.Drawing.Point(110, 59)
        Me.TXT_STAT_nIter.Name = "TXT_STAT_nIter"
        Me.TXT_STAT_nIter.Size = New System.Drawing.Size(51, 21)
        Me.TXT_STAT_nIter.TabIndex = 23
        Me.TXT_STAT_nIter.Text = "TextBox1"
        Me.TXT_STAT_nIter.TextEditorWidth = 45
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(165, 150)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(15, 13)
        Me.Label45.TabIndex = 6
        Me.Label45.Text = "%"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 60)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "No. Iterations"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label11.Location = New System.Drawing.Point(5, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(190, 34)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Number of statistical analysis simulations"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(16, 150)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(90, 13)
        Me.Label46.TabIndex = 7
        Me.Label46.Text = "Confidence Level"
        '
        'EfgGroup10_Paratie
        '
        Me.EfgGroup10_Paratie.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup10_Paratie.Controls.Add(Me.CBX_NL_ANALYSIS_TYPE)
        Me.EfgGroup10_Paratie.Controls.Add(Me.Panel2)
        Me.EfgGroup10_Paratie.Controls.Add(Me.CBX_SolveUntilStage)
        Me.EfgGroup10_Paratie.Controls.Add(Me.CHK_SolveUntilStage)
        Me.EfgGroup10_Paratie.Controls.Add(Me.Label15)
        Me.EfgGroup10_Paratie.Controls.Add(Me.CHK_UseActualKaKp)
        Me.EfgGroup10_Paratie.Controls.Add(Me.CHK_ControlESP)
        Me.EfgGroup10_Paratie.Controls.Add(Me.TXT_Delta)
        Me.EfgGroup10_Paratie.Controls.Add(Me.Label13)
        Me.EfgGroup10_Paratie.Controls.Add(Me.TXT_Paratie_Niter)
        Me.EfgGroup10_Paratie.Controls.Add(Me.LAB_Delta)
        Me.EfgGroup10_Paratie.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup10_Paratie.Location = New System.Drawing.Point(2, 329)
        Me.EfgGroup10_Paratie.Name = "EfgGroup10_Paratie"
        Me.EfgGroup10_Paratie.Size = New System.Drawing.Size(220, 230)
        Me.EfgGroup10_Paratie.TabIndex = 23
        Me.EfgGroup10_Paratie.TabStop = False
        Me.EfgGroup10_Paratie.Text = "Winkler Analysis Options (PARATIE)"
        Me.EfgGroup10_Paratie.Visible = False
        '
        'CBX_NL_ANALYSIS_TYPE
        '
        Me.CBX_NL_ANALYSIS_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_NL_ANALYSIS_TYPE.FormattingEnabled = True
        Me.CBX_NL_ANALYSIS_TYPE.Items.AddRange(New Object() {"Standard (active and passive springs)", "CN: Apparent pressures above exc."})
        Me.CBX_NL_ANALYSIS_TYPE.Location = New System.Drawing.Point(3, 160)
        Me.CBX_NL_ANALYSIS_TYPE.Name = "CBX_NL_ANALYSIS_TYPE"
        Me.CBX_NL_ANALYSIS_TYPE.Size = New System.Drawing.Size(210, 21)
        Me.CBX_NL_ANALYSIS_TYPE.TabIndex = 23
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_UserDrivingSide)
        Me.Panel2.Controls.Add(Me.CBX_ProblemType)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 207)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(214, 20)
        Me.Panel2.TabIndex = 22
        '
        'CHK_UserDrivingSide
        '
        Me.CHK_UserDrivingSide.Id = "1d0433f8-cb7d-4e2d-8233-fff77e4ce5d9"
        Me.CHK_UserDrivingSide.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CHK_UserDrivingSide.Location = New System.Drawing.Point(0, 0)
        Me.CHK_UserDrivingSide.Name = "CHK_UserDrivingSide"
        Me.CHK_UserDrivingSide.Size = New System.Drawing.Size(193, 24)
        Me.CHK_UserDrivingSide.TabIndex = 21
        Me.CHK_UserDrivingSide.Text = "User driving side (2 walls)"
        Me.CHK_UserDrivingSide.Visible = False
        Me.CHK_UserDrivingSide.WordWrap = True
        '
        'CBX_ProblemType
        '
        Me.CBX_ProblemType.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_ProblemType.Editable = False
        Me.CBX_ProblemType.Enabled = False
        Me.CBX_ProblemType.FormattingEnabled = False
        Me.CBX_ProblemType.Id = "9f923d0c-64be-43db-902f-7578f65a63fc"
        Me.CBX_ProblemType.Items.AddRange(New Object() {"Facing walls (excavation in center)", "Cofferdam walls (excavation on left and right)", "Left side excavation", "Right side excavation "})
        Me.CBX_ProblemType.Location = New System.Drawing.Point(6, 24)
        Me.CBX_ProblemType.Name = "CBX_ProblemType"
        Me.CBX_ProblemType.Size = New System.Drawing.Size(204, 21)
        Me.CBX_ProblemType.TabIndex = 20
        Me.CBX_ProblemType.TextEditorWidth = 185
        Me.CBX_ProblemType.Visible = False
        '
        'CBX_SolveUntilStage
        '
        Me.CBX_SolveUntilStage.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SolveUntilStage.Editable = False
        Me.CBX_SolveUntilStage.Enabled = False
        Me.CBX_SolveUntilStage.FormattingEnabled = False
        Me.CBX_SolveUntilStage.Id = "1ad16ffc-bf21-472e-bc2b-177936fcd097"
        Me.CBX_SolveUntilStage.Location = New System.Drawing.Point(117, 133)
        Me.CBX_SolveUntilStage.Name = "CBX_SolveUntilStage"
        Me.CBX_SolveUntilStage.Size = New System.Drawing.Size(96, 21)
        Me.CBX_SolveUntilStage.TabIndex = 19
        Me.CBX_SolveUntilStage.TextEditorWidth = 77
        '
        'CHK_SolveUntilStage
        '
        Me.CHK_SolveUntilStage.Id = "2a5fc0f1-3849-4507-9120-9079bee747bb"
        Me.CHK_SolveUntilStage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CHK_SolveUntilStage.Location = New System.Drawing.Point(3, 132)
        Me.CHK_SolveUntilStage.Name = "CHK_SolveUntilStage"
        Me.CHK_SolveUntilStage.Size = New System.Drawing.Size(122, 23)
        Me.CHK_SolveUntilStage.TabIndex = 18
        Me.CHK_SolveUntilStage.Text = "Solve until stage"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(3, 74)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(214, 30)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Mesh density divides walls in elements and generates active and passive soil spri" & _
            "ngs. "
        '
        'CHK_UseActualKaKp
        '
        Me.CHK_UseActualKaKp.Enabled = False
        Me.CHK_UseActualKaKp.Id = "24508cdc-8090-46e4-9f3b-e55350e31c9f"
        Me.CHK_UseActualKaKp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CHK_UseActualKaKp.Location = New System.Drawing.Point(3, 181)
        Me.CHK_UseActualKaKp.Name = "CHK_UseActualKaKp"
        Me.CHK_UseActualKaKp.Size = New System.Drawing.Size(214, 23)
        Me.CHK_UseActualKaKp.TabIndex = 17
        Me.CHK_UseActualKaKp.Text = "Use Actual Ka Kp Equations"
        Me.CHK_UseActualKaKp.Visible = False
        Me.CHK_UseActualKaKp.WordWrap = True
        '
        'CHK_ControlESP
        '
        Me.CHK_ControlESP.Id = "a9c8c91f-e4db-4a38-81c4-0e4b5fb95e64"
        Me.CHK_ControlESP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CHK_ControlESP.Location = New System.Drawing.Point(3, 97)
        Me.CHK_ControlESP.Name = "CHK_ControlESP"
        Me.CHK_ControlESP.Size = New System.Drawing.Size(212, 36)
        Me.CHK_ControlESP.TabIndex = 16
        Me.CHK_ControlESP.Text = "Use simplified clay model (Not Recommended, see manual)"
        Me.CHK_ControlESP.WordWrap = True
        '
        'TXT_Delta
        '
        Me.TXT_Delta.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Delta.Id = "e26087d2-d49d-4066-acfb-b3f3ec55c1bb"
        Me.TXT_Delta.Location = New System.Drawing.Point(154, 52)
        Me.TXT_Delta.Name = "TXT_Delta"
        Me.TXT_Delta.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Delta.TabIndex = 15
        Me.TXT_Delta.Text = "TextBox2"
        Me.TXT_Delta.TextEditorWidth = 45
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(144, 28)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Max. number of iterations"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_Paratie_Niter
        '
        Me.TXT_Paratie_Niter.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Paratie_Niter.Id = "dd1e3098-5516-47fb-b18f-395d140414bc"
        Me.TXT_Paratie_Niter.Location = New System.Drawing.Point(154, 20)
        Me.TXT_Paratie_Niter.Name = "TXT_Paratie_Niter"
        Me.TXT_Paratie_Niter.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Paratie_Niter.TabIndex = 14
        Me.TXT_Paratie_Niter.Text = "TextBox1"
        Me.TXT_Paratie_Niter.TextEditorWidth = 45
        '
        'LAB_Delta
        '
        Me.LAB_Delta.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Delta.Location = New System.Drawing.Point(61, 46)
        Me.LAB_Delta.Name = "LAB_Delta"
        Me.LAB_Delta.Size = New System.Drawing.Size(87, 28)
        Me.LAB_Delta.TabIndex = 9
        Me.LAB_Delta.Text = "Mesh Density" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DELTA"
        Me.LAB_Delta.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EfgGroup5_UserEQ
        '
        Me.EfgGroup5_UserEQ.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup5_UserEQ.Controls.Add(Me.TXT_EQ_Ru)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.RB_EQ_Impervious)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.TXT_EQ_Pbot)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.RB_EQ_Pervious)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.LAB_EQ_ExcessRu)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.LAB_EQ_BEF2)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.TXT_EQ_Zbot)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.Label9)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.TXT_EQ_Ptop)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.Label37)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.TXT_EQ_Ztop)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.Label36)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.Label34)
        Me.EfgGroup5_UserEQ.Controls.Add(Me.Label35)
        Me.EfgGroup5_UserEQ.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup5_UserEQ.Location = New System.Drawing.Point(1010, 206)
        Me.EfgGroup5_UserEQ.Name = "EfgGroup5_UserEQ"
        Me.EfgGroup5_UserEQ.Size = New System.Drawing.Size(220, 180)
        Me.EfgGroup5_UserEQ.TabIndex = 21
        Me.EfgGroup5_UserEQ.TabStop = False
        Me.EfgGroup5_UserEQ.Text = "User Seismic Pressures"
        '
        'TXT_EQ_Ru
        '
        Me.TXT_EQ_Ru.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EQ_Ru.Id = "239fc29a-c58b-46ee-963d-93b29377f850"
        Me.TXT_EQ_Ru.Location = New System.Drawing.Point(148, 153)
        Me.TXT_EQ_Ru.Name = "TXT_EQ_Ru"
        Me.TXT_EQ_Ru.Size = New System.Drawing.Size(51, 21)
        Me.TXT_EQ_Ru.TabIndex = 24
        Me.TXT_EQ_Ru.Text = "TextBox1"
        Me.TXT_EQ_Ru.TextEditorWidth = 45
        '
        'RB_EQ_Impervious
        '
        Me.RB_EQ_Impervious.Id = "90f35615-2e77-49c9-8fad-7e2a5a238004"
        Me.RB_EQ_Impervious.Location = New System.Drawing.Point(124, 122)
        Me.RB_EQ_Impervious.Name = "RB_EQ_Impervious"
        Me.RB_EQ_Impervious.RadioGroupName = "PERVIOUS"
        Me.RB_EQ_Impervious.Size = New System.Drawing.Size(75, 23)
        Me.RB_EQ_Impervious.TabIndex = 25
        Me.RB_EQ_Impervious.Text = "Impervious"
        '
        'TXT_EQ_Pbot
        '
        Me.TXT_EQ_Pbot.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EQ_Pbot.Id = "4d43679c-6d28-4b5c-b1ea-b246334b3683"
        Me.TXT_EQ_Pbot.Location = New System.Drawing.Point(147, 49)
        Me.TXT_EQ_Pbot.Name = "TXT_EQ_Pbot"
        Me.TXT_EQ_Pbot.Size = New System.Drawing.Size(51, 21)
        Me.TXT_EQ_Pbot.TabIndex = 27
        Me.TXT_EQ_Pbot.Text = "TextBox4"
        Me.TXT_EQ_Pbot.TextEditorWidth = 45
        '
        'RB_EQ_Pervious
        '
        Me.RB_EQ_Pervious.Id = "39aa3d80-4f2c-483d-b4a4-f5568863ee11"
        Me.RB_EQ_Pervious.Location = New System.Drawing.Point(19, 122)
        Me.RB_EQ_Pervious.Name = "RB_EQ_Pervious"
        Me.RB_EQ_Pervious.RadioGroupName = "PERVIOUS"
        Me.RB_EQ_Pervious.Size = New System.Drawing.Size(75, 23)
        Me.RB_EQ_Pervious.TabIndex = 24
        Me.RB_EQ_Pervious.Text = "Pervious"
        '
        'LAB_EQ_ExcessRu
        '
        Me.LAB_EQ_ExcessRu.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_EQ_ExcessRu.Location = New System.Drawing.Point(1, 140)
        Me.LAB_EQ_ExcessRu.Name = "LAB_EQ_ExcessRu"
        Me.LAB_EQ_ExcessRu.Size = New System.Drawing.Size(138, 34)
        Me.LAB_EQ_ExcessRu.TabIndex = 19
        Me.LAB_EQ_ExcessRu.Text = "Excess Pore Pressure Parameter Ru="
        Me.LAB_EQ_ExcessRu.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LAB_EQ_BEF2
        '
        Me.LAB_EQ_BEF2.AutoSize = True
        Me.LAB_EQ_BEF2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_EQ_BEF2.Location = New System.Drawing.Point(16, 100)
        Me.LAB_EQ_BEF2.Name = "LAB_EQ_BEF2"
        Me.LAB_EQ_BEF2.Size = New System.Drawing.Size(167, 13)
        Me.LAB_EQ_BEF2.TabIndex = 22
        Me.LAB_EQ_BEF2.Text = "Soil Spring Analysis Options"
        '
        'TXT_EQ_Zbot
        '
        Me.TXT_EQ_Zbot.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EQ_Zbot.Id = "fe3bf89e-3909-491e-ae1c-a431f7e1e331"
        Me.TXT_EQ_Zbot.Location = New System.Drawing.Point(84, 49)
        Me.TXT_EQ_Zbot.Name = "TXT_EQ_Zbot"
        Me.TXT_EQ_Zbot.Size = New System.Drawing.Size(51, 21)
        Me.TXT_EQ_Zbot.TabIndex = 26
        Me.TXT_EQ_Zbot.Text = "TextBox3"
        Me.TXT_EQ_Zbot.TextEditorWidth = 45
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(2, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(212, 32)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "NOTE: In BEF solutions, these are zero strain seismic pressures."
        '
        'TXT_EQ_Ptop
        '
        Me.TXT_EQ_Ptop.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EQ_Ptop.Id = "476a1a7e-c4b2-45d1-abc1-038232d54b26"
        Me.TXT_EQ_Ptop.Location = New System.Drawing.Point(147, 28)
        Me.TXT_EQ_Ptop.Name = "TXT_EQ_Ptop"
        Me.TXT_EQ_Ptop.Size = New System.Drawing.Size(51, 21)
        Me.TXT_EQ_Ptop.TabIndex = 25
        Me.TXT_EQ_Ptop.Text = "TextBox2"
        Me.TXT_EQ_Ptop.TextEditorWidth = 45
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label37.Location = New System.Drawing.Point(142, 15)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(57, 13)
        Me.Label37.TabIndex = 11
        Me.Label37.Text = "Pressure"
        '
        'TXT_EQ_Ztop
        '
        Me.TXT_EQ_Ztop.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EQ_Ztop.Id = "f7758fe9-1228-469c-8840-95731df0e206"
        Me.TXT_EQ_Ztop.Location = New System.Drawing.Point(84, 28)
        Me.TXT_EQ_Ztop.Name = "TXT_EQ_Ztop"
        Me.TXT_EQ_Ztop.Size = New System.Drawing.Size(51, 21)
        Me.TXT_EQ_Ztop.TabIndex = 24
        Me.TXT_EQ_Ztop.Text = "TextBox1"
        Me.TXT_EQ_Ztop.TextEditorWidth = 45
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label36.Location = New System.Drawing.Point(88, 15)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(46, 13)
        Me.Label36.TabIndex = 10
        Me.Label36.Text = "Elev. Z"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label34.Location = New System.Drawing.Point(6, 28)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(70, 19)
        Me.Label34.TabIndex = 8
        Me.Label34.Text = "Top"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label35.Location = New System.Drawing.Point(11, 47)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(65, 23)
        Me.Label35.TabIndex = 9
        Me.Label35.Text = "Bottom"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroup4_PassiveFS
        '
        Me.EfgGroup4_PassiveFS.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup4_PassiveFS.Controls.Add(Me.TXT_KoPass)
        Me.EfgGroup4_PassiveFS.Controls.Add(Me.LAB_KoMult)
        Me.EfgGroup4_PassiveFS.Controls.Add(Me.TXT_KpDiv)
        Me.EfgGroup4_PassiveFS.Controls.Add(Me.LAB_KpFS)
        Me.EfgGroup4_PassiveFS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup4_PassiveFS.Location = New System.Drawing.Point(231, 189)
        Me.EfgGroup4_PassiveFS.Name = "EfgGroup4_PassiveFS"
        Me.EfgGroup4_PassiveFS.Size = New System.Drawing.Size(220, 180)
        Me.EfgGroup4_PassiveFS.TabIndex = 20
        Me.EfgGroup4_PassiveFS.TabStop = False
        Me.EfgGroup4_PassiveFS.Text = "Passive Safety Factor"
        '
        'TXT_KoPass
        '
        Me.TXT_KoPass.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_KoPass.Id = "13a2a59b-d7a4-41f6-a260-1875458dda3a"
        Me.TXT_KoPass.Location = New System.Drawing.Point(154, 120)
        Me.TXT_KoPass.Name = "TXT_KoPass"
        Me.TXT_KoPass.Size = New System.Drawing.Size(51, 21)
        Me.TXT_KoPass.TabIndex = 18
        Me.TXT_KoPass.Text = "TextBox2"
        Me.TXT_KoPass.TextEditorWidth = 45
        '
        'LAB_KoMult
        '
        Me.LAB_KoMult.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KoMult.Location = New System.Drawing.Point(6, 96)
        Me.LAB_KoMult.Name = "LAB_KoMult"
        Me.LAB_KoMult.Size = New System.Drawing.Size(144, 46)
        Me.LAB_KoMult.TabIndex = 15
        Me.LAB_KoMult.Text = "Multiply At-rest pressures on resisting side by M="
        Me.LAB_KoMult.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_KpDiv
        '
        Me.TXT_KpDiv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_KpDiv.Id = "d52c6853-a3f5-427b-830c-bbd4f6ab8174"
        Me.TXT_KpDiv.Location = New System.Drawing.Point(154, 48)
        Me.TXT_KpDiv.Name = "TXT_KpDiv"
        Me.TXT_KpDiv.Size = New System.Drawing.Size(51, 21)
        Me.TXT_KpDiv.TabIndex = 17
        Me.TXT_KpDiv.Text = "TextBox1"
        Me.TXT_KpDiv.TextEditorWidth = 45
        '
        'LAB_KpFS
        '
        Me.LAB_KpFS.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KpFS.Location = New System.Drawing.Point(6, 23)
        Me.LAB_KpFS.Name = "LAB_KpFS"
        Me.LAB_KpFS.Size = New System.Drawing.Size(144, 46)
        Me.LAB_KpFS.TabIndex = 14
        Me.LAB_KpFS.Text = "Divide Passive Pressures by Safety Factor FS="
        Me.LAB_KpFS.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox2.Controls.Add(Me.CBX_ApplyToWalls)
        Me.EfgGroupBox2.Controls.Add(Me.Label17)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_Pr2)
        Me.EfgGroupBox2.Controls.Add(Me.RB_PrestFromTo)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_Pr1)
        Me.EfgGroupBox2.Controls.Add(Me.RB_PrestAll)
        Me.EfgGroupBox2.Controls.Add(Me.RB_PrestThisStage)
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(2, 189)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(220, 95)
        Me.EfgGroupBox2.TabIndex = 19
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "Apply changes to stages"
        '
        'CBX_ApplyToWalls
        '
        Me.CBX_ApplyToWalls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyToWalls.FormattingEnabled = True
        Me.CBX_ApplyToWalls.Items.AddRange(New Object() {"Apply to all walls", "Apply to left wall", "Apply to right wall"})
        Me.CBX_ApplyToWalls.Location = New System.Drawing.Point(12, 72)
        Me.CBX_ApplyToWalls.Name = "CBX_ApplyToWalls"
        Me.CBX_ApplyToWalls.Size = New System.Drawing.Size(193, 21)
        Me.CBX_ApplyToWalls.TabIndex = 11
        Me.CBX_ApplyToWalls.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(151, 55)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(18, 13)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "to"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Pr2.Id = "b586f122-5d3c-44a7-9e5e-21fd5ebbf562"
        Me.TXT_Pr2.Location = New System.Drawing.Point(170, 50)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(36, 21)
        Me.TXT_Pr2.TabIndex = 9
        Me.TXT_Pr2.Text = "TextBox2"
        Me.TXT_Pr2.TextEditorWidth = 30
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Id = "fedc252d-a0cd-4516-907a-541a869d0352"
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(13, 50)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.RadioGroupName = "StageSelect"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(82, 20)
        Me.RB_PrestFromTo.TabIndex = 2
        Me.RB_PrestFromTo.Text = "From stage"
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Pr1.Id = "13e67e20-7eb9-4cd1-ab26-9e17e7bc2e65"
        Me.TXT_Pr1.Location = New System.Drawing.Point(96, 50)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(42, 21)
        Me.TXT_Pr1.TabIndex = 8
        Me.TXT_Pr1.Text = "TextBox1"
        Me.TXT_Pr1.TextEditorWidth = 36
        '
        'RB_PrestAll
        '
        Me.RB_PrestAll.Id = "fcc4f46e-0668-4241-bca0-b86d11b40779"
        Me.RB_PrestAll.Location = New System.Drawing.Point(13, 31)
        Me.RB_PrestAll.Name = "RB_PrestAll"
        Me.RB_PrestAll.RadioGroupName = "StageSelect"
        Me.RB_PrestAll.Size = New System.Drawing.Size(204, 20)
        Me.RB_PrestAll.TabIndex = 1
        Me.RB_PrestAll.Text = "All stages"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Checked = True
        Me.RB_PrestThisStage.Id = "8633ab75-b078-4598-bf17-021a1aef1d98"
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(13, 13)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.RadioGroupName = "StageSelect"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(204, 20)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.Text = "To current stage only: "
        '
        'EfgGroup6_Settlement
        '
        Me.EfgGroup6_Settlement.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup6_Settlement.Controls.Add(Me.Panel3)
        Me.EfgGroup6_Settlement.Controls.Add(Me.SETTL_RAT_CANT)
        Me.EfgGroup6_Settlement.Controls.Add(Me.SETTL_RAT_SUP_REMOVED)
        Me.EfgGroup6_Settlement.Controls.Add(Me.SETTL_RAT_SUP_INPLACE)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label19)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label21)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label22)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label23)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label24)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label25)
        Me.EfgGroup6_Settlement.Controls.Add(Me.TXT_SETTL_DsF)
        Me.EfgGroup6_Settlement.Controls.Add(Me.TXT_SETTL_nD)
        Me.EfgGroup6_Settlement.Controls.Add(Me.CHK_SETTL_SpringClough)
        Me.EfgGroup6_Settlement.Controls.Add(Me.TXT_SETTL_iFP)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label28)
        Me.EfgGroup6_Settlement.Controls.Add(Me.TXT_SETTL_DcminF)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label26)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label27)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label29)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label31)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label33)
        Me.EfgGroup6_Settlement.Controls.Add(Me.Label32)
        Me.EfgGroup6_Settlement.Controls.Add(Me.CHK_SupportsArePermanent)
        Me.EfgGroup6_Settlement.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup6_Settlement.Location = New System.Drawing.Point(465, 375)
        Me.EfgGroup6_Settlement.Name = "EfgGroup6_Settlement"
        Me.EfgGroup6_Settlement.Size = New System.Drawing.Size(754, 288)
        Me.EfgGroup6_Settlement.TabIndex = 18
        Me.EfgGroup6_Settlement.TabStop = False
        Me.EfgGroup6_Settlement.Text = "Settlement Calculation Options"
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.Location = New System.Drawing.Point(227, 11)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(520, 230)
        Me.Panel3.TabIndex = 45
        '
        'SETTL_RAT_CANT
        '
        Me.SETTL_RAT_CANT.BackColor = System.Drawing.SystemColors.Window
        Me.SETTL_RAT_CANT.Id = "e9d90b50-167c-4393-91bd-42cec8f3a3d5"
        Me.SETTL_RAT_CANT.Location = New System.Drawing.Point(96, 181)
        Me.SETTL_RAT_CANT.Name = "SETTL_RAT_CANT"
        Me.SETTL_RAT_CANT.Size = New System.Drawing.Size(35, 21)
        Me.SETTL_RAT_CANT.TabIndex = 42
        Me.SETTL_RAT_CANT.Text = "TextBox1"
        Me.SETTL_RAT_CANT.TextEditorWidth = 29
        '
        'SETTL_RAT_SUP_REMOVED
        '
        Me.SETTL_RAT_SUP_REMOVED.BackColor = System.Drawing.SystemColors.Window
        Me.SETTL_RAT_SUP_REMOVED.Id = "f93130ee-6c1d-41d8-bd9b-f72f3b823dee"
        Me.SETTL_RAT_SUP_REMOVED.Location = New System.Drawing.Point(96, 246)
        Me.SETTL_RAT_SUP_REMOVED.Name = "SETTL_RAT_SUP_REMOVED"
        Me.SETTL_RAT_SUP_REMOVED.Size = New System.Drawing.Size(35, 21)
        Me.SETTL_RAT_SUP_REMOVED.TabIndex = 44
        Me.SETTL_RAT_SUP_REMOVED.Text = "TextBox3"
        Me.SETTL_RAT_SUP_REMOVED.TextEditorWidth = 29
        '
        'SETTL_RAT_SUP_INPLACE
        '
        Me.SETTL_RAT_SUP_INPLACE.BackColor = System.Drawing.SystemColors.Window
        Me.SETTL_RAT_SUP_INPLACE.Id = "7b0a1c42-3a3a-4529-a43a-7feab5e3bebf"
        Me.SETTL_RAT_SUP_INPLACE.Location = New System.Drawing.Point(96, 214)
        Me.SETTL_RAT_SUP_INPLACE.Name = "SETTL_RAT_SUP_INPLACE"
        Me.SETTL_RAT_SUP_INPLACE.Size = New System.Drawing.Size(35, 21)
        Me.SETTL_RAT_SUP_INPLACE.TabIndex = 43
        Me.SETTL_RAT_SUP_INPLACE.Text = "TextBox2"
        Me.SETTL_RAT_SUP_INPLACE.TextEditorWidth = 29
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label19.Location = New System.Drawing.Point(20, 172)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 29)
        Me.Label19.TabIndex = 36
        Me.Label19.Text = "Cantilever Avs/Ahs"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label21.Location = New System.Drawing.Point(135, 175)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(81, 30)
        Me.Label21.TabIndex = 37
        Me.Label21.Text = "(0.75 to 1, typ 1)"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label22.Location = New System.Drawing.Point(135, 210)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(81, 30)
        Me.Label22.TabIndex = 38
        Me.Label22.Text = "(rec. 0.5 to 1, typ 0.85)"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label23.Location = New System.Drawing.Point(2, 205)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(94, 29)
        Me.Label23.TabIndex = 39
        Me.Label23.Text = "Supports remain Av/Ah"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label24.Location = New System.Drawing.Point(135, 247)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(81, 29)
        Me.Label24.TabIndex = 41
        Me.Label24.Text = "(recommend 1.1)"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label25.Location = New System.Drawing.Point(5, 240)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(91, 29)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "Supports remove Av/Ah"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SETTL_DsF
        '
        Me.TXT_SETTL_DsF.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SETTL_DsF.Id = "025c1780-f52a-4ba6-ad26-ec333da6e573"
        Me.TXT_SETTL_DsF.Location = New System.Drawing.Point(97, 27)
        Me.TXT_SETTL_DsF.Name = "TXT_SETTL_DsF"
        Me.TXT_SETTL_DsF.Size = New System.Drawing.Size(35, 21)
        Me.TXT_SETTL_DsF.TabIndex = 32
        Me.TXT_SETTL_DsF.Text = "TextBox1"
        Me.TXT_SETTL_DsF.TextEditorWidth = 29
        '
        'TXT_SETTL_nD
        '
        Me.TXT_SETTL_nD.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SETTL_nD.Id = "144a0642-8349-4e12-a1a6-81f94eec5ec9"
        Me.TXT_SETTL_nD.Location = New System.Drawing.Point(97, 121)
        Me.TXT_SETTL_nD.Name = "TXT_SETTL_nD"
        Me.TXT_SETTL_nD.Size = New System.Drawing.Size(35, 21)
        Me.TXT_SETTL_nD.TabIndex = 35
        Me.TXT_SETTL_nD.Text = "TextBox4"
        Me.TXT_SETTL_nD.TextEditorWidth = 29
        '
        'CHK_SETTL_SpringClough
        '
        Me.CHK_SETTL_SpringClough.Id = "61ae3afe-141a-4bfa-b84f-da5039b1f180"
        Me.CHK_SETTL_SpringClough.Location = New System.Drawing.Point(227, 240)
        Me.CHK_SETTL_SpringClough.Name = "CHK_SETTL_SpringClough"
        Me.CHK_SETTL_SpringClough.Size = New System.Drawing.Size(509, 45)
        Me.CHK_SETTL_SpringClough.TabIndex = 24
        Me.CHK_SETTL_SpringClough.Text = "Select this option to force the analysis to use Clough for all cases. Otherwise, " & _
            "for non-linear solutions the program will use the horizontal displacements from " & _
            "the non-linear analysis."
        Me.CHK_SETTL_SpringClough.WordWrap = True
        '
        'TXT_SETTL_iFP
        '
        Me.TXT_SETTL_iFP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SETTL_iFP.Id = "c346420b-474a-4207-b8aa-aed022cfc851"
        Me.TXT_SETTL_iFP.Location = New System.Drawing.Point(97, 92)
        Me.TXT_SETTL_iFP.Name = "TXT_SETTL_iFP"
        Me.TXT_SETTL_iFP.Size = New System.Drawing.Size(35, 21)
        Me.TXT_SETTL_iFP.TabIndex = 34
        Me.TXT_SETTL_iFP.Text = "TextBox3"
        Me.TXT_SETTL_iFP.TextEditorWidth = 29
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label28.Location = New System.Drawing.Point(6, 114)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(89, 30)
        Me.Label28.TabIndex = 18
        Me.Label28.Text = "Settlement Points"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_SETTL_DcminF
        '
        Me.TXT_SETTL_DcminF.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SETTL_DcminF.Id = "829acd8e-4c0e-4d70-b02f-c16996184969"
        Me.TXT_SETTL_DcminF.Location = New System.Drawing.Point(97, 60)
        Me.TXT_SETTL_DcminF.Name = "TXT_SETTL_DcminF"
        Me.TXT_SETTL_DcminF.Size = New System.Drawing.Size(35, 21)
        Me.TXT_SETTL_DcminF.TabIndex = 33
        Me.TXT_SETTL_DcminF.Text = "TextBox2"
        Me.TXT_SETTL_DcminF.TextEditorWidth = 29
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label26.Location = New System.Drawing.Point(21, 18)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(77, 29)
        Me.Label26.TabIndex = 16
        Me.Label26.Text = "Sprandel length Ds="
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label27.Location = New System.Drawing.Point(136, 21)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(81, 30)
        Me.Label27.TabIndex = 17
        Me.Label27.Text = "x Hexc  (rec. 1.2 to 1.5)"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label29.Location = New System.Drawing.Point(136, 56)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(81, 30)
        Me.Label29.TabIndex = 20
        Me.Label29.Text = "x Hexc  (rec. 0.25 to 0.5)"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label31.Location = New System.Drawing.Point(3, 51)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(94, 29)
        Me.Label31.TabIndex = 21
        Me.Label31.Text = "Concave max settl. Dcmin="
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label33.Location = New System.Drawing.Point(136, 93)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(81, 18)
        Me.Label33.TabIndex = 23
        Me.Label33.Text = "(rec. 4 to 5)"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label32.Location = New System.Drawing.Point(6, 86)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(91, 29)
        Me.Label32.TabIndex = 22
        Me.Label32.Text = "Inflection point constant"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_SupportsArePermanent
        '
        Me.CHK_SupportsArePermanent.Location = New System.Drawing.Point(9, 145)
        Me.CHK_SupportsArePermanent.Name = "CHK_SupportsArePermanent"
        Me.CHK_SupportsArePermanent.Size = New System.Drawing.Size(223, 32)
        Me.CHK_SupportsArePermanent.TabIndex = 46
        Me.CHK_SupportsArePermanent.Text = "Supports are permanent (Acs parameter)"
        Me.CHK_SupportsArePermanent.UseVisualStyleBackColor = True
        '
        'EfgGroup3_TwoStepPress
        '
        Me.EfgGroup3_TwoStepPress.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.TXT_Drive_TwoStep_RM2)
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.Label6)
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.TXT_Drive_TwoStep_RM1)
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.Label8)
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.Label7)
        Me.EfgGroup3_TwoStepPress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup3_TwoStepPress.Location = New System.Drawing.Point(466, 3)
        Me.EfgGroup3_TwoStepPress.Name = "EfgGroup3_TwoStepPress"
        Me.EfgGroup3_TwoStepPress.Size = New System.Drawing.Size(220, 180)
        Me.EfgGroup3_TwoStepPress.TabIndex = 17
        Me.EfgGroup3_TwoStepPress.TabStop = False
        Me.EfgGroup3_TwoStepPress.Text = "Two step Rectangular Pressures"
        '
        'TXT_Drive_TwoStep_RM2
        '
        Me.TXT_Drive_TwoStep_RM2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Drive_TwoStep_RM2.Id = "c28e42f2-1209-4300-8030-31d77edb6f92"
        Me.TXT_Drive_TwoStep_RM2.Location = New System.Drawing.Point(155, 81)
        Me.TXT_Drive_TwoStep_RM2.Name = "TXT_Drive_TwoStep_RM2"
        Me.TXT_Drive_TwoStep_RM2.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Drive_TwoStep_RM2.TabIndex = 19
        Me.TXT_Drive_TwoStep_RM2.Text = "TextBox2"
        Me.TXT_Drive_TwoStep_RM2.TextEditorWidth = 45
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(212, 73)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "NOTE: In this mode, rectangular driving soil pressures are calculated as M1 x Exc" & _
            "avation Depth (for pressures above the water table), and M2 x Excavation Depth (" & _
            "for pressures below water)"
        '
        'TXT_Drive_TwoStep_RM1
        '
        Me.TXT_Drive_TwoStep_RM1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Drive_TwoStep_RM1.Id = "a4b2ec9a-c830-4fbd-99a6-8cad4448e3e8"
        Me.TXT_Drive_TwoStep_RM1.Location = New System.Drawing.Point(155, 35)
        Me.TXT_Drive_TwoStep_RM1.Name = "TXT_Drive_TwoStep_RM1"
        Me.TXT_Drive_TwoStep_RM1.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Drive_TwoStep_RM1.TabIndex = 18
        Me.TXT_Drive_TwoStep_RM1.Text = "TextBox1"
        Me.TXT_Drive_TwoStep_RM1.TextEditorWidth = 45
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 26)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Multiplier below water table M2 (x Hexc)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 32)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Multiplier above " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "water table M1 (x Hexc)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'EfgGroup1_PeckFHWA
        '
        Me.EfgGroup1_PeckFHWA.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup1_PeckFHWA.Controls.Add(Me.CHK_FHWA_MultWATER)
        Me.EfgGroup1_PeckFHWA.Controls.Add(Me.CHK_FWHA_AddWaterToThrust)
        Me.EfgGroup1_PeckFHWA.Controls.Add(Me.CBX_FHWA_PECK_SOFT_CLAY_GH)
        Me.EfgGroup1_PeckFHWA.Controls.Add(Me.PAN_FHWA2)
        Me.EfgGroup1_PeckFHWA.Controls.Add(Me.PAN_FHWA_HEXC)
        Me.EfgGroup1_PeckFHWA.Controls.Add(Me.CHK_Use50PercentLimit)
        Me.EfgGroup1_PeckFHWA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup1_PeckFHWA.Location = New System.Drawing.Point(1235, 462)
        Me.EfgGroup1_PeckFHWA.Name = "EfgGroup1_PeckFHWA"
        Me.EfgGroup1_PeckFHWA.Size = New System.Drawing.Size(220, 226)
        Me.EfgGroup1_PeckFHWA.TabIndex = 16
        Me.EfgGroup1_PeckFHWA.TabStop = False
        Me.EfgGroup1_PeckFHWA.Text = "Peck Pressure Options"
        '
        'CHK_FHWA_MultWATER
        '
        Me.CHK_FHWA_MultWATER.AutoSize = True
        Me.CHK_FHWA_MultWATER.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.CHK_FHWA_MultWATER.Location = New System.Drawing.Point(6, 210)
        Me.CHK_FHWA_MultWATER.Name = "CHK_FHWA_MultWATER"
        Me.CHK_FHWA_MultWATER.Size = New System.Drawing.Size(133, 17)
        Me.CHK_FHWA_MultWATER.TabIndex = 41
        Me.CHK_FHWA_MultWATER.Text = "Multiply water by m.Act"
        Me.CHK_FHWA_MultWATER.UseVisualStyleBackColor = True
        Me.CHK_FHWA_MultWATER.Visible = False
        '
        'CHK_FWHA_AddWaterToThrust
        '
        Me.CHK_FWHA_AddWaterToThrust.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.CHK_FWHA_AddWaterToThrust.Location = New System.Drawing.Point(6, 178)
        Me.CHK_FWHA_AddWaterToThrust.Name = "CHK_FWHA_AddWaterToThrust"
        Me.CHK_FWHA_AddWaterToThrust.Size = New System.Drawing.Size(201, 31)
        Me.CHK_FWHA_AddWaterToThrust.TabIndex = 40
        Me.CHK_FWHA_AddWaterToThrust.Text = "Add water to trapezoidal thrust (not recommended)"
        Me.CHK_FWHA_AddWaterToThrust.UseVisualStyleBackColor = True
        '
        'CBX_FHWA_PECK_SOFT_CLAY_GH
        '
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.FormattingEnabled = True
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.Items.AddRange(New Object() {"Use effective gamma H (soft clays)", "Use total gamma H (soft clays)", "Classify with g.tot use g.eff for pressure"})
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.Location = New System.Drawing.Point(2, 132)
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.Name = "CBX_FHWA_PECK_SOFT_CLAY_GH"
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.Size = New System.Drawing.Size(215, 21)
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.TabIndex = 39
        '
        'PAN_FHWA2
        '
        Me.PAN_FHWA2.Controls.Add(Me.CHK_FHWA_UseFSrot)
        Me.PAN_FHWA2.Controls.Add(Me.TXT_KaTrapezoid2)
        Me.PAN_FHWA2.Controls.Add(Me.TXT_mClays)
        Me.PAN_FHWA2.Controls.Add(Me.LAB_FHWAnote)
        Me.PAN_FHWA2.Controls.Add(Me.Label5)
        Me.PAN_FHWA2.Controls.Add(Me.Label4)
        Me.PAN_FHWA2.Location = New System.Drawing.Point(3, 12)
        Me.PAN_FHWA2.Name = "PAN_FHWA2"
        Me.PAN_FHWA2.Size = New System.Drawing.Size(216, 94)
        Me.PAN_FHWA2.TabIndex = 38
        '
        'CHK_FHWA_UseFSrot
        '
        Me.CHK_FHWA_UseFSrot.AutoSize = True
        Me.CHK_FHWA_UseFSrot.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.CHK_FHWA_UseFSrot.Location = New System.Drawing.Point(2, 62)
        Me.CHK_FHWA_UseFSrot.Name = "CHK_FHWA_UseFSrot"
        Me.CHK_FHWA_UseFSrot.Size = New System.Drawing.Size(134, 17)
        Me.CHK_FHWA_UseFSrot.TabIndex = 35
        Me.CHK_FHWA_UseFSrot.Text = "Use rotational FS.basal"
        Me.CHK_FHWA_UseFSrot.UseVisualStyleBackColor = True
        '
        'TXT_KaTrapezoid2
        '
        Me.TXT_KaTrapezoid2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_KaTrapezoid2.Id = "73060171-6c36-4c67-afaa-5637485dcabb"
        Me.TXT_KaTrapezoid2.Location = New System.Drawing.Point(154, 37)
        Me.TXT_KaTrapezoid2.Name = "TXT_KaTrapezoid2"
        Me.TXT_KaTrapezoid2.Size = New System.Drawing.Size(51, 21)
        Me.TXT_KaTrapezoid2.TabIndex = 34
        Me.TXT_KaTrapezoid2.Text = "TextBox2"
        Me.TXT_KaTrapezoid2.TextEditorWidth = 45
        '
        'TXT_mClays
        '
        Me.TXT_mClays.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mClays.Id = "b18bf9ab-0930-461a-a5c1-9fad03bd2fae"
        Me.TXT_mClays.Location = New System.Drawing.Point(153, 11)
        Me.TXT_mClays.Name = "TXT_mClays"
        Me.TXT_mClays.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mClays.TabIndex = 33
        Me.TXT_mClays.Text = "TextBox1"
        Me.TXT_mClays.TextEditorWidth = 45
        '
        'PAN_FHWA_HEXC
        '
        Me.PAN_FHWA_HEXC.Controls.Add(Me.TXT_BtrapFHWA)
        Me.PAN_FHWA_HEXC.Controls.Add(Me.CHK_Drive_FHWASetPressure)
        Me.PAN_FHWA_HEXC.Location = New System.Drawing.Point(3, 154)
        Me.PAN_FHWA_HEXC.Name = "PAN_FHWA_HEXC"
        Me.PAN_FHWA_HEXC.Size = New System.Drawing.Size(215, 24)
        Me.PAN_FHWA_HEXC.TabIndex = 37
        Me.PAN_FHWA_HEXC.Visible = False
        '
        'TXT_BtrapFHWA
        '
        Me.TXT_BtrapFHWA.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BtrapFHWA.Id = "358ad1df-54b1-4b00-a2ae-e3c35ac9ee7f"
        Me.TXT_BtrapFHWA.Location = New System.Drawing.Point(154, 2)
        Me.TXT_BtrapFHWA.Name = "TXT_BtrapFHWA"
        Me.TXT_BtrapFHWA.Size = New System.Drawing.Size(51, 21)
        Me.TXT_BtrapFHWA.TabIndex = 36
        Me.TXT_BtrapFHWA.Text = "TextBox1"
        Me.TXT_BtrapFHWA.TextEditorWidth = 45
        Me.TXT_BtrapFHWA.Visible = False
        '
        'CHK_Drive_FHWASetPressure
        '
        Me.CHK_Drive_FHWASetPressure.Id = "ca5b8f89-1cf9-477e-9bda-b407162bb4cd"
        Me.CHK_Drive_FHWASetPressure.Location = New System.Drawing.Point(1, 2)
        Me.CHK_Drive_FHWASetPressure.Name = "CHK_Drive_FHWASetPressure"
        Me.CHK_Drive_FHWASetPressure.Size = New System.Drawing.Size(152, 21)
        Me.CHK_Drive_FHWASetPressure.TabIndex = 35
        Me.CHK_Drive_FHWASetPressure.Text = "Max pressure B x Hexc"
        Me.CHK_Drive_FHWASetPressure.WordWrap = True
        '
        'CHK_Use50PercentLimit
        '
        Me.CHK_Use50PercentLimit.Id = "fc6adbd9-b529-47e8-8e7d-8129596d90ec"
        Me.CHK_Use50PercentLimit.Location = New System.Drawing.Point(3, 106)
        Me.CHK_Use50PercentLimit.Name = "CHK_Use50PercentLimit"
        Me.CHK_Use50PercentLimit.Size = New System.Drawing.Size(214, 26)
        Me.CHK_Use50PercentLimit.TabIndex = 12
        Me.CHK_Use50PercentLimit.Text = "In stiff soil profiles do not allow pressures to drop to 0. Use 50% Limit."
        Me.CHK_Use50PercentLimit.WordWrap = True
        '
        'EfgGroup0_TrapezoidPressureOptions
        '
        Me.EfgGroup0_TrapezoidPressureOptions.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.TXT_Btrap)
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.Label49)
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.CHK_Drive_TrapSetPressure)
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.TXT_HtriangBot)
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.Label3)
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.TXT_HtriangKa)
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.Label1)
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.TXT_KaTrapezoid)
        Me.EfgGroup0_TrapezoidPressureOptions.Controls.Add(Me.Label2)
        Me.EfgGroup0_TrapezoidPressureOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup0_TrapezoidPressureOptions.Location = New System.Drawing.Point(0, 3)
        Me.EfgGroup0_TrapezoidPressureOptions.Name = "EfgGroup0_TrapezoidPressureOptions"
        Me.EfgGroup0_TrapezoidPressureOptions.Size = New System.Drawing.Size(220, 180)
        Me.EfgGroup0_TrapezoidPressureOptions.TabIndex = 15
        Me.EfgGroup0_TrapezoidPressureOptions.TabStop = False
        Me.EfgGroup0_TrapezoidPressureOptions.Text = "Trapezoidal Pressure options"
        '
        'TXT_Btrap
        '
        Me.TXT_Btrap.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Btrap.Id = "f5e804b0-efe2-4b42-ba64-a21fe910afd0"
        Me.TXT_Btrap.Location = New System.Drawing.Point(161, 150)
        Me.TXT_Btrap.Name = "TXT_Btrap"
        Me.TXT_Btrap.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Btrap.TabIndex = 23
        Me.TXT_Btrap.Text = "TextBox1"
        Me.TXT_Btrap.TextEditorWidth = 45
        Me.TXT_Btrap.Visible = False
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label49.Location = New System.Drawing.Point(22, 153)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(135, 15)
        Me.Label49.TabIndex = 22
        Me.Label49.Text = "Btrap"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Label49.Visible = False
        '
        'CHK_Drive_TrapSetPressure
        '
        Me.CHK_Drive_TrapSetPressure.Id = "6a61836f-284c-49c2-8bf0-e4a6266956a6"
        Me.CHK_Drive_TrapSetPressure.Location = New System.Drawing.Point(7, 129)
        Me.CHK_Drive_TrapSetPressure.Name = "CHK_Drive_TrapSetPressure"
        Me.CHK_Drive_TrapSetPressure.Size = New System.Drawing.Size(204, 21)
        Me.CHK_Drive_TrapSetPressure.TabIndex = 13
        Me.CHK_Drive_TrapSetPressure.Text = "Maximum pressure from B x Hexc"
        Me.CHK_Drive_TrapSetPressure.WordWrap = True
        '
        'TXT_HtriangBot
        '
        Me.TXT_HtriangBot.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_HtriangBot.Id = "9fb4c876-eb84-40e5-a122-62f57aa4e7d5"
        Me.TXT_HtriangBot.Location = New System.Drawing.Point(163, 93)
        Me.TXT_HtriangBot.Name = "TXT_HtriangBot"
        Me.TXT_HtriangBot.Size = New System.Drawing.Size(48, 21)
        Me.TXT_HtriangBot.TabIndex = 11
        Me.TXT_HtriangBot.Text = "TextBox3"
        Me.TXT_HtriangBot.TextEditorWidth = 42
        '
        'TXT_HtriangKa
        '
        Me.TXT_HtriangKa.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_HtriangKa.Id = "72ccfad3-8e00-4e92-9319-851db0c814b3"
        Me.TXT_HtriangKa.Location = New System.Drawing.Point(163, 54)
        Me.TXT_HtriangKa.Name = "TXT_HtriangKa"
        Me.TXT_HtriangKa.Size = New System.Drawing.Size(50, 21)
        Me.TXT_HtriangKa.TabIndex = 10
        Me.TXT_HtriangKa.Text = "TextBox2"
        Me.TXT_HtriangKa.TextEditorWidth = 44
        '
        'TXT_KaTrapezoid
        '
        Me.TXT_KaTrapezoid.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_KaTrapezoid.Id = "2ef2b689-a1dd-40ed-ae09-5623e8ee7206"
        Me.TXT_KaTrapezoid.Location = New System.Drawing.Point(163, 22)
        Me.TXT_KaTrapezoid.Name = "TXT_KaTrapezoid"
        Me.TXT_KaTrapezoid.Size = New System.Drawing.Size(51, 21)
        Me.TXT_KaTrapezoid.TabIndex = 9
        Me.TXT_KaTrapezoid.Text = "0"
        Me.TXT_KaTrapezoid.TextEditorWidth = 45
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'CBX_NL_ENGINE
        '
        Me.CBX_NL_ENGINE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_NL_ENGINE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_NL_ENGINE.FormattingEnabled = True
        Me.CBX_NL_ENGINE.Items.AddRange(New Object() {"Legacy NL engine", "NLP24", "Legacy NLDX"})
        Me.CBX_NL_ENGINE.Location = New System.Drawing.Point(3, 16)
        Me.CBX_NL_ENGINE.Name = "CBX_NL_ENGINE"
        Me.CBX_NL_ENGINE.Size = New System.Drawing.Size(214, 21)
        Me.CBX_NL_ENGINE.TabIndex = 24
        '
        'FRM_QuickCalcOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1570, 950)
        Me.Controls.Add(Me.Panel_Ok)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_QuickCalcOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Calculation Options"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Ok.ResumeLayout(False)
        Me.GRB_Drive_Adaptive.ResumeLayout(False)
        Me.PAN_AdaptKaKo.ResumeLayout(False)
        Me.PAN_AdaptKaKo.PerformLayout()
        Me.PAN_AdaptDR_mH.ResumeLayout(False)
        Me.PAN_AdaptDR_mH.PerformLayout()
        Me.PAN_Adapt_mKa.ResumeLayout(False)
        Me.PAN_Adapt_mKa.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GRB_19_NEG_MOMENTS.ResumeLayout(False)
        Me.GRB_19_NEG_MOMENTS.PerformLayout()
        Me.GRB18.ResumeLayout(False)
        Me.GRB18.PerformLayout()
        Me.GRB17_AdvancedNL.ResumeLayout(False)
        Me.GRB16_ToeFS.ResumeLayout(False)
        Me.PAN_FS_ROT_WALL.ResumeLayout(False)
        Me.PAN_FS_ROT_WALLM.ResumeLayout(False)
        Me.PAN_FS_ROT_WALLM.PerformLayout()
        Me.PAN_FS_ROT_WALL_OPT.ResumeLayout(False)
        Me.Group_Basal.ResumeLayout(False)
        Me.GRB_CIRC_BASAL.ResumeLayout(False)
        Me.GRB_7_8.ResumeLayout(False)
        Me.EfgGroup8_ParatieElastic.ResumeLayout(False)
        Me.EfgGroup8_ParatieElastic.PerformLayout()
        Me.EfgGroup7_ElasticM.ResumeLayout(False)
        Me.EfgGroup7_ElasticM.PerformLayout()
        Me.GRB_15_Wedge.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.EFGgroup14_PassiveLimit.ResumeLayout(False)
        Me.EFGgroup14_PassiveLimit.PerformLayout()
        Me.EfgGroup13_SCODES.ResumeLayout(False)
        Me.EfgGroup13_SCODES.PerformLayout()
        Me.EfgGroup12_Kp.ResumeLayout(False)
        Me.EfgGroup11_Caquot.ResumeLayout(False)
        Me.EfgGroup9_StatisticalOpt.ResumeLayout(False)
        Me.EfgGroup9_StatisticalOpt.PerformLayout()
        Me.EfgGroup10_Paratie.ResumeLayout(False)
        Me.EfgGroup10_Paratie.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.EfgGroup5_UserEQ.ResumeLayout(False)
        Me.EfgGroup5_UserEQ.PerformLayout()
        Me.EfgGroup4_PassiveFS.ResumeLayout(False)
        Me.EfgGroup4_PassiveFS.PerformLayout()
        Me.EfgGroupBox2.ResumeLayout(False)
        Me.EfgGroupBox2.PerformLayout()
        Me.EfgGroup6_Settlement.ResumeLayout(False)
        Me.EfgGroup6_Settlement.PerformLayout()
        Me.EfgGroup3_TwoStepPress.ResumeLayout(False)
        Me.EfgGroup3_TwoStepPress.PerformLayout()
        Me.EfgGroup1_PeckFHWA.ResumeLayout(False)
        Me.EfgGroup1_PeckFHWA.PerformLayout()
        Me.PAN_FHWA2.ResumeLayout(False)
        Me.PAN_FHWA2.PerformLayout()
        Me.PAN_FHWA_HEXC.ResumeLayout(False)
        Me.PAN_FHWA_HEXC.PerformLayout()
        Me.EfgGroup0_TrapezoidPressureOptions.ResumeLayout(False)
        Me.EfgGroup0_TrapezoidPressureOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
