Namespace DEEPEX2014
Partial Class FRM_UserLoadComb
    Inherits System.Windows.Forms.Form

    'NOTE: THE FOLLOWING PROCEDURE IS REQUIRED BY THE WINDOWS FORM DESIGNER
    'IT CAN BE MODIFIED USING THE WINDOWS FORM DESIGNER.  
    'DO NOT MODIFY IT USING THE CODE EDITOR.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TXT_NAME = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CHK_HasAccidentalEC7 = New System.Windows.Forms.CheckBox()
        Me.PAN_ACCIDENTALEC7 = New System.Windows.Forms.Panel()
        Me.TXT_FSACCIDENTAL_EC7_Favor = New System.Windows.Forms.TextBox()
        Me.TXT_FSACCIDENTAL_EC7 = New System.Windows.Forms.TextBox()
        Me.PAN_FS_EffectActionsLEM = New System.Windows.Forms.Panel()
        Me.TXT_FS_EffectActionsLEM = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.TXT_F_LPfavor = New System.Windows.Forms.TextBox()
        Me.TXT_F_LVfavor = New System.Windows.Forms.TextBox()
        Me.CHK_DivideRatEnd = New System.Windows.Forms.CheckBox()
        Me.CHK_UseActiveFactorBelowExcavation = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_REQUIRE = New System.Windows.Forms.Panel()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.CHK_FS_HYD = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_HYD = New System.Windows.Forms.Panel()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TXT_FS_HYD = New System.Windows.Forms.TextBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.CHK_FS_Basal_Circular = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_Basal_Circular = New System.Windows.Forms.Panel()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TXT_FS_Basal_Circular = New System.Windows.Forms.TextBox()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.CHK_FS_Basal_PrandtlCN = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_Basal_PrandtlCN = New System.Windows.Forms.Panel()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TXT_FS_Basal_PrandtlCN = New System.Windows.Forms.TextBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.CHK_FS_Basal_Prandtl = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_Basal_Prandtl = New System.Windows.Forms.Panel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TXT_FS_Basal_Prandtl = New System.Windows.Forms.TextBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.CHK_FS_Basal = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_Basal = New System.Windows.Forms.Panel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TXT_FS_Basal = New System.Windows.Forms.TextBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.CHK_FS_toe_Circular = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_toe_Circular = New System.Windows.Forms.Panel()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TXT_FS_toe_Circular = New System.Windows.Forms.TextBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.CHK_FS_toe_Cantilever_L = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_toe_Cantilever_L = New System.Windows.Forms.Panel()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TXT_FS_toe_Cantilever_L = New System.Windows.Forms.TextBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.CHK_FS_toe_Cantilever = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_toe_Cantilever = New System.Windows.Forms.Panel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TXT_FS_toe_Cantilever = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.CHK_FS_toe_Passive = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_toe_Passive = New System.Windows.Forms.Panel()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TXT_FS_toe_Passive = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CHK_FS_Toe_Rotation = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_Toe_Rotation = New System.Windows.Forms.Panel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TXT_FS_toe_Rotation = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CHK_FS_Toe_Length = New System.Windows.Forms.CheckBox()
        Me.PAN_TOE_FS_Length = New System.Windows.Forms.Panel()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_FS_toe_Length = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CHK_FS_Toe = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_TOE = New System.Windows.Forms.Panel()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TXT_FS_TOE = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TXT_F_DriveEarth = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.CHK_HasFSrecommendations = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_F_Qskin = New System.Windows.Forms.TextBox()
        Me.CHK_DoNotUseNetWaterMethod = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_DriveAtRest = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_FS_DriveAtRest = New System.Windows.Forms.TextBox()
        Me.CHK_FS_DriveAtRest = New System.Windows.Forms.CheckBox()
        Me.PAN_FS_DriveActiv = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_FS_DriveActiv = New System.Windows.Forms.TextBox()
        Me.CHK_UseCustomFS_DriveActive = New System.Windows.Forms.CheckBox()
        Me.CHK_AllowFSgeoUSER = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CBX_FEMmode = New System.Windows.Forms.ComboBox()
        Me.CHK_IsService = New System.Windows.Forms.CheckBox()
        Me.CHK_UseGlobalMultLEM = New System.Windows.Forms.CheckBox()
        Me.CHK_UseGlobalMultNL = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_F_HYDgDSTAB = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_F_HYDgSTAB = New System.Windows.Forms.TextBox()
        Me.PAN_WALL_FSSTR = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_F_Wall = New System.Windows.Forms.TextBox()
        Me.CHK_UseWallFS = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_F_WaterRES = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_F_WaterDR = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_F_RES = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_F_gDstab = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_F_gStab = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_FanchP = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_FanchT = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_F_EQ = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_F_LP = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_F_LV = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_F_Su = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_F_C = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_F_Fr = New System.Windows.Forms.TextBox()
        Me.TAB_SOILNAILS = New System.Windows.Forms.TabPage()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.TXT_F_EksB = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.TXT_F_PL = New System.Windows.Forms.TextBox()
        Me.PAN_UseFS_STR_Nails = New System.Windows.Forms.Panel()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TXT_FS_STR_NAILS = New System.Windows.Forms.TextBox()
        Me.CHK_UseFS_STR_Nails = New System.Windows.Forms.CheckBox()
        Me.PAN_UseFS_STR_SoinNailFacing = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TXT_FS_STR_SoilNailFacingPermanent = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_FS_STR_SoilNailFacing = New System.Windows.Forms.TextBox()
        Me.CHK_UseFS_STR_SoinNailFacing = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TXT_F_QskinNailsTests = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_F_QskinNails = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_FSuNailM = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_F_CnailM = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TXT_FRNailM = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.CHK_UseInSlope = New System.Windows.Forms.CheckBox()
        Me.PAN_FSslopeRequirements = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TXT_FS_SlopeMinRequired_5ExtremeWater = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TXT_FS_SlopeMinRequired_4ExtremeEQK = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TXT_FS_SlopeMinRequired_3Permanent = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_FS_SlopeMinRequired_2Temporary = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_FS_SlopeMinRequired_1Excavate = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TXT_FS_SlopeMinRequired_0General = New System.Windows.Forms.TextBox()
        Me.CHK_HasFSslopeRequirements = New System.Windows.Forms.CheckBox()
        Me.PAN_SlopeFactorForTiebackShear = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_SlopeFactorForTiebackShear = New System.Windows.Forms.TextBox()
        Me.CHK_IgnoreNormalTiebackAtWall = New System.Windows.Forms.CheckBox()
        Me.CHK_UseSlopeFactorForTiebackShear = New System.Windows.Forms.CheckBox()
        Me.CHK_UseOnlyInSlope = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_FS_Slope = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.PAN_CUSTOM_GRAVITY_FACTORS = New System.Windows.Forms.Panel()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.TXT_F_gBackFill_Sliding = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TXT_F_gBackFill_Bearing = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TXT_F_gWall_Sliding = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TXT_F_gWall_Bearing = New System.Windows.Forms.TextBox()
        Me.CHK_UseCustomGravityWallFactors = New System.Windows.Forms.CheckBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TXT_F_Sliding = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TXT_F_Bearing = New System.Windows.Forms.TextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.PAN_SOIL_REINF_GEO = New System.Windows.Forms.Panel()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.TXT_FS_SoilReinforcementGeo_EQ = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.TXT_FS_SoilReinforcementGeo = New System.Windows.Forms.TextBox()
        Me.CHK_UseSoilReinf_FS_GEO = New System.Windows.Forms.CheckBox()
        Me.PAN_SoilReinforcement_STR = New System.Windows.Forms.Panel()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.TXT_FS_Geosynthetics_EQ = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.TXT_FS_Geosynthetics_Static = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.TXT_FS_SteelGrid_EQ = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.TXT_FS_SteelGrid_Static = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.TXT_FS_SteelStrip_Eq = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TXT_FS_SteelStrip_Static = New System.Windows.Forms.TextBox()
        Me.CHK_UseSoilReinf_FS = New System.Windows.Forms.CheckBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TXT_F_BearingMSE = New System.Windows.Forms.TextBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.DGV_BS6349 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_HasExtendedBS_6349_definitions = New System.Windows.Forms.CheckBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.DGV_AASHTO = New System.Windows.Forms.DataGridView()
        Me.COL_DESCRIBE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MAX_VAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MIN_VAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_UseExtendedAASHTOdefinitions = New System.Windows.Forms.CheckBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.DGV_OTHER = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GRB_AASHTO_PILES = New System.Windows.Forms.GroupBox()
        Me.GRB_AASHTO_PILER2 = New System.Windows.Forms.GroupBox()
        Me.DGV_AASHTO_PILES = New System.Windows.Forms.DataGridView()
        Me.COL_AASHTO_SIDE_METHOD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AASHTO_SIDER = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AASHTO_TIPR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AASHTO_UP_METHOD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AASHTO_UP_SINGLE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_AASHTO_PILES_ADD = New Elegant.Ui.Button()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.BTN_AASHTO_SETPILE_DEF = New Elegant.Ui.Button()
        Me.CBX_PileTypeAASHTO = New System.Windows.Forms.ComboBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.LST_PILE_AASHTO = New System.Windows.Forms.ListBox()
        Me.BTN_PILE_AASHTO_DEL = New Elegant.Ui.Button()
        Me.BTN_PILE_AASHTO_ADD = New Elegant.Ui.Button()
        Me.GRB_PILE_EC7 = New System.Windows.Forms.GroupBox()
        Me.GRB_PileResistComb = New System.Windows.Forms.GroupBox()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.DGV_PILER = New System.Windows.Forms.DataGridView()
        Me.COL_PILER_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_PILER_gammaB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_PILER_gammaS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_PILER_gammaT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_PILER_gammaST = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_ADD_NEW_PILER = New Elegant.Ui.Button()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.CBX_PileType1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.LST_PILE_R = New System.Windows.Forms.ListBox()
        Me.BTN_PILER_DEL = New Elegant.Ui.Button()
        Me.BTN_PILER_ADD = New Elegant.Ui.Button()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.CHK_HasAdditionalPHIforNonRedundantPiles = New System.Windows.Forms.CheckBox()
        Me.PAN_PHI_NON_REDUNDANT_PILES = New System.Windows.Forms.Panel()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.TXT_PHI_NON_REDUNDANT_PILES = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CHK_FloodFactors = New System.Windows.Forms.CheckBox()
        Me.PAN_FLOOD_FACTORS = New System.Windows.Forms.Panel()
        Me.TXT_Flood_Coastal_MIN = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.TXT_Flood_Coastal_MAX = New System.Windows.Forms.TextBox()
        Me.TXT_Flood_NonCoastal_MIN = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.TXT_Flood_NonCoastal_MAX = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.PAN_ACCIDENTALEC7.SuspendLayout()
        Me.PAN_FS_EffectActionsLEM.SuspendLayout()
        Me.PAN_FS_REQUIRE.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.PAN_FS_HYD.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.PAN_FS_Basal_Circular.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.PAN_FS_Basal_PrandtlCN.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.PAN_FS_Basal_Prandtl.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.PAN_FS_Basal.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.PAN_FS_toe_Circular.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.PAN_FS_toe_Cantilever_L.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.PAN_FS_toe_Cantilever.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PAN_FS_toe_Passive.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PAN_FS_Toe_Rotation.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PAN_TOE_FS_Length.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PAN_FS_TOE.SuspendLayout()
        Me.PAN_FS_DriveAtRest.SuspendLayout()
        Me.PAN_FS_DriveActiv.SuspendLayout()
        Me.PAN_WALL_FSSTR.SuspendLayout()
        Me.TAB_SOILNAILS.SuspendLayout()
        Me.PAN_UseFS_STR_Nails.SuspendLayout()
        Me.PAN_UseFS_STR_SoinNailFacing.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.PAN_FSslopeRequirements.SuspendLayout()
        Me.PAN_SlopeFactorForTiebackShear.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.PAN_CUSTOM_GRAVITY_FACTORS.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.PAN_SOIL_REINF_GEO.SuspendLayout()
        Me.PAN_SoilReinforcement_STR.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.DGV_BS6349, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.DGV_AASHTO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.DGV_OTHER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GRB_AASHTO_PILES.SuspendLayout()
        Me.GRB_AASHTO_PILER2.SuspendLayout()
        CType(Me.DGV_AASHTO_PILES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel19.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.GRB_PILE_EC7.SuspendLayout()
        Me.GRB_PileResistComb.SuspendLayout()
        Me.Panel16.SuspendLayout()
        CType(Me.DGV_PILER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.PAN_PHI_NON_REDUNDANT_PILES.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_FLOOD_FACTORS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 602)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(800, 30)
        Me.Panel2.TabIndex = 12
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(631, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 30)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(706, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 30)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(725, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 30)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label71)
        Me.GroupBox1.Controls.Add(Me.TXT_NAME)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(800, 32)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name-Description"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(32, 11)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(112, 15)
        Me.Label71.TabIndex = 2
        Me.Label71.Text = "Name"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NAME
        '
        Me.TXT_NAME.Location = New System.Drawing.Point(144, 9)
        Me.TXT_NAME.Name = "TXT_NAME"
        Me.TXT_NAME.Size = New System.Drawing.Size(218, 20)
        Me.TXT_NAME.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TAB_SOILNAILS)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 32)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(800, 570)
        Me.TabControl1.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.CHK_HasAccidentalEC7)
        Me.TabPage1.Controls.Add(Me.PAN_ACCIDENTALEC7)
        Me.TabPage1.Controls.Add(Me.PAN_FS_EffectActionsLEM)
        Me.TabPage1.Controls.Add(Me.Label67)
        Me.TabPage1.Controls.Add(Me.TXT_F_LPfavor)
        Me.TabPage1.Controls.Add(Me.TXT_F_LVfavor)
        Me.TabPage1.Controls.Add(Me.CHK_DivideRatEnd)
        Me.TabPage1.Controls.Add(Me.CHK_UseActiveFactorBelowExcavation)
        Me.TabPage1.Controls.Add(Me.PAN_FS_REQUIRE)
        Me.TabPage1.Controls.Add(Me.Label38)
        Me.TabPage1.Controls.Add(Me.TXT_F_DriveEarth)
        Me.TabPage1.Controls.Add(Me.Label37)
        Me.TabPage1.Controls.Add(Me.CHK_HasFSrecommendations)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.TXT_F_Qskin)
        Me.TabPage1.Controls.Add(Me.CHK_DoNotUseNetWaterMethod)
        Me.TabPage1.Controls.Add(Me.PAN_FS_DriveAtRest)
        Me.TabPage1.Controls.Add(Me.CHK_FS_DriveAtRest)
        Me.TabPage1.Controls.Add(Me.PAN_FS_DriveActiv)
        Me.TabPage1.Controls.Add(Me.CHK_UseCustomFS_DriveActive)
        Me.TabPage1.Controls.Add(Me.CHK_AllowFSgeoUSER)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.CBX_FEMmode)
        Me.TabPage1.Controls.Add(Me.CHK_IsService)
        Me.TabPage1.Controls.Add(Me.CHK_UseGlobalMultLEM)
        Me.TabPage1.Controls.Add(Me.CHK_UseGlobalMultNL)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.TXT_F_HYDgDSTAB)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.TXT_F_HYDgSTAB)
        Me.TabPage1.Controls.Add(Me.PAN_WALL_FSSTR)
        Me.TabPage1.Controls.Add(Me.CHK_UseWallFS)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.TXT_F_WaterRES)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.TXT_F_WaterDR)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.TXT_F_RES)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.TXT_F_gDstab)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.TXT_F_gStab)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.TXT_FanchP)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.TXT_FanchT)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.TXT_F_EQ)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.TXT_F_LP)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.TXT_F_LV)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.TXT_F_Su)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.TXT_F_C)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.TXT_F_Fr)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(792, 544)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "2. General Factors"
        '
        'CHK_HasAccidentalEC7
        '
        Me.CHK_HasAccidentalEC7.Location = New System.Drawing.Point(7, 150)
        Me.CHK_HasAccidentalEC7.Name = "CHK_HasAccidentalEC7"
        Me.CHK_HasAccidentalEC7.Size = New System.Drawing.Size(220, 21)
        Me.CHK_HasAccidentalEC7.TabIndex = 59
        Me.CHK_HasAccidentalEC7.Text = "Has accidental factors (EC7 only) FS.acc"
        Me.CHK_HasAccidentalEC7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CHK_HasAccidentalEC7.UseVisualStyleBackColor = True
        '
        'PAN_ACCIDENTALEC7
        '
        Me.PAN_ACCIDENTALEC7.Controls.Add(Me.TXT_FSACCIDENTAL_EC7_Favor)
        Me.PAN_ACCIDENTALEC7.Controls.Add(Me.TXT_FSACCIDENTAL_EC7)
        Me.PAN_ACCIDENTALEC7.Location = New System.Drawing.Point(232, 149)
        Me.PAN_ACCIDENTALEC7.Name = "PAN_ACCIDENTALEC7"
        Me.PAN_ACCIDENTALEC7.Size = New System.Drawing.Size(140, 23)
        Me.PAN_ACCIDENTALEC7.TabIndex = 58
        Me.PAN_ACCIDENTALEC7.Visible = False
        '
        'TXT_FSACCIDENTAL_EC7_Favor
        '
        Me.TXT_FSACCIDENTAL_EC7_Favor.Location = New System.Drawing.Point(65, 1)
        Me.TXT_FSACCIDENTAL_EC7_Favor.Name = "TXT_FSACCIDENTAL_EC7_Favor"
        Me.TXT_FSACCIDENTAL_EC7_Favor.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FSACCIDENTAL_EC7_Favor.TabIndex = 57
        '
        'TXT_FSACCIDENTAL_EC7
        '
        Me.TXT_FSACCIDENTAL_EC7.Location = New System.Drawing.Point(1, 1)
        Me.TXT_FSACCIDENTAL_EC7.Name = "TXT_FSACCIDENTAL_EC7"
        Me.TXT_FSACCIDENTAL_EC7.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FSACCIDENTAL_EC7.TabIndex = 56
        '
        'PAN_FS_EffectActionsLEM
        '
        Me.PAN_FS_EffectActionsLEM.Controls.Add(Me.TXT_FS_EffectActionsLEM)
        Me.PAN_FS_EffectActionsLEM.Location = New System.Drawing.Point(670, 49)
        Me.PAN_FS_EffectActionsLEM.Name = "PAN_FS_EffectActionsLEM"
        Me.PAN_FS_EffectActionsLEM.Size = New System.Drawing.Size(97, 21)
        Me.PAN_FS_EffectActionsLEM.TabIndex = 57
        Me.PAN_FS_EffectActionsLEM.Visible = False
        '
        'TXT_FS_EffectActionsLEM
        '
        Me.TXT_FS_EffectActionsLEM.Location = New System.Drawing.Point(18, 1)
        Me.TXT_FS_EffectActionsLEM.Name = "TXT_FS_EffectActionsLEM"
        Me.TXT_FS_EffectActionsLEM.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_EffectActionsLEM.TabIndex = 3
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(299, 61)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(54, 13)
        Me.Label67.TabIndex = 56
        Me.Label67.Text = "Favorable"
        '
        'TXT_F_LPfavor
        '
        Me.TXT_F_LPfavor.Location = New System.Drawing.Point(297, 100)
        Me.TXT_F_LPfavor.Name = "TXT_F_LPfavor"
        Me.TXT_F_LPfavor.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_LPfavor.TabIndex = 55
        '
        'TXT_F_LVfavor
        '
        Me.TXT_F_LVfavor.Location = New System.Drawing.Point(297, 76)
        Me.TXT_F_LVfavor.Name = "TXT_F_LVfavor"
        Me.TXT_F_LVfavor.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_LVfavor.TabIndex = 54
        '
        'CHK_DivideRatEnd
        '
        Me.CHK_DivideRatEnd.Location = New System.Drawing.Point(6, 396)
        Me.CHK_DivideRatEnd.Name = "CHK_DivideRatEnd"
        Me.CHK_DivideRatEnd.Size = New System.Drawing.Size(309, 20)
        Me.CHK_DivideRatEnd.TabIndex = 53
        Me.CHK_DivideRatEnd.Text = "Divide resisting soil pressures at end for safety calculations"
        Me.CHK_DivideRatEnd.UseVisualStyleBackColor = True
        '
        'CHK_UseActiveFactorBelowExcavation
        '
        Me.CHK_UseActiveFactorBelowExcavation.AutoSize = True
        Me.CHK_UseActiveFactorBelowExcavation.Location = New System.Drawing.Point(3, 521)
        Me.CHK_UseActiveFactorBelowExcavation.Name = "CHK_UseActiveFactorBelowExcavation"
        Me.CHK_UseActiveFactorBelowExcavation.Size = New System.Drawing.Size(193, 17)
        Me.CHK_UseActiveFactorBelowExcavation.TabIndex = 52
        Me.CHK_UseActiveFactorBelowExcavation.Text = "Use active factor below excavation"
        Me.CHK_UseActiveFactorBelowExcavation.UseVisualStyleBackColor = True
        '
        'PAN_FS_REQUIRE
        '
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel14)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel13)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel12)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel11)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel10)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel9)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel8)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel7)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel5)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel4)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel3)
        Me.PAN_FS_REQUIRE.Controls.Add(Me.Panel1)
        Me.PAN_FS_REQUIRE.Location = New System.Drawing.Point(378, 279)
        Me.PAN_FS_REQUIRE.Name = "PAN_FS_REQUIRE"
        Me.PAN_FS_REQUIRE.Size = New System.Drawing.Size(401, 263)
        Me.PAN_FS_REQUIRE.TabIndex = 51
        Me.PAN_FS_REQUIRE.Visible = False
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.CHK_FS_HYD)
        Me.Panel14.Controls.Add(Me.PAN_FS_HYD)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 233)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(401, 21)
        Me.Panel14.TabIndex = 11
        '
        'CHK_FS_HYD
        '
        Me.CHK_FS_HYD.AutoSize = True
        Me.CHK_FS_HYD.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_HYD.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_HYD.Name = "CHK_FS_HYD"
        Me.CHK_FS_HYD.Size = New System.Drawing.Size(153, 21)
        Me.CHK_FS_HYD.TabIndex = 1
        Me.CHK_FS_HYD.Text = "FS Hydraulic Heave (HYD)"
        Me.CHK_FS_HYD.UseVisualStyleBackColor = True
        '
        'PAN_FS_HYD
        '
        Me.PAN_FS_HYD.Controls.Add(Me.Label50)
        Me.PAN_FS_HYD.Controls.Add(Me.TXT_FS_HYD)
        Me.PAN_FS_HYD.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_HYD.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_HYD.Name = "PAN_FS_HYD"
        Me.PAN_FS_HYD.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_HYD.TabIndex = 0
        Me.PAN_FS_HYD.Visible = False
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(3, 2)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(120, 15)
        Me.Label50.TabIndex = 4
        Me.Label50.Text = "FS.HYD"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_HYD
        '
        Me.TXT_FS_HYD.Location = New System.Drawing.Point(126, 0)
        Me.TXT_FS_HYD.Name = "TXT_FS_HYD"
        Me.TXT_FS_HYD.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_HYD.TabIndex = 3
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.CHK_FS_Basal_Circular)
        Me.Panel13.Controls.Add(Me.PAN_FS_Basal_Circular)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Location = New System.Drawing.Point(0, 212)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(401, 21)
        Me.Panel13.TabIndex = 10
        '
        'CHK_FS_Basal_Circular
        '
        Me.CHK_FS_Basal_Circular.AutoSize = True
        Me.CHK_FS_Basal_Circular.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_Basal_Circular.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_Basal_Circular.Name = "CHK_FS_Basal_Circular"
        Me.CHK_FS_Basal_Circular.Size = New System.Drawing.Size(145, 21)
        Me.CHK_FS_Basal_Circular.TabIndex = 1
        Me.CHK_FS_Basal_Circular.Text = "FS Basal Stability Circular"
        Me.CHK_FS_Basal_Circular.UseVisualStyleBackColor = True
        '
        'PAN_FS_Basal_Circular
        '
        Me.PAN_FS_Basal_Circular.Controls.Add(Me.Label49)
        Me.PAN_FS_Basal_Circular.Controls.Add(Me.TXT_FS_Basal_Circular)
        Me.PAN_FS_Basal_Circular.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_Basal_Circular.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_Basal_Circular.Name = "PAN_FS_Basal_Circular"
        Me.PAN_FS_Basal_Circular.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_Basal_Circular.TabIndex = 0
        Me.PAN_FS_Basal_Circular.Visible = False
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(3, 2)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(120, 15)
        Me.Label49.TabIndex = 4
        Me.Label49.Text = "FS.Basal.Circular"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_Basal_Circular
        '
        Me.TXT_FS_Basal_Circular.Location = New System.Drawing.Point(126, 0)
        Me.TXT_FS_Basal_Circular.Name = "TXT_FS_Basal_Circular"
        Me.TXT_FS_Basal_Circular.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_Basal_Circular.TabIndex = 3
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.CHK_FS_Basal_PrandtlCN)
        Me.Panel12.Controls.Add(Me.PAN_FS_Basal_PrandtlCN)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(0, 191)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(401, 21)
        Me.Panel12.TabIndex = 9
        '
        'CHK_FS_Basal_PrandtlCN
        '
        Me.CHK_FS_Basal_PrandtlCN.AutoSize = True
        Me.CHK_FS_Basal_PrandtlCN.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_Basal_PrandtlCN.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_Basal_PrandtlCN.Name = "CHK_FS_Basal_PrandtlCN"
        Me.CHK_FS_Basal_PrandtlCN.Size = New System.Drawing.Size(161, 21)
        Me.CHK_FS_Basal_PrandtlCN.TabIndex = 1
        Me.CHK_FS_Basal_PrandtlCN.Text = "FS Basal Stability Prandtl.CN"
        Me.CHK_FS_Basal_PrandtlCN.UseVisualStyleBackColor = True
        '
        'PAN_FS_Basal_PrandtlCN
        '
        Me.PAN_FS_Basal_PrandtlCN.Controls.Add(Me.Label48)
        Me.PAN_FS_Basal_PrandtlCN.Controls.Add(Me.TXT_FS_Basal_PrandtlCN)
        Me.PAN_FS_Basal_PrandtlCN.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_Basal_PrandtlCN.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_Basal_PrandtlCN.Name = "PAN_FS_Basal_PrandtlCN"
        Me.PAN_FS_Basal_PrandtlCN.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_Basal_PrandtlCN.TabIndex = 0
        Me.PAN_FS_Basal_PrandtlCN.Visible = False
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(3, 2)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(120, 15)
        Me.Label48.TabIndex = 4
        Me.Label48.Text = "FS.Basal.Prandtl.CN"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_Basal_PrandtlCN
        '
        Me.TXT_FS_Basal_PrandtlCN.Location = New System.Drawing.Point(126, 1)
        Me.TXT_FS_Basal_PrandtlCN.Name = "TXT_FS_Basal_PrandtlCN"
        Me.TXT_FS_Basal_PrandtlCN.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_Basal_PrandtlCN.TabIndex = 3
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.CHK_FS_Basal_Prandtl)
        Me.Panel11.Controls.Add(Me.PAN_FS_Basal_Prandtl)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(0, 170)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(401, 21)
        Me.Panel11.TabIndex = 8
        '
        'CHK_FS_Basal_Prandtl
        '
        Me.CHK_FS_Basal_Prandtl.AutoSize = True
        Me.CHK_FS_Basal_Prandtl.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_Basal_Prandtl.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_Basal_Prandtl.Name = "CHK_FS_Basal_Prandtl"
        Me.CHK_FS_Basal_Prandtl.Size = New System.Drawing.Size(143, 21)
        Me.CHK_FS_Basal_Prandtl.TabIndex = 1
        Me.CHK_FS_Basal_Prandtl.Text = "FS Basal Stability Prandtl"
        Me.CHK_FS_Basal_Prandtl.UseVisualStyleBackColor = True
        '
        'PAN_FS_Basal_Prandtl
        '
        Me.PAN_FS_Basal_Prandtl.Controls.Add(Me.Label47)
        Me.PAN_FS_Basal_Prandtl.Controls.Add(Me.TXT_FS_Basal_Prandtl)
        Me.PAN_FS_Basal_Prandtl.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_Basal_Prandtl.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_Basal_Prandtl.Name = "PAN_FS_Basal_Prandtl"
        Me.PAN_FS_Basal_Prandtl.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_Basal_Prandtl.TabIndex = 0
        Me.PAN_FS_Basal_Prandtl.Visible = False
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(3, 2)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(120, 15)
        Me.Label47.TabIndex = 4
        Me.Label47.Text = "FS.Basal.Prandtl"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_Basal_Prandtl
        '
        Me.TXT_FS_Basal_Prandtl.Location = New System.Drawing.Point(126, 1)
        Me.TXT_FS_Basal_Prandtl.Name = "TXT_FS_Basal_Prandtl"
        Me.TXT_FS_Basal_Prandtl.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_Basal_Prandtl.TabIndex = 3
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.CHK_FS_Basal)
        Me.Panel10.Controls.Add(Me.PAN_FS_Basal)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(0, 149)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(401, 21)
        Me.Panel10.TabIndex = 7
        '
        'CHK_FS_Basal
        '
        Me.CHK_FS_Basal.AutoSize = True
        Me.CHK_FS_Basal.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_Basal.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_Basal.Name = "CHK_FS_Basal"
        Me.CHK_FS_Basal.Size = New System.Drawing.Size(107, 21)
        Me.CHK_FS_Basal.TabIndex = 1
        Me.CHK_FS_Basal.Text = "FS Basal Stability"
        Me.CHK_FS_Basal.UseVisualStyleBackColor = True
        '
        'PAN_FS_Basal
        '
        Me.PAN_FS_Basal.Controls.Add(Me.Label46)
        Me.PAN_FS_Basal.Controls.Add(Me.TXT_FS_Basal)
        Me.PAN_FS_Basal.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_Basal.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_Basal.Name = "PAN_FS_Basal"
        Me.PAN_FS_Basal.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_Basal.TabIndex = 0
        Me.PAN_FS_Basal.Visible = False
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(3, 2)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(120, 15)
        Me.Label46.TabIndex = 4
        Me.Label46.Text = "FS.Basal"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_Basal
        '
        Me.TXT_FS_Basal.Location = New System.Drawing.Point(126, 1)
        Me.TXT_FS_Basal.Name = "TXT_FS_Basal"
        Me.TXT_FS_Basal.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_Basal.TabIndex = 3
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.CHK_FS_toe_Circular)
        Me.Panel9.Controls.Add(Me.PAN_FS_toe_Circular)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 128)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(401, 21)
        Me.Panel9.TabIndex = 6
        '
        'CHK_FS_toe_Circular
        '
        Me.CHK_FS_toe_Circular.AutoSize = True
        Me.CHK_FS_toe_Circular.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_toe_Circular.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_toe_Circular.Name = "CHK_FS_toe_Circular"
        Me.CHK_FS_toe_Circular.Size = New System.Drawing.Size(115, 21)
        Me.CHK_FS_toe_Circular.TabIndex = 1
        Me.CHK_FS_toe_Circular.Text = "FS wall toe circular"
        Me.CHK_FS_toe_Circular.UseVisualStyleBackColor = True
        '
        'PAN_FS_toe_Circular
        '
        Me.PAN_FS_toe_Circular.Controls.Add(Me.Label45)
        Me.PAN_FS_toe_Circular.Controls.Add(Me.TXT_FS_toe_Circular)
        Me.PAN_FS_toe_Circular.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_toe_Circular.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_toe_Circular.Name = "PAN_FS_toe_Circular"
        Me.PAN_FS_toe_Circular.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_toe_Circular.TabIndex = 0
        Me.PAN_FS_toe_Circular.Visible = False
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(3, 2)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(120, 15)
        Me.Label45.TabIndex = 4
        Me.Label45.Text = "FS.Wall.Toe.Circular"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_toe_Circular
        '
        Me.TXT_FS_toe_Circular.Location = New System.Drawing.Point(126, 1)
        Me.TXT_FS_toe_Circular.Name = "TXT_FS_toe_Circular"
        Me.TXT_FS_toe_Circular.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_toe_Circular.TabIndex = 3
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.CHK_FS_toe_Cantilever_L)
        Me.Panel8.Controls.Add(Me.PAN_FS_toe_Cantilever_L)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 106)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(401, 22)
        Me.Panel8.TabIndex = 5
        '
        'CHK_FS_toe_Cantilever_L
        '
        Me.CHK_FS_toe_Cantilever_L.AutoSize = True
        Me.CHK_FS_toe_Cantilever_L.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_toe_Cantilever_L.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_toe_Cantilever_L.Name = "CHK_FS_toe_Cantilever_L"
        Me.CHK_FS_toe_Cantilever_L.Size = New System.Drawing.Size(159, 22)
        Me.CHK_FS_toe_Cantilever_L.TabIndex = 1
        Me.CHK_FS_toe_Cantilever_L.Text = "FS wall toe cantilever length"
        Me.CHK_FS_toe_Cantilever_L.UseVisualStyleBackColor = True
        '
        'PAN_FS_toe_Cantilever_L
        '
        Me.PAN_FS_toe_Cantilever_L.Controls.Add(Me.Label44)
        Me.PAN_FS_toe_Cantilever_L.Controls.Add(Me.TXT_FS_toe_Cantilever_L)
        Me.PAN_FS_toe_Cantilever_L.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_toe_Cantilever_L.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_toe_Cantilever_L.Name = "PAN_FS_toe_Cantilever_L"
        Me.PAN_FS_toe_Cantilever_L.Size = New System.Drawing.Size(218, 22)
        Me.PAN_FS_toe_Cantilever_L.TabIndex = 0
        Me.PAN_FS_toe_Cantilever_L.Visible = False
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(3, 2)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(120, 15)
        Me.Label44.TabIndex = 4
        Me.Label44.Text = "FS.Wall.Toe.Cant.L"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_toe_Cantilever_L
        '
        Me.TXT_FS_toe_Cantilever_L.Location = New System.Drawing.Point(126, 2)
        Me.TXT_FS_toe_Cantilever_L.Name = "TXT_FS_toe_Cantilever_L"
        Me.TXT_FS_toe_Cantilever_L.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_toe_Cantilever_L.TabIndex = 3
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.CHK_FS_toe_Cantilever)
        Me.Panel7.Controls.Add(Me.PAN_FS_toe_Cantilever)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 84)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(401, 22)
        Me.Panel7.TabIndex = 4
        '
        'CHK_FS_toe_Cantilever
        '
        Me.CHK_FS_toe_Cantilever.AutoSize = True
        Me.CHK_FS_toe_Cantilever.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_toe_Cantilever.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_toe_Cantilever.Name = "CHK_FS_toe_Cantilever"
        Me.CHK_FS_toe_Cantilever.Size = New System.Drawing.Size(127, 22)
        Me.CHK_FS_toe_Cantilever.TabIndex = 1
        Me.CHK_FS_toe_Cantilever.Text = "FS wall toe cantilever"
        Me.CHK_FS_toe_Cantilever.UseVisualStyleBackColor = True
        '
        'PAN_FS_toe_Cantilever
        '
        Me.PAN_FS_toe_Cantilever.Controls.Add(Me.Label43)
        Me.PAN_FS_toe_Cantilever.Controls.Add(Me.TXT_FS_toe_Cantilever)
        Me.PAN_FS_toe_Cantilever.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_toe_Cantilever.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_toe_Cantilever.Name = "PAN_FS_toe_Cantilever"
        Me.PAN_FS_toe_Cantilever.Size = New System.Drawing.Size(218, 22)
        Me.PAN_FS_toe_Cantilever.TabIndex = 0
        Me.PAN_FS_toe_Cantilever.Visible = False
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(3, 2)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(120, 15)
        Me.Label43.TabIndex = 4
        Me.Label43.Text = "FS.Wall.Toe.Cantilever"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_toe_Cantilever
        '
        Me.TXT_FS_toe_Cantilever.Location = New System.Drawing.Point(126, 2)
        Me.TXT_FS_toe_Cantilever.Name = "TXT_FS_toe_Cantilever"
        Me.TXT_FS_toe_Cantilever.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_toe_Cantilever.TabIndex = 3
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.CHK_FS_toe_Passive)
        Me.Panel5.Controls.Add(Me.PAN_FS_toe_Passive)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 63)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(401, 21)
        Me.Panel5.TabIndex = 3
        '
        'CHK_FS_toe_Passive
        '
        Me.CHK_FS_toe_Passive.AutoSize = True
        Me.CHK_FS_toe_Passive.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_toe_Passive.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_toe_Passive.Name = "CHK_FS_toe_Passive"
        Me.CHK_FS_toe_Passive.Size = New System.Drawing.Size(164, 21)
        Me.CHK_FS_toe_Passive.TabIndex = 1
        Me.CHK_FS_toe_Passive.Text = "FS wall toe based on passive"
        Me.CHK_FS_toe_Passive.UseVisualStyleBackColor = True
        '
        'PAN_FS_toe_Passive
        '
        Me.PAN_FS_toe_Passive.Controls.Add(Me.Label42)
        Me.PAN_FS_toe_Passive.Controls.Add(Me.TXT_FS_toe_Passive)
        Me.PAN_FS_toe_Passive.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_toe_Passive.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_toe_Passive.Name = "PAN_FS_toe_Passive"
        Me.PAN_FS_toe_Passive.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_toe_Passive.TabIndex = 0
        Me.PAN_FS_toe_Passive.Visible = False
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(3, 2)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(120, 15)
        Me.Label42.TabIndex = 4
        Me.Label42.Text = "FS.Wall.Toe.Passive"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_toe_Passive
        '
        Me.TXT_FS_toe_Passive.Location = New System.Drawing.Point(126, 1)
        Me.TXT_FS_toe_Passive.Name = "TXT_FS_toe_Passive"
        Me.TXT_FS_toe_Passive.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_toe_Passive.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.CHK_FS_Toe_Rotation)
        Me.Panel4.Controls.Add(Me.PAN_FS_Toe_Rotation)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 42)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(401, 21)
        Me.Panel4.TabIndex = 2
        '
        'CHK_FS_Toe_Rotation
        '
        Me.CHK_FS_Toe_Rotation.AutoSize = True
        Me.CHK_FS_Toe_Rotation.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_Toe_Rotation.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_Toe_Rotation.Name = "CHK_FS_Toe_Rotation"
        Me.CHK_FS_Toe_Rotation.Size = New System.Drawing.Size(163, 21)
        Me.CHK_FS_Toe_Rotation.TabIndex = 1
        Me.CHK_FS_Toe_Rotation.Text = "FS wall toe based on rotation"
        Me.CHK_FS_Toe_Rotation.UseVisualStyleBackColor = True
        '
        'PAN_FS_Toe_Rotation
        '
        Me.PAN_FS_Toe_Rotation.Controls.Add(Me.Label41)
        Me.PAN_FS_Toe_Rotation.Controls.Add(Me.TXT_FS_toe_Rotation)
        Me.PAN_FS_Toe_Rotation.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_Toe_Rotation.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_Toe_Rotation.Name = "PAN_FS_Toe_Rotation"
        Me.PAN_FS_Toe_Rotation.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_Toe_Rotation.TabIndex = 0
        Me.PAN_FS_Toe_Rotation.Visible = False
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(3, 2)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(120, 15)
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "FS.Wall.Toe.Rotation"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_toe_Rotation
        '
        Me.TXT_FS_toe_Rotation.Location = New System.Drawing.Point(126, 1)
        Me.TXT_FS_toe_Rotation.Name = "TXT_FS_toe_Rotation"
        Me.TXT_FS_toe_Rotation.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_toe_Rotation.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CHK_FS_Toe_Length)
        Me.Panel3.Controls.Add(Me.PAN_TOE_FS_Length)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 21)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(401, 21)
        Me.Panel3.TabIndex = 1
        '
        'CHK_FS_Toe_Length
        '
        Me.CHK_FS_Toe_Length.AutoSize = True
        Me.CHK_FS_Toe_Length.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_Toe_Length.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_Toe_Length.Name = "CHK_FS_Toe_Length"
        Me.CHK_FS_Toe_Length.Size = New System.Drawing.Size(157, 21)
        Me.CHK_FS_Toe_Length.TabIndex = 1
        Me.CHK_FS_Toe_Length.Text = "FS wall toe based on length"
        Me.CHK_FS_Toe_Length.UseVisualStyleBackColor = True
        '
        'PAN_TOE_FS_Length
        '
        Me.PAN_TOE_FS_Length.Controls.Add(Me.Label40)
        Me.PAN_TOE_FS_Length.Controls.Add(Me.TXT_FS_toe_Length)
        Me.PAN_TOE_FS_Length.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_TOE_FS_Length.Location = New System.Drawing.Point(183, 0)
        Me.PAN_TOE_FS_Length.Name = "PAN_TOE_FS_Length"
        Me.PAN_TOE_FS_Length.Size = New System.Drawing.Size(218, 21)
        Me.PAN_TOE_FS_Length.TabIndex = 0
        Me.PAN_TOE_FS_Length.Visible = False
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(3, 2)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(120, 15)
        Me.Label40.TabIndex = 4
        Me.Label40.Text = "FS.Wall.Toe.Length"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_toe_Length
        '
        Me.TXT_FS_toe_Length.Location = New System.Drawing.Point(126, 1)
        Me.TXT_FS_toe_Length.Name = "TXT_FS_toe_Length"
        Me.TXT_FS_toe_Length.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_toe_Length.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_FS_Toe)
        Me.Panel1.Controls.Add(Me.PAN_FS_TOE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(401, 21)
        Me.Panel1.TabIndex = 0
        '
        'CHK_FS_Toe
        '
        Me.CHK_FS_Toe.AutoSize = True
        Me.CHK_FS_Toe.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FS_Toe.Location = New System.Drawing.Point(0, 0)
        Me.CHK_FS_Toe.Name = "CHK_FS_Toe"
        Me.CHK_FS_Toe.Size = New System.Drawing.Size(118, 21)
        Me.CHK_FS_Toe.TabIndex = 1
        Me.CHK_FS_Toe.Text = "FS wall toe (overall)"
        Me.CHK_FS_Toe.UseVisualStyleBackColor = True
        '
        'PAN_FS_TOE
        '
        Me.PAN_FS_TOE.Controls.Add(Me.Label39)
        Me.PAN_FS_TOE.Controls.Add(Me.TXT_FS_TOE)
        Me.PAN_FS_TOE.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_FS_TOE.Location = New System.Drawing.Point(183, 0)
        Me.PAN_FS_TOE.Name = "PAN_FS_TOE"
        Me.PAN_FS_TOE.Size = New System.Drawing.Size(218, 21)
        Me.PAN_FS_TOE.TabIndex = 0
        Me.PAN_FS_TOE.Visible = False
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(3, 2)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(120, 15)
        Me.Label39.TabIndex = 4
        Me.Label39.Text = "FS.Wall.Toe"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_TOE
        '
        Me.TXT_FS_TOE.Location = New System.Drawing.Point(126, 1)
        Me.TXT_FS_TOE.Name = "TXT_FS_TOE"
        Me.TXT_FS_TOE.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_TOE.TabIndex = 3
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(6, 348)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(222, 27)
        Me.Label38.TabIndex = 50
        Me.Label38.Text = "Factor on driving earth pressures F.drive.earth"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_DriveEarth
        '
        Me.TXT_F_DriveEarth.Location = New System.Drawing.Point(233, 350)
        Me.TXT_F_DriveEarth.Name = "TXT_F_DriveEarth"
        Me.TXT_F_DriveEarth.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_DriveEarth.TabIndex = 49
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(378, 92)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(390, 34)
        Me.Label37.TabIndex = 48
        Me.Label37.Text = "The global approach standardizes loads by F.DriveEarth, performs the equivalent a" &
    "nalysis and multiplies results by the same factor at the end."
        '
        'CHK_HasFSrecommendations
        '
        Me.CHK_HasFSrecommendations.Location = New System.Drawing.Point(378, 250)
        Me.CHK_HasFSrecommendations.Name = "CHK_HasFSrecommendations"
        Me.CHK_HasFSrecommendations.Size = New System.Drawing.Size(390, 32)
        Me.CHK_HasFSrecommendations.TabIndex = 47
        Me.CHK_HasFSrecommendations.Text = "Specify wall embedment, hydraulic heave, and basal FS safety factor requirements"
        Me.CHK_HasFSrecommendations.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(-31, 231)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(260, 15)
        Me.Label20.TabIndex = 46
        Me.Label20.Text = "Factor on tieback bond resistance F.Qskin"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_Qskin
        '
        Me.TXT_F_Qskin.Location = New System.Drawing.Point(233, 229)
        Me.TXT_F_Qskin.Name = "TXT_F_Qskin"
        Me.TXT_F_Qskin.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_Qskin.TabIndex = 45
        '
        'CHK_DoNotUseNetWaterMethod
        '
        Me.CHK_DoNotUseNetWaterMethod.AutoSize = True
        Me.CHK_DoNotUseNetWaterMethod.Location = New System.Drawing.Point(378, 234)
        Me.CHK_DoNotUseNetWaterMethod.Name = "CHK_DoNotUseNetWaterMethod"
        Me.CHK_DoNotUseNetWaterMethod.Size = New System.Drawing.Size(294, 17)
        Me.CHK_DoNotUseNetWaterMethod.TabIndex = 44
        Me.CHK_DoNotUseNetWaterMethod.Text = "Don't use net water pressure method for water pressures."
        Me.CHK_DoNotUseNetWaterMethod.UseVisualStyleBackColor = True
        '
        'PAN_FS_DriveAtRest
        '
        Me.PAN_FS_DriveAtRest.Controls.Add(Me.Label19)
        Me.PAN_FS_DriveAtRest.Controls.Add(Me.TXT_FS_DriveAtRest)
        Me.PAN_FS_DriveAtRest.Location = New System.Drawing.Point(383, 208)
        Me.PAN_FS_DriveAtRest.Name = "PAN_FS_DriveAtRest"
        Me.PAN_FS_DriveAtRest.Size = New System.Drawing.Size(385, 24)
        Me.PAN_FS_DriveAtRest.TabIndex = 43
        Me.PAN_FS_DriveAtRest.Visible = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 5)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(283, 15)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Factor on atrest earth pressures FS.DR.Ko"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_DriveAtRest
        '
        Me.TXT_FS_DriveAtRest.Location = New System.Drawing.Point(304, 3)
        Me.TXT_FS_DriveAtRest.Name = "TXT_FS_DriveAtRest"
        Me.TXT_FS_DriveAtRest.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_DriveAtRest.TabIndex = 2
        '
        'CHK_FS_DriveAtRest
        '
        Me.CHK_FS_DriveAtRest.AutoSize = True
        Me.CHK_FS_DriveAtRest.Location = New System.Drawing.Point(378, 191)
        Me.CHK_FS_DriveAtRest.Name = "CHK_FS_DriveAtRest"
        Me.CHK_FS_DriveAtRest.Size = New System.Drawing.Size(301, 17)
        Me.CHK_FS_DriveAtRest.TabIndex = 42
        Me.CHK_FS_DriveAtRest.Text = "Define different load factor for atrest lateral earth pressures"
        Me.CHK_FS_DriveAtRest.UseVisualStyleBackColor = True
        '
        'PAN_FS_DriveActiv
        '
        Me.PAN_FS_DriveActiv.Controls.Add(Me.Label18)
        Me.PAN_FS_DriveActiv.Controls.Add(Me.TXT_FS_DriveActiv)
        Me.PAN_FS_DriveActiv.Location = New System.Drawing.Point(383, 165)
        Me.PAN_FS_DriveActiv.Name = "PAN_FS_DriveActiv"
        Me.PAN_FS_DriveActiv.Size = New System.Drawing.Size(385, 24)
        Me.PAN_FS_DriveActiv.TabIndex = 41
        Me.PAN_FS_DriveActiv.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 5)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(283, 15)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Factor on active earth pressures FS.DR.Ka"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_DriveActiv
        '
        Me.TXT_FS_DriveActiv.Location = New System.Drawing.Point(304, 3)
        Me.TXT_FS_DriveActiv.Name = "TXT_FS_DriveActiv"
        Me.TXT_FS_DriveActiv.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_DriveActiv.TabIndex = 2
        '
        'CHK_UseCustomFS_DriveActive
        '
        Me.CHK_UseCustomFS_DriveActive.AutoSize = True
        Me.CHK_UseCustomFS_DriveActive.Location = New System.Drawing.Point(378, 147)
        Me.CHK_UseCustomFS_DriveActive.Name = "CHK_UseCustomFS_DriveActive"
        Me.CHK_UseCustomFS_DriveActive.Size = New System.Drawing.Size(304, 17)
        Me.CHK_UseCustomFS_DriveActive.TabIndex = 40
        Me.CHK_UseCustomFS_DriveActive.Text = "Define different load factor for active lateral earth pressures"
        Me.CHK_UseCustomFS_DriveActive.UseVisualStyleBackColor = True
        '
        'CHK_AllowFSgeoUSER
        '
        Me.CHK_AllowFSgeoUSER.AutoSize = True
        Me.CHK_AllowFSgeoUSER.Location = New System.Drawing.Point(378, 125)
        Me.CHK_AllowFSgeoUSER.Name = "CHK_AllowFSgeoUSER"
        Me.CHK_AllowFSgeoUSER.Size = New System.Drawing.Size(337, 17)
        Me.CHK_AllowFSgeoUSER.TabIndex = 39
        Me.CHK_AllowFSgeoUSER.Text = "Include FS.geo from general design code in overall FS for anchors"
        Me.CHK_AllowFSgeoUSER.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(375, 68)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(124, 21)
        Me.Label17.TabIndex = 38
        Me.Label17.Text = "Finite Element Method"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FEMmode
        '
        Me.CBX_FEMmode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FEMmode.FormattingEnabled = True
        Me.CBX_FEMmode.Items.AddRange(New Object() {"Use same settings as in non-linear analysis", "Use global multiplier in FEM"})
        Me.CBX_FEMmode.Location = New System.Drawing.Point(505, 69)
        Me.CBX_FEMmode.Name = "CBX_FEMmode"
        Me.CBX_FEMmode.Size = New System.Drawing.Size(243, 21)
        Me.CBX_FEMmode.TabIndex = 37
        '
        'CHK_IsService
        '
        Me.CHK_IsService.AutoSize = True
        Me.CHK_IsService.Location = New System.Drawing.Point(378, 8)
        Me.CHK_IsService.Name = "CHK_IsService"
        Me.CHK_IsService.Size = New System.Drawing.Size(272, 17)
        Me.CHK_IsService.TabIndex = 36
        Me.CHK_IsService.Text = "Service load combination (displacement checks etc)"
        Me.CHK_IsService.UseVisualStyleBackColor = True
        '
        'CHK_UseGlobalMultLEM
        '
        Me.CHK_UseGlobalMultLEM.Location = New System.Drawing.Point(378, 49)
        Me.CHK_UseGlobalMultLEM.Name = "CHK_UseGlobalMultLEM"
        Me.CHK_UseGlobalMultLEM.Size = New System.Drawing.Size(282, 17)
        Me.CHK_UseGlobalMultLEM.TabIndex = 35
        Me.CHK_UseGlobalMultLEM.Text = "Use global multiplier approach in conventional analysis"
        Me.CHK_UseGlobalMultLEM.UseVisualStyleBackColor = True
        '
        'CHK_UseGlobalMultNL
        '
        Me.CHK_UseGlobalMultNL.AutoSize = True
        Me.CHK_UseGlobalMultNL.Location = New System.Drawing.Point(378, 28)
        Me.CHK_UseGlobalMultNL.Name = "CHK_UseGlobalMultNL"
        Me.CHK_UseGlobalMultNL.Size = New System.Drawing.Size(267, 17)
        Me.CHK_UseGlobalMultNL.TabIndex = 34
        Me.CHK_UseGlobalMultNL.Text = "Use global multiplier approach in non-linear analysis"
        Me.CHK_UseGlobalMultNL.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 494)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(222, 30)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "Hydraulic check destabilizing factor F.HYD.gDStab"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_HYDgDSTAB
        '
        Me.TXT_F_HYDgDSTAB.Location = New System.Drawing.Point(233, 502)
        Me.TXT_F_HYDgDSTAB.Name = "TXT_F_HYDgDSTAB"
        Me.TXT_F_HYDgDSTAB.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_HYDgDSTAB.TabIndex = 32
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 464)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(222, 30)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "Hydraulic check stabilizing factor F.HYD.gStab"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_HYDgSTAB
        '
        Me.TXT_F_HYDgSTAB.Location = New System.Drawing.Point(233, 472)
        Me.TXT_F_HYDgSTAB.Name = "TXT_F_HYDgSTAB"
        Me.TXT_F_HYDgSTAB.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_HYDgSTAB.TabIndex = 30
        '
        'PAN_WALL_FSSTR
        '
        Me.PAN_WALL_FSSTR.Controls.Add(Me.Label9)
        Me.PAN_WALL_FSSTR.Controls.Add(Me.TXT_F_Wall)
        Me.PAN_WALL_FSSTR.Enabled = False
        Me.PAN_WALL_FSSTR.Location = New System.Drawing.Point(0, 266)
        Me.PAN_WALL_FSSTR.Name = "PAN_WALL_FSSTR"
        Me.PAN_WALL_FSSTR.Size = New System.Drawing.Size(299, 24)
        Me.PAN_WALL_FSSTR.TabIndex = 29
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(222, 15)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Factor on structural wall capacity F.Wall"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_Wall
        '
        Me.TXT_F_Wall.Location = New System.Drawing.Point(233, 2)
        Me.TXT_F_Wall.Name = "TXT_F_Wall"
        Me.TXT_F_Wall.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_Wall.TabIndex = 16
        '
        'CHK_UseWallFS
        '
        Me.CHK_UseWallFS.AutoSize = True
        Me.CHK_UseWallFS.Location = New System.Drawing.Point(7, 250)
        Me.CHK_UseWallFS.Name = "CHK_UseWallFS"
        Me.CHK_UseWallFS.Size = New System.Drawing.Size(286, 17)
        Me.CHK_UseWallFS.TabIndex = 28
        Me.CHK_UseWallFS.Text = "Speficy wall safety factor on ultimate structural capacity"
        Me.CHK_UseWallFS.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 445)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(222, 15)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Factor on water resisting force F.water.RES"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_WaterRES
        '
        Me.TXT_F_WaterRES.Location = New System.Drawing.Point(233, 443)
        Me.TXT_F_WaterRES.Name = "TXT_F_WaterRES"
        Me.TXT_F_WaterRES.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_WaterRES.TabIndex = 26
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 421)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(222, 15)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Factor on water driving force F.water.DR"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_WaterDR
        '
        Me.TXT_F_WaterDR.Location = New System.Drawing.Point(233, 419)
        Me.TXT_F_WaterDR.Name = "TXT_F_WaterDR"
        Me.TXT_F_WaterDR.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_WaterDR.TabIndex = 24
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 376)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(222, 15)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Factor on earth resistance (i.e. Kp) F.res"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_RES
        '
        Me.TXT_F_RES.Location = New System.Drawing.Point(233, 374)
        Me.TXT_F_RES.Name = "TXT_F_RES"
        Me.TXT_F_RES.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_RES.TabIndex = 22
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 320)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(222, 29)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Factor for destabilizing weight in uplift F.gDStab"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_gDstab
        '
        Me.TXT_F_gDstab.Location = New System.Drawing.Point(233, 325)
        Me.TXT_F_gDstab.Name = "TXT_F_gDstab"
        Me.TXT_F_gDstab.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_gDstab.TabIndex = 20
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 291)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(222, 29)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Factor for stabilizing weight in uplift F.gStab"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_gStab
        '
        Me.TXT_F_gStab.Location = New System.Drawing.Point(233, 296)
        Me.TXT_F_gStab.Name = "TXT_F_gStab"
        Me.TXT_F_gStab.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_gStab.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 197)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(222, 29)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Resistance factor on permanent anchors F.anch.P" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FanchP
        '
        Me.TXT_FanchP.Location = New System.Drawing.Point(233, 202)
        Me.TXT_FanchP.Name = "TXT_FanchP"
        Me.TXT_FanchP.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FanchP.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 172)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(222, 29)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Resistance factor on temporary anchors F.anch.T"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FanchT
        '
        Me.TXT_FanchT.Location = New System.Drawing.Point(233, 175)
        Me.TXT_FanchT.Name = "TXT_FanchT"
        Me.TXT_FanchT.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FanchT.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(222, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Factor on seismic F.EQ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_EQ
        '
        Me.TXT_F_EQ.Location = New System.Drawing.Point(233, 124)
        Me.TXT_F_EQ.Name = "TXT_F_EQ"
        Me.TXT_F_EQ.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_EQ.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(222, 15)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Factor on permanent surcharges F.LP"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_LP
        '
        Me.TXT_F_LP.Location = New System.Drawing.Point(233, 100)
        Me.TXT_F_LP.Name = "TXT_F_LP"
        Me.TXT_F_LP.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_LP.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(219, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Factor on variable surcharges F.LV"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_LV
        '
        Me.TXT_F_LV.Location = New System.Drawing.Point(233, 76)
        Me.TXT_F_LV.Name = "TXT_F_LV"
        Me.TXT_F_LV.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_LV.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(81, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Undrained shear strength Su"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_Su
        '
        Me.TXT_F_Su.Location = New System.Drawing.Point(233, 52)
        Me.TXT_F_Su.Name = "TXT_F_Su"
        Me.TXT_F_Su.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_Su.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(81, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Effective cohesion c'"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_C
        '
        Me.TXT_F_C.Location = New System.Drawing.Point(233, 29)
        Me.TXT_F_C.Name = "TXT_F_C"
        Me.TXT_F_C.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_C.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(81, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(147, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "tan(soil friction)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_Fr
        '
        Me.TXT_F_Fr.Location = New System.Drawing.Point(233, 6)
        Me.TXT_F_Fr.Name = "TXT_F_Fr"
        Me.TXT_F_Fr.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_Fr.TabIndex = 0
        '
        'TAB_SOILNAILS
        '
        Me.TAB_SOILNAILS.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TAB_SOILNAILS.Controls.Add(Me.Label69)
        Me.TAB_SOILNAILS.Controls.Add(Me.TXT_F_EksB)
        Me.TAB_SOILNAILS.Controls.Add(Me.Label68)
        Me.TAB_SOILNAILS.Controls.Add(Me.TXT_F_PL)
        Me.TAB_SOILNAILS.Controls.Add(Me.PAN_UseFS_STR_Nails)
        Me.TAB_SOILNAILS.Controls.Add(Me.CHK_UseFS_STR_Nails)
        Me.TAB_SOILNAILS.Controls.Add(Me.PAN_UseFS_STR_SoinNailFacing)
        Me.TAB_SOILNAILS.Controls.Add(Me.CHK_UseFS_STR_SoinNailFacing)
        Me.TAB_SOILNAILS.Controls.Add(Me.Label26)
        Me.TAB_SOILNAILS.Controls.Add(Me.TXT_F_QskinNailsTests)
        Me.TAB_SOILNAILS.Controls.Add(Me.Label25)
        Me.TAB_SOILNAILS.Controls.Add(Me.TXT_F_QskinNails)
        Me.TAB_SOILNAILS.Controls.Add(Me.Label24)
        Me.TAB_SOILNAILS.Controls.Add(Me.Label21)
        Me.TAB_SOILNAILS.Controls.Add(Me.TXT_FSuNailM)
        Me.TAB_SOILNAILS.Controls.Add(Me.Label22)
        Me.TAB_SOILNAILS.Controls.Add(Me.TXT_F_CnailM)
        Me.TAB_SOILNAILS.Controls.Add(Me.Label23)
        Me.TAB_SOILNAILS.Controls.Add(Me.TXT_FRNailM)
        Me.TAB_SOILNAILS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SOILNAILS.Name = "TAB_SOILNAILS"
        Me.TAB_SOILNAILS.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_SOILNAILS.Size = New System.Drawing.Size(792, 544)
        Me.TAB_SOILNAILS.TabIndex = 1
        Me.TAB_SOILNAILS.Text = "3. Soil Nails"
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(27, 228)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(204, 32)
        Me.Label69.TabIndex = 58
        Me.Label69.Text = "Factor on action on soil nails F.Eksb."
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_EksB
        '
        Me.TXT_F_EksB.Location = New System.Drawing.Point(236, 235)
        Me.TXT_F_EksB.Name = "TXT_F_EksB"
        Me.TXT_F_EksB.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_EksB.TabIndex = 57
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(27, 189)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(204, 32)
        Me.Label68.TabIndex = 56
        Me.Label68.Text = "Factor on pressure test limit F.PL.Nails"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_PL
        '
        Me.TXT_F_PL.Location = New System.Drawing.Point(236, 196)
        Me.TXT_F_PL.Name = "TXT_F_PL"
        Me.TXT_F_PL.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_PL.TabIndex = 55
        '
        'PAN_UseFS_STR_Nails
        '
        Me.PAN_UseFS_STR_Nails.Controls.Add(Me.Label58)
        Me.PAN_UseFS_STR_Nails.Controls.Add(Me.TXT_FS_STR_NAILS)
        Me.PAN_UseFS_STR_Nails.Location = New System.Drawing.Point(346, 116)
        Me.PAN_UseFS_STR_Nails.Name = "PAN_UseFS_STR_Nails"
        Me.PAN_UseFS_STR_Nails.Size = New System.Drawing.Size(449, 24)
        Me.PAN_UseFS_STR_Nails.TabIndex = 54
        Me.PAN_UseFS_STR_Nails.Visible = False
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(2, 3)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(349, 15)
        Me.Label58.TabIndex = 21
        Me.Label58.Text = "Factor for structural nail strength FS.STR.SoilNail"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_STR_NAILS
        '
        Me.TXT_FS_STR_NAILS.Location = New System.Drawing.Point(356, 1)
        Me.TXT_FS_STR_NAILS.Name = "TXT_FS_STR_NAILS"
        Me.TXT_FS_STR_NAILS.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_STR_NAILS.TabIndex = 20
        '
        'CHK_UseFS_STR_Nails
        '
        Me.CHK_UseFS_STR_Nails.AutoSize = True
        Me.CHK_UseFS_STR_Nails.Location = New System.Drawing.Point(343, 98)
        Me.CHK_UseFS_STR_Nails.Name = "CHK_UseFS_STR_Nails"
        Me.CHK_UseFS_STR_Nails.Size = New System.Drawing.Size(274, 17)
        Me.CHK_UseFS_STR_Nails.TabIndex = 53
        Me.CHK_UseFS_STR_Nails.Text = "Specify separate structural safety factors for soil nails"
        Me.CHK_UseFS_STR_Nails.UseVisualStyleBackColor = True
        '
        'PAN_UseFS_STR_SoinNailFacing
        '
        Me.PAN_UseFS_STR_SoinNailFacing.Controls.Add(Me.Label29)
        Me.PAN_UseFS_STR_SoinNailFacing.Controls.Add(Me.TXT_FS_STR_SoilNailFacingPermanent)
        Me.PAN_UseFS_STR_SoinNailFacing.Controls.Add(Me.Label28)
        Me.PAN_UseFS_STR_SoinNailFacing.Controls.Add(Me.TXT_FS_STR_SoilNailFacing)
        Me.PAN_UseFS_STR_SoinNailFacing.Location = New System.Drawing.Point(345, 30)
        Me.PAN_UseFS_STR_SoinNailFacing.Name = "PAN_UseFS_STR_SoinNailFacing"
        Me.PAN_UseFS_STR_SoinNailFacing.Size = New System.Drawing.Size(446, 62)
        Me.PAN_UseFS_STR_SoinNailFacing.TabIndex = 52
        Me.PAN_UseFS_STR_SoinNailFacing.Visible = False
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(3, 31)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(349, 15)
        Me.Label29.TabIndex = 21
        Me.Label29.Text = "Factor for permanent facings FS.STR.SoilNailFacing.Perm"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_STR_SoilNailFacingPermanent
        '
        Me.TXT_FS_STR_SoilNailFacingPermanent.Location = New System.Drawing.Point(357, 29)
        Me.TXT_FS_STR_SoilNailFacingPermanent.Name = "TXT_FS_STR_SoilNailFacingPermanent"
        Me.TXT_FS_STR_SoilNailFacingPermanent.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_STR_SoilNailFacingPermanent.TabIndex = 20
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(3, 5)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(349, 15)
        Me.Label28.TabIndex = 19
        Me.Label28.Text = "Factor for temporary facings FS.STR.SoilNailFacing"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_STR_SoilNailFacing
        '
        Me.TXT_FS_STR_SoilNailFacing.Location = New System.Drawing.Point(357, 3)
        Me.TXT_FS_STR_SoilNailFacing.Name = "TXT_FS_STR_SoilNailFacing"
        Me.TXT_FS_STR_SoilNailFacing.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_STR_SoilNailFacing.TabIndex = 18
        '
        'CHK_UseFS_STR_SoinNailFacing
        '
        Me.CHK_UseFS_STR_SoinNailFacing.AutoSize = True
        Me.CHK_UseFS_STR_SoinNailFacing.Location = New System.Drawing.Point(343, 9)
        Me.CHK_UseFS_STR_SoinNailFacing.Name = "CHK_UseFS_STR_SoinNailFacing"
        Me.CHK_UseFS_STR_SoinNailFacing.Size = New System.Drawing.Size(264, 17)
        Me.CHK_UseFS_STR_SoinNailFacing.TabIndex = 51
        Me.CHK_UseFS_STR_SoinNailFacing.Text = "Specify separate structural safety factors for facing"
        Me.CHK_UseFS_STR_SoinNailFacing.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(27, 146)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(204, 32)
        Me.Label26.TabIndex = 50
        Me.Label26.Text = "Factor on soil nail bond resistance from tests F.Qskin.Nails.Tests"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_QskinNailsTests
        '
        Me.TXT_F_QskinNailsTests.Location = New System.Drawing.Point(236, 153)
        Me.TXT_F_QskinNailsTests.Name = "TXT_F_QskinNailsTests"
        Me.TXT_F_QskinNailsTests.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_QskinNailsTests.TabIndex = 49
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(27, 109)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(204, 32)
        Me.Label25.TabIndex = 48
        Me.Label25.Text = "Factor on assumed soil nail bond resistance F.Qskin.Nails"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_QskinNails
        '
        Me.TXT_F_QskinNails.Location = New System.Drawing.Point(236, 116)
        Me.TXT_F_QskinNails.Name = "TXT_F_QskinNails"
        Me.TXT_F_QskinNails.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_QskinNails.TabIndex = 47
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(106, 4)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(180, 22)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "Factors on soil nail mass"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(84, 77)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(147, 15)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "Undrained shear strength Su"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FSuNailM
        '
        Me.TXT_FSuNailM.Location = New System.Drawing.Point(236, 75)
        Me.TXT_FSuNailM.Name = "TXT_FSuNailM"
        Me.TXT_FSuNailM.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FSuNailM.TabIndex = 10
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(84, 54)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(147, 15)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Effective cohesion c'"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_CnailM
        '
        Me.TXT_F_CnailM.Location = New System.Drawing.Point(236, 52)
        Me.TXT_F_CnailM.Name = "TXT_F_CnailM"
        Me.TXT_F_CnailM.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_CnailM.TabIndex = 8
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(84, 31)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(147, 15)
        Me.Label23.TabIndex = 7
        Me.Label23.Text = "tan(soil friction)"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FRNailM
        '
        Me.TXT_FRNailM.Location = New System.Drawing.Point(236, 29)
        Me.TXT_FRNailM.Name = "TXT_FRNailM"
        Me.TXT_FRNailM.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FRNailM.TabIndex = 6
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.CHK_UseInSlope)
        Me.TabPage3.Controls.Add(Me.PAN_FSslopeRequirements)
        Me.TabPage3.Controls.Add(Me.CHK_HasFSslopeRequirements)
        Me.TabPage3.Controls.Add(Me.PAN_SlopeFactorForTiebackShear)
        Me.TabPage3.Controls.Add(Me.CHK_IgnoreNormalTiebackAtWall)
        Me.TabPage3.Controls.Add(Me.CHK_UseSlopeFactorForTiebackShear)
        Me.TabPage3.Controls.Add(Me.CHK_UseOnlyInSlope)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.TXT_FS_Slope)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(792, 544)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "4. Slope Stability"
        '
        'CHK_UseInSlope
        '
        Me.CHK_UseInSlope.AutoSize = True
        Me.CHK_UseInSlope.Location = New System.Drawing.Point(4, 52)
        Me.CHK_UseInSlope.Name = "CHK_UseInSlope"
        Me.CHK_UseInSlope.Size = New System.Drawing.Size(244, 17)
        Me.CHK_UseInSlope.TabIndex = 57
        Me.CHK_UseInSlope.Text = "Use load combination in slope stability analysis"
        Me.CHK_UseInSlope.UseVisualStyleBackColor = True
        '
        'PAN_FSslopeRequirements
        '
        Me.PAN_FSslopeRequirements.Controls.Add(Me.Label36)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.TXT_FS_SlopeMinRequired_5ExtremeWater)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.Label35)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.TXT_FS_SlopeMinRequired_4ExtremeEQK)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.Label34)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.TXT_FS_SlopeMinRequired_3Permanent)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.Label33)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.TXT_FS_SlopeMinRequired_2Temporary)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.Label32)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.TXT_FS_SlopeMinRequired_1Excavate)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.Label31)
        Me.PAN_FSslopeRequirements.Controls.Add(Me.TXT_FS_SlopeMinRequired_0General)
        Me.PAN_FSslopeRequirements.Location = New System.Drawing.Point(5, 170)
        Me.PAN_FSslopeRequirements.Name = "PAN_FSslopeRequirements"
        Me.PAN_FSslopeRequirements.Size = New System.Drawing.Size(418, 277)
        Me.PAN_FSslopeRequirements.TabIndex = 56
        Me.PAN_FSslopeRequirements.Visible = False
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(14, 175)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(227, 31)
        Me.Label36.TabIndex = 17
        Me.Label36.Text = "Min. slope stability safety factor for flood conditions FS.slope.Extreme.Water"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SlopeMinRequired_5ExtremeWater
        '
        Me.TXT_FS_SlopeMinRequired_5ExtremeWater.Location = New System.Drawing.Point(246, 181)
        Me.TXT_FS_SlopeMinRequired_5ExtremeWater.Name = "TXT_FS_SlopeMinRequired_5ExtremeWater"
        Me.TXT_FS_SlopeMinRequired_5ExtremeWater.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SlopeMinRequired_5ExtremeWater.TabIndex = 16
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(14, 147)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(227, 31)
        Me.Label35.TabIndex = 15
        Me.Label35.Text = "Min. slope stability safety factor for seismic conditions FS.slope.Extreme.EQK"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SlopeMinRequired_4ExtremeEQK
        '
        Me.TXT_FS_SlopeMinRequired_4ExtremeEQK.Location = New System.Drawing.Point(246, 153)
        Me.TXT_FS_SlopeMinRequired_4ExtremeEQK.Name = "TXT_FS_SlopeMinRequired_4ExtremeEQK"
        Me.TXT_FS_SlopeMinRequired_4ExtremeEQK.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SlopeMinRequired_4ExtremeEQK.TabIndex = 14
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(14, 112)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(227, 31)
        Me.Label34.TabIndex = 13
        Me.Label34.Text = "Min. slope stability safety factor for permanent conditions FS.slope.Perm"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SlopeMinRequired_3Permanent
        '
        Me.TXT_FS_SlopeMinRequired_3Permanent.Location = New System.Drawing.Point(246, 118)
        Me.TXT_FS_SlopeMinRequired_3Permanent.Name = "TXT_FS_SlopeMinRequired_3Permanent"
        Me.TXT_FS_SlopeMinRequired_3Permanent.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SlopeMinRequired_3Permanent.TabIndex = 12
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(14, 77)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(227, 31)
        Me.Label33.TabIndex = 11
        Me.Label33.Text = "Min. slope stability safety factor for temporary conditions FS.slope.Temp"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SlopeMinRequired_2Temporary
        '
        Me.TXT_FS_SlopeMinRequired_2Temporary.Location = New System.Drawing.Point(246, 83)
        Me.TXT_FS_SlopeMinRequired_2Temporary.Name = "TXT_FS_SlopeMinRequired_2Temporary"
        Me.TXT_FS_SlopeMinRequired_2Temporary.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SlopeMinRequired_2Temporary.TabIndex = 10
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(14, 40)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(227, 31)
        Me.Label32.TabIndex = 9
        Me.Label32.Text = "Min. slope stability safety factor for temporary excavation conditions FS.slope.E" &
    "xcavate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SlopeMinRequired_1Excavate
        '
        Me.TXT_FS_SlopeMinRequired_1Excavate.Location = New System.Drawing.Point(246, 46)
        Me.TXT_FS_SlopeMinRequired_1Excavate.Name = "TXT_FS_SlopeMinRequired_1Excavate"
        Me.TXT_FS_SlopeMinRequired_1Excavate.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SlopeMinRequired_1Excavate.TabIndex = 8
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(14, 5)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(227, 31)
        Me.Label31.TabIndex = 7
        Me.Label31.Text = "Min. slope stability safety factor for general conditions FS.slope.General"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SlopeMinRequired_0General
        '
        Me.TXT_FS_SlopeMinRequired_0General.Location = New System.Drawing.Point(246, 11)
        Me.TXT_FS_SlopeMinRequired_0General.Name = "TXT_FS_SlopeMinRequired_0General"
        Me.TXT_FS_SlopeMinRequired_0General.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SlopeMinRequired_0General.TabIndex = 6
        '
        'CHK_HasFSslopeRequirements
        '
        Me.CHK_HasFSslopeRequirements.AutoSize = True
        Me.CHK_HasFSslopeRequirements.Location = New System.Drawing.Point(4, 149)
        Me.CHK_HasFSslopeRequirements.Name = "CHK_HasFSslopeRequirements"
        Me.CHK_HasFSslopeRequirements.Size = New System.Drawing.Size(232, 17)
        Me.CHK_HasFSslopeRequirements.TabIndex = 55
        Me.CHK_HasFSslopeRequirements.Text = "Specify minimum slope stability requirements"
        Me.CHK_HasFSslopeRequirements.UseVisualStyleBackColor = True
        '
        'PAN_SlopeFactorForTiebackShear
        '
        Me.PAN_SlopeFactorForTiebackShear.Controls.Add(Me.Label30)
        Me.PAN_SlopeFactorForTiebackShear.Controls.Add(Me.TXT_SlopeFactorForTiebackShear)
        Me.PAN_SlopeFactorForTiebackShear.Location = New System.Drawing.Point(3, 96)
        Me.PAN_SlopeFactorForTiebackShear.Name = "PAN_SlopeFactorForTiebackShear"
        Me.PAN_SlopeFactorForTiebackShear.Size = New System.Drawing.Size(421, 30)
        Me.PAN_SlopeFactorForTiebackShear.TabIndex = 54
        Me.PAN_SlopeFactorForTiebackShear.Visible = False
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(16, 9)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(227, 15)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "Factor for tieback shear on slices"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SlopeFactorForTiebackShear
        '
        Me.TXT_SlopeFactorForTiebackShear.Location = New System.Drawing.Point(248, 7)
        Me.TXT_SlopeFactorForTiebackShear.Name = "TXT_SlopeFactorForTiebackShear"
        Me.TXT_SlopeFactorForTiebackShear.Size = New System.Drawing.Size(61, 20)
        Me.TXT_SlopeFactorForTiebackShear.TabIndex = 4
        '
        'CHK_IgnoreNormalTiebackAtWall
        '
        Me.CHK_IgnoreNormalTiebackAtWall.AutoSize = True
        Me.CHK_IgnoreNormalTiebackAtWall.Location = New System.Drawing.Point(4, 126)
        Me.CHK_IgnoreNormalTiebackAtWall.Name = "CHK_IgnoreNormalTiebackAtWall"
        Me.CHK_IgnoreNormalTiebackAtWall.Size = New System.Drawing.Size(222, 17)
        Me.CHK_IgnoreNormalTiebackAtWall.TabIndex = 53
        Me.CHK_IgnoreNormalTiebackAtWall.Text = "Ignore normal tieback component at walls"
        Me.CHK_IgnoreNormalTiebackAtWall.UseVisualStyleBackColor = True
        '
        'CHK_UseSlopeFactorForTiebackShear
        '
        Me.CHK_UseSlopeFactorForTiebackShear.AutoSize = True
        Me.CHK_UseSlopeFactorForTiebackShear.Location = New System.Drawing.Point(4, 77)
        Me.CHK_UseSlopeFactorForTiebackShear.Name = "CHK_UseSlopeFactorForTiebackShear"
        Me.CHK_UseSlopeFactorForTiebackShear.Size = New System.Drawing.Size(157, 17)
        Me.CHK_UseSlopeFactorForTiebackShear.TabIndex = 52
        Me.CHK_UseSlopeFactorForTiebackShear.Text = "Use factor for tieback shear"
        Me.CHK_UseSlopeFactorForTiebackShear.UseVisualStyleBackColor = True
        '
        'CHK_UseOnlyInSlope
        '
        Me.CHK_UseOnlyInSlope.AutoSize = True
        Me.CHK_UseOnlyInSlope.Location = New System.Drawing.Point(4, 4)
        Me.CHK_UseOnlyInSlope.Name = "CHK_UseOnlyInSlope"
        Me.CHK_UseOnlyInSlope.Size = New System.Drawing.Size(273, 17)
        Me.CHK_UseOnlyInSlope.TabIndex = 4
        Me.CHK_UseOnlyInSlope.Text = "Load combination is applicable only for slope stability"
        Me.CHK_UseOnlyInSlope.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(20, 28)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(227, 15)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Safety factor on slope stability"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_Slope
        '
        Me.TXT_FS_Slope.Location = New System.Drawing.Point(252, 26)
        Me.TXT_FS_Slope.Name = "TXT_FS_Slope"
        Me.TXT_FS_Slope.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_Slope.TabIndex = 2
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.PAN_CUSTOM_GRAVITY_FACTORS)
        Me.TabPage4.Controls.Add(Me.CHK_UseCustomGravityWallFactors)
        Me.TabPage4.Controls.Add(Me.Label52)
        Me.TabPage4.Controls.Add(Me.TXT_F_Sliding)
        Me.TabPage4.Controls.Add(Me.Label51)
        Me.TabPage4.Controls.Add(Me.TXT_F_Bearing)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(792, 544)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "5. Gravity Walls"
        '
        'PAN_CUSTOM_GRAVITY_FACTORS
        '
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Controls.Add(Me.Label56)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Controls.Add(Me.TXT_F_gBackFill_Sliding)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Controls.Add(Me.Label57)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Controls.Add(Me.TXT_F_gBackFill_Bearing)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Controls.Add(Me.Label53)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Controls.Add(Me.TXT_F_gWall_Sliding)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Controls.Add(Me.Label55)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Controls.Add(Me.TXT_F_gWall_Bearing)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Location = New System.Drawing.Point(7, 85)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Name = "PAN_CUSTOM_GRAVITY_FACTORS"
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Size = New System.Drawing.Size(352, 146)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.TabIndex = 27
        Me.PAN_CUSTOM_GRAVITY_FACTORS.Visible = False
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(22, 104)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(222, 29)
        Me.Label56.TabIndex = 33
        Me.Label56.Text = "Factor on backfill weight for sliding resistance F_gFill.Sliding"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_gBackFill_Sliding
        '
        Me.TXT_F_gBackFill_Sliding.Location = New System.Drawing.Point(249, 109)
        Me.TXT_F_gBackFill_Sliding.Name = "TXT_F_gBackFill_Sliding"
        Me.TXT_F_gBackFill_Sliding.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_gBackFill_Sliding.TabIndex = 32
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(22, 74)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(222, 29)
        Me.Label57.TabIndex = 31
        Me.Label57.Text = "Factor on backfill weight for bearing F_gFill.Bearing"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_gBackFill_Bearing
        '
        Me.TXT_F_gBackFill_Bearing.Location = New System.Drawing.Point(249, 79)
        Me.TXT_F_gBackFill_Bearing.Name = "TXT_F_gBackFill_Bearing"
        Me.TXT_F_gBackFill_Bearing.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_gBackFill_Bearing.TabIndex = 30
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(22, 37)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(222, 29)
        Me.Label53.TabIndex = 29
        Me.Label53.Text = "Factor on wall weight for sliding resistance F_gwall.Sliding"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_gWall_Sliding
        '
        Me.TXT_F_gWall_Sliding.Location = New System.Drawing.Point(249, 42)
        Me.TXT_F_gWall_Sliding.Name = "TXT_F_gWall_Sliding"
        Me.TXT_F_gWall_Sliding.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_gWall_Sliding.TabIndex = 28
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(22, 7)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(222, 29)
        Me.Label55.TabIndex = 27
        Me.Label55.Text = "Factor on wall weight for bearing F_gwall.Bearing"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_gWall_Bearing
        '
        Me.TXT_F_gWall_Bearing.Location = New System.Drawing.Point(249, 12)
        Me.TXT_F_gWall_Bearing.Name = "TXT_F_gWall_Bearing"
        Me.TXT_F_gWall_Bearing.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_gWall_Bearing.TabIndex = 26
        '
        'CHK_UseCustomGravityWallFactors
        '
        Me.CHK_UseCustomGravityWallFactors.AutoSize = True
        Me.CHK_UseCustomGravityWallFactors.Location = New System.Drawing.Point(10, 66)
        Me.CHK_UseCustomGravityWallFactors.Name = "CHK_UseCustomGravityWallFactors"
        Me.CHK_UseCustomGravityWallFactors.Size = New System.Drawing.Size(352, 17)
        Me.CHK_UseCustomGravityWallFactors.TabIndex = 26
        Me.CHK_UseCustomGravityWallFactors.Text = "Use custom factors for gravity wall checks on wall and backfill weight"
        Me.CHK_UseCustomGravityWallFactors.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(29, 35)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(222, 29)
        Me.Label52.TabIndex = 25
        Me.Label52.Text = "Factor on sliding resistance F_Sliding"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_Sliding
        '
        Me.TXT_F_Sliding.Location = New System.Drawing.Point(256, 40)
        Me.TXT_F_Sliding.Name = "TXT_F_Sliding"
        Me.TXT_F_Sliding.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_Sliding.TabIndex = 24
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(29, 5)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(222, 29)
        Me.Label51.TabIndex = 23
        Me.Label51.Text = "Factor on bearing capacity resistance F_Bearing"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_Bearing
        '
        Me.TXT_F_Bearing.Location = New System.Drawing.Point(256, 10)
        Me.TXT_F_Bearing.Name = "TXT_F_Bearing"
        Me.TXT_F_Bearing.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_Bearing.TabIndex = 22
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.PAN_SOIL_REINF_GEO)
        Me.TabPage5.Controls.Add(Me.CHK_UseSoilReinf_FS_GEO)
        Me.TabPage5.Controls.Add(Me.PAN_SoilReinforcement_STR)
        Me.TabPage5.Controls.Add(Me.CHK_UseSoilReinf_FS)
        Me.TabPage5.Controls.Add(Me.Label54)
        Me.TabPage5.Controls.Add(Me.TXT_F_BearingMSE)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(792, 544)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "6. MSE Walls"
        '
        'PAN_SOIL_REINF_GEO
        '
        Me.PAN_SOIL_REINF_GEO.Controls.Add(Me.Label65)
        Me.PAN_SOIL_REINF_GEO.Controls.Add(Me.TXT_FS_SoilReinforcementGeo_EQ)
        Me.PAN_SOIL_REINF_GEO.Controls.Add(Me.Label66)
        Me.PAN_SOIL_REINF_GEO.Controls.Add(Me.TXT_FS_SoilReinforcementGeo)
        Me.PAN_SOIL_REINF_GEO.Location = New System.Drawing.Point(4, 264)
        Me.PAN_SOIL_REINF_GEO.Name = "PAN_SOIL_REINF_GEO"
        Me.PAN_SOIL_REINF_GEO.Size = New System.Drawing.Size(349, 89)
        Me.PAN_SOIL_REINF_GEO.TabIndex = 31
        Me.PAN_SOIL_REINF_GEO.Visible = False
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(4, 25)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(242, 29)
        Me.Label65.TabIndex = 43
        Me.Label65.Text = "FS.SoilReinforcement.GEO.EQ"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SoilReinforcementGeo_EQ
        '
        Me.TXT_FS_SoilReinforcementGeo_EQ.Location = New System.Drawing.Point(251, 30)
        Me.TXT_FS_SoilReinforcementGeo_EQ.Name = "TXT_FS_SoilReinforcementGeo_EQ"
        Me.TXT_FS_SoilReinforcementGeo_EQ.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SoilReinforcementGeo_EQ.TabIndex = 42
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(4, -1)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(242, 29)
        Me.Label66.TabIndex = 41
        Me.Label66.Text = "FS.SoilReinforcement.GEO.Static"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SoilReinforcementGeo
        '
        Me.TXT_FS_SoilReinforcementGeo.Location = New System.Drawing.Point(251, 4)
        Me.TXT_FS_SoilReinforcementGeo.Name = "TXT_FS_SoilReinforcementGeo"
        Me.TXT_FS_SoilReinforcementGeo.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SoilReinforcementGeo.TabIndex = 40
        '
        'CHK_UseSoilReinf_FS_GEO
        '
        Me.CHK_UseSoilReinf_FS_GEO.AutoSize = True
        Me.CHK_UseSoilReinf_FS_GEO.Location = New System.Drawing.Point(4, 245)
        Me.CHK_UseSoilReinf_FS_GEO.Name = "CHK_UseSoilReinf_FS_GEO"
        Me.CHK_UseSoilReinf_FS_GEO.Size = New System.Drawing.Size(322, 17)
        Me.CHK_UseSoilReinf_FS_GEO.TabIndex = 30
        Me.CHK_UseSoilReinf_FS_GEO.Text = "Specify geotechnical safety factors for soil MSE reinforcements"
        Me.CHK_UseSoilReinf_FS_GEO.UseVisualStyleBackColor = True
        '
        'PAN_SoilReinforcement_STR
        '
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.Label63)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.TXT_FS_Geosynthetics_EQ)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.Label64)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.TXT_FS_Geosynthetics_Static)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.Label61)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.TXT_FS_SteelGrid_EQ)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.Label62)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.TXT_FS_SteelGrid_Static)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.Label60)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.TXT_FS_SteelStrip_Eq)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.Label59)
        Me.PAN_SoilReinforcement_STR.Controls.Add(Me.TXT_FS_SteelStrip_Static)
        Me.PAN_SoilReinforcement_STR.Location = New System.Drawing.Point(4, 64)
        Me.PAN_SoilReinforcement_STR.Name = "PAN_SoilReinforcement_STR"
        Me.PAN_SoilReinforcement_STR.Size = New System.Drawing.Size(350, 175)
        Me.PAN_SoilReinforcement_STR.TabIndex = 29
        Me.PAN_SoilReinforcement_STR.Visible = False
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(4, 133)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(242, 29)
        Me.Label63.TabIndex = 39
        Me.Label63.Text = "FS.Geosynthetics.EQ"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_Geosynthetics_EQ
        '
        Me.TXT_FS_Geosynthetics_EQ.Location = New System.Drawing.Point(251, 138)
        Me.TXT_FS_Geosynthetics_EQ.Name = "TXT_FS_Geosynthetics_EQ"
        Me.TXT_FS_Geosynthetics_EQ.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_Geosynthetics_EQ.TabIndex = 38
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(4, 107)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(242, 29)
        Me.Label64.TabIndex = 37
        Me.Label64.Text = "FS.Geosynthetics.Static"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_Geosynthetics_Static
        '
        Me.TXT_FS_Geosynthetics_Static.Location = New System.Drawing.Point(251, 112)
        Me.TXT_FS_Geosynthetics_Static.Name = "TXT_FS_Geosynthetics_Static"
        Me.TXT_FS_Geosynthetics_Static.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_Geosynthetics_Static.TabIndex = 36
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(4, 81)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(242, 29)
        Me.Label61.TabIndex = 35
        Me.Label61.Text = "FS Steel grid Seismic FS.SteelGrid.EQ"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SteelGrid_EQ
        '
        Me.TXT_FS_SteelGrid_EQ.Location = New System.Drawing.Point(251, 86)
        Me.TXT_FS_SteelGrid_EQ.Name = "TXT_FS_SteelGrid_EQ"
        Me.TXT_FS_SteelGrid_EQ.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SteelGrid_EQ.TabIndex = 34
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(4, 55)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(242, 29)
        Me.Label62.TabIndex = 33
        Me.Label62.Text = "FS Steel grid Static FS.SteelGrid.Static"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SteelGrid_Static
        '
        Me.TXT_FS_SteelGrid_Static.Location = New System.Drawing.Point(251, 60)
        Me.TXT_FS_SteelGrid_Static.Name = "TXT_FS_SteelGrid_Static"
        Me.TXT_FS_SteelGrid_Static.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SteelGrid_Static.TabIndex = 32
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(4, 29)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(242, 29)
        Me.Label60.TabIndex = 31
        Me.Label60.Text = "FS Steel strip Seismic FS.SteelStrip.EQ"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SteelStrip_Eq
        '
        Me.TXT_FS_SteelStrip_Eq.Location = New System.Drawing.Point(251, 34)
        Me.TXT_FS_SteelStrip_Eq.Name = "TXT_FS_SteelStrip_Eq"
        Me.TXT_FS_SteelStrip_Eq.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SteelStrip_Eq.TabIndex = 30
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(4, 3)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(242, 29)
        Me.Label59.TabIndex = 29
        Me.Label59.Text = "FS Steel strip Static FS.SteelStrip.Static"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_SteelStrip_Static
        '
        Me.TXT_FS_SteelStrip_Static.Location = New System.Drawing.Point(251, 8)
        Me.TXT_FS_SteelStrip_Static.Name = "TXT_FS_SteelStrip_Static"
        Me.TXT_FS_SteelStrip_Static.Size = New System.Drawing.Size(61, 20)
        Me.TXT_FS_SteelStrip_Static.TabIndex = 28
        '
        'CHK_UseSoilReinf_FS
        '
        Me.CHK_UseSoilReinf_FS.AutoSize = True
        Me.CHK_UseSoilReinf_FS.Location = New System.Drawing.Point(8, 42)
        Me.CHK_UseSoilReinf_FS.Name = "CHK_UseSoilReinf_FS"
        Me.CHK_UseSoilReinf_FS.Size = New System.Drawing.Size(304, 17)
        Me.CHK_UseSoilReinf_FS.TabIndex = 28
        Me.CHK_UseSoilReinf_FS.Text = "Specify structural safety factors for soil MSE reinforcements"
        Me.CHK_UseSoilReinf_FS.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(28, 10)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(222, 29)
        Me.Label54.TabIndex = 27
        Me.Label54.Text = "Factor on bearing capacity resistance F_Bearing.MSE"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_F_BearingMSE
        '
        Me.TXT_F_BearingMSE.Location = New System.Drawing.Point(255, 15)
        Me.TXT_F_BearingMSE.Name = "TXT_F_BearingMSE"
        Me.TXT_F_BearingMSE.Size = New System.Drawing.Size(61, 20)
        Me.TXT_F_BearingMSE.TabIndex = 26
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.PAN_FLOOD_FACTORS)
        Me.TabPage6.Controls.Add(Me.CHK_FloodFactors)
        Me.TabPage6.Controls.Add(Me.DGV_BS6349)
        Me.TabPage6.Controls.Add(Me.CHK_HasExtendedBS_6349_definitions)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(792, 544)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "7. Marine Works"
        '
        'DGV_BS6349
        '
        Me.DGV_BS6349.AllowUserToAddRows = False
        Me.DGV_BS6349.AllowUserToDeleteRows = False
        Me.DGV_BS6349.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_BS6349.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.DGV_BS6349.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_BS6349.Location = New System.Drawing.Point(3, 23)
        Me.DGV_BS6349.Name = "DGV_BS6349"
        Me.DGV_BS6349.RowHeadersVisible = False
        Me.DGV_BS6349.Size = New System.Drawing.Size(382, 518)
        Me.DGV_BS6349.TabIndex = 3
        Me.DGV_BS6349.Visible = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Load Description"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 150
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Max. Load Factor (unfavorable action)"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Min. Load Factor (Favorable action)"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CHK_HasExtendedBS_6349_definitions
        '
        Me.CHK_HasExtendedBS_6349_definitions.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_HasExtendedBS_6349_definitions.Location = New System.Drawing.Point(3, 3)
        Me.CHK_HasExtendedBS_6349_definitions.Name = "CHK_HasExtendedBS_6349_definitions"
        Me.CHK_HasExtendedBS_6349_definitions.Size = New System.Drawing.Size(786, 20)
        Me.CHK_HasExtendedBS_6349_definitions.TabIndex = 2
        Me.CHK_HasExtendedBS_6349_definitions.Text = "Use extended Marine Works Factors (i.e. BS6349)"
        Me.CHK_HasExtendedBS_6349_definitions.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.DGV_AASHTO)
        Me.TabPage7.Controls.Add(Me.CHK_UseExtendedAASHTOdefinitions)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(792, 544)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "8. AASHTO"
        '
        'DGV_AASHTO
        '
        Me.DGV_AASHTO.AllowUserToAddRows = False
        Me.DGV_AASHTO.AllowUserToDeleteRows = False
        Me.DGV_AASHTO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_AASHTO.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_DESCRIBE, Me.COL_MAX_VAL, Me.COL_MIN_VAL})
        Me.DGV_AASHTO.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_AASHTO.Location = New System.Drawing.Point(3, 23)
        Me.DGV_AASHTO.Name = "DGV_AASHTO"
        Me.DGV_AASHTO.RowHeadersVisible = False
        Me.DGV_AASHTO.Size = New System.Drawing.Size(382, 518)
        Me.DGV_AASHTO.TabIndex = 1
        Me.DGV_AASHTO.Visible = False
        '
        'COL_DESCRIBE
        '
        Me.COL_DESCRIBE.HeaderText = "Load Description"
        Me.COL_DESCRIBE.Name = "COL_DESCRIBE"
        Me.COL_DESCRIBE.ReadOnly = True
        Me.COL_DESCRIBE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_DESCRIBE.Width = 150
        '
        'COL_MAX_VAL
        '
        Me.COL_MAX_VAL.HeaderText = "Max. Load Factor (unfavorable action)"
        Me.COL_MAX_VAL.Name = "COL_MAX_VAL"
        Me.COL_MAX_VAL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_MIN_VAL
        '
        Me.COL_MIN_VAL.HeaderText = "Min. Load Factor (Favorable action)"
        Me.COL_MIN_VAL.Name = "COL_MIN_VAL"
        Me.COL_MIN_VAL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CHK_UseExtendedAASHTOdefinitions
        '
        Me.CHK_UseExtendedAASHTOdefinitions.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseExtendedAASHTOdefinitions.Location = New System.Drawing.Point(3, 3)
        Me.CHK_UseExtendedAASHTOdefinitions.Name = "CHK_UseExtendedAASHTOdefinitions"
        Me.CHK_UseExtendedAASHTOdefinitions.Size = New System.Drawing.Size(786, 20)
        Me.CHK_UseExtendedAASHTOdefinitions.TabIndex = 0
        Me.CHK_UseExtendedAASHTOdefinitions.Text = "Use extended AASHTO Load Definitions"
        Me.CHK_UseExtendedAASHTOdefinitions.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.DGV_OTHER)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(792, 544)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "9. Other"
        '
        'DGV_OTHER
        '
        Me.DGV_OTHER.AllowUserToAddRows = False
        Me.DGV_OTHER.AllowUserToDeleteRows = False
        Me.DGV_OTHER.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_OTHER.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        Me.DGV_OTHER.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_OTHER.Location = New System.Drawing.Point(3, 3)
        Me.DGV_OTHER.Name = "DGV_OTHER"
        Me.DGV_OTHER.RowHeadersVisible = False
        Me.DGV_OTHER.Size = New System.Drawing.Size(382, 538)
        Me.DGV_OTHER.TabIndex = 2
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Load Description"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 150
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Max. Load Factor (unfavorable action)"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "Min. Load Factor (Favorable action)"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GRB_AASHTO_PILES)
        Me.TabPage2.Controls.Add(Me.GRB_PILE_EC7)
        Me.TabPage2.Controls.Add(Me.Panel17)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(792, 544)
        Me.TabPage2.TabIndex = 8
        Me.TabPage2.Text = "10. Piles"
        '
        'GRB_AASHTO_PILES
        '
        Me.GRB_AASHTO_PILES.Controls.Add(Me.GRB_AASHTO_PILER2)
        Me.GRB_AASHTO_PILES.Controls.Add(Me.GroupBox2)
        Me.GRB_AASHTO_PILES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_AASHTO_PILES.Location = New System.Drawing.Point(3, 290)
        Me.GRB_AASHTO_PILES.Name = "GRB_AASHTO_PILES"
        Me.GRB_AASHTO_PILES.Size = New System.Drawing.Size(786, 251)
        Me.GRB_AASHTO_PILES.TabIndex = 31
        Me.GRB_AASHTO_PILES.TabStop = False
        Me.GRB_AASHTO_PILES.Text = "AASHTO Pile Resistance Factors"
        '
        'GRB_AASHTO_PILER2
        '
        Me.GRB_AASHTO_PILER2.Controls.Add(Me.DGV_AASHTO_PILES)
        Me.GRB_AASHTO_PILER2.Controls.Add(Me.BTN_AASHTO_PILES_ADD)
        Me.GRB_AASHTO_PILER2.Controls.Add(Me.Panel19)
        Me.GRB_AASHTO_PILER2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_AASHTO_PILER2.Location = New System.Drawing.Point(111, 16)
        Me.GRB_AASHTO_PILER2.Name = "GRB_AASHTO_PILER2"
        Me.GRB_AASHTO_PILER2.Size = New System.Drawing.Size(672, 232)
        Me.GRB_AASHTO_PILER2.TabIndex = 48
        Me.GRB_AASHTO_PILER2.TabStop = False
        Me.GRB_AASHTO_PILER2.Text = "AASHTO Options for current set"
        Me.GRB_AASHTO_PILER2.Visible = False
        '
        'DGV_AASHTO_PILES
        '
        Me.DGV_AASHTO_PILES.AllowUserToAddRows = False
        Me.DGV_AASHTO_PILES.AllowUserToDeleteRows = False
        Me.DGV_AASHTO_PILES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_AASHTO_PILES.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_AASHTO_SIDE_METHOD, Me.COL_AASHTO_SIDER, Me.COL_AASHTO_TIPR, Me.COL_AASHTO_UP_METHOD, Me.COL_AASHTO_UP_SINGLE})
        Me.DGV_AASHTO_PILES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_AASHTO_PILES.Location = New System.Drawing.Point(3, 44)
        Me.DGV_AASHTO_PILES.Name = "DGV_AASHTO_PILES"
        Me.DGV_AASHTO_PILES.Size = New System.Drawing.Size(666, 153)
        Me.DGV_AASHTO_PILES.TabIndex = 49
        '
        'COL_AASHTO_SIDE_METHOD
        '
        Me.COL_AASHTO_SIDE_METHOD.HeaderText = "Side Resist Method"
        Me.COL_AASHTO_SIDE_METHOD.Name = "COL_AASHTO_SIDE_METHOD"
        Me.COL_AASHTO_SIDE_METHOD.ReadOnly = True
        Me.COL_AASHTO_SIDE_METHOD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_AASHTO_SIDER
        '
        Me.COL_AASHTO_SIDER.HeaderText = "Side Resistance factor"
        Me.COL_AASHTO_SIDER.Name = "COL_AASHTO_SIDER"
        Me.COL_AASHTO_SIDER.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_AASHTO_TIPR
        '
        Me.COL_AASHTO_TIPR.HeaderText = "Tip Resist Factor"
        Me.COL_AASHTO_TIPR.Name = "COL_AASHTO_TIPR"
        Me.COL_AASHTO_TIPR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_AASHTO_UP_METHOD
        '
        Me.COL_AASHTO_UP_METHOD.HeaderText = "Uplift Single Resistance Method"
        Me.COL_AASHTO_UP_METHOD.Name = "COL_AASHTO_UP_METHOD"
        Me.COL_AASHTO_UP_METHOD.ReadOnly = True
        Me.COL_AASHTO_UP_METHOD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_AASHTO_UP_SINGLE
        '
        Me.COL_AASHTO_UP_SINGLE.HeaderText = "Uplift Factor Single Pile"
        Me.COL_AASHTO_UP_SINGLE.Name = "COL_AASHTO_UP_SINGLE"
        Me.COL_AASHTO_UP_SINGLE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'BTN_AASHTO_PILES_ADD
        '
        Me.BTN_AASHTO_PILES_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AASHTO_PILES_ADD.Id = "fe0834f0-7faf-401e-a690-4c5b367e0f5e"
        Me.BTN_AASHTO_PILES_ADD.Location = New System.Drawing.Point(3, 197)
        Me.BTN_AASHTO_PILES_ADD.Name = "BTN_AASHTO_PILES_ADD"
        Me.BTN_AASHTO_PILES_ADD.Size = New System.Drawing.Size(666, 32)
        Me.BTN_AASHTO_PILES_ADD.TabIndex = 50
        Me.BTN_AASHTO_PILES_ADD.Text = "Add New Set"
        Me.BTN_AASHTO_PILES_ADD.WordWrap = True
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.BTN_AASHTO_SETPILE_DEF)
        Me.Panel19.Controls.Add(Me.CBX_PileTypeAASHTO)
        Me.Panel19.Controls.Add(Me.Label73)
        Me.Panel19.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel19.Location = New System.Drawing.Point(3, 16)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(666, 28)
        Me.Panel19.TabIndex = 48
        '
        'BTN_AASHTO_SETPILE_DEF
        '
        Me.BTN_AASHTO_SETPILE_DEF.Id = "65f7cd64-815d-4cd8-ad3e-f6e13c5b44f4"
        Me.BTN_AASHTO_SETPILE_DEF.Location = New System.Drawing.Point(317, 3)
        Me.BTN_AASHTO_SETPILE_DEF.Name = "BTN_AASHTO_SETPILE_DEF"
        Me.BTN_AASHTO_SETPILE_DEF.Size = New System.Drawing.Size(227, 22)
        Me.BTN_AASHTO_SETPILE_DEF.TabIndex = 48
        Me.BTN_AASHTO_SETPILE_DEF.Text = "Set default options for pile type"
        Me.BTN_AASHTO_SETPILE_DEF.WordWrap = True
        '
        'CBX_PileTypeAASHTO
        '
        Me.CBX_PileTypeAASHTO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PileTypeAASHTO.FormattingEnabled = True
        Me.CBX_PileTypeAASHTO.Items.AddRange(New Object() {"Driven piles", "Bored piles", "CFA piles"})
        Me.CBX_PileTypeAASHTO.Location = New System.Drawing.Point(69, 3)
        Me.CBX_PileTypeAASHTO.Name = "CBX_PileTypeAASHTO"
        Me.CBX_PileTypeAASHTO.Size = New System.Drawing.Size(243, 21)
        Me.CBX_PileTypeAASHTO.TabIndex = 46
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(8, 3)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(63, 21)
        Me.Label73.TabIndex = 47
        Me.Label73.Text = "Pile Type"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel18)
        Me.GroupBox2.Controls.Add(Me.BTN_PILE_AASHTO_DEL)
        Me.GroupBox2.Controls.Add(Me.BTN_PILE_AASHTO_ADD)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(108, 232)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Combinations"
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.LST_PILE_AASHTO)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel18.Location = New System.Drawing.Point(3, 16)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(102, 149)
        Me.Panel18.TabIndex = 6
        '
        'LST_PILE_AASHTO
        '
        Me.LST_PILE_AASHTO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_PILE_AASHTO.Location = New System.Drawing.Point(0, 0)
        Me.LST_PILE_AASHTO.Name = "LST_PILE_AASHTO"
        Me.LST_PILE_AASHTO.Size = New System.Drawing.Size(102, 149)
        Me.LST_PILE_AASHTO.TabIndex = 0
        '
        'BTN_PILE_AASHTO_DEL
        '
        Me.BTN_PILE_AASHTO_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_PILE_AASHTO_DEL.Id = "149a61fd-e74d-47db-b93b-11ef9ce5dbe5"
        Me.BTN_PILE_AASHTO_DEL.Location = New System.Drawing.Point(3, 165)
        Me.BTN_PILE_AASHTO_DEL.Name = "BTN_PILE_AASHTO_DEL"
        Me.BTN_PILE_AASHTO_DEL.Size = New System.Drawing.Size(102, 32)
        Me.BTN_PILE_AASHTO_DEL.TabIndex = 5
        Me.BTN_PILE_AASHTO_DEL.Text = "Delete Selected Combination"
        Me.BTN_PILE_AASHTO_DEL.WordWrap = True
        '
        'BTN_PILE_AASHTO_ADD
        '
        Me.BTN_PILE_AASHTO_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_PILE_AASHTO_ADD.Id = "c5d83749-e46b-450d-96cb-03865e6064a1"
        Me.BTN_PILE_AASHTO_ADD.Location = New System.Drawing.Point(3, 197)
        Me.BTN_PILE_AASHTO_ADD.Name = "BTN_PILE_AASHTO_ADD"
        Me.BTN_PILE_AASHTO_ADD.Size = New System.Drawing.Size(102, 32)
        Me.BTN_PILE_AASHTO_ADD.TabIndex = 4
        Me.BTN_PILE_AASHTO_ADD.Text = "Add New Combination"
        Me.BTN_PILE_AASHTO_ADD.WordWrap = True
        '
        'GRB_PILE_EC7
        '
        Me.GRB_PILE_EC7.Controls.Add(Me.GRB_PileResistComb)
        Me.GRB_PILE_EC7.Controls.Add(Me.GroupBox9)
        Me.GRB_PILE_EC7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PILE_EC7.Location = New System.Drawing.Point(3, 37)
        Me.GRB_PILE_EC7.Name = "GRB_PILE_EC7"
        Me.GRB_PILE_EC7.Size = New System.Drawing.Size(786, 253)
        Me.GRB_PILE_EC7.TabIndex = 29
        Me.GRB_PILE_EC7.TabStop = False
        Me.GRB_PILE_EC7.Text = "Eurocode 7 Type Pile Resistance Factors"
        Me.GRB_PILE_EC7.Visible = False
        '
        'GRB_PileResistComb
        '
        Me.GRB_PileResistComb.Controls.Add(Me.Panel16)
        Me.GRB_PileResistComb.Controls.Add(Me.Label72)
        Me.GRB_PileResistComb.Controls.Add(Me.CBX_PileType1)
        Me.GRB_PileResistComb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_PileResistComb.Location = New System.Drawing.Point(111, 16)
        Me.GRB_PileResistComb.Name = "GRB_PileResistComb"
        Me.GRB_PileResistComb.Size = New System.Drawing.Size(672, 234)
        Me.GRB_PileResistComb.TabIndex = 45
        Me.GRB_PileResistComb.TabStop = False
        Me.GRB_PileResistComb.Text = "Pile Resistance Combination Data"
        Me.GRB_PileResistComb.Visible = False
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.DGV_PILER)
        Me.Panel16.Controls.Add(Me.BTN_ADD_NEW_PILER)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel16.Location = New System.Drawing.Point(3, 40)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(666, 191)
        Me.Panel16.TabIndex = 41
        '
        'DGV_PILER
        '
        Me.DGV_PILER.AllowUserToAddRows = False
        Me.DGV_PILER.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PILER.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_PILER_NAME, Me.COL_PILER_gammaB, Me.COL_PILER_gammaS, Me.COL_PILER_gammaT, Me.COL_PILER_gammaST})
        Me.DGV_PILER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_PILER.Location = New System.Drawing.Point(0, 0)
        Me.DGV_PILER.Name = "DGV_PILER"
        Me.DGV_PILER.Size = New System.Drawing.Size(666, 159)
        Me.DGV_PILER.TabIndex = 0
        '
        'COL_PILER_NAME
        '
        Me.COL_PILER_NAME.HeaderText = "Name"
        Me.COL_PILER_NAME.Name = "COL_PILER_NAME"
        Me.COL_PILER_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_PILER_NAME.Width = 60
        '
        'COL_PILER_gammaB
        '
        Me.COL_PILER_gammaB.HeaderText = "gamma B"
        Me.COL_PILER_gammaB.Name = "COL_PILER_gammaB"
        Me.COL_PILER_gammaB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_PILER_gammaB.Width = 80
        '
        'COL_PILER_gammaS
        '
        Me.COL_PILER_gammaS.HeaderText = "gamma S"
        Me.COL_PILER_gammaS.Name = "COL_PILER_gammaS"
        Me.COL_PILER_gammaS.Width = 80
        '
        'COL_PILER_gammaT
        '
        Me.COL_PILER_gammaT.HeaderText = "gamma T"
        Me.COL_PILER_gammaT.Name = "COL_PILER_gammaT"
        Me.COL_PILER_gammaT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_PILER_gammaT.Width = 80
        '
        'COL_PILER_gammaST
        '
        Me.COL_PILER_gammaST.HeaderText = "gamma ST"
        Me.COL_PILER_gammaST.Name = "COL_PILER_gammaST"
        Me.COL_PILER_gammaST.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_PILER_gammaST.Width = 80
        '
        'BTN_ADD_NEW_PILER
        '
        Me.BTN_ADD_NEW_PILER.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_NEW_PILER.Id = "26700a0c-8a85-410d-be8c-8d1399694145"
        Me.BTN_ADD_NEW_PILER.Location = New System.Drawing.Point(0, 159)
        Me.BTN_ADD_NEW_PILER.Name = "BTN_ADD_NEW_PILER"
        Me.BTN_ADD_NEW_PILER.Size = New System.Drawing.Size(666, 32)
        Me.BTN_ADD_NEW_PILER.TabIndex = 5
        Me.BTN_ADD_NEW_PILER.Text = "Add New Set"
        Me.BTN_ADD_NEW_PILER.WordWrap = True
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(3, 16)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(63, 21)
        Me.Label72.TabIndex = 40
        Me.Label72.Text = "Pile Type"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_PileType1
        '
        Me.CBX_PileType1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PileType1.FormattingEnabled = True
        Me.CBX_PileType1.Items.AddRange(New Object() {"Driven piles", "Bored piles", "CFA piles"})
        Me.CBX_PileType1.Location = New System.Drawing.Point(72, 16)
        Me.CBX_PileType1.Name = "CBX_PileType1"
        Me.CBX_PileType1.Size = New System.Drawing.Size(243, 21)
        Me.CBX_PileType1.TabIndex = 39
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel15)
        Me.GroupBox9.Controls.Add(Me.BTN_PILER_DEL)
        Me.GroupBox9.Controls.Add(Me.BTN_PILER_ADD)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(108, 234)
        Me.GroupBox9.TabIndex = 44
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Combinations"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.LST_PILE_R)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel15.Location = New System.Drawing.Point(3, 16)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(102, 151)
        Me.Panel15.TabIndex = 6
        '
        'LST_PILE_R
        '
        Me.LST_PILE_R.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_PILE_R.Location = New System.Drawing.Point(0, 0)
        Me.LST_PILE_R.Name = "LST_PILE_R"
        Me.LST_PILE_R.Size = New System.Drawing.Size(102, 151)
        Me.LST_PILE_R.TabIndex = 0
        '
        'BTN_PILER_DEL
        '
        Me.BTN_PILER_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_PILER_DEL.Id = "27c31ea3-a32a-4835-99c8-e7dc8a699eae"
        Me.BTN_PILER_DEL.Location = New System.Drawing.Point(3, 167)
        Me.BTN_PILER_DEL.Name = "BTN_PILER_DEL"
        Me.BTN_PILER_DEL.Size = New System.Drawing.Size(102, 32)
        Me.BTN_PILER_DEL.TabIndex = 5
        Me.BTN_PILER_DEL.Text = "Delete Selected Combination"
        Me.BTN_PILER_DEL.WordWrap = True
        '
        'BTN_PILER_ADD
        '
        Me.BTN_PILER_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_PILER_ADD.Id = "a75ffb20-0d4c-4f29-ad10-511ac83bec85"
        Me.BTN_PILER_ADD.Location = New System.Drawing.Point(3, 199)
        Me.BTN_PILER_ADD.Name = "BTN_PILER_ADD"
        Me.BTN_PILER_ADD.Size = New System.Drawing.Size(102, 32)
        Me.BTN_PILER_ADD.TabIndex = 4
        Me.BTN_PILER_ADD.Text = "Add New Combination"
        Me.BTN_PILER_ADD.WordWrap = True
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.CHK_HasAdditionalPHIforNonRedundantPiles)
        Me.Panel17.Controls.Add(Me.PAN_PHI_NON_REDUNDANT_PILES)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(3, 3)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(786, 34)
        Me.Panel17.TabIndex = 30
        '
        'CHK_HasAdditionalPHIforNonRedundantPiles
        '
        Me.CHK_HasAdditionalPHIforNonRedundantPiles.AutoSize = True
        Me.CHK_HasAdditionalPHIforNonRedundantPiles.Location = New System.Drawing.Point(8, 8)
        Me.CHK_HasAdditionalPHIforNonRedundantPiles.Name = "CHK_HasAdditionalPHIforNonRedundantPiles"
        Me.CHK_HasAdditionalPHIforNonRedundantPiles.Size = New System.Drawing.Size(271, 17)
        Me.CHK_HasAdditionalPHIforNonRedundantPiles.TabIndex = 27
        Me.CHK_HasAdditionalPHIforNonRedundantPiles.Text = "Specify additional PHI factor for non-redundant piles"
        Me.CHK_HasAdditionalPHIforNonRedundantPiles.UseVisualStyleBackColor = True
        '
        'PAN_PHI_NON_REDUNDANT_PILES
        '
        Me.PAN_PHI_NON_REDUNDANT_PILES.Controls.Add(Me.Label70)
        Me.PAN_PHI_NON_REDUNDANT_PILES.Controls.Add(Me.TXT_PHI_NON_REDUNDANT_PILES)
        Me.PAN_PHI_NON_REDUNDANT_PILES.Location = New System.Drawing.Point(309, 6)
        Me.PAN_PHI_NON_REDUNDANT_PILES.Name = "PAN_PHI_NON_REDUNDANT_PILES"
        Me.PAN_PHI_NON_REDUNDANT_PILES.Size = New System.Drawing.Size(339, 22)
        Me.PAN_PHI_NON_REDUNDANT_PILES.TabIndex = 28
        Me.PAN_PHI_NON_REDUNDANT_PILES.Visible = False
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(3, 4)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(243, 15)
        Me.Label70.TabIndex = 13
        Me.Label70.Text = "PHI non-reduntand piles"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PHI_NON_REDUNDANT_PILES
        '
        Me.TXT_PHI_NON_REDUNDANT_PILES.Location = New System.Drawing.Point(251, 2)
        Me.TXT_PHI_NON_REDUNDANT_PILES.Name = "TXT_PHI_NON_REDUNDANT_PILES"
        Me.TXT_PHI_NON_REDUNDANT_PILES.Size = New System.Drawing.Size(61, 20)
        Me.TXT_PHI_NON_REDUNDANT_PILES.TabIndex = 12
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CHK_FloodFactors
        '
        Me.CHK_FloodFactors.AutoSize = True
        Me.CHK_FloodFactors.Location = New System.Drawing.Point(401, 29)
        Me.CHK_FloodFactors.Name = "CHK_FloodFactors"
        Me.CHK_FloodFactors.Size = New System.Drawing.Size(205, 17)
        Me.CHK_FloodFactors.TabIndex = 4
        Me.CHK_FloodFactors.Text = "Specify flood factors (ASCE/SEI 7-22)"
        Me.CHK_FloodFactors.UseVisualStyleBackColor = True
        '
        'PAN_FLOOD_FACTORS
        '
        Me.PAN_FLOOD_FACTORS.Controls.Add(Me.Label77)
        Me.PAN_FLOOD_FACTORS.Controls.Add(Me.Label76)
        Me.PAN_FLOOD_FACTORS.Controls.Add(Me.TXT_Flood_NonCoastal_MIN)
        Me.PAN_FLOOD_FACTORS.Controls.Add(Me.Label75)
        Me.PAN_FLOOD_FACTORS.Controls.Add(Me.TXT_Flood_NonCoastal_MAX)
        Me.PAN_FLOOD_FACTORS.Controls.Add(Me.TXT_Flood_Coastal_MIN)
        Me.PAN_FLOOD_FACTORS.Controls.Add(Me.Label74)
        Me.PAN_FLOOD_FACTORS.Controls.Add(Me.TXT_Flood_Coastal_MAX)
        Me.PAN_FLOOD_FACTORS.Location = New System.Drawing.Point(391, 52)
        Me.PAN_FLOOD_FACTORS.Name = "PAN_FLOOD_FACTORS"
        Me.PAN_FLOOD_FACTORS.Size = New System.Drawing.Size(367, 72)
        Me.PAN_FLOOD_FACTORS.TabIndex = 5
        Me.PAN_FLOOD_FACTORS.Visible = False
        '
        'TXT_Flood_Coastal_MIN
        '
        Me.TXT_Flood_Coastal_MIN.Location = New System.Drawing.Point(300, 21)
        Me.TXT_Flood_Coastal_MIN.Name = "TXT_Flood_Coastal_MIN"
        Me.TXT_Flood_Coastal_MIN.Size = New System.Drawing.Size(61, 20)
        Me.TXT_Flood_Coastal_MIN.TabIndex = 57
        '
        'Label74
        '
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(12, 23)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(219, 15)
        Me.Label74.TabIndex = 56
        Me.Label74.Text = "Factor coastal flood loads F.FloodC"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Flood_Coastal_MAX
        '
        Me.TXT_Flood_Coastal_MAX.Location = New System.Drawing.Point(236, 21)
        Me.TXT_Flood_Coastal_MAX.Name = "TXT_Flood_Coastal_MAX"
        Me.TXT_Flood_Coastal_MAX.Size = New System.Drawing.Size(61, 20)
        Me.TXT_Flood_Coastal_MAX.TabIndex = 55
        '
        'TXT_Flood_NonCoastal_MIN
        '
        Me.TXT_Flood_NonCoastal_MIN.Location = New System.Drawing.Point(300, 47)
        Me.TXT_Flood_NonCoastal_MIN.Name = "TXT_Flood_NonCoastal_MIN"
        Me.TXT_Flood_NonCoastal_MIN.Size = New System.Drawing.Size(61, 20)
        Me.TXT_Flood_NonCoastal_MIN.TabIndex = 60
        '
        'Label75
        '
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(12, 49)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(219, 15)
        Me.Label75.TabIndex = 59
        Me.Label75.Text = "non coastal flood loads F.FloodR"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Flood_NonCoastal_MAX
        '
        Me.TXT_Flood_NonCoastal_MAX.Location = New System.Drawing.Point(236, 47)
        Me.TXT_Flood_NonCoastal_MAX.Name = "TXT_Flood_NonCoastal_MAX"
        Me.TXT_Flood_NonCoastal_MAX.Size = New System.Drawing.Size(61, 20)
        Me.TXT_Flood_NonCoastal_MAX.TabIndex = 58
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(305, 5)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(54, 13)
        Me.Label76.TabIndex = 61
        Me.Label76.Text = "Favorable"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(230, 4)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(65, 13)
        Me.Label77.TabIndex = 62
        Me.Label77.Text = "Unfavorable"
        '
        'FRM_UserLoadComb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 632)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_UserLoadComb"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Detailed User Load Combination Case"
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.PAN_ACCIDENTALEC7.ResumeLayout(False)
        Me.PAN_ACCIDENTALEC7.PerformLayout()
        Me.PAN_FS_EffectActionsLEM.ResumeLayout(False)
        Me.PAN_FS_EffectActionsLEM.PerformLayout()
        Me.PAN_FS_REQUIRE.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.PAN_FS_HYD.ResumeLayout(False)
        Me.PAN_FS_HYD.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.PAN_FS_Basal_Circular.ResumeLayout(False)
        Me.PAN_FS_Basal_Circular.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.PAN_FS_Basal_PrandtlCN.ResumeLayout(False)
        Me.PAN_FS_Basal_PrandtlCN.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.PAN_FS_Basal_Prandtl.ResumeLayout(False)
        Me.PAN_FS_Basal_Prandtl.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.PAN_FS_Basal.ResumeLayout(False)
        Me.PAN_FS_Basal.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.PAN_FS_toe_Circular.ResumeLayout(False)
        Me.PAN_FS_toe_Circular.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.PAN_FS_toe_Cantilever_L.ResumeLayout(False)
        Me.PAN_FS_toe_Cantilever_L.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.PAN_FS_toe_Cantilever.ResumeLayout(False)
        Me.PAN_FS_toe_Cantilever.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.PAN_FS_toe_Passive.ResumeLayout(False)
        Me.PAN_FS_toe_Passive.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.PAN_FS_Toe_Rotation.ResumeLayout(False)
        Me.PAN_FS_Toe_Rotation.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.PAN_TOE_FS_Length.ResumeLayout(False)
        Me.PAN_TOE_FS_Length.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PAN_FS_TOE.ResumeLayout(False)
        Me.PAN_FS_TOE.PerformLayout()
        Me.PAN_FS_DriveAtRest.ResumeLayout(False)
        Me.PAN_FS_DriveAtRest.PerformLayout()
        Me.PAN_FS_DriveActiv.ResumeLayout(False)
        Me.PAN_FS_DriveActiv.PerformLayout()
        Me.PAN_WALL_FSSTR.ResumeLayout(False)
        Me.PAN_WALL_FSSTR.PerformLayout()
        Me.TAB_SOILNAILS.ResumeLayout(False)
        Me.TAB_SOILNAILS.PerformLayout()
        Me.PAN_UseFS_STR_Nails.ResumeLayout(False)
        Me.PAN_UseFS_STR_Nails.PerformLayout()
        Me.PAN_UseFS_STR_SoinNailFacing.ResumeLayout(False)
        Me.PAN_UseFS_STR_SoinNailFacing.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.PAN_FSslopeRequirements.ResumeLayout(False)
        Me.PAN_FSslopeRequirements.PerformLayout()
        Me.PAN_SlopeFactorForTiebackShear.ResumeLayout(False)
        Me.PAN_SlopeFactorForTiebackShear.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.PAN_CUSTOM_GRAVITY_FACTORS.ResumeLayout(False)
        Me.PAN_CUSTOM_GRAVITY_FACTORS.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.PAN_SOIL_REINF_GEO.ResumeLayout(False)
        Me.PAN_SOIL_REINF_GEO.PerformLayout()
        Me.PAN_SoilReinforcement_STR.ResumeLayout(False)
        Me.PAN_SoilReinforcement_STR.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.DGV_BS6349, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        CType(Me.DGV_AASHTO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        CType(Me.DGV_OTHER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GRB_AASHTO_PILES.ResumeLayout(False)
        Me.GRB_AASHTO_PILER2.ResumeLayout(False)
        CType(Me.DGV_AASHTO_PILES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel19.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel18.ResumeLayout(False)
        Me.GRB_PILE_EC7.ResumeLayout(False)
        Me.GRB_PileResistComb.ResumeLayout(False)
        Me.Panel16.ResumeLayout(False)
        CType(Me.DGV_PILER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.PAN_PHI_NON_REDUNDANT_PILES.ResumeLayout(False)
        Me.PAN_PHI_NON_REDUNDANT_PILES.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_FLOOD_FACTORS.ResumeLayout(False)
        Me.PAN_FLOOD_FACTORS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
