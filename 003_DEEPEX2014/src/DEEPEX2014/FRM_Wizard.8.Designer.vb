Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wizard))
        Me.TBC_Wizard = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRB_Toe = New System.Windows.Forms.GroupBox()
        Me.PAN_ToeFS = New System.Windows.Forms.Panel()
        Me.CHK_UseFShyd = New System.Windows.Forms.CheckBox()
        Me.CHK_UseAxialFSgeo = New System.Windows.Forms.CheckBox()
        Me.LabelCantFS = New Elegant.Ui.Label()
        Me.TXT_ToeMinFS_CANT = New Elegant.Ui.TextBox()
        Me.Label54 = New Elegant.Ui.Label()
        Me.Label52 = New Elegant.Ui.Label()
        Me.LAB_L19 = New Elegant.Ui.Label()
        Me.RTXT_TOE_DL = New Elegant.Ui.TextBox()
        Me.TXT_ToeMinFS = New Elegant.Ui.TextBox()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New Elegant.Ui.Label()
        Me.TXT_DUR = New Elegant.Ui.TextBox()
        Me.Label19 = New Elegant.Ui.Label()
        Me.Label7 = New Elegant.Ui.Label()
        Me.DATE_1 = New System.Windows.Forms.DateTimePicker()
        Me.CHK_Toe_AutoDesign = New Elegant.Ui.CheckBox()
        Me.EfgGroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PAN_FE_FULL = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RB_FEM = New Elegant.Ui.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CBX_WaterMethod = New System.Windows.Forms.ComboBox()
        Me.CHK_ConsiderArching = New System.Windows.Forms.CheckBox()
        Me.PAN_NL = New System.Windows.Forms.Panel()
        Me.PIC_NL = New System.Windows.Forms.PictureBox()
        Me.PAN_LEM_NL = New System.Windows.Forms.Panel()
        Me.CHK_NL_USE_LEM = New System.Windows.Forms.CheckBox()
        Me.CHK_CreateLinkedDS = New System.Windows.Forms.CheckBox()
        Me.PIC_LEM_NL = New System.Windows.Forms.PictureBox()
        Me.PAN_LEM_PIC = New System.Windows.Forms.Panel()
        Me.PIC_LEM = New System.Windows.Forms.PictureBox()
        Me.GRB_ClassicalMethods = New System.Windows.Forms.GroupBox()
        Me.PAN_DriveFluidPressures = New System.Windows.Forms.Panel()
        Me.LAB_G4 = New Elegant.Ui.Label()
        Me.TXT_mAboveGWT = New Elegant.Ui.TextBox()
        Me.LAB_G3 = New Elegant.Ui.Label()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.TXT_mBelowGWT = New Elegant.Ui.TextBox()
        Me.PAN_RESIST_PRESSURES = New System.Windows.Forms.Panel()
        Me.PAN_ResistUserSlope = New System.Windows.Forms.Panel()
        Me.BTN_PassiveSlopeOptions = New Elegant.Ui.Button()
        Me.PAN_PASSIVE_MAX = New System.Windows.Forms.Panel()
        Me.LAB_S2 = New Elegant.Ui.Label()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.TXT_PassiveMax = New Elegant.Ui.TextBox()
        Me.CHK_PassMax = New System.Windows.Forms.CheckBox()
        Me.PAN_LF_Ko = New System.Windows.Forms.Panel()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.TXT_RES_KoLF = New Elegant.Ui.TextBox()
        Me.PAN_FS_PASS = New System.Windows.Forms.Panel()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.TXT_FS_PASS = New Elegant.Ui.TextBox()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.CBX_ResistingPressures = New System.Windows.Forms.ComboBox()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.CBX_CantileverPressures = New System.Windows.Forms.ComboBox()
        Me.PAN_CUSTOM_APP_H = New System.Windows.Forms.Panel()
        Me.Label115 = New Elegant.Ui.Label()
        Me.TXT_HtriTOP = New Elegant.Ui.TextBox()
        Me.TXT_HtriBOT = New Elegant.Ui.TextBox()
        Me.Label113 = New Elegant.Ui.Label()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.TXT_mHexc = New Elegant.Ui.TextBox()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.Label97b = New System.Windows.Forms.Label()
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH = New System.Windows.Forms.ComboBox()
        Me.CHK_Ciria_Passive_Softening = New System.Windows.Forms.CheckBox()
        Me.CHK_NetPressure = New System.Windows.Forms.CheckBox()
        Me.CBX_MIN_PRESSURE_TYPE = New System.Windows.Forms.ComboBox()
        Me.PAN_AdaptKaKo = New System.Windows.Forms.Panel()
        Me.LAB_AdaptKaKo = New System.Windows.Forms.Label()
        Me.TXT_RatKaKo = New Elegant.Ui.TextBox()
        Me.CBX_LEM_BeamSupportAnalysis = New System.Windows.Forms.ComboBox()
        Me.CBX_Classical = New System.Windows.Forms.ComboBox()
        Me.RB_AnalysisBoth = New Elegant.Ui.RadioButton()
        Me.RB_Conventional = New Elegant.Ui.RadioButton()
        Me.RB_Paratie = New Elegant.Ui.RadioButton()
        Me.LAB_Describe = New System.Windows.Forms.Label()
        Me.Label39 = New Elegant.Ui.Label()
        Me.Label1 = New Elegant.Ui.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label43 = New Elegant.Ui.Label()
        Me.Label59 = New Elegant.Ui.Label()
        Me.CBX_SheetPile1 = New System.Windows.Forms.ComboBox()
        Me.CBX_SoldierPile1 = New System.Windows.Forms.ComboBox()
        Me.BTN_Edit_RT_Wall = New Elegant.Ui.Button()
        Me.PBX_WallType = New System.Windows.Forms.PictureBox()
        Me.LAB_L6 = New Elegant.Ui.Label()
        Me.LAB_L7 = New Elegant.Ui.Label()
        Me.LAB_L15 = New Elegant.Ui.Label()
        Me.Label37 = New Elegant.Ui.Label()
        Me.TXT_Sact = New Elegant.Ui.TextBox()
        Me.TXT_Spas = New Elegant.Ui.TextBox()
        Me.TXT_Swall = New Elegant.Ui.TextBox()
        Me.TXT_Dwall = New Elegant.Ui.TextBox()
        Me.Label38 = New Elegant.Ui.Label()
        Me.Label20 = New Elegant.Ui.Label()
        Me.Label8 = New Elegant.Ui.Label()
        Me.Label6 = New Elegant.Ui.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RB_Custom = New Elegant.Ui.RadioButton()
        Me.RB_RT_Wall = New Elegant.Ui.RadioButton()
        Me.RB_SPTCWall = New Elegant.Ui.RadioButton()
        Me.RB_DiaphragmWall = New Elegant.Ui.RadioButton()
        Me.RB_TangentPile = New Elegant.Ui.RadioButton()
        Me.RB_SecantPile = New Elegant.Ui.RadioButton()
        Me.RB_SheetPile = New Elegant.Ui.RadioButton()
        Me.RB_SoldierPile = New Elegant.Ui.RadioButton()
        Me.GAL_PROB_TYPE = New Elegant.Ui.Gallery()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GRB_SUPPORT_DIMENSIONS = New System.Windows.Forms.GroupBox()
        Me.GRB_Angles = New System.Windows.Forms.GroupBox()
        Me.TXT_Angle = New Elegant.Ui.TextBox()
        Me.Label28 = New Elegant.Ui.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GRB_SUP_SECTIONS = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_EditSTR = New Elegant.Ui.Button()
        Me.CBX_Index = New System.Windows.Forms.ComboBox()
        Me.CHK_NewSupportSections = New Elegant.Ui.CheckBox()
        Me.GRB_FREE_LENGTH = New System.Windows.Forms.GroupBox()
        Me.CBX_TiebackFreeLength = New System.Windows.Forms.ComboBox()
        Me.CHK_RakersToSamePoint = New Elegant.Ui.CheckBox()
        Me.PAN_LFIX = New System.Windows.Forms.Panel()
        Me.LAB_31 = New Elegant.Ui.Label()
        Me.TXT_Lfix = New Elegant.Ui.TextBox()
        Me.LAB_Lxif = New Elegant.Ui.Label()
        Me.PAN_HORIZONTAL_SPACING = New System.Windows.Forms.Panel()
        Me.LAB_L30 = New Elegant.Ui.Label()
        Me.Label10 = New Elegant.Ui.Label()
        Me.TXT_S = New Elegant.Ui.TextBox()
        Me.PAN_GRV_TOP = New System.Windows.Forms.Panel()
        Me.Label96 = New Elegant.Ui.Label()
        Me.LAB_L73 = New Elegant.Ui.Label()
        Me.TXT_BLOCK_TOP = New Elegant.Ui.TextBox()
        Me.PAN_BLOCKS = New System.Windows.Forms.Panel()
        Me.Label95 = New Elegant.Ui.Label()
        Me.LAB_L72 = New Elegant.Ui.Label()
        Me.TXT_BlockOffset = New Elegant.Ui.TextBox()
        Me.Label94 = New Elegant.Ui.Label()
        Me.LAB_L71 = New Elegant.Ui.Label()
        Me.TXT_BlockWidth = New Elegant.Ui.TextBox()
        Me.Label93 = New Elegant.Ui.Label()
        Me.LAB_L70 = New Elegant.Ui.Label()
        Me.TXT_BlockH = New Elegant.Ui.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PAN_TIEROD_ELEV = New System.Windows.Forms.Panel()
        Me.LAB_SUP_TIEROD = New Elegant.Ui.Label()
        Me.TXT_D_TIEROD = New Elegant.Ui.TextBox()
        Me.LAB_L27 = New Elegant.Ui.Label()
        Me.PAN_Hwall2 = New System.Windows.Forms.Panel()
        Me.PAN_Hwall2B = New System.Windows.Forms.Panel()
        Me.LAB_HH2 = New Elegant.Ui.Label()
        Me.TXT_Hwall2 = New Elegant.Ui.TextBox()
        Me.LabelInitEL = New Elegant.Ui.Label()
        Me.LAB_L26 = New Elegant.Ui.Label()
        Me.TXT_InitialGroundEL = New Elegant.Ui.TextBox()
        Me.LAB_L25 = New Elegant.Ui.Label()
        Me.PAN_B2 = New System.Windows.Forms.Panel()
        Me.LAB_Bwidth2 = New Elegant.Ui.Label()
        Me.LAB_L24 = New Elegant.Ui.Label()
        Me.TXT_B2 = New Elegant.Ui.TextBox()
        Me.PAN_WATER = New System.Windows.Forms.Panel()
        Me.TXT_GWT = New Elegant.Ui.TextBox()
        Me.LAB_L14 = New Elegant.Ui.Label()
        Me.Label3 = New Elegant.Ui.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.BTN_EDIT_3DPOINTS = New Elegant.Ui.Button()
        Me.LAB_Rshaft = New Elegant.Ui.Label()
        Me.LAB_L4 = New Elegant.Ui.Label()
        Me.TXT_Top = New Elegant.Ui.TextBox()
        Me.Label2 = New Elegant.Ui.Label()
        Me.LAB_L3 = New Elegant.Ui.Label()
        Me.LAB_L2 = New Elegant.Ui.Label()
        Me.LAB_L1 = New Elegant.Ui.Label()
        Me.TXT_B = New Elegant.Ui.TextBox()
        Me.TXT_Hwall = New Elegant.Ui.TextBox()
        Me.TXT_D = New Elegant.Ui.TextBox()
        Me.Label42 = New Elegant.Ui.Label()
        Me.Label41 = New Elegant.Ui.Label()
        Me.Label40 = New Elegant.Ui.Label()
        Me.PAN_QUAY = New System.Windows.Forms.Panel()
        Me.PAN_TIDAL_WATER_DIF = New System.Windows.Forms.Panel()
        Me.Label92 = New Elegant.Ui.Label()
        Me.LAB_L66 = New Elegant.Ui.Label()
        Me.TXT_TIDAL = New Elegant.Ui.TextBox()
        Me.PAN_QUAY_L4_m4 = New System.Windows.Forms.Panel()
        Me.Label75 = New Elegant.Ui.Label()
        Me.TXT_m4 = New Elegant.Ui.TextBox()
        Me.Label78 = New Elegant.Ui.Label()
        Me.LAB_L64 = New Elegant.Ui.Label()
        Me.TXT_L4 = New Elegant.Ui.TextBox()
        Me.Label72 = New Elegant.Ui.Label()
        Me.LAB_L60 = New Elegant.Ui.Label()
        Me.TXT_h1 = New Elegant.Ui.TextBox()
        Me.PAN_QUAY_EMB1 = New System.Windows.Forms.Panel()
        Me.Label79 = New Elegant.Ui.Label()
        Me.TXT_m3 = New Elegant.Ui.TextBox()
        Me.Label80 = New Elegant.Ui.Label()
        Me.TXT_m2 = New Elegant.Ui.TextBox()
        Me.Label81 = New Elegant.Ui.Label()
        Me.TXT_m1 = New Elegant.Ui.TextBox()
        Me.Label77 = New Elegant.Ui.Label()
        Me.LAB_L62 = New Elegant.Ui.Label()
        Me.TXT_L3 = New Elegant.Ui.TextBox()
        Me.Label76 = New Elegant.Ui.Label()
        Me.LAB_L61 = New Elegant.Ui.Label()
        Me.TXT_L2 = New Elegant.Ui.TextBox()
        Me.Label74 = New Elegant.Ui.Label()
        Me.LAB_L63 = New Elegant.Ui.Label()
        Me.TXT_L1 = New Elegant.Ui.TextBox()
        Me.Label82 = New Elegant.Ui.Label()
        Me.LAB_L65 = New Elegant.Ui.Label()
        Me.TXT_BASE_GROUND_EL = New Elegant.Ui.TextBox()
        Me.BTN_EditBreakwater = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.GRB_StrutOpt = New System.Windows.Forms.GroupBox()
        Me.CBX_StrutType = New System.Windows.Forms.ComboBox()
        Me.PAN_HYD_WALERS = New System.Windows.Forms.Panel()
        Me.BTN_EditHYDwale = New Elegant.Ui.Button()
        Me.CHK_useHYDwalers = New Elegant.Ui.CheckBox()
        Me.GRB_Temperature = New System.Windows.Forms.GroupBox()
        Me.LabelTempFactor = New System.Windows.Forms.Label()
        Me.TXT_BetaTemp = New System.Windows.Forms.TextBox()
        Me.LAB_TEMP = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.TXT_Temperature = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.GRB_2 = New System.Windows.Forms.GroupBox()
        Me.PAN_Tiebacks = New System.Windows.Forms.Panel()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.CHK_TB_EST = New Elegant.Ui.CheckBox()
        Me.CHK_TBModelAsWires = New Elegant.Ui.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_TBprestress = New Elegant.Ui.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CHK_IncludePrestressTiebacks = New Elegant.Ui.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TXT_TBdesign = New Elegant.Ui.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TabPageSoils = New System.Windows.Forms.TabPage()
        Me.PAN_QUAY_SOILS = New System.Windows.Forms.Panel()
        Me.CHK_QUAY_EXTEND_APRON = New System.Windows.Forms.CheckBox()
        Me.PAN_QUAY_APRON_EXTENSION = New System.Windows.Forms.Panel()
        Me.Label107 = New Elegant.Ui.Label()
        Me.LAB_L104 = New Elegant.Ui.Label()
        Me.TXT_QuayApronExtend = New Elegant.Ui.TextBox()
        Me.Label109d = New Elegant.Ui.Label()
        Me.LAB_L103 = New Elegant.Ui.Label()
        Me.TXT_QuayHapr = New Elegant.Ui.TextBox()
        Me.PAN_QUAY_EXC = New System.Windows.Forms.Panel()
        Me.Label106 = New Elegant.Ui.Label()
        Me.LAB_L102 = New Elegant.Ui.Label()
        Me.TXT_QuayBaseExtend = New Elegant.Ui.TextBox()
        Me.Label106f = New Elegant.Ui.Label()
        Me.LAB_L101 = New Elegant.Ui.Label()
        Me.TXT_QuayHexc = New Elegant.Ui.TextBox()
        Me.CHK_QUAY_EXTEND_BASE = New System.Windows.Forms.CheckBox()
        Me.Panel11_DES = New System.Windows.Forms.Panel()
        Me.BTN_QUAY_SELECT_ADD_TYP = New Elegant.Ui.Button()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.CBX_NATURAL_SOIL = New System.Windows.Forms.ComboBox()
        Me.CBX_BASE_SOIL = New System.Windows.Forms.ComboBox()
        Me.CBX_RELIEF_SOIL = New System.Windows.Forms.ComboBox()
        Me.CBX_FILL = New System.Windows.Forms.ComboBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.CHK_DefineSoilsFromText = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.CBX_Borings = New Elegant.Ui.ComboBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.CHK_SPT_ESTIMATES = New System.Windows.Forms.CheckBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.CBX_SPTS = New Elegant.Ui.ComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.BTN_SPT = New Elegant.Ui.Button()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.BTN_BORINGS = New Elegant.Ui.Button()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.BTN_EDIT_SOIL_TYPES = New Elegant.Ui.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.PIC_Draw1 = New System.Windows.Forms.PictureBox()
        Me.GRB_WallSections = New System.Windows.Forms.GroupBox()
        Me.PAN_RT_WALL = New System.Windows.Forms.Panel()
        Me.CBX_RT_WALL = New System.Windows.Forms.ComboBox()
        Me.BTN_SectionData = New Elegant.Ui.Button()
        Me.CBX_WallSections = New System.Windows.Forms.ComboBox()
        Me.CHK_UseExistingWall = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GRB_Circular = New System.Windows.Forms.GroupBox()
        Me.CHK_TreatWallAsLagging = New System.Windows.Forms.CheckBox()
        Me.CHK_CircWallInSequence = New System.Windows.Forms.CheckBox()
        Me.CHK_IgnoreHoop = New System.Windows.Forms.CheckBox()
        Me.GRB_Walers = New System.Windows.Forms.GroupBox()
        Me.CBX_RingSteelMat = New System.Windows.Forms.ComboBox()
        Me.CHK_RingFullyCircular = New System.Windows.Forms.CheckBox()
        Me.RB_CircWaler_CONC = New Elegant.Ui.RadioButton()
        Me.PAN_CircWalers = New System.Windows.Forms.Panel()
        Me.LAB_DX41 = New Elegant.Ui.Label()
        Me.TXT_RING_Thick = New Elegant.Ui.TextBox()
        Me.Label51 = New Elegant.Ui.Label()
        Me.LAB_DX40 = New Elegant.Ui.Label()
        Me.TXT_RING_H = New Elegant.Ui.TextBox()
        Me.Label53 = New Elegant.Ui.Label()
        Me.RB_CircWaler_Steel = New Elegant.Ui.RadioButton()
        Me.CBX_RING_SteelSection = New System.Windows.Forms.ComboBox()
        Me.GRB_LinerOptions = New System.Windows.Forms.GroupBox()
        Me.CHK_LinerTensionGap = New System.Windows.Forms.CheckBox()
        Me.LAB_L42 = New Elegant.Ui.Label()
        Me.TXT_LinerThick = New Elegant.Ui.TextBox()
        Me.Label49 = New Elegant.Ui.Label()
        Me.GRB_CapBeam = New System.Windows.Forms.GroupBox()
        Me.LAB_L41 = New Elegant.Ui.Label()
        Me.TXT_CAP_B = New Elegant.Ui.TextBox()
        Me.Label50 = New Elegant.Ui.Label()
        Me.LAB_L40 = New Elegant.Ui.Label()
        Me.TXT_CAP_H = New Elegant.Ui.TextBox()
        Me.Label48 = New Elegant.Ui.Label()
        Me.CHK_CircularWalers = New System.Windows.Forms.CheckBox()
        Me.CHK_ConstructLiners = New System.Windows.Forms.CheckBox()
        Me.CHK_CreateCapBeam = New System.Windows.Forms.CheckBox()
        Me.GRB_6 = New System.Windows.Forms.GroupBox()
        Me.PAN_LB = New System.Windows.Forms.Panel()
        Me.LAB_L32 = New Elegant.Ui.Label()
        Me.TXT_Lb = New Elegant.Ui.TextBox()
        Me.LAB_Setback = New Elegant.Ui.Label()
        Me.PBX_Tie_Setback = New System.Windows.Forms.PictureBox()
        Me.GRB_5 = New System.Windows.Forms.GroupBox()
        Me.PAN_FREE_L = New System.Windows.Forms.Panel()
        Me.LAB_TBFR = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TXT_AngleB = New Elegant.Ui.TextBox()
        Me.LAB_AngleB = New System.Windows.Forms.Label()
        Me.GRB_1 = New System.Windows.Forms.GroupBox()
        Me.PAN_SUPPORTS = New System.Windows.Forms.Panel()
        Me.CBX_Support = New System.Windows.Forms.ComboBox()
        Me.PBX_Supports = New System.Windows.Forms.PictureBox()
        Me.PAN_Springs = New System.Windows.Forms.Panel()
        Me.Label5 = New Elegant.Ui.Label()
        Me.TXT_K = New Elegant.Ui.TextBox()
        Me.LAB_SP1 = New Elegant.Ui.Label()
        Me.Label21 = New Elegant.Ui.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.GRB_SPLAY_SETUP = New System.Windows.Forms.GroupBox()
        Me.GRB_SPLAY_DATA = New System.Windows.Forms.GroupBox()
        Me.Label108 = New Elegant.Ui.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.BTN_SPLAY = New Elegant.Ui.Button()
        Me.CBX_SPLAYS = New System.Windows.Forms.ComboBox()
        Me.LAB_L92 = New Elegant.Ui.Label()
        Me.TXT_SPLAY_MAIN_STRUT_SPACING = New Elegant.Ui.TextBox()
        Me.Label110 = New Elegant.Ui.Label()
        Me.LAB_L91 = New Elegant.Ui.Label()
        Me.TXT_SplayOffset = New Elegant.Ui.TextBox()
        Me.Label109 = New Elegant.Ui.Label()
        Me.CHK_USE_SPLAYS = New System.Windows.Forms.CheckBox()
        Me.GRB_TIERS = New System.Windows.Forms.GroupBox()
        Me.BTN_TIERS_AUTO_GEN = New Elegant.Ui.Button()
        Me.BTN_AddTier = New Elegant.Ui.Button()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.TXT_h2c = New Elegant.Ui.TextBox()
        Me.LAB_L46 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.DGV_Tiers = New System.Windows.Forms.DataGridView()
        Me.COL_DexcTIER = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_WALL_TOE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_xOffset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_1stTB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_VSPACE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GRB_Segmented = New System.Windows.Forms.GroupBox()
        Me.PAN_SEG_TIEBACKS = New System.Windows.Forms.Panel()
        Me.CHK_UseSoilNails = New System.Windows.Forms.CheckBox()
        Me.CHK_SegUnderPin_TiebacksAfterExc = New System.Windows.Forms.CheckBox()
        Me.LAB_L45 = New Elegant.Ui.Label()
        Me.TXT_SEG_Embed = New Elegant.Ui.TextBox()
        Me.Label71 = New Elegant.Ui.Label()
        Me.LAB_L44 = New Elegant.Ui.Label()
        Me.TXT_SEG_Dtie = New Elegant.Ui.TextBox()
        Me.Label70 = New Elegant.Ui.Label()
        Me.LAB_L43 = New Elegant.Ui.Label()
        Me.TXT_Seg_Di = New Elegant.Ui.TextBox()
        Me.Label69 = New Elegant.Ui.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.GRB_MSE_OPTS_PRECAST = New System.Windows.Forms.GroupBox()
        Me.PAN_MSE_TRAFFIC = New System.Windows.Forms.Panel()
        Me.PAN_BarrierStickup = New System.Windows.Forms.Panel()
        Me.LAB_L96 = New Elegant.Ui.Label()
        Me.TXT_Barrier_Xclear = New Elegant.Ui.TextBox()
        Me.Label130 = New Elegant.Ui.Label()
        Me.Label122 = New Elegant.Ui.Label()
        Me.TXT_BarrierStickup = New Elegant.Ui.TextBox()
        Me.Label128 = New Elegant.Ui.Label()
        Me.PAN_MSE_Barrier = New System.Windows.Forms.Panel()
        Me.LAB_L95 = New Elegant.Ui.Label()
        Me.TXT_BarrierT = New Elegant.Ui.TextBox()
        Me.Label127 = New Elegant.Ui.Label()
        Me.LAB_L94 = New Elegant.Ui.Label()
        Me.TXT_BarrierBase = New Elegant.Ui.TextBox()
        Me.Label126 = New Elegant.Ui.Label()
        Me.LAB_L93 = New Elegant.Ui.Label()
        Me.TXT_BarrierH = New Elegant.Ui.TextBox()
        Me.Label125 = New Elegant.Ui.Label()
        Me.Label121 = New Elegant.Ui.Label()
        Me.CBX_MSE_TrafficBarrier = New System.Windows.Forms.ComboBox()
        Me.PAN_MSE_BLOCK_OFF = New System.Windows.Forms.Panel()
        Me.Label105 = New Elegant.Ui.Label()
        Me.Label99 = New Elegant.Ui.Label()
        Me.CBX_MSE_RSTEP = New System.Windows.Forms.ComboBox()
        Me.LAB_DX10 = New Elegant.Ui.Label()
        Me.TXT_MSE_BlockOffset = New Elegant.Ui.TextBox()
        Me.Label104 = New Elegant.Ui.Label()
        Me.LAB_L54 = New Elegant.Ui.Label()
        Me.TXT_MSE_BlockWidth = New Elegant.Ui.TextBox()
        Me.Label103 = New Elegant.Ui.Label()
        Me.PAN_MSE_BACKFILL = New System.Windows.Forms.Panel()
        Me.BTN_MSE_BACK_SET_TYP = New Elegant.Ui.Button()
        Me.CBX_MSE_BACK = New System.Windows.Forms.ComboBox()
        Me.CHK_MSE_BACKFILL = New Elegant.Ui.CheckBox()
        Me.CHK_PermanentMSE = New Elegant.Ui.CheckBox()
        Me.Label99as = New Elegant.Ui.Label()
        Me.CBX_MSE_REINF_METHOD = New System.Windows.Forms.ComboBox()
        Me.PAN_MSE_R_STEP = New System.Windows.Forms.Panel()
        Me.LAB_L52 = New Elegant.Ui.Label()
        Me.TXT_MSE_R_SPACE = New Elegant.Ui.TextBox()
        Me.Label100 = New Elegant.Ui.Label()
        Me.LAB_L50 = New Elegant.Ui.Label()
        Me.TXT_MSE_Embed = New Elegant.Ui.TextBox()
        Me.Label101 = New Elegant.Ui.Label()
        Me.Label98 = New Elegant.Ui.Label()
        Me.Label97 = New Elegant.Ui.Label()
        Me.CBX_MSE_R_SECTION = New System.Windows.Forms.ComboBox()
        Me.CBX_MSE_R_TYPE = New System.Windows.Forms.ComboBox()
        Me.CHK_MSE_ModelOnlyLastStage = New Elegant.Ui.CheckBox()
        Me.LAB_L51 = New Elegant.Ui.Label()
        Me.TXT_MSE_PanelH = New Elegant.Ui.TextBox()
        Me.Label102 = New Elegant.Ui.Label()
        Me.CHK_Springs = New Elegant.Ui.CheckBox()
        Me.EFG_SUP2 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_h2B = New Elegant.Ui.TextBox()
        Me.LAB_L16 = New System.Windows.Forms.Label()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.COL_D = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Hexc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ELEV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.GRB_RingAutoGen = New System.Windows.Forms.GroupBox()
        Me.TXT_RingHsp = New Elegant.Ui.TextBox()
        Me.LAB_L59 = New System.Windows.Forms.Label()
        Me.BTN_AutoGenRings = New Elegant.Ui.Button()
        Me.EFG_SUP1 = New System.Windows.Forms.GroupBox()
        Me.PAN_hNextStage = New System.Windows.Forms.Panel()
        Me.Label18 = New Elegant.Ui.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_h = New Elegant.Ui.TextBox()
        Me.LAB_L9 = New Elegant.Ui.Label()
        Me.Label24 = New Elegant.Ui.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New Elegant.Ui.Label()
        Me.LAB_L8 = New Elegant.Ui.Label()
        Me.TXT_D1 = New Elegant.Ui.TextBox()
        Me.CHK_IncludeZeroLevel = New Elegant.Ui.CheckBox()
        Me.LAB_L5 = New Elegant.Ui.Label()
        Me.TXT_CantD = New Elegant.Ui.TextBox()
        Me.Label13 = New Elegant.Ui.Label()
        Me.TXT_Nsupports = New Elegant.Ui.TextBox()
        Me.CHK_EquallySpace = New Elegant.Ui.CheckBox()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label22 = New Elegant.Ui.Label()
        Me.LAB_L10 = New Elegant.Ui.Label()
        Me.TXT_h2 = New Elegant.Ui.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.PAN_SUP_STAGES = New System.Windows.Forms.Panel()
        Me.RB_MSE_Opts = New Elegant.Ui.RadioButton()
        Me.RB_SegmentedWall = New Elegant.Ui.RadioButton()
        Me.RB_TIERED = New Elegant.Ui.RadioButton()
        Me.RB_Cantilever = New Elegant.Ui.RadioButton()
        Me.RB_SUP_EL2 = New Elegant.Ui.RadioButton()
        Me.RB_SUP_EL1 = New Elegant.Ui.RadioButton()
        Me.Label12 = New Elegant.Ui.Label()
        Me.Label9 = New Elegant.Ui.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GRB_Mooring_Loads = New System.Windows.Forms.GroupBox()
        Me.CHK_MOORING_IGNORE = New System.Windows.Forms.CheckBox()
        Me.PAN_MOORING = New System.Windows.Forms.Panel()
        Me.LAB_WL3 = New System.Windows.Forms.Label()
        Me.LAB_WL2 = New System.Windows.Forms.Label()
        Me.LAB_WL1 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.TXT_Mooring_Load_EQK = New Elegant.Ui.TextBox()
        Me.TXT_Mooring_Load_HighWave = New Elegant.Ui.TextBox()
        Me.TXT_Mooring_Load_Normal = New Elegant.Ui.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PBX_SUR_MODEL = New System.Windows.Forms.PictureBox()
        Me.PAN_STRIP_BETA = New System.Windows.Forms.Panel()
        Me.TXT_STRIP_BETA = New Elegant.Ui.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.CBX_DistributionApproach = New System.Windows.Forms.ComboBox()
        Me.PBX_Surcharge = New System.Windows.Forms.PictureBox()
        Me.PAN_Q_STRIP = New System.Windows.Forms.Panel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TXT_Q_Behind = New Elegant.Ui.TextBox()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.TXT_Q_STRIP = New Elegant.Ui.TextBox()
        Me.LAB_Q4 = New System.Windows.Forms.Label()
        Me.TXT_Q_STRIP_L = New Elegant.Ui.TextBox()
        Me.LAB_L20 = New System.Windows.Forms.Label()
        Me.RB_Q_Strip = New Elegant.Ui.RadioButton()
        Me.PAN_SUR_TRIANGULAR = New System.Windows.Forms.Panel()
        Me.TXT_Qtriang = New Elegant.Ui.TextBox()
        Me.LAB_Q3 = New System.Windows.Forms.Label()
        Me.TXT_LQ_Triang = New Elegant.Ui.TextBox()
        Me.LAB_L13 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.PAN_SUR_TWOSTEP = New System.Windows.Forms.Panel()
        Me.TXT_q1 = New Elegant.Ui.TextBox()
        Me.LAB_Q1 = New System.Windows.Forms.Label()
        Me.TXT_LQ2 = New Elegant.Ui.TextBox()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.TXT_LQ1 = New Elegant.Ui.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.LAB_Q2 = New System.Windows.Forms.Label()
        Me.TXT_q2 = New Elegant.Ui.TextBox()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.RB_Q_doNotUse = New Elegant.Ui.RadioButton()
        Me.RB_Q_triangular = New Elegant.Ui.RadioButton()
        Me.RB_Q_twoStep = New Elegant.Ui.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_LinkDesignSection = New Elegant.Ui.CheckBox()
        Me.CHK_CreateBaseCase = New Elegant.Ui.CheckBox()
        Me.CBX_SoilCodeCase = New System.Windows.Forms.ComboBox()
        Me.CBX_SoilCode = New System.Windows.Forms.ComboBox()
        Me.LAB_SoilCase = New System.Windows.Forms.Label()
        Me.RB_Code_OneCase = New Elegant.Ui.RadioButton()
        Me.RB_Code_AllinOne = New Elegant.Ui.RadioButton()
        Me.RB_Code_ALLinDS = New Elegant.Ui.RadioButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.RB_Code_No = New Elegant.Ui.RadioButton()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RB_CN_Codes = New Elegant.Ui.RadioButton()
        Me.RB_STR_Italian_08 = New Elegant.Ui.RadioButton()
        Me.RB_STR_LRFD = New Elegant.Ui.RadioButton()
        Me.RB_STR_ASD = New Elegant.Ui.RadioButton()
        Me.RB_STR_Eurocode_2007 = New Elegant.Ui.RadioButton()
        Me.RB_STR_KeepCurrentSettings = New Elegant.Ui.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PIC_Circular = New System.Windows.Forms.PictureBox()
        Me.RB_CircularShaft = New Elegant.Ui.RadioButton()
        Me.CHK_UseRight = New Elegant.Ui.RadioButton()
        Me.CHK_ModelHalf = New Elegant.Ui.RadioButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ImageList111 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList_Structures2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.IMGL_TB_Bench = New System.Windows.Forms.ImageList(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.BTN_Previous = New Elegant.Ui.Button()
        Me.BTN_Next = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.IMGL_Surcharges = New System.Windows.Forms.ImageList(Me.components)
        Me.IMGL_SUR = New System.Windows.Forms.ImageList(Me.components)
        Me.TBC_Wizard.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GRB_Toe.SuspendLayout()
        Me.PAN_ToeFS.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        Me.EfgGroupBox6.SuspendLayout()
        Me.PAN_FE_FULL.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_NL.SuspendLayout()
        CType(Me.PIC_NL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_LEM_NL.SuspendLayout()
        CType(Me.PIC_LEM_NL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_LEM_PIC.SuspendLayout()
        CType(Me.PIC_LEM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_ClassicalMethods.SuspendLayout()
        Me.PAN_DriveFluidPressures.SuspendLayout()
        Me.PAN_RESIST_PRESSURES.SuspendLayout()
        Me.PAN_ResistUserSlope.SuspendLayout()
        Me.PAN_PASSIVE_MAX.SuspendLayout()
        Me.PAN_LF_Ko.SuspendLayout()
        Me.PAN_FS_PASS.SuspendLayout()
        Me.PAN_CUSTOM_APP_H.SuspendLayout()
        Me.PAN_AdaptKaKo.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.EfgGroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.PBX_WallType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.GAL_PROB_TYPE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GAL_PROB_TYPE.Popup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.GRB_SUPPORT_DIMENSIONS.SuspendLayout()
        Me.GRB_Angles.SuspendLayout()
        Me.GRB_SUP_SECTIONS.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GRB_FREE_LENGTH.SuspendLayout()
        Me.PAN_LFIX.SuspendLayout()
        Me.PAN_HORIZONTAL_SPACING.SuspendLayout()
        Me.PAN_GRV_TOP.SuspendLayout()
        Me.PAN_BLOCKS.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PAN_TIEROD_ELEV.SuspendLayout()
        Me.PAN_Hwall2.SuspendLayout()
        Me.PAN_Hwall2B.SuspendLayout()
        Me.PAN_B2.SuspendLayout()
        Me.PAN_WATER.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.PAN_QUAY.SuspendLayout()
        Me.PAN_TIDAL_WATER_DIF.SuspendLayout()
        Me.PAN_QUAY_L4_m4.SuspendLayout()
        Me.PAN_QUAY_EMB1.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.GRB_StrutOpt.SuspendLayout()
        Me.PAN_HYD_WALERS.SuspendLayout()
        Me.GRB_Temperature.SuspendLayout()
        Me.GRB_2.SuspendLayout()
        Me.PAN_Tiebacks.SuspendLayout()
        Me.TabPageSoils.SuspendLayout()
        Me.PAN_QUAY_SOILS.SuspendLayout()
        Me.PAN_QUAY_APRON_EXTENSION.SuspendLayout()
        Me.PAN_QUAY_EXC.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_WallSections.SuspendLayout()
        Me.PAN_RT_WALL.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GRB_Circular.SuspendLayout()
        Me.GRB_Walers.SuspendLayout()
        Me.PAN_CircWalers.SuspendLayout()
        Me.GRB_LinerOptions.SuspendLayout()
        Me.GRB_CapBeam.SuspendLayout()
        Me.GRB_6.SuspendLayout()
        Me.PAN_LB.SuspendLayout()
        CType(Me.PBX_Tie_Setback, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_5.SuspendLayout()
        Me.PAN_FREE_L.SuspendLayout()
        Me.GRB_1.SuspendLayout()
        Me.PAN_SUPPORTS.SuspendLayout()
        CType(Me.PBX_Supports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_Springs.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.GRB_SPLAY_SETUP.SuspendLayout()
        Me.GRB_SPLAY_DATA.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.GRB_TIERS.SuspendLayout()
        CType(Me.DGV_Tiers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_Segmented.SuspendLayout()
        Me.PAN_SEG_TIEBACKS.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.GRB_MSE_OPTS_PRECAST.SuspendLayout()
        Me.PAN_MSE_TRAFFIC.SuspendLayout()
        Me.PAN_BarrierStickup.SuspendLayout()
        Me.PAN_MSE_Barrier.SuspendLayout()
        Me.PAN_MSE_BLOCK_OFF.SuspendLayout()
        Me.PAN_MSE_BACKFILL.SuspendLayout()
        Me.PAN_MSE_R_STEP.SuspendLayout()
        Me.EFG_SUP2.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_RingAutoGen.SuspendLayout()
        Me.EFG_SUP1.SuspendLayout()
        Me.PAN_hNextStage.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.PAN_SUP_STAGES.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GRB_Mooring_Loads.SuspendLayout()
        Me.PAN_MOORING.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PBX_SUR_MODEL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_STRIP_BETA.SuspendLayout()
        CType(Me.PBX_Surcharge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_Q_STRIP.SuspendLayout()
        Me.PAN_SUR_TRIANGULAR.SuspendLayout()
        Me.PAN_SUR_TWOSTEP.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.EfgGroupBox3.SuspendLayout()
        Me.EfgGroupBox4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PIC_Circular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TBC_Wizard
        '
        Me.TBC_Wizard.Controls.Add(Me.TabPage1)
        Me.TBC_Wizard.Controls.Add(Me.TabPage2)
        Me.TBC_Wizard.Controls.Add(Me.TabPageSoils)
        Me.TBC_Wizard.Controls.Add(Me.TabPage6)
        Me.TBC_Wizard.Controls.Add(Me.TabPage3)
        Me.TBC_Wizard.Controls.Add(Me.TabPage4)
        Me.TBC_Wizard.Controls.Add(Me.TabPage5)
        Me.TBC_Wizard.Controls.Add(Me.TabPage7)
        Me.TBC_Wizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBC_Wizard.Location = New System.Drawing.Point(0, 0)
        Me.TBC_Wizard.Name = "TBC_Wizard"
        Me.TBC_Wizard.SelectedIndex = 0
        Me.TBC_Wizard.Size = New System.Drawing.Size(1220, 829)
        Me.TBC_Wizard.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GRB_Toe)
        Me.TabPage1.Controls.Add(Me.EfgGroupBox6)
        Me.TabPage1.Controls.Add(Me.Label39)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, ProblemType_Cofferdam_3D)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(1212, 803)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Welcome"
        '
        'GRB_Toe
        '
        Me.GRB_Toe.Controls.Add(Me.PAN_ToeFS)
        Me.GRB_Toe.Controls.Add(Me.EfgGroupBox5)
        Me.GRB_Toe.Controls.Add(Me.CHK_Toe_AutoDesign)
        Me.GRB_Toe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Toe.Location = New System.Drawing.Point(0, 507)
        Me.GRB_Toe.Name = "GRB_Toe"
        Me.GRB_Toe.Size = New System.Drawing.Size(1212, 296)
        Me.GRB_Toe.TabIndex = ProblemType_TieredWall
        Me.GRB_Toe.TabStop = False
        Me.GRB_Toe.Text = "Optimize wall embedment (only for Limit-Equilibrium and one wall)"
        '
        'PAN_ToeFS
        '
        Me.PAN_ToeFS.Controls.Add(Me.CHK_UseFShyd)
        Me.PAN_ToeFS.Controls.Add(Me.CHK_UseAxialFSgeo)
        Me.PAN_ToeFS.Controls.Add(Me.LabelCantFS)
        Me.PAN_ToeFS.Controls.Add(Me.TXT_ToeMinFS_CANT)
        Me.PAN_ToeFS.Controls.Add(Me.Label54)
        Me.PAN_ToeFS.Controls.Add(Me.Label52)
        Me.PAN_ToeFS.Controls.Add(Me.LAB_L19)
        Me.PAN_ToeFS.Controls.Add(Me.RTXT_TOE_DL)
        Me.PAN_ToeFS.Controls.Add(Me.TXT_ToeMinFS)
        Me.PAN_ToeFS.Location = New System.Drawing.Point(7, 43)
        Me.PAN_ToeFS.Name = "PAN_ToeFS"
        Me.PAN_ToeFS.Size = New System.Drawing.Size(476, 123)
        Me.PAN_ToeFS.TabIndex = 6
        Me.PAN_ToeFS.Visible = False
        '
        'CHK_UseFShyd
        '
        Me.CHK_UseFShyd.AutoSize = True
        Me.CHK_UseFShyd.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseFShyd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_UseFShyd.Location = New System.Drawing.Point(ProblemType_QuayWallSegmental, 102)
        Me.CHK_UseFShyd.Name = "CHK_UseFShyd"
        Me.CHK_UseFShyd.Size = New System.Drawing.Size(212, ProblemType_MSE_BlockWall)
        Me.CHK_UseFShyd.TabIndex = 58
        Me.CHK_UseFShyd.Text = "Use hydraulic heave FS for optimization"
        Me.CHK_UseFShyd.UseVisualStyleBackColor = False
        '
        'CHK_UseAxialFSgeo
        '
        Me.CHK_UseAxialFSgeo.AutoSize = True
        Me.CHK_UseAxialFSgeo.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseAxialFSgeo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_UseAxialFSgeo.Location = New System.Drawing.Point(ProblemType_QuayWallSegmental, 79)
        Me.CHK_UseAxialFSgeo.Name = "CHK_UseAxialFSgeo"
        Me.CHK_UseAxialFSgeo.Size = New System.Drawing.Size(249, ProblemType_MSE_BlockWall)
        Me.CHK_UseAxialFSgeo.TabIndex = 57
        Me.CHK_UseAxialFSgeo.Text = "Use axial geotechnical capacity for optimization"
        Me.CHK_UseAxialFSgeo.UseVisualStyleBackColor = False
        '
        'LabelCantFS
        '
        Me.LabelCantFS.Location = New System.Drawing.Point(210, 33)
        Me.LabelCantFS.Name = "LabelCantFS"
        Me.LabelCantFS.Size = New System.Drawing.Size(246, ProblemType_TieredWall)
        Me.LabelCantFS.TabIndex = ProblemType_TieredWall
        Me.LabelCantFS.Text = "for cantilever and walls with one support"
        '
        'TXT_ToeMinFS_CANT
        '
        Me.TXT_ToeMinFS_CANT.Id = "490acfa2-4d92-48f4-b4e1-0d09011923f5"
        Me.TXT_ToeMinFS_CANT.LabelText = "Min FS"
        Me.TXT_ToeMinFS_CANT.Location = New System.Drawing.Point(76, 30)
        Me.TXT_ToeMinFS_CANT.Name = "TXT_ToeMinFS_CANT"
        Me.TXT_ToeMinFS_CANT.Size = New System.Drawing.Size(132, ProblemType_Cofferdam)
        Me.TXT_ToeMinFS_CANT.TabIndex = ProblemType_SegmentedUnderpin
        Me.TXT_ToeMinFS_CANT.Text = "1.5"
        Me.TXT_ToeMinFS_CANT.TextEditorWidth = 90
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(225, 59)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(238, ProblemType_MSE_BlockWall)
        Me.Label54.TabIndex = ProblemType_Cantilever
        Me.Label54.Text = "(increment length for wall embedment search)."
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(209, 7)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(187, ProblemType_TieredWall)
        Me.Label52.TabIndex = ProblemType_TopDown
        Me.Label52.Text = "(required wall embedment safety factor)"
        '
        'LAB_L19
        '
        Me.LAB_L19.Location = New System.Drawing.Point(210, 59)
        Me.LAB_L19.Name = "LAB_L19"
        Me.LAB_L19.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L19.TabIndex = 9
        Me.LAB_L19.Text = "ft"
        '
        'RTXT_TOE_DL
        '
        Me.RTXT_TOE_DL.Id = "434d9f06-3f00-4cbe-9dfe-cba9e4e427e9"
        Me.RTXT_TOE_DL.LabelText = "Length incr. DL"
        Me.RTXT_TOE_DL.Location = New System.Drawing.Point(36, 55)
        Me.RTXT_TOE_DL.Name = "RTXT_TOE_DL"
        Me.RTXT_TOE_DL.Size = New System.Drawing.Size(170, ProblemType_Cofferdam)
        Me.RTXT_TOE_DL.TabIndex = 5
        Me.RTXT_TOE_DL.Text = "0.5"
        Me.RTXT_TOE_DL.TextEditorWidth = 88
        '
        'TXT_ToeMinFS
        '
        Me.TXT_ToeMinFS.Id = "703a7b45-29c7-4e7f-8dc5-16e2242ddad8"
        Me.TXT_ToeMinFS.LabelText = "Min FS"
        Me.TXT_ToeMinFS.Location = New System.Drawing.Point(76, 5)
        Me.TXT_ToeMinFS.Name = "TXT_ToeMinFS"
        Me.TXT_ToeMinFS.Size = New System.Drawing.Size(132, ProblemType_Cofferdam)
        Me.TXT_ToeMinFS.TabIndex = 3
        Me.TXT_ToeMinFS.Text = "1.5"
        Me.TXT_ToeMinFS.TextEditorWidth = 90
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.Label27)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_DUR)
        Me.EfgGroupBox5.Controls.Add(Me.Label19)
        Me.EfgGroupBox5.Controls.Add(Me.Label7)
        Me.EfgGroupBox5.Controls.Add(Me.DATE_1)
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(520, 30)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(241, 105)
        Me.EfgGroupBox5.TabIndex = ProblemType_SegmentedUnderpin
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "2. Dates"
        Me.EfgGroupBox5.Visible = False
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(152, 70)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(ProblemType_Cofferdam_3D, ProblemType_TieredWall)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "days"
        '
        'TXT_DUR
        '
        Me.TXT_DUR.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DUR.Id = "c42478f2-65a7-498b-9e2a-831817ff91ce"
        Me.TXT_DUR.Location = New System.Drawing.Point(82, 66)
        Me.TXT_DUR.Name = "TXT_DUR"
        Me.TXT_DUR.Size = New System.Drawing.Size(66, ProblemType_Cofferdam)
        Me.TXT_DUR.TabIndex = 4
        Me.TXT_DUR.Text = "30"
        Me.TXT_DUR.TextEditorWidth = 60
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 70)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(71, ProblemType_TieredWall)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Stage Duration"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(7, ProblemType_3D_ArbitaryPerimeter)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, ProblemType_TieredWall)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Project Start Date"
        '
        'DATE_1
        '
        Me.DATE_1.CalendarTitleBackColor = System.Drawing.SystemColors.ControlText
        Me.DATE_1.CalendarTitleForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.DATE_1.Location = New System.Drawing.Point(6, 36)
        Me.DATE_1.Name = "DATE_1"
        Me.DATE_1.Size = New System.Drawing.Size(192, ProblemType_3D_ArbitaryPerimeter)
        Me.DATE_1.TabIndex = 2
        '
        'CHK_Toe_AutoDesign
        '
        Me.CHK_Toe_AutoDesign.Id = "c2263bf3-dc63-4531-acba-97d9fcf23369"
        Me.CHK_Toe_AutoDesign.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("CHK_Toe_AutoDesign.LargeImages.Images"), System.Drawing.Image))})
        Me.CHK_Toe_AutoDesign.Location = New System.Drawing.Point(7, ProblemType_QuayWall)
        Me.CHK_Toe_AutoDesign.Name = "CHK_Toe_AutoDesign"
        Me.CHK_Toe_AutoDesign.Size = New System.Drawing.Size(465, 31)
        Me.CHK_Toe_AutoDesign.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("CHK_Toe_AutoDesign.SmallImages.Images"), System.Drawing.Image))})
        Me.CHK_Toe_AutoDesign.TabIndex = 0
        Me.CHK_Toe_AutoDesign.Text = "Optimize wall embedment for safety factors (Conventional Analysis Only)"
        Me.CHK_Toe_AutoDesign.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.PAN_FE_FULL)
        Me.EfgGroupBox6.Controls.Add(Me.RB_FEM)
        Me.EfgGroupBox6.Controls.Add(Me.GroupBox4)
        Me.EfgGroupBox6.Controls.Add(Me.CHK_ConsiderArching)
        Me.EfgGroupBox6.Controls.Add(Me.PAN_NL)
        Me.EfgGroupBox6.Controls.Add(Me.PAN_LEM_NL)
        Me.EfgGroupBox6.Controls.Add(Me.PAN_LEM_PIC)
        Me.EfgGroupBox6.Controls.Add(Me.GRB_ClassicalMethods)
        Me.EfgGroupBox6.Controls.Add(Me.RB_AnalysisBoth)
        Me.EfgGroupBox6.Controls.Add(Me.RB_Conventional)
        Me.EfgGroupBox6.Controls.Add(Me.RB_Paratie)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_Describe)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(0, 32)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(1212, 475)
        Me.EfgGroupBox6.TabIndex = ProblemType_Cantilever
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "1. Analysis Type"
        '
        'PAN_FE_FULL
        '
        Me.PAN_FE_FULL.Controls.Add(Me.Panel9)
        Me.PAN_FE_FULL.Location = New System.Drawing.Point(646, 50)
        Me.PAN_FE_FULL.Name = "PAN_FE_FULL"
        Me.PAN_FE_FULL.Size = New System.Drawing.Size(198, 117)
        Me.PAN_FE_FULL.TabIndex = 38
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.PictureBox1)
        Me.Panel9.Enabled = False
        Me.Panel9.Location = New System.Drawing.Point(0, 3)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(168, 117)
        Me.Panel9.TabIndex = 37
        '
        'PictureBox1
        '
        Me.PictureBox1.Enabled = False
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(153, 109)
        Me.PictureBox1.TabIndex = 28
        Me.PictureBox1.TabStop = False
        '
        'RB_FEM
        '
        Me.RB_FEM.Id = "3e18e342-a776-457d-b7ae-00d0432006c8"
        Me.RB_FEM.Location = New System.Drawing.Point(646, ProblemType_QuayWallSegmental)
        Me.RB_FEM.Name = "RB_FEM"
        Me.RB_FEM.RadioGroupName = "AnalysisType"
        Me.RB_FEM.Size = New System.Drawing.Size(136, 33)
        Me.RB_FEM.TabIndex = 36
        Me.RB_FEM.Text = "Finite Element Analysis"
        Me.RB_FEM.WordWrap = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CBX_WaterMethod)
        Me.GroupBox4.Location = New System.Drawing.Point(ProblemType_TieredWall, 424)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(449, 45)
        Me.GroupBox4.TabIndex = 35
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Groundwater analysis options"
        '
        'CBX_WaterMethod
        '
        Me.CBX_WaterMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WaterMethod.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_WaterMethod.Items.AddRange(New Object() {"Hydrostatic", "One dimensional flow around wall", "Two dimensional flownet analysis"})
        Me.CBX_WaterMethod.Location = New System.Drawing.Point(5, 16)
        Me.CBX_WaterMethod.Name = "CBX_WaterMethod"
        Me.CBX_WaterMethod.Size = New System.Drawing.Size(444, ProblemType_Cofferdam)
        Me.CBX_WaterMethod.TabIndex = 3
        '
        'CHK_ConsiderArching
        '
        Me.CHK_ConsiderArching.Checked = True
        Me.CHK_ConsiderArching.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ConsiderArching.Location = New System.Drawing.Point(479, 165)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
    End Sub

End Class
End Namespace
