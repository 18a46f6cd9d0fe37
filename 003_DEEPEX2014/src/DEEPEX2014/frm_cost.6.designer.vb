Imports Elegant.Ui

Namespace DEEPEX2014
Partial Class FRM_COST
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_COST))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabCity = New System.Windows.Forms.TabPage()
        Me.BTN_SaveCostFile = New Elegant.Ui.Button()
        Me.Btn_LoadCostFile = New Elegant.Ui.Button()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.BTN_Cur_Refresh2 = New Elegant.Ui.Button()
        Me.CHK_Currency_Auto = New System.Windows.Forms.CheckBox()
        Me.LST_Currencies = New System.Windows.Forms.ListBox()
        Me.TXT_CurF = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Panel_MULT = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_M_mat = New System.Windows.Forms.TextBox()
        Me.TXT_M_Inst = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CBX_Country = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_ZIP = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHK_Total = New System.Windows.Forms.CheckBox()
        Me.CBX_State = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_M_tot = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_City = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabWall = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GRB_123 = New System.Windows.Forms.GroupBox()
        Me.Label30SW = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_SW_ReinforcementMult = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.TXT_SW_Over = New System.Windows.Forms.TextBox()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.LAB_V11 = New System.Windows.Forms.Label()
        Me.TXT_Diaphragm_Tremie_M = New System.Windows.Forms.TextBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_T10 = New System.Windows.Forms.Label()
        Me.LAB_T9 = New System.Windows.Forms.Label()
        Me.TXT_SHP_Salvage_MAT = New System.Windows.Forms.TextBox()
        Me.TXT_SHP_Drive_MAT = New System.Windows.Forms.TextBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.TXT_Lagging_MAT = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Wall_FromDatabase2 = New Elegant.Ui.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PAN_SIZE_WALL2 = New System.Windows.Forms.Panel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_SP_ST_D = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.TXT_Lagging_INST = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_DrillPiles = New System.Windows.Forms.TextBox()
        Me.TXT_DrivePiles = New System.Windows.Forms.TextBox()
        Me.RB_DrivePiles = New System.Windows.Forms.RadioButton()
        Me.RB_DrillPiles = New System.Windows.Forms.RadioButton()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.PAN_SIZE_WALL3 = New System.Windows.Forms.Panel()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.TXT_Diaphragm_ST_D = New System.Windows.Forms.TextBox()
        Me.LAB_LL2 = New System.Windows.Forms.Label()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.LAB_V2 = New System.Windows.Forms.Label()
        Me.TXT_DiaphragmInst_Rock = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.LAB_V3 = New System.Windows.Forms.Label()
        Me.LAB_V1 = New System.Windows.Forms.Label()
        Me.TXT_DiaphragmInst_Soil = New System.Windows.Forms.TextBox()
        Me.TXT_Diaphragm_Tremie_I = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PAN_SIZE_WALL4 = New System.Windows.Forms.Panel()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.LAB_LL1 = New System.Windows.Forms.Label()
        Me.TXT_Sheet_ST_D = New System.Windows.Forms.TextBox()
        Me.LAB_T2 = New System.Windows.Forms.Label()
        Me.LAB_T1 = New System.Windows.Forms.Label()
        Me.TXT_Sheet_Salvage = New System.Windows.Forms.TextBox()
        Me.TXT_Sheet_Drive = New System.Windows.Forms.TextBox()
        Me.RB_SheetExtract = New System.Windows.Forms.RadioButton()
        Me.RB_SheetDrive = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PAN_SIZE_WALL5 = New System.Windows.Forms.Panel()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_Secant_ST_D = New System.Windows.Forms.TextBox()
        Me.TXT_Secant = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Tangent = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PAN_SIZE_WALL1 = New System.Windows.Forms.Panel()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.CHK_Wall_Fact_GR1 = New System.Windows.Forms.CheckBox()
        Me.TXT_Wall_f = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_Wall_m = New System.Windows.Forms.TextBox()
        Me.CHK_Use_Wall_sizeFactors = New System.Windows.Forms.CheckBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.TXT_Wall_Mobst = New System.Windows.Forms.TextBox()
        Me.CHK_Use_Wall_Mobst = New System.Windows.Forms.CheckBox()
        Me.TabTiebacks = New System.Windows.Forms.TabPage()
        Me.BTN_TB_DATABASE2 = New Elegant.Ui.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CHK_UseHeader = New System.Windows.Forms.CheckBox()
        Me.TXT_TB_Header = New System.Windows.Forms.TextBox()
        Me.Grp4 = New System.Windows.Forms.GroupBox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.TXT_Grout_Over = New System.Windows.Forms.TextBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_Grout_INST = New System.Windows.Forms.TextBox()
        Me.TXT_Grout_MAT = New System.Windows.Forms.TextBox()
        Me.LAB_W4 = New System.Windows.Forms.Label()
        Me.LAB_W3 = New System.Windows.Forms.Label()
        Me.LAB_W2 = New System.Windows.Forms.Label()
        Me.LAB_W1 = New System.Windows.Forms.Label()
        Me.TXT_TB_STR_3 = New System.Windows.Forms.TextBox()
        Me.TXT_TB_STR_2 = New System.Windows.Forms.TextBox()
        Me.TXT_TB_STR_1 = New System.Windows.Forms.TextBox()
        Me.TXT_TB_STR_0 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_Vcf1 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_SIZE_TB1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.TXT_TB_fOD = New System.Windows.Forms.TextBox()
        Me.TXT_TB_ST_D = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.TXT_TB_mOD = New System.Windows.Forms.TextBox()
        Me.lab1 = New System.Windows.Forms.Label()
        Me.CHK_TB_SizeFactors = New System.Windows.Forms.CheckBox()
        Me.GRB_DRILL_ROCK = New System.Windows.Forms.GroupBox()
        Me.TXT_TB_Rock_Hard = New System.Windows.Forms.TextBox()
        Me.TXT_TB_Rock_Med = New System.Windows.Forms.TextBox()
        Me.TXT_TB_Rock_Soft = New System.Windows.Forms.TextBox()
        Me.RB_TB_Rock_Hard = New System.Windows.Forms.RadioButton()
        Me.RB_TB_Rock_Med = New System.Windows.Forms.RadioButton()
        Me.RB_TB_Rock_Soft = New System.Windows.Forms.RadioButton()
        Me.GRB_DRILL_SOIL = New System.Windows.Forms.GroupBox()
        Me.TXT_TB_Hard = New System.Windows.Forms.TextBox()
        Me.TXT_TB_Med = New System.Windows.Forms.TextBox()
        Me.TXT_TB_soft = New System.Windows.Forms.TextBox()
        Me.TXT_TB_M_Obstruct = New System.Windows.Forms.TextBox()
        Me.CHK_M_tb_obstruct = New System.Windows.Forms.CheckBox()
        Me.RB_TB_Soil_Hard = New System.Windows.Forms.RadioButton()
        Me.RB_TB_Soil_Med = New System.Windows.Forms.RadioButton()
        Me.RB_TB_Soil_Soft = New System.Windows.Forms.RadioButton()
        Me.TabStruts = New System.Windows.Forms.TabPage()
        Me.BTN_STRUTS_CREWS = New Elegant.Ui.Button()
        Me.LAB_T4 = New System.Windows.Forms.Label()
        Me.TXT_Strut_Steel_50 = New System.Windows.Forms.TextBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.LAB_T5 = New System.Windows.Forms.Label()
        Me.TXT_Strut_Install = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.LAB_T3 = New System.Windows.Forms.Label()
        Me.TXT_Strut_Steel_36 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TabSlabs = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TXT_Diaphragm_R_M = New System.Windows.Forms.TextBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.CHK_SlabDepthFactors = New System.Windows.Forms.CheckBox()
        Me.BTN_SLABS_CREWS = New Elegant.Ui.Button()
        Me.LAB_V5 = New System.Windows.Forms.Label()
        Me.TXT_Concrete_INST = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TXT_Slab_R_Install = New System.Windows.Forms.TextBox()
        Me.LAB_T7 = New System.Windows.Forms.Label()
        Me.TXT_TopDownMult = New System.Windows.Forms.TextBox()
        Me.RB_Slab_Conventional = New System.Windows.Forms.RadioButton()
        Me.RB_Slab_TopDown = New System.Windows.Forms.RadioButton()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_V4 = New System.Windows.Forms.Label()
        Me.TXT_Concrete_MAT = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.LAB_T6 = New System.Windows.Forms.Label()
        Me.TXT_Slab_R_Mties = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TXT_Slab_R_Mat = New System.Windows.Forms.TextBox()
        Me.TabWales = New System.Windows.Forms.TabPage()
        Me.PAN_WALES_COST = New System.Windows.Forms.Panel()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.BTN_Wales_CREWS2 = New Elegant.Ui.Button()
        Me.TXT_Wale_W = New System.Windows.Forms.TextBox()
        Me.LAB_WLF = New System.Windows.Forms.Label()
        Me.LAB_T8 = New System.Windows.Forms.Label()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.TXT_Wale_INST = New System.Windows.Forms.TextBox()
        Me.CHK_UseWales = New System.Windows.Forms.CheckBox()
        Me.TabExcavation = New System.Windows.Forms.TabPage()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.TXT_ContaminateHigh = New System.Windows.Forms.TextBox()
        Me.TXT_ContaminateMed = New System.Windows.Forms.TextBox()
        Me.TXT_ContaminateLow = New System.Windows.Forms.TextBox()
        Me.RB_Cont_2 = New System.Windows.Forms.RadioButton()
        Me.RB_Cont_1 = New System.Windows.Forms.RadioButton()
        Me.RB_Cont_0 = New System.Windows.Forms.RadioButton()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.TXT_Contaminate_PerCent = New System.Windows.Forms.TextBox()
        Me.RB_Contaminate_PerCent = New System.Windows.Forms.RadioButton()
        Me.TXT_Contaminate_D2 = New System.Windows.Forms.TextBox()
        Me.TXT_Contaminate_D1 = New System.Windows.Forms.TextBox()
        Me.RB_Contaminate_FromTo = New System.Windows.Forms.RadioButton()
        Me.RB_Contaminate_No = New System.Windows.Forms.RadioButton()
        Me.RB_ContaminateALL = New System.Windows.Forms.RadioButton()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.PAN_SIZE_EXC1 = New System.Windows.Forms.Panel()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.LAB_LL3 = New System.Windows.Forms.Label()
        Me.TXT_Exc_f = New System.Windows.Forms.TextBox()
        Me.TXT_Exc_ST_D = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.TXT_Exc_m = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.CHK_Exc_UseCostFactors = New System.Windows.Forms.CheckBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_EXC_Fslabs = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_EXC_Fstruts = New System.Windows.Forms.TextBox()
        Me.BTN_Exc_Select2 = New Elegant.Ui.Button()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.TXT_Back_MAT = New System.Windows.Forms.TextBox()
        Me.TXT_Compaction = New System.Windows.Forms.TextBox()
        Me.CHK_UseCompaction = New System.Windows.Forms.CheckBox()
        Me.LAB_V10 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.LAB_V9 = New System.Windows.Forms.Label()
        Me.TXT_Back_LAB = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.TXT_EXC_Expand = New System.Windows.Forms.TextBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.LAB_V8 = New System.Windows.Forms.Label()
        Me.TXT_Haul_Equip = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.LAB_V7 = New System.Windows.Forms.Label()
        Me.TXT_Exc_Rock_Equip = New System.Windows.Forms.TextBox()
        Me.TXT_Exc_Soil_Equip = New System.Windows.Forms.TextBox()
        Me.TXT_Exc_Mult = New System.Windows.Forms.TextBox()
        Me.CHK_UseExcMult = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.LAB_V6 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TabDewater = New System.Windows.Forms.TabPage()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.PAN_WELLS_COST = New System.Windows.Forms.Panel()
        Me.RB_Wells_Auto = New System.Windows.Forms.RadioButton()
        Me.LAB_LL4 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.TXT_Wells_ST_D = New System.Windows.Forms.TextBox()
        Me.TXT_Well_MAT = New System.Windows.Forms.TextBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.TXT_Well_N = New System.Windows.Forms.TextBox()
        Me.TXT_Well_INST = New System.Windows.Forms.TextBox()
        Me.LAB_LL5 = New System.Windows.Forms.Label()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.TXT_Well_SP = New System.Windows.Forms.TextBox()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.RB_Wells_User = New System.Windows.Forms.RadioButton()
        Me.CHK_Dewater_Wells = New System.Windows.Forms.CheckBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.PAN_PUMP_COSTS = New System.Windows.Forms.Panel()
        Me.RB_Pump_N_User = New System.Windows.Forms.RadioButton()
        Me.TXT_Pumps_Nwell = New System.Windows.Forms.TextBox()
        Me.TXT_Pump_INST = New System.Windows.Forms.TextBox()
        Me.TXT_Pumps_N = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.RB_Pump_Nauto = New System.Windows.Forms.RadioButton()
        Me.CHK_Include_Pumps = New System.Windows.Forms.CheckBox()
        Me.RB_Dewatering_No = New System.Windows.Forms.RadioButton()
        Me.RB_Dewatering_Yes = New System.Windows.Forms.RadioButton()
        Me.TabCalculations = New System.Windows.Forms.TabPage()
        Me.PAN_LENGTHS = New System.Windows.Forms.Panel()
        Me.TXT_Exc_Length = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LAB_LL6 = New System.Windows.Forms.Label()
        Me.LAB_LL8 = New System.Windows.Forms.Label()
        Me.TXT_Exc_PER = New System.Windows.Forms.TextBox()
        Me.TXT_EXC_SupL = New System.Windows.Forms.TextBox()
        Me.LAB_LL7 = New System.Windows.Forms.Label()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.RB_Time_2 = New System.Windows.Forms.RadioButton()
        Me.TXT_TotalDays = New System.Windows.Forms.TextBox()
        Me.RB_Time_1 = New System.Windows.Forms.RadioButton()
        Me.TXT_Days_PerStage = New System.Windows.Forms.TextBox()
        Me.RB_Time_0 = New System.Windows.Forms.RadioButton()
        Me.CHK_ReportForLength = New System.Windows.Forms.CheckBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.TXT_Mob = New System.Windows.Forms.TextBox()
        Me.CHK_Mobilization = New System.Windows.Forms.CheckBox()
        Me.TXT_GlobalCostMult = New System.Windows.Forms.TextBox()
        Me.CHK_GlobalCostMult = New System.Windows.Forms.CheckBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TXT_Contigency = New System.Windows.Forms.TextBox()
        Me.CHK_Contigency = New System.Windows.Forms.CheckBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.TXT_Overhead = New System.Windows.Forms.TextBox()
        Me.CHK_Overhead = New System.Windows.Forms.CheckBox()
        Me.BTN_Reload_Default = New Elegant.Ui.Button()
        Me.LAB_CUR = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.BTN_SetDefault2 = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.CHK_StrutDepthFactors = New System.Windows.Forms.CheckBox()
        Me.BTN_STRUTDEPTH_DEFAULT = New Elegant.Ui.Button()
        Me.BTN_SLAB_DEPTHFACT_DEFAULT = New Elegant.Ui.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabCity.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.Panel_MULT.SuspendLayout()
        Me.TabWall.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_123.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.PAN_SIZE_WALL2.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.PAN_SIZE_WALL3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.PAN_SIZE_WALL4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.PAN_SIZE_WALL5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.PAN_SIZE_WALL1.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.TabTiebacks.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Grp4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_SIZE_TB1.SuspendLayout()
        Me.GRB_DRILL_ROCK.SuspendLayout()
        Me.GRB_DRILL_SOIL.SuspendLayout()
        Me.TabStruts.SuspendLayout()
        Me.TabSlabs.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.TabWales.SuspendLayout()
        Me.PAN_WALES_COST.SuspendLayout()
        Me.TabExcavation.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.PAN_SIZE_EXC1.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.TabDewater.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.PAN_WELLS_COST.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.PAN_PUMP_COSTS.SuspendLayout()
        Me.TabCalculations.SuspendLayout()
        Me.PAN_LENGTHS.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabCity)
        Me.TabControl1.Controls.Add(Me.TabWall)
        Me.TabControl1.Controls.Add(Me.TabTiebacks)
        Me.TabControl1.Controls.Add(Me.TabStruts)
        Me.TabControl1.Controls.Add(Me.TabSlabs)
        Me.TabControl1.Controls.Add(Me.TabWales)
        Me.TabControl1.Controls.Add(Me.TabExcavation)
        Me.TabControl1.Controls.Add(Me.TabDewater)
        Me.TabControl1.Controls.Add(Me.TabCalculations)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(636, 379)
        Me.TabControl1.TabIndex = 0
        '
        'TabCity
        '
        Me.TabCity.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCity.Controls.Add(Me.BTN_SaveCostFile)
        Me.TabCity.Controls.Add(Me.Btn_LoadCostFile)
        Me.TabCity.Controls.Add(Me.GroupBox22)
        Me.TabCity.Controls.Add(Me.GroupBox21)
        Me.TabCity.Location = New System.Drawing.Point(4, 22)
        Me.TabCity.Name = "TabCity"
        Me.TabCity.Size = New System.Drawing.Size(628, 353)
        Me.TabCity.TabIndex = 0
        Me.TabCity.Text = "1. City Multipliers"
        '
        'BTN_SaveCostFile
        '
        Me.BTN_SaveCostFile.Id = "b3641ec0-2d04-4613-ad9c-3fae0dd05f46"
        Me.BTN_SaveCostFile.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_SaveCostFile.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_SaveCostFile.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_SaveCostFile.Location = New System.Drawing.Point(197, 275)
        Me.BTN_SaveCostFile.Name = "BTN_SaveCostFile"
        Me.BTN_SaveCostFile.Size = New System.Drawing.Size(177, 51)
        Me.BTN_SaveCostFile.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_SaveCostFile.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_SaveCostFile.TabIndex = 30
        Me.BTN_SaveCostFile.Text = "Save DeepXcav Cost file"
        Me.BTN_SaveCostFile.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_SaveCostFile.WordWrap = True
        '
        'Btn_LoadCostFile
        '
        Me.Btn_LoadCostFile.Id = "aff81b2b-0dc3-4e21-8ad3-9b5f50e6c59b"
        Me.Btn_LoadCostFile.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Btn_LoadCostFile.Location = New System.Drawing.Point(5, 275)
        Me.Btn_LoadCostFile.Name = "Btn_LoadCostFile"
        Me.Btn_LoadCostFile.Size = New System.Drawing.Size(177, 51)
        Me.Btn_LoadCostFile.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("Btn_LoadCostFile.SmallImages.Images"), System.Drawing.Image))})
        Me.Btn_LoadCostFile.TabIndex = 25
        Me.Btn_LoadCostFile.Text = "Load DeepXcav Cost file"
        Me.Btn_LoadCostFile.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Btn_LoadCostFile.WordWrap = True
        '
        'GroupBox22
        '
        Me.GroupBox22.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox22.Controls.Add(Me.BTN_Cur_Refresh2)
        Me.GroupBox22.Controls.Add(Me.CHK_Currency_Auto)
        Me.GroupBox22.Controls.Add(Me.LST_Currencies)
        Me.GroupBox22.Controls.Add(Me.TXT_CurF)
        Me.GroupBox22.Controls.Add(Me.Label7)
        Me.GroupBox22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox22.Location = New System.Drawing.Point(444, 3)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(181, 269)
        Me.GroupBox22.TabIndex = 22
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Currency"
        '
        'BTN_Cur_Refresh2
        '
        Me.BTN_Cur_Refresh2.Id = "b251c991-cb8e-4d64-b0a5-26ab5196126b"
        Me.BTN_Cur_Refresh2.Location = New System.Drawing.Point(11, 173)
        Me.BTN_Cur_Refresh2.Name = "BTN_Cur_Refresh2"
        Me.BTN_Cur_Refresh2.Size = New System.Drawing.Size(158, 36)
        Me.BTN_Cur_Refresh2.TabIndex = 35
        Me.BTN_Cur_Refresh2.Text = "Refresh currency list"
        Me.BTN_Cur_Refresh2.WordWrap = True
        '
        'CHK_Currency_Auto
        '
        Me.CHK_Currency_Auto.Location = New System.Drawing.Point(8, 223)
        Me.CHK_Currency_Auto.Name = "CHK_Currency_Auto"
        Me.CHK_Currency_Auto.Size = New System.Drawing.Size(161, 40)
        Me.CHK_Currency_Auto.TabIndex = 8
        Me.CHK_Currency_Auto.Text = "Auto convert values when changing currency"
        '
        'LST_Currencies
        '
        Me.LST_Currencies.Location = New System.Drawing.Point(8, 16)
        Me.LST_Currencies.Name = "LST_Currencies"
        Me.LST_Currencies.Size = New System.Drawing.Size(161, 82)
        Me.LST_Currencies.TabIndex = 7
        '
        'TXT_CurF
        '
        Me.TXT_CurF.Location = New System.Drawing.Point(11, 131)
        Me.TXT_CurF.Name = "TXT_CurF"
        Me.TXT_CurF.Size = New System.Drawing.Size(158, 20)
        Me.TXT_CurF.TabIndex = 3
        Me.TXT_CurF.Text = "1"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(161, 24)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Conversion Factor from Dollars to Currency"
        '
        'GroupBox21
        '
        Me.GroupBox21.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox21.Controls.Add(Me.Panel_MULT)
        Me.GroupBox21.Controls.Add(Me.CBX_Country)
        Me.GroupBox21.Controls.Add(Me.Label4)
        Me.GroupBox21.Controls.Add(Me.CBX_ZIP)
        Me.GroupBox21.Controls.Add(Me.Label5)
        Me.GroupBox21.Controls.Add(Me.CHK_Total)
        Me.GroupBox21.Controls.Add(Me.CBX_State)
        Me.GroupBox21.Controls.Add(Me.Label6)
        Me.GroupBox21.Controls.Add(Me.TXT_M_tot)
        Me.GroupBox21.Controls.Add(Me.Label2)
        Me.GroupBox21.Controls.Add(Me.CBX_City)
        Me.GroupBox21.Controls.Add(Me.Label1)
        Me.GroupBox21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox21.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(438, 272)
        Me.GroupBox21.TabIndex = 20
        Me.GroupBox21.TabStop = False
        '
        'Panel_MULT
        '
        Me.Panel_MULT.Controls.Add(Me.Label3)
        Me.Panel_MULT.Controls.Add(Me.TXT_M_mat)
        Me.Panel_MULT.Controls.Add(Me.TXT_M_Inst)
        Me.Panel_MULT.Controls.Add(Me.Label22)
        Me.Panel_MULT.Location = New System.Drawing.Point(194, 72)
        Me.Panel_MULT.Name = "Panel_MULT"
        Me.Panel_MULT.Size = New System.Drawing.Size(238, 61)
        Me.Panel_MULT.TabIndex = 35
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(44, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Material"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_M_mat
        '
        Me.TXT_M_mat.Location = New System.Drawing.Point(140, 9)
        Me.TXT_M_mat.Name = "TXT_M_mat"
        Me.TXT_M_mat.Size = New System.Drawing.Size(80, 20)
        Me.TXT_M_mat.TabIndex = 23
        Me.TXT_M_mat.Text = "1"
        '
        'TXT_M_Inst
        '
        Me.TXT_M_Inst.Location = New System.Drawing.Point(140, 33)
        Me.TXT_M_Inst.Name = "TXT_M_Inst"
        Me.TXT_M_Inst.Size = New System.Drawing.Size(80, 20)
        Me.TXT_M_Inst.TabIndex = 31
        Me.TXT_M_Inst.Text = "1"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(44, 33)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(96, 16)
        Me.Label22.TabIndex = 32
        Me.Label22.Text = "Installation"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Country
        '
        Me.CBX_Country.Location = New System.Drawing.Point(8, 32)
        Me.CBX_Country.Name = "CBX_Country"
        Me.CBX_Country.Size = New System.Drawing.Size(176, 21)
        Me.CBX_Country.TabIndex = 33
        Me.CBX_Country.Text = "US"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 16)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Select a Country"
        '
        'CBX_ZIP
        '
        Me.CBX_ZIP.Location = New System.Drawing.Point(310, 32)
        Me.CBX_ZIP.Name = "CBX_ZIP"
        Me.CBX_ZIP.Size = New System.Drawing.Size(104, 21)
        Me.CBX_ZIP.TabIndex = 29
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(326, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "or By Zip Code"
        '
        'CHK_Total
        '
        Me.CHK_Total.Location = New System.Drawing.Point(242, 146)
        Me.CHK_Total.Name = "CHK_Total"
        Me.CHK_Total.Size = New System.Drawing.Size(88, 24)
        Me.CHK_Total.TabIndex = 28
        Me.CHK_Total.Text = "Use Total"
        '
        'CBX_State
        '
        Me.CBX_State.Location = New System.Drawing.Point(8, 72)
        Me.CBX_State.Name = "CBX_State"
        Me.CBX_State.Size = New System.Drawing.Size(176, 21)
        Me.CBX_State.TabIndex = 26
        Me.CBX_State.Text = "State"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 16)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Select a State"
        '
        'TXT_M_tot
        '
        Me.TXT_M_tot.Location = New System.Drawing.Point(334, 146)
        Me.TXT_M_tot.Name = "TXT_M_tot"
        Me.TXT_M_tot.Size = New System.Drawing.Size(80, 20)
        Me.TXT_M_tot.TabIndex = 25
        Me.TXT_M_tot.Text = "1"
        Me.TXT_M_tot.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(302, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Basic cost multipliers"
        '
        'CBX_City
        '
        Me.CBX_City.Location = New System.Drawing.Point(8, 112)
        Me.CBX_City.Name = "CBX_City"
        Me.CBX_City.Size = New System.Drawing.Size(176, 21)
        Me.CBX_City.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Select A City"
        '
        'TabWall
        '
        Me.TabWall.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabWall.Controls.Add(Me.GroupBox2)
        Me.TabWall.Controls.Add(Me.GroupBox1)
        Me.TabWall.Location = New System.Drawing.Point(4, 22)
        Me.TabWall.Name = "TabWall"
        Me.TabWall.Size = New System.Drawing.Size(628, 353)
        Me.TabWall.TabIndex = 1
        Me.TabWall.Text = "2. Wall"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GRB_123)
        Me.GroupBox2.Controls.Add(Me.GroupBox23)
        Me.GroupBox2.Controls.Add(Me.GroupBox15)
        Me.GroupBox2.Controls.Add(Me.Label73)
        Me.GroupBox2.Controls.Add(Me.Label72)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(393, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(235, 353)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Material costs"
        '
        'GRB_123
        '
        Me.GRB_123.Controls.Add(Me.Label30SW)
        Me.GRB_123.Controls.Add(Me.Label15)
        Me.GRB_123.Controls.Add(Me.TXT_SW_ReinforcementMult)
        Me.GRB_123.Controls.Add(Me.Label77)
        Me.GRB_123.Controls.Add(Me.Label76)
        Me.GRB_123.Controls.Add(Me.TXT_SW_Over)
        Me.GRB_123.Controls.Add(Me.Label116)
        Me.GRB_123.Controls.Add(Me.LAB_V11)
        Me.GRB_123.Controls.Add(Me.TXT_Diaphragm_Tremie_M)
        Me.GRB_123.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_123.Location = New System.Drawing.Point(3, 184)
        Me.GRB_123.Name = "GRB_123"
        Me.GRB_123.Size = New System.Drawing.Size(229, 166)
        Me.GRB_123.TabIndex = 7
        Me.GRB_123.TabStop = False
        Me.GRB_123.Text = "Diaphragm Wall Material"
        '
        'Label30SW
        '
        Me.Label30SW.Location = New System.Drawing.Point(3, 110)
        Me.Label30SW.Name = "Label30SW"
        Me.Label30SW.Size = New System.Drawing.Size(133, 29)
        Me.Label30SW.TabIndex = 26
        Me.Label30SW.Text = "Factor of extra reinforcment"
        Me.Label30SW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(228, 35)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Overpour is also used for secant pile, tangent pile, SPTC walls, and drilled sold" & _
            "ier piles."
        '
        'TXT_SW_ReinforcementMult
        '
        Me.TXT_SW_ReinforcementMult.Location = New System.Drawing.Point(136, 114)
        Me.TXT_SW_ReinforcementMult.Name = "TXT_SW_ReinforcementMult"
        Me.TXT_SW_ReinforcementMult.Size = New System.Drawing.Size(40, 20)
        Me.TXT_SW_ReinforcementMult.TabIndex = 25
        Me.TXT_SW_ReinforcementMult.Text = "90"
        '
        'Label77
        '
        Me.Label77.Location = New System.Drawing.Point(184, 48)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(24, 16)
        Me.Label77.TabIndex = 27
        Me.Label77.Text = "%"
        '
        'Label76
        '
        Me.Label76.Location = New System.Drawing.Point(40, 48)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(96, 16)
        Me.Label76.TabIndex = 26
        Me.Label76.Text = "Overpour"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SW_Over
        '
        Me.TXT_SW_Over.Location = New System.Drawing.Point(136, 48)
        Me.TXT_SW_Over.Name = "TXT_SW_Over"
        Me.TXT_SW_Over.Size = New System.Drawing.Size(40, 20)
        Me.TXT_SW_Over.TabIndex = 25
        Me.TXT_SW_Over.Text = "15"
        '
        'Label116
        '
        Me.Label116.Location = New System.Drawing.Point(48, 16)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(88, 24)
        Me.Label116.TabIndex = 24
        Me.Label116.Text = "Conc. Tremie"
        Me.Label116.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_V11
        '
        Me.LAB_V11.Location = New System.Drawing.Point(176, 16)
        Me.LAB_V11.Name = "LAB_V11"
        Me.LAB_V11.Size = New System.Drawing.Size(32, 24)
        Me.LAB_V11.TabIndex = 23
        Me.LAB_V11.Text = "/CY"
        Me.LAB_V11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Diaphragm_Tremie_M
        '
        Me.TXT_Diaphragm_Tremie_M.Location = New System.Drawing.Point(136, 16)
        Me.TXT_Diaphragm_Tremie_M.Name = "TXT_Diaphragm_Tremie_M"
        Me.TXT_Diaphragm_Tremie_M.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Diaphragm_Tremie_M.TabIndex = 22
        Me.TXT_Diaphragm_Tremie_M.Text = "90"
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.Label24)
        Me.GroupBox23.Controls.Add(Me.Label23)
        Me.GroupBox23.Controls.Add(Me.LAB_T10)
        Me.GroupBox23.Controls.Add(Me.LAB_T9)
        Me.GroupBox23.Controls.Add(Me.TXT_SHP_Salvage_MAT)
        Me.GroupBox23.Controls.Add(Me.TXT_SHP_Drive_MAT)
        Me.GroupBox23.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox23.Location = New System.Drawing.Point(3, 120)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(229, 64)
        Me.GroupBox23.TabIndex = 5
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Sheet piles Material"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 32)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(120, 24)
        Me.Label24.TabIndex = 16
        Me.Label24.Text = "Extract and salvage"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(16, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 16)
        Me.Label23.TabIndex = 15
        Me.Label23.Text = "Leave in place"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_T10
        '
        Me.LAB_T10.Location = New System.Drawing.Point(176, 32)
        Me.LAB_T10.Name = "LAB_T10"
        Me.LAB_T10.Size = New System.Drawing.Size(32, 24)
        Me.LAB_T10.TabIndex = 14
        Me.LAB_T10.Text = "/Ton"
        Me.LAB_T10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_T9
        '
        Me.LAB_T9.Location = New System.Drawing.Point(176, 16)
        Me.LAB_T9.Name = "LAB_T9"
        Me.LAB_T9.Size = New System.Drawing.Size(32, 24)
        Me.LAB_T9.TabIndex = 13
        Me.LAB_T9.Text = "/Ton"
        Me.LAB_T9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SHP_Salvage_MAT
        '
        Me.TXT_SHP_Salvage_MAT.Location = New System.Drawing.Point(136, 32)
        Me.TXT_SHP_Salvage_MAT.Name = "TXT_SHP_Salvage_MAT"
        Me.TXT_SHP_Salvage_MAT.Size = New System.Drawing.Size(40, 20)
        Me.TXT_SHP_Salvage_MAT.TabIndex = 12
        Me.TXT_SHP_Salvage_MAT.Text = "365"
        '
        'TXT_SHP_Drive_MAT
        '
        Me.TXT_SHP_Drive_MAT.Location = New System.Drawing.Point(136, 16)
        Me.TXT_SHP_Drive_MAT.Name = "TXT_SHP_Drive_MAT"
        Me.TXT_SHP_Drive_MAT.Size = New System.Drawing.Size(40, 20)
        Me.TXT_SHP_Drive_MAT.TabIndex = 11
        Me.TXT_SHP_Drive_MAT.Text = "865"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Label113)
        Me.GroupBox15.Controls.Add(Me.LAB_A2)
        Me.GroupBox15.Controls.Add(Me.TXT_Lagging_MAT)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox15.Location = New System.Drawing.Point(3, 64)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(229, 56)
        Me.GroupBox15.TabIndex = 6
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Lagging for Soldier Piles"
        '
        'Label113
        '
        Me.Label113.Location = New System.Drawing.Point(47, 20)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(88, 24)
        Me.Label113.TabIndex = 15
        Me.Label113.Text = "Lagging Cost (MAT)"
        Me.Label113.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(176, 17)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(32, 24)
        Me.LAB_A2.TabIndex = 14
        Me.LAB_A2.Text = "/s.f."
        Me.LAB_A2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Lagging_MAT
        '
        Me.TXT_Lagging_MAT.Location = New System.Drawing.Point(136, 17)
        Me.TXT_Lagging_MAT.Name = "TXT_Lagging_MAT"
        Me.TXT_Lagging_MAT.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Lagging_MAT.TabIndex = 13
        Me.TXT_Lagging_MAT.Text = "10"
        '
        'Label73
        '
        Me.Label73.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label73.Location = New System.Drawing.Point(3, 40)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(229, 24)
        Me.Label73.TabIndex = 1
        Me.Label73.Text = "Cost of reinforcement see 5. Slabs"
        '
        'Label72
        '
        Me.Label72.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label72.Location = New System.Drawing.Point(3, 16)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(229, 24)
        Me.Label72.TabIndex = 0
        Me.Label72.Text = "Cost of steel see 4. struts"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Wall_FromDatabase2)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox9)
        Me.GroupBox1.Controls.Add(Me.GroupBox8)
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Controls.Add(Me.GroupBox7)
        Me.GroupBox1.Controls.Add(Me.GroupBox20)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(393, 353)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Installation costs"
        '
        'BTN_Wall_FromDatabase2
        '
        Me.BTN_Wall_FromDatabase2.Id = "c71c3882-aa42-4ead-8b54-a03f1ee6a8a0"
        Me.BTN_Wall_FromDatabase2.Location = New System.Drawing.Point(211, 216)
        Me.BTN_Wall_FromDatabase2.Name = "BTN_Wall_FromDatabase2"
        Me.BTN_Wall_FromDatabase2.Size = New System.Drawing.Size(176, 32)
        Me.BTN_Wall_FromDatabase2.TabIndex = 22
        Me.BTN_Wall_FromDatabase2.Text = "Select from database"
        Me.BTN_Wall_FromDatabase2.WordWrap = True
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox5.Controls.Add(Me.PAN_SIZE_WALL2)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.LAB_A1)
        Me.GroupBox5.Controls.Add(Me.TXT_Lagging_INST)
        Me.GroupBox5.Controls.Add(Me.LAB_L2)
        Me.GroupBox5.Controls.Add(Me.LAB_L1)
        Me.GroupBox5.Controls.Add(Me.TXT_DrillPiles)
        Me.GroupBox5.Controls.Add(Me.TXT_DrivePiles)
        Me.GroupBox5.Controls.Add(Me.RB_DrivePiles)
        Me.GroupBox5.Controls.Add(Me.RB_DrillPiles)
        Me.GroupBox5.Location = New System.Drawing.Point(7, 13)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(198, 112)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Soldier Pile Walls"
        '
        'PAN_SIZE_WALL2
        '
        Me.PAN_SIZE_WALL2.Controls.Add(Me.Label37)
        Me.PAN_SIZE_WALL2.Controls.Add(Me.LAB_DX1)
        Me.PAN_SIZE_WALL2.Controls.Add(Me.TXT_SP_ST_D)
        Me.PAN_SIZE_WALL2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SIZE_WALL2.Location = New System.Drawing.Point(3, 83)
        Me.PAN_SIZE_WALL2.Name = "PAN_SIZE_WALL2"
        Me.PAN_SIZE_WALL2.Size = New System.Drawing.Size(192, 26)
        Me.PAN_SIZE_WALL2.TabIndex = 19
        Me.PAN_SIZE_WALL2.Visible = False
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(5, 1)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(102, 22)
        Me.Label37.TabIndex = 16
        Me.Label37.Text = "Standard D="
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(150, 3)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX1.TabIndex = 18
        Me.LAB_DX1.Text = "in"
        Me.LAB_DX1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SP_ST_D
        '
        Me.TXT_SP_ST_D.Location = New System.Drawing.Point(110, 3)
        Me.TXT_SP_ST_D.Name = "TXT_SP_ST_D"
        Me.TXT_SP_ST_D.Size = New System.Drawing.Size(40, 20)
        Me.TXT_SP_ST_D.TabIndex = 17
        Me.TXT_SP_ST_D.Text = "12"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(20, 60)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(88, 20)
        Me.Label27.TabIndex = 12
        Me.Label27.Text = "Lagging Cost (INST)"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(151, 57)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(32, 24)
        Me.LAB_A1.TabIndex = 11
        Me.LAB_A1.Text = "/s.f."
        Me.LAB_A1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Lagging_INST
        '
        Me.TXT_Lagging_INST.Location = New System.Drawing.Point(111, 57)
        Me.TXT_Lagging_INST.Name = "TXT_Lagging_INST"
        Me.TXT_Lagging_INST.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Lagging_INST.TabIndex = 10
        Me.TXT_Lagging_INST.Text = "10"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(151, 33)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L2.TabIndex = 8
        Me.LAB_L2.Text = "/ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(151, 17)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L1.TabIndex = 7
        Me.LAB_L1.Text = "/ft"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_DrillPiles
        '
        Me.TXT_DrillPiles.Enabled = False
        Me.TXT_DrillPiles.Location = New System.Drawing.Point(111, 33)
        Me.TXT_DrillPiles.Name = "TXT_DrillPiles"
        Me.TXT_DrillPiles.Size = New System.Drawing.Size(40, 20)
        Me.TXT_DrillPiles.TabIndex = 3
        Me.TXT_DrillPiles.Text = "25"
        '
        'TXT_DrivePiles
        '
        Me.TXT_DrivePiles.Enabled = False
        Me.TXT_DrivePiles.Location = New System.Drawing.Point(111, 17)
        Me.TXT_DrivePiles.Name = "TXT_DrivePiles"
        Me.TXT_DrivePiles.Size = New System.Drawing.Size(40, 20)
        Me.TXT_DrivePiles.TabIndex = 2
        Me.TXT_DrivePiles.Text = "15"
        '
        'RB_DrivePiles
        '
        Me.RB_DrivePiles.Location = New System.Drawing.Point(8, 16)
        Me.RB_DrivePiles.Name = "RB_DrivePiles"
        Me.RB_DrivePiles.Size = New System.Drawing.Size(96, 16)
        Me.RB_DrivePiles.TabIndex = 0
        Me.RB_DrivePiles.Text = "Driven piles"
        '
        'RB_DrillPiles
        '
        Me.RB_DrillPiles.Location = New System.Drawing.Point(8, 37)
        Me.RB_DrillPiles.Name = "RB_DrillPiles"
        Me.RB_DrillPiles.Size = New System.Drawing.Size(128, 16)
        Me.RB_DrillPiles.TabIndex = 1
        Me.RB_DrillPiles.Text = "Drilled in piles"
        '
        'GroupBox9
        '
        Me.GroupBox9.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox9.Controls.Add(Me.PAN_SIZE_WALL3)
        Me.GroupBox9.Controls.Add(Me.Label106)
        Me.GroupBox9.Controls.Add(Me.LAB_V2)
        Me.GroupBox9.Controls.Add(Me.TXT_DiaphragmInst_Rock)
        Me.GroupBox9.Controls.Add(Me.Label25)
        Me.GroupBox9.Controls.Add(Me.Label50)
        Me.GroupBox9.Controls.Add(Me.LAB_V3)
        Me.GroupBox9.Controls.Add(Me.LAB_V1)
        Me.GroupBox9.Controls.Add(Me.TXT_DiaphragmInst_Soil)
        Me.GroupBox9.Controls.Add(Me.TXT_Diaphragm_Tremie_I)
        Me.GroupBox9.Location = New System.Drawing.Point(211, 13)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(176, 112)
        Me.GroupBox9.TabIndex = 5
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Diaphragm wall"
        '
        'PAN_SIZE_WALL3
        '
        Me.PAN_SIZE_WALL3.Controls.Add(Me.Label84)
        Me.PAN_SIZE_WALL3.Controls.Add(Me.TXT_Diaphragm_ST_D)
        Me.PAN_SIZE_WALL3.Controls.Add(Me.LAB_LL2)
        Me.PAN_SIZE_WALL3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SIZE_WALL3.Location = New System.Drawing.Point(3, 88)
        Me.PAN_SIZE_WALL3.Name = "PAN_SIZE_WALL3"
        Me.PAN_SIZE_WALL3.Size = New System.Drawing.Size(170, 21)
        Me.PAN_SIZE_WALL3.TabIndex = 28
        Me.PAN_SIZE_WALL3.Visible = False
        '
        'Label84
        '
        Me.Label84.Location = New System.Drawing.Point(4, 2)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(88, 16)
        Me.Label84.TabIndex = 22
        Me.Label84.Text = "Standard Depth"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Diaphragm_ST_D
        '
        Me.TXT_Diaphragm_ST_D.Location = New System.Drawing.Point(92, 0)
        Me.TXT_Diaphragm_ST_D.Name = "TXT_Diaphragm_ST_D"
        Me.TXT_Diaphragm_ST_D.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Diaphragm_ST_D.TabIndex = 23
        Me.TXT_Diaphragm_ST_D.Text = "60"
        '
        'LAB_LL2
        '
        Me.LAB_LL2.Location = New System.Drawing.Point(133, 2)
        Me.LAB_LL2.Name = "LAB_LL2"
        Me.LAB_LL2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_LL2.TabIndex = 24
        Me.LAB_LL2.Text = "ft"
        Me.LAB_LL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label106
        '
        Me.Label106.Location = New System.Drawing.Point(8, 40)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(88, 16)
        Me.Label106.TabIndex = 27
        Me.Label106.Text = "Trenching Rock"
        Me.Label106.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_V2
        '
        Me.LAB_V2.Location = New System.Drawing.Point(136, 40)
        Me.LAB_V2.Name = "LAB_V2"
        Me.LAB_V2.Size = New System.Drawing.Size(32, 24)
        Me.LAB_V2.TabIndex = 26
        Me.LAB_V2.Text = "/CY"
        Me.LAB_V2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_DiaphragmInst_Rock
        '
        Me.TXT_DiaphragmInst_Rock.Location = New System.Drawing.Point(96, 40)
        Me.TXT_DiaphragmInst_Rock.Name = "TXT_DiaphragmInst_Rock"
        Me.TXT_DiaphragmInst_Rock.Size = New System.Drawing.Size(40, 20)
        Me.TXT_DiaphragmInst_Rock.TabIndex = 25
        Me.TXT_DiaphragmInst_Rock.Text = "450"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(88, 16)
        Me.Label25.TabIndex = 17
        Me.Label25.Text = "Trenching Soil"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(8, 64)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(88, 24)
        Me.Label50.TabIndex = 21
        Me.Label50.Text = "Conc. Tremie"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_V3
        '
        Me.LAB_V3.Location = New System.Drawing.Point(136, 64)
        Me.LAB_V3.Name = "LAB_V3"
        Me.LAB_V3.Size = New System.Drawing.Size(32, 24)
        Me.LAB_V3.TabIndex = 20
        Me.LAB_V3.Text = "/CY"
        Me.LAB_V3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_V1
        '
        Me.LAB_V1.Location = New System.Drawing.Point(136, 16)
        Me.LAB_V1.Name = "LAB_V1"
        Me.LAB_V1.Size = New System.Drawing.Size(32, 24)
        Me.LAB_V1.TabIndex = 13
        Me.LAB_V1.Text = "/CY"
        Me.LAB_V1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_DiaphragmInst_Soil
        '
        Me.TXT_DiaphragmInst_Soil.Location = New System.Drawing.Point(96, 16)
        Me.TXT_DiaphragmInst_Soil.Name = "TXT_DiaphragmInst_Soil"
        Me.TXT_DiaphragmInst_Soil.Size = New System.Drawing.Size(40, 20)
        Me.TXT_DiaphragmInst_Soil.TabIndex = 11
        Me.TXT_DiaphragmInst_Soil.Text = "450"
        '
        'TXT_Diaphragm_Tremie_I
        '
        Me.TXT_Diaphragm_Tremie_I.Location = New System.Drawing.Point(96, 64)
        Me.TXT_Diaphragm_Tremie_I.Name = "TXT_Diaphragm_Tremie_I"
        Me.TXT_Diaphragm_Tremie_I.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Diaphragm_Tremie_I.TabIndex = 19
        Me.TXT_Diaphragm_Tremie_I.Text = "90"
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox8.Controls.Add(Me.PAN_SIZE_WALL4)
        Me.GroupBox8.Controls.Add(Me.LAB_T2)
        Me.GroupBox8.Controls.Add(Me.LAB_T1)
        Me.GroupBox8.Controls.Add(Me.TXT_Sheet_Salvage)
        Me.GroupBox8.Controls.Add(Me.TXT_Sheet_Drive)
        Me.GroupBox8.Controls.Add(Me.RB_SheetExtract)
        Me.GroupBox8.Controls.Add(Me.RB_SheetDrive)
        Me.GroupBox8.Location = New System.Drawing.Point(7, 126)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(200, 82)
        Me.GroupBox8.TabIndex = 4
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Driven Sheet piles"
        '
        'PAN_SIZE_WALL4
        '
        Me.PAN_SIZE_WALL4.Controls.Add(Me.Label96)
        Me.PAN_SIZE_WALL4.Controls.Add(Me.LAB_LL1)
        Me.PAN_SIZE_WALL4.Controls.Add(Me.TXT_Sheet_ST_D)
        Me.PAN_SIZE_WALL4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SIZE_WALL4.Location = New System.Drawing.Point(3, 54)
        Me.PAN_SIZE_WALL4.Name = "PAN_SIZE_WALL4"
        Me.PAN_SIZE_WALL4.Size = New System.Drawing.Size(194, 25)
        Me.PAN_SIZE_WALL4.TabIndex = 28
        Me.PAN_SIZE_WALL4.Visible = False
        '
        'Label96
        '
        Me.Label96.Location = New System.Drawing.Point(4, 5)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(104, 15)
        Me.Label96.TabIndex = 25
        Me.Label96.Text = "Standard Depth"
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_LL1
        '
        Me.LAB_LL1.Location = New System.Drawing.Point(151, 2)
        Me.LAB_LL1.Name = "LAB_LL1"
        Me.LAB_LL1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_LL1.TabIndex = 27
        Me.LAB_LL1.Text = "ft"
        Me.LAB_LL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Sheet_ST_D
        '
        Me.TXT_Sheet_ST_D.Location = New System.Drawing.Point(111, 2)
        Me.TXT_Sheet_ST_D.Name = "TXT_Sheet_ST_D"
        Me.TXT_Sheet_ST_D.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Sheet_ST_D.TabIndex = 26
        Me.TXT_Sheet_ST_D.Text = "40"
        '
        'LAB_T2
        '
        Me.LAB_T2.Location = New System.Drawing.Point(153, 32)
        Me.LAB_T2.Name = "LAB_T2"
        Me.LAB_T2.Size = New System.Drawing.Size(41, 24)
        Me.LAB_T2.TabIndex = 14
        Me.LAB_T2.Text = "/Ton"
        Me.LAB_T2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_T1
        '
        Me.LAB_T1.Location = New System.Drawing.Point(153, 13)
        Me.LAB_T1.Name = "LAB_T1"
        Me.LAB_T1.Size = New System.Drawing.Size(41, 24)
        Me.LAB_T1.TabIndex = 13
        Me.LAB_T1.Text = "/Ton"
        Me.LAB_T1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Sheet_Salvage
        '
        Me.TXT_Sheet_Salvage.Enabled = False
        Me.TXT_Sheet_Salvage.Location = New System.Drawing.Point(113, 32)
        Me.TXT_Sheet_Salvage.Name = "TXT_Sheet_Salvage"
        Me.TXT_Sheet_Salvage.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Sheet_Salvage.TabIndex = 12
        Me.TXT_Sheet_Salvage.Text = "25"
        '
        'TXT_Sheet_Drive
        '
        Me.TXT_Sheet_Drive.Enabled = False
        Me.TXT_Sheet_Drive.Location = New System.Drawing.Point(113, 16)
        Me.TXT_Sheet_Drive.Name = "TXT_Sheet_Drive"
        Me.TXT_Sheet_Drive.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Sheet_Drive.TabIndex = 11
        Me.TXT_Sheet_Drive.Text = "15"
        '
        'RB_SheetExtract
        '
        Me.RB_SheetExtract.Location = New System.Drawing.Point(8, 35)
        Me.RB_SheetExtract.Name = "RB_SheetExtract"
        Me.RB_SheetExtract.Size = New System.Drawing.Size(128, 16)
        Me.RB_SheetExtract.TabIndex = 10
        Me.RB_SheetExtract.Text = "Extract - Salvg."
        '
        'RB_SheetDrive
        '
        Me.RB_SheetDrive.Location = New System.Drawing.Point(7, 17)
        Me.RB_SheetDrive.Name = "RB_SheetDrive"
        Me.RB_SheetDrive.Size = New System.Drawing.Size(96, 16)
        Me.RB_SheetDrive.TabIndex = 9
        Me.RB_SheetDrive.Text = "Leave in Place"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox6.Controls.Add(Me.PAN_SIZE_WALL5)
        Me.GroupBox6.Controls.Add(Me.TXT_Secant)
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.Label33)
        Me.GroupBox6.Controls.Add(Me.LAB_L4)
        Me.GroupBox6.Controls.Add(Me.LAB_L3)
        Me.GroupBox6.Controls.Add(Me.TXT_Tangent)
        Me.GroupBox6.Location = New System.Drawing.Point(211, 126)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(176, 82)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Secant Pile Walls"
        '
        'PAN_SIZE_WALL5
        '
        Me.PAN_SIZE_WALL5.Controls.Add(Me.Label83)
        Me.PAN_SIZE_WALL5.Controls.Add(Me.LAB_DX2)
        Me.PAN_SIZE_WALL5.Controls.Add(Me.TXT_Secant_ST_D)
        Me.PAN_SIZE_WALL5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SIZE_WALL5.Location = New System.Drawing.Point(3, 53)
        Me.PAN_SIZE_WALL5.Name = "PAN_SIZE_WALL5"
        Me.PAN_SIZE_WALL5.Size = New System.Drawing.Size(170, 26)
        Me.PAN_SIZE_WALL5.TabIndex = 22
        Me.PAN_SIZE_WALL5.Visible = False
        '
        'Label83
        '
        Me.Label83.Location = New System.Drawing.Point(10, 1)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(80, 24)
        Me.Label83.TabIndex = 19
        Me.Label83.Text = "Standard OD="
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Location = New System.Drawing.Point(133, 3)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX2.TabIndex = 21
        Me.LAB_DX2.Text = "in"
        Me.LAB_DX2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Secant_ST_D
        '
        Me.TXT_Secant_ST_D.Location = New System.Drawing.Point(93, 3)
        Me.TXT_Secant_ST_D.Name = "TXT_Secant_ST_D"
        Me.TXT_Secant_ST_D.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Secant_ST_D.TabIndex = 20
        Me.TXT_Secant_ST_D.Text = "24"
        '
        'TXT_Secant
        '
        Me.TXT_Secant.Location = New System.Drawing.Point(96, 32)
        Me.TXT_Secant.Name = "TXT_Secant"
        Me.TXT_Secant.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Secant.TabIndex = 2
        Me.TXT_Secant.Text = "60"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(88, 16)
        Me.Label34.TabIndex = 14
        Me.Label34.Text = "Tangent piles"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 32)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(88, 16)
        Me.Label33.TabIndex = 13
        Me.Label33.Text = "Secant piles"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(136, 32)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L4.TabIndex = 8
        Me.LAB_L4.Text = "$/ft"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(136, 16)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L3.TabIndex = 7
        Me.LAB_L3.Text = "$/ft"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Tangent
        '
        Me.TXT_Tangent.Location = New System.Drawing.Point(96, 16)
        Me.TXT_Tangent.Name = "TXT_Tangent"
        Me.TXT_Tangent.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Tangent.TabIndex = 3
        Me.TXT_Tangent.Text = "45"
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox7.Controls.Add(Me.PAN_SIZE_WALL1)
        Me.GroupBox7.Controls.Add(Me.CHK_Use_Wall_sizeFactors)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox7.Location = New System.Drawing.Point(3, 268)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(387, 82)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Size factors for drilling and driving"
        '
        'PAN_SIZE_WALL1
        '
        Me.PAN_SIZE_WALL1.Controls.Add(Me.Label35)
        Me.PAN_SIZE_WALL1.Controls.Add(Me.CHK_Wall_Fact_GR1)
        Me.PAN_SIZE_WALL1.Controls.Add(Me.TXT_Wall_f)
        Me.PAN_SIZE_WALL1.Controls.Add(Me.Label29)
        Me.PAN_SIZE_WALL1.Controls.Add(Me.Label28)
        Me.PAN_SIZE_WALL1.Controls.Add(Me.TXT_Wall_m)
        Me.PAN_SIZE_WALL1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SIZE_WALL1.Location = New System.Drawing.Point(3, 35)
        Me.PAN_SIZE_WALL1.Name = "PAN_SIZE_WALL1"
        Me.PAN_SIZE_WALL1.Size = New System.Drawing.Size(381, 44)
        Me.PAN_SIZE_WALL1.TabIndex = 7
        Me.PAN_SIZE_WALL1.Visible = False
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(10, 5)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(56, 16)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "f O.D.="
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Wall_Fact_GR1
        '
        Me.CHK_Wall_Fact_GR1.Location = New System.Drawing.Point(234, 6)
        Me.CHK_Wall_Fact_GR1.Name = "CHK_Wall_Fact_GR1"
        Me.CHK_Wall_Fact_GR1.Size = New System.Drawing.Size(128, 32)
        Me.CHK_Wall_Fact_GR1.TabIndex = 6
        Me.CHK_Wall_Fact_GR1.Text = "Do not allow smaller than 1"
        '
        'TXT_Wall_f
        '
        Me.TXT_Wall_f.Location = New System.Drawing.Point(66, 5)
        Me.TXT_Wall_f.Name = "TXT_Wall_f"
        Me.TXT_Wall_f.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Wall_f.TabIndex = 1
        Me.TXT_Wall_f.Text = "1"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(10, 23)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(56, 16)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "m O.D.="
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(106, 21)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(136, 16)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Cost = f (OD/ST_D)^m"
        '
        'TXT_Wall_m
        '
        Me.TXT_Wall_m.Location = New System.Drawing.Point(66, 21)
        Me.TXT_Wall_m.Name = "TXT_Wall_m"
        Me.TXT_Wall_m.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Wall_m.TabIndex = 3
        Me.TXT_Wall_m.Text = "2"
        '
        'CHK_Use_Wall_sizeFactors
        '
        Me.CHK_Use_Wall_sizeFactors.Location = New System.Drawing.Point(11, 13)
        Me.CHK_Use_Wall_sizeFactors.Name = "CHK_Use_Wall_sizeFactors"
        Me.CHK_Use_Wall_sizeFactors.Size = New System.Drawing.Size(320, 16)
        Me.CHK_Use_Wall_sizeFactors.TabIndex = 5
        Me.CHK_Use_Wall_sizeFactors.Text = "Use size cost factors"
        '
        'GroupBox20
        '
        Me.GroupBox20.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox20.Controls.Add(Me.TXT_Wall_Mobst)
        Me.GroupBox20.Controls.Add(Me.CHK_Use_Wall_Mobst)
        Me.GroupBox20.Location = New System.Drawing.Point(7, 209)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(200, 40)
        Me.GroupBox20.TabIndex = 19
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Obstructions"
        '
        'TXT_Wall_Mobst
        '
        Me.TXT_Wall_Mobst.Location = New System.Drawing.Point(153, 13)
        Me.TXT_Wall_Mobst.Name = "TXT_Wall_Mobst"
        Me.TXT_Wall_Mobst.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Wall_Mobst.TabIndex = 20
        Me.TXT_Wall_Mobst.Text = "2"
        Me.TXT_Wall_Mobst.Visible = False
        '
        'CHK_Use_Wall_Mobst
        '
        Me.CHK_Use_Wall_Mobst.Location = New System.Drawing.Point(8, 16)
        Me.CHK_Use_Wall_Mobst.Name = "CHK_Use_Wall_Mobst"
        Me.CHK_Use_Wall_Mobst.Size = New System.Drawing.Size(160, 16)
        Me.CHK_Use_Wall_Mobst.TabIndex = 19
        Me.CHK_Use_Wall_Mobst.Text = "Multiplier for obstructions"
        '
        'TabTiebacks
        '
        Me.TabTiebacks.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabTiebacks.Controls.Add(Me.BTN_TB_DATABASE2)
        Me.TabTiebacks.Controls.Add(Me.GroupBox4)
        Me.TabTiebacks.Controls.Add(Me.Grp4)
        Me.TabTiebacks.Controls.Add(Me.GroupBox3)
        Me.TabTiebacks.Controls.Add(Me.GRB_DRILL_ROCK)
        Me.TabTiebacks.Controls.Add(Me.GRB_DRILL_SOIL)
        Me.TabTiebacks.Location = New System.Drawing.Point(4, 22)
        Me.TabTiebacks.Name = "TabTiebacks"
        Me.TabTiebacks.Size = New System.Drawing.Size(628, 353)
        Me.TabTiebacks.TabIndex = 2
        Me.TabTiebacks.Text = "3. Tiebacks"
        '
        'BTN_TB_DATABASE2
        '
        Me.BTN_TB_DATABASE2.Id = "e92c0364-3517-4d02-8bfd-e8dcde5bd8b2"
        Me.BTN_TB_DATABASE2.Location = New System.Drawing.Point(8, 305)
        Me.BTN_TB_DATABASE2.Name = "BTN_TB_DATABASE2"
        Me.BTN_TB_DATABASE2.Size = New System.Drawing.Size(176, 19)
        Me.BTN_TB_DATABASE2.TabIndex = 23
        Me.BTN_TB_DATABASE2.Text = "Select from database"
        Me.BTN_TB_DATABASE2.WordWrap = True
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox4.Controls.Add(Me.CHK_UseHeader)
        Me.GroupBox4.Controls.Add(Me.TXT_TB_Header)
        Me.GroupBox4.Location = New System.Drawing.Point(342, 101)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(283, 91)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Header Assemply/Each"
        '
        'CHK_UseHeader
        '
        Me.CHK_UseHeader.Location = New System.Drawing.Point(6, 19)
        Me.CHK_UseHeader.Name = "CHK_UseHeader"
        Me.CHK_UseHeader.Size = New System.Drawing.Size(80, 16)
        Me.CHK_UseHeader.TabIndex = 7
        Me.CHK_UseHeader.Text = "Use"
        '
        'TXT_TB_Header
        '
        Me.TXT_TB_Header.Location = New System.Drawing.Point(139, 17)
        Me.TXT_TB_Header.Name = "TXT_TB_Header"
        Me.TXT_TB_Header.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_Header.TabIndex = 6
        Me.TXT_TB_Header.Text = "500"
        Me.TXT_TB_Header.Visible = False
        '
        'Grp4
        '
        Me.Grp4.Controls.Add(Me.Label101)
        Me.Grp4.Controls.Add(Me.TXT_Grout_Over)
        Me.Grp4.Controls.Add(Me.Label100)
        Me.Grp4.Controls.Add(Me.Label20)
        Me.Grp4.Controls.Add(Me.Label19)
        Me.Grp4.Controls.Add(Me.TXT_Grout_INST)
        Me.Grp4.Controls.Add(Me.TXT_Grout_MAT)
        Me.Grp4.Controls.Add(Me.LAB_W4)
        Me.Grp4.Controls.Add(Me.LAB_W3)
        Me.Grp4.Controls.Add(Me.LAB_W2)
        Me.Grp4.Controls.Add(Me.LAB_W1)
        Me.Grp4.Controls.Add(Me.TXT_TB_STR_3)
        Me.Grp4.Controls.Add(Me.TXT_TB_STR_2)
        Me.Grp4.Controls.Add(Me.TXT_TB_STR_1)
        Me.Grp4.Controls.Add(Me.TXT_TB_STR_0)
        Me.Grp4.Controls.Add(Me.Label13)
        Me.Grp4.Controls.Add(Me.Label12)
        Me.Grp4.Controls.Add(Me.Label11)
        Me.Grp4.Controls.Add(Me.Label10)
        Me.Grp4.Controls.Add(Me.LAB_Vcf1)
        Me.Grp4.Controls.Add(Me.Label18)
        Me.Grp4.Location = New System.Drawing.Point(8, 192)
        Me.Grp4.Name = "Grp4"
        Me.Grp4.Size = New System.Drawing.Size(616, 110)
        Me.Grp4.TabIndex = 3
        Me.Grp4.TabStop = False
        Me.Grp4.Text = "Strand and Grout Costs"
        '
        'Label101
        '
        Me.Label101.Location = New System.Drawing.Point(521, 76)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(16, 16)
        Me.Label101.TabIndex = 21
        Me.Label101.Text = "%"
        Me.Label101.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Grout_Over
        '
        Me.TXT_Grout_Over.Location = New System.Drawing.Point(473, 76)
        Me.TXT_Grout_Over.Name = "TXT_Grout_Over"
        Me.TXT_Grout_Over.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Grout_Over.TabIndex = 20
        Me.TXT_Grout_Over.Text = "15"
        '
        'Label100
        '
        Me.Label100.Location = New System.Drawing.Point(417, 76)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(56, 16)
        Me.Label100.TabIndex = 19
        Me.Label100.Text = "Overpour"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(425, 52)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 24)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "Install"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(409, 28)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(64, 24)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "Material"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Grout_INST
        '
        Me.TXT_Grout_INST.Location = New System.Drawing.Point(473, 52)
        Me.TXT_Grout_INST.Name = "TXT_Grout_INST"
        Me.TXT_Grout_INST.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Grout_INST.TabIndex = 15
        Me.TXT_Grout_INST.Text = "12"
        '
        'TXT_Grout_MAT
        '
        Me.TXT_Grout_MAT.Location = New System.Drawing.Point(473, 28)
        Me.TXT_Grout_MAT.Name = "TXT_Grout_MAT"
        Me.TXT_Grout_MAT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Grout_MAT.TabIndex = 13
        Me.TXT_Grout_MAT.Text = "10"
        '
        'LAB_W4
        '
        Me.LAB_W4.Location = New System.Drawing.Point(304, 80)
        Me.LAB_W4.Name = "LAB_W4"
        Me.LAB_W4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_W4.TabIndex = 11
        Me.LAB_W4.Text = "/lb"
        Me.LAB_W4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_W3
        '
        Me.LAB_W3.Location = New System.Drawing.Point(304, 64)
        Me.LAB_W3.Name = "LAB_W3"
        Me.LAB_W3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_W3.TabIndex = 10
        Me.LAB_W3.Text = "/lb"
        Me.LAB_W3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_W2
        '
        Me.LAB_W2.Location = New System.Drawing.Point(304, 48)
        Me.LAB_W2.Name = "LAB_W2"
        Me.LAB_W2.Size = New System.Drawing.Size(40, 24)
        Me.LAB_W2.TabIndex = 9
        Me.LAB_W2.Text = "/lb"
        Me.LAB_W2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_W1
        '
        Me.LAB_W1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.LAB_W1.Location = New System.Drawing.Point(304, 32)
        Me.LAB_W1.Name = "LAB_W1"
        Me.LAB_W1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_W1.TabIndex = 8
        Me.LAB_W1.Text = "/lb"
        '
        'TXT_TB_STR_3
        '
        Me.TXT_TB_STR_3.Location = New System.Drawing.Point(248, 80)
        Me.TXT_TB_STR_3.Name = "TXT_TB_STR_3"
        Me.TXT_TB_STR_3.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_STR_3.TabIndex = 7
        Me.TXT_TB_STR_3.Text = "6"
        '
        'TXT_TB_STR_2
        '
        Me.TXT_TB_STR_2.Location = New System.Drawing.Point(248, 64)
        Me.TXT_TB_STR_2.Name = "TXT_TB_STR_2"
        Me.TXT_TB_STR_2.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_STR_2.TabIndex = 6
        Me.TXT_TB_STR_2.Text = "5"
        '
        'TXT_TB_STR_1
        '
        Me.TXT_TB_STR_1.Location = New System.Drawing.Point(248, 48)
        Me.TXT_TB_STR_1.Name = "TXT_TB_STR_1"
        Me.TXT_TB_STR_1.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_STR_1.TabIndex = 5
        Me.TXT_TB_STR_1.Text = "4"
        '
        'TXT_TB_STR_0
        '
        Me.TXT_TB_STR_0.Location = New System.Drawing.Point(248, 32)
        Me.TXT_TB_STR_0.Name = "TXT_TB_STR_0"
        Me.TXT_TB_STR_0.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_STR_0.TabIndex = 4
        Me.TXT_TB_STR_0.Text = "3"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(112, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(136, 16)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Strand Anchors"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(112, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 16)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "High Strength bars"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(109, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(139, 16)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Medium Strength"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(144, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Regular Bars"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Vcf1
        '
        Me.LAB_Vcf1.Location = New System.Drawing.Point(500, 10)
        Me.LAB_Vcf1.Name = "LAB_Vcf1"
        Me.LAB_Vcf1.Size = New System.Drawing.Size(53, 15)
        Me.LAB_Vcf1.TabIndex = 22
        Me.LAB_Vcf1.Text = "(/c.f.)"
        Me.LAB_Vcf1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(434, 9)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 16)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = " Grout "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox3.Controls.Add(Me.PAN_SIZE_TB1)
        Me.GroupBox3.Controls.Add(Me.CHK_TB_SizeFactors)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 101)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(330, 91)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Drill diameter size cost exponent and factor"
        '
        'PAN_SIZE_TB1
        '
        Me.PAN_SIZE_TB1.Controls.Add(Me.Label8)
        Me.PAN_SIZE_TB1.Controls.Add(Me.LAB_DX3)
        Me.PAN_SIZE_TB1.Controls.Add(Me.TXT_TB_fOD)
        Me.PAN_SIZE_TB1.Controls.Add(Me.TXT_TB_ST_D)
        Me.PAN_SIZE_TB1.Controls.Add(Me.Label9)
        Me.PAN_SIZE_TB1.Controls.Add(Me.Label78)
        Me.PAN_SIZE_TB1.Controls.Add(Me.TXT_TB_mOD)
        Me.PAN_SIZE_TB1.Controls.Add(Me.lab1)
        Me.PAN_SIZE_TB1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SIZE_TB1.Location = New System.Drawing.Point(3, 34)
        Me.PAN_SIZE_TB1.Name = "PAN_SIZE_TB1"
        Me.PAN_SIZE_TB1.Size = New System.Drawing.Size(324, 54)
        Me.PAN_SIZE_TB1.TabIndex = 9
        Me.PAN_SIZE_TB1.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(18, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "f O.D.="
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX3
        '
        Me.LAB_DX3.Location = New System.Drawing.Point(298, 3)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX3.TabIndex = 8
        Me.LAB_DX3.Text = "in"
        Me.LAB_DX3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TB_fOD
        '
        Me.TXT_TB_fOD.Location = New System.Drawing.Point(66, 3)
        Me.TXT_TB_fOD.Name = "TXT_TB_fOD"
        Me.TXT_TB_fOD.Size = New System.Drawing.Size(40, 20)
        Me.TXT_TB_fOD.TabIndex = 1
        Me.TXT_TB_fOD.Text = "1"
        '
        'TXT_TB_ST_D
        '
        Me.TXT_TB_ST_D.Location = New System.Drawing.Point(258, 3)
        Me.TXT_TB_ST_D.Name = "TXT_TB_ST_D"
        Me.TXT_TB_ST_D.Size = New System.Drawing.Size(40, 20)
        Me.TXT_TB_ST_D.TabIndex = 7
        Me.TXT_TB_ST_D.Text = "6"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "m O.D.="
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label78
        '
        Me.Label78.Location = New System.Drawing.Point(202, 3)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(56, 16)
        Me.Label78.TabIndex = 6
        Me.Label78.Text = "STO.D.="
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TB_mOD
        '
        Me.TXT_TB_mOD.Location = New System.Drawing.Point(66, 27)
        Me.TXT_TB_mOD.Name = "TXT_TB_mOD"
        Me.TXT_TB_mOD.Size = New System.Drawing.Size(40, 20)
        Me.TXT_TB_mOD.TabIndex = 3
        Me.TXT_TB_mOD.Text = "2"
        '
        'lab1
        '
        Me.lab1.Location = New System.Drawing.Point(114, 31)
        Me.lab1.Name = "lab1"
        Me.lab1.Size = New System.Drawing.Size(164, 16)
        Me.lab1.TabIndex = 4
        Me.lab1.Text = "Cost = f (OD/STO.D)^m"
        '
        'CHK_TB_SizeFactors
        '
        Me.CHK_TB_SizeFactors.Location = New System.Drawing.Point(8, 15)
        Me.CHK_TB_SizeFactors.Name = "CHK_TB_SizeFactors"
        Me.CHK_TB_SizeFactors.Size = New System.Drawing.Size(212, 20)
        Me.CHK_TB_SizeFactors.TabIndex = 5
        Me.CHK_TB_SizeFactors.Text = "Use size cost factors"
        '
        'GRB_DRILL_ROCK
        '
        Me.GRB_DRILL_ROCK.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_DRILL_ROCK.Controls.Add(Me.TXT_TB_Rock_Hard)
        Me.GRB_DRILL_ROCK.Controls.Add(Me.TXT_TB_Rock_Med)
        Me.GRB_DRILL_ROCK.Controls.Add(Me.TXT_TB_Rock_Soft)
        Me.GRB_DRILL_ROCK.Controls.Add(Me.RB_TB_Rock_Hard)
        Me.GRB_DRILL_ROCK.Controls.Add(Me.RB_TB_Rock_Med)
        Me.GRB_DRILL_ROCK.Controls.Add(Me.RB_TB_Rock_Soft)
        Me.GRB_DRILL_ROCK.Location = New System.Drawing.Point(342, 3)
        Me.GRB_DRILL_ROCK.Name = "GRB_DRILL_ROCK"
        Me.GRB_DRILL_ROCK.Size = New System.Drawing.Size(275, 92)
        Me.GRB_DRILL_ROCK.TabIndex = 1
        Me.GRB_DRILL_ROCK.TabStop = False
        Me.GRB_DRILL_ROCK.Text = "Drilling Costs in Rock (/ft)"
        '
        'TXT_TB_Rock_Hard
        '
        Me.TXT_TB_Rock_Hard.Enabled = False
        Me.TXT_TB_Rock_Hard.Location = New System.Drawing.Point(139, 64)
        Me.TXT_TB_Rock_Hard.Name = "TXT_TB_Rock_Hard"
        Me.TXT_TB_Rock_Hard.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_Rock_Hard.TabIndex = 7
        Me.TXT_TB_Rock_Hard.Text = "25"
        '
        'TXT_TB_Rock_Med
        '
        Me.TXT_TB_Rock_Med.Enabled = False
        Me.TXT_TB_Rock_Med.Location = New System.Drawing.Point(139, 40)
        Me.TXT_TB_Rock_Med.Name = "TXT_TB_Rock_Med"
        Me.TXT_TB_Rock_Med.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_Rock_Med.TabIndex = 6
        Me.TXT_TB_Rock_Med.Text = "20"
        '
        'TXT_TB_Rock_Soft
        '
        Me.TXT_TB_Rock_Soft.Enabled = False
        Me.TXT_TB_Rock_Soft.Location = New System.Drawing.Point(139, 16)
        Me.TXT_TB_Rock_Soft.Name = "TXT_TB_Rock_Soft"
        Me.TXT_TB_Rock_Soft.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_Rock_Soft.TabIndex = 5
        Me.TXT_TB_Rock_Soft.Text = "15"
        '
        'RB_TB_Rock_Hard
        '
        Me.RB_TB_Rock_Hard.Location = New System.Drawing.Point(8, 64)
        Me.RB_TB_Rock_Hard.Name = "RB_TB_Rock_Hard"
        Me.RB_TB_Rock_Hard.Size = New System.Drawing.Size(128, 16)
        Me.RB_TB_Rock_Hard.TabIndex = 2
        Me.RB_TB_Rock_Hard.Text = "Hard rock"
        '
        'RB_TB_Rock_Med
        '
        Me.RB_TB_Rock_Med.Location = New System.Drawing.Point(8, 40)
        Me.RB_TB_Rock_Med.Name = "RB_TB_Rock_Med"
        Me.RB_TB_Rock_Med.Size = New System.Drawing.Size(128, 16)
        Me.RB_TB_Rock_Med.TabIndex = 1
        Me.RB_TB_Rock_Med.Text = "Medium rock"
        '
        'RB_TB_Rock_Soft
        '
        Me.RB_TB_Rock_Soft.Location = New System.Drawing.Point(8, 16)
        Me.RB_TB_Rock_Soft.Name = "RB_TB_Rock_Soft"
        Me.RB_TB_Rock_Soft.Size = New System.Drawing.Size(128, 16)
        Me.RB_TB_Rock_Soft.TabIndex = 0
        Me.RB_TB_Rock_Soft.Text = "Soft rock"
        '
        'GRB_DRILL_SOIL
        '
        Me.GRB_DRILL_SOIL.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_DRILL_SOIL.Controls.Add(Me.TXT_TB_Hard)
        Me.GRB_DRILL_SOIL.Controls.Add(Me.TXT_TB_Med)
        Me.GRB_DRILL_SOIL.Controls.Add(Me.TXT_TB_soft)
        Me.GRB_DRILL_SOIL.Controls.Add(Me.TXT_TB_M_Obstruct)
        Me.GRB_DRILL_SOIL.Controls.Add(Me.CHK_M_tb_obstruct)
        Me.GRB_DRILL_SOIL.Controls.Add(Me.RB_TB_Soil_Hard)
        Me.GRB_DRILL_SOIL.Controls.Add(Me.RB_TB_Soil_Med)
        Me.GRB_DRILL_SOIL.Controls.Add(Me.RB_TB_Soil_Soft)
        Me.GRB_DRILL_SOIL.Location = New System.Drawing.Point(8, 0)
        Me.GRB_DRILL_SOIL.Name = "GRB_DRILL_SOIL"
        Me.GRB_DRILL_SOIL.Size = New System.Drawing.Size(330, 95)
        Me.GRB_DRILL_SOIL.TabIndex = 0
        Me.GRB_DRILL_SOIL.TabStop = False
        Me.GRB_DRILL_SOIL.Text = "Drilling Costs in Soil (/ft)"
        '
        'TXT_TB_Hard
        '
        Me.TXT_TB_Hard.Enabled = False
        Me.TXT_TB_Hard.Location = New System.Drawing.Point(96, 64)
        Me.TXT_TB_Hard.Name = "TXT_TB_Hard"
        Me.TXT_TB_Hard.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_Hard.TabIndex = 7
        Me.TXT_TB_Hard.Text = "20"
        '
        'TXT_TB_Med
        '
        Me.TXT_TB_Med.Enabled = False
        Me.TXT_TB_Med.Location = New System.Drawing.Point(96, 40)
        Me.TXT_TB_Med.Name = "TXT_TB_Med"
        Me.TXT_TB_Med.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_Med.TabIndex = 6
        Me.TXT_TB_Med.Text = "15"
        '
        'TXT_TB_soft
        '
        Me.TXT_TB_soft.Enabled = False
        Me.TXT_TB_soft.Location = New System.Drawing.Point(96, 16)
        Me.TXT_TB_soft.Name = "TXT_TB_soft"
        Me.TXT_TB_soft.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_soft.TabIndex = 5
        Me.TXT_TB_soft.Text = "10"
        '
        'TXT_TB_M_Obstruct
        '
        Me.TXT_TB_M_Obstruct.Location = New System.Drawing.Point(211, 64)
        Me.TXT_TB_M_Obstruct.Name = "TXT_TB_M_Obstruct"
        Me.TXT_TB_M_Obstruct.Size = New System.Drawing.Size(56, 20)
        Me.TXT_TB_M_Obstruct.TabIndex = 4
        Me.TXT_TB_M_Obstruct.Text = "2"
        Me.TXT_TB_M_Obstruct.Visible = False
        '
        'CHK_M_tb_obstruct
        '
        Me.CHK_M_tb_obstruct.Location = New System.Drawing.Point(189, 23)
        Me.CHK_M_tb_obstruct.Name = "CHK_M_tb_obstruct"
        Me.CHK_M_tb_obstruct.Size = New System.Drawing.Size(92, 40)
        Me.CHK_M_tb_obstruct.TabIndex = 3
        Me.CHK_M_tb_obstruct.Text = "Multiplier for obstructions="
        '
        'RB_TB_Soil_Hard
        '
        Me.RB_TB_Soil_Hard.Location = New System.Drawing.Point(8, 64)
        Me.RB_TB_Soil_Hard.Name = "RB_TB_Soil_Hard"
        Me.RB_TB_Soil_Hard.Size = New System.Drawing.Size(128, 16)
        Me.RB_TB_Soil_Hard.TabIndex = 2
        Me.RB_TB_Soil_Hard.Text = "Hard soil"
        '
        'RB_TB_Soil_Med
        '
        Me.RB_TB_Soil_Med.Location = New System.Drawing.Point(8, 40)
        Me.RB_TB_Soil_Med.Name = "RB_TB_Soil_Med"
        Me.RB_TB_Soil_Med.Size = New System.Drawing.Size(128, 16)
        Me.RB_TB_Soil_Med.TabIndex = 1
        Me.RB_TB_Soil_Med.Text = "Medium soil"
        '
        'RB_TB_Soil_Soft
        '
        Me.RB_TB_Soil_Soft.Location = New System.Drawing.Point(8, 16)
        Me.RB_TB_Soil_Soft.Name = "RB_TB_Soil_Soft"
        Me.RB_TB_Soil_Soft.Size = New System.Drawing.Size(128, 16)
        Me.RB_TB_Soil_Soft.TabIndex = 0
        Me.RB_TB_Soil_Soft.Text = "Soft soil"
        '
        'TabStruts
        '
        Me.TabStruts.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabStruts.Controls.Add(Me.BTN_STRUTDEPTH_DEFAULT)
        Me.TabStruts.Controls.Add(Me.CHK_StrutDepthFactors)
        Me.TabStruts.Controls.Add(Me.BTN_STRUTS_CREWS)
        Me.TabStruts.Controls.Add(Me.LAB_T4)
        Me.TabStruts.Controls.Add(Me.TXT_Strut_Steel_50)
        Me.TabStruts.Controls.Add(Me.Label103)
        Me.TabStruts.Controls.Add(Me.LAB_T5)
        Me.TabStruts.Controls.Add(Me.TXT_Strut_Install)
        Me.TabStruts.Controls.Add(Me.Label44)
        Me.TabStruts.Controls.Add(Me.LAB_T3)
        Me.TabStruts.Controls.Add(Me.TXT_Strut_Steel_36)
        Me.TabStruts.Controls.Add(Me.Label41)
        Me.TabStruts.Location = New System.Drawing.Point(4, 22)
        Me.TabStruts.Name = "TabStruts"
        Me.TabStruts.Size = New System.Drawing.Size(628, 353)
        Me.TabStruts.TabIndex = 3
        Me.TabStruts.Text = "4. Struts"
        '
        'BTN_STRUTS_CREWS
        '
        Me.BTN_STRUTS_CREWS.Id = "05167912-aeec-4b01-b61c-09773a594c84"
        Me.BTN_STRUTS_CREWS.Location = New System.Drawing.Point(135, 89)
        Me.BTN_STRUTS_CREWS.Name = "BTN_STRUTS_CREWS"
        Me.BTN_STRUTS_CREWS.Size = New System.Drawing.Size(176, 29)
        Me.BTN_STRUTS_CREWS.TabIndex = 24
        Me.BTN_STRUTS_CREWS.Text = "Select from database"
        Me.BTN_STRUTS_CREWS.WordWrap = True
        '
        'LAB_T4
        '
        Me.LAB_T4.Location = New System.Drawing.Point(268, 27)
        Me.LAB_T4.Name = "LAB_T4"
        Me.LAB_T4.Size = New System.Drawing.Size(72, 24)
        Me.LAB_T4.TabIndex = 8
        Me.LAB_T4.Text = "/Ton"
        Me.LAB_T4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Strut_Steel_50
        '
        Me.TXT_Strut_Steel_50.Location = New System.Drawing.Point(220, 27)
        Me.TXT_Strut_Steel_50.Name = "TXT_Strut_Steel_50"
        Me.TXT_Strut_Steel_50.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Strut_Steel_50.TabIndex = 7
        Me.TXT_Strut_Steel_50.Text = "835"
        '
        'Label103
        '
        Me.Label103.Location = New System.Drawing.Point(8, 27)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(212, 20)
        Me.Label103.TabIndex = 6
        Me.Label103.Text = "Steel Cost High Strength"
        Me.Label103.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_T5
        '
        Me.LAB_T5.Location = New System.Drawing.Point(268, 51)
        Me.LAB_T5.Name = "LAB_T5"
        Me.LAB_T5.Size = New System.Drawing.Size(72, 24)
        Me.LAB_T5.TabIndex = 5
        Me.LAB_T5.Text = "/Ton"
        Me.LAB_T5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Strut_Install
        '
        Me.TXT_Strut_Install.Location = New System.Drawing.Point(220, 51)
        Me.TXT_Strut_Install.Name = "TXT_Strut_Install"
        Me.TXT_Strut_Install.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Strut_Install.TabIndex = 4
        Me.TXT_Strut_Install.Text = "1000"
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(11, 54)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(207, 17)
        Me.Label44.TabIndex = 3
        Me.Label44.Text = "Installation"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_T3
        '
        Me.LAB_T3.Location = New System.Drawing.Point(268, 3)
        Me.LAB_T3.Name = "LAB_T3"
        Me.LAB_T3.Size = New System.Drawing.Size(72, 24)
        Me.LAB_T3.TabIndex = 2
        Me.LAB_T3.Text = "/Ton"
        Me.LAB_T3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Strut_Steel_36
        '
        Me.TXT_Strut_Steel_36.Location = New System.Drawing.Point(220, 3)
        Me.TXT_Strut_Steel_36.Name = "TXT_Strut_Steel_36"
        Me.TXT_Strut_Steel_36.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Strut_Steel_36.TabIndex = 1
        Me.TXT_Strut_Steel_36.Text = "835"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(23, 3)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(197, 20)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Steel Cost Low Strength"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabSlabs
        '
        Me.TabSlabs.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabSlabs.Controls.Add(Me.GroupBox12)
        Me.TabSlabs.Controls.Add(Me.GroupBox11)
        Me.TabSlabs.Controls.Add(Me.GroupBox10)
        Me.TabSlabs.Location = New System.Drawing.Point(4, 22)
        Me.TabSlabs.Name = "TabSlabs"
        Me.TabSlabs.Size = New System.Drawing.Size(628, 353)
        Me.TabSlabs.TabIndex = 4
        Me.TabSlabs.Text = "5. Slabs"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label52)
        Me.GroupBox12.Controls.Add(Me.TXT_Diaphragm_R_M)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox12.Location = New System.Drawing.Point(0, 216)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(628, 137)
        Me.GroupBox12.TabIndex = 2
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Diaphragm Wall Installation"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(7, 16)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(200, 40)
        Me.Label52.TabIndex = 4
        Me.Label52.Text = "Multiplier for reinforcement installation"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Diaphragm_R_M
        '
        Me.TXT_Diaphragm_R_M.Location = New System.Drawing.Point(208, 27)
        Me.TXT_Diaphragm_R_M.Name = "TXT_Diaphragm_R_M"
        Me.TXT_Diaphragm_R_M.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Diaphragm_R_M.TabIndex = 3
        Me.TXT_Diaphragm_R_M.Text = "1.5"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.BTN_SLAB_DEPTHFACT_DEFAULT)
        Me.GroupBox11.Controls.Add(Me.CHK_SlabDepthFactors)
        Me.GroupBox11.Controls.Add(Me.BTN_SLABS_CREWS)
        Me.GroupBox11.Controls.Add(Me.LAB_V5)
        Me.GroupBox11.Controls.Add(Me.TXT_Concrete_INST)
        Me.GroupBox11.Controls.Add(Me.Label21)
        Me.GroupBox11.Controls.Add(Me.Label97)
        Me.GroupBox11.Controls.Add(Me.Label53)
        Me.GroupBox11.Controls.Add(Me.TXT_Slab_R_Install)
        Me.GroupBox11.Controls.Add(Me.LAB_T7)
        Me.GroupBox11.Controls.Add(Me.TXT_TopDownMult)
        Me.GroupBox11.Controls.Add(Me.RB_Slab_Conventional)
        Me.GroupBox11.Controls.Add(Me.RB_Slab_TopDown)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox11.Location = New System.Drawing.Point(0, 88)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(628, 128)
        Me.GroupBox11.TabIndex = 1
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Installation"
        '
        'CHK_SlabDepthFactors
        '
        Me.CHK_SlabDepthFactors.AutoSize = True
        Me.CHK_SlabDepthFactors.Location = New System.Drawing.Point(211, 59)
        Me.CHK_SlabDepthFactors.Name = "CHK_SlabDepthFactors"
        Me.CHK_SlabDepthFactors.Size = New System.Drawing.Size(205, 17)
        Me.CHK_SlabDepthFactors.TabIndex = 32
        Me.CHK_SlabDepthFactors.Text = "Use depth factors for installation costs"
        Me.CHK_SlabDepthFactors.UseVisualStyleBackColor = True
        '
        'BTN_SLABS_CREWS
        '
        Me.BTN_SLABS_CREWS.Id = "39ab9734-9488-4628-b9b3-21b770e9d534"
        Me.BTN_SLABS_CREWS.Location = New System.Drawing.Point(211, 16)
        Me.BTN_SLABS_CREWS.Name = "BTN_SLABS_CREWS"
        Me.BTN_SLABS_CREWS.Size = New System.Drawing.Size(176, 29)
        Me.BTN_SLABS_CREWS.TabIndex = 31
        Me.BTN_SLABS_CREWS.Text = "Select from database"
        Me.BTN_SLABS_CREWS.WordWrap = True
        '
        'LAB_V5
        '
        Me.LAB_V5.Location = New System.Drawing.Point(160, 36)
        Me.LAB_V5.Name = "LAB_V5"
        Me.LAB_V5.Size = New System.Drawing.Size(48, 24)
        Me.LAB_V5.TabIndex = 29
        Me.LAB_V5.Text = "/C.Y."
        Me.LAB_V5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Concrete_INST
        '
        Me.TXT_Concrete_INST.Location = New System.Drawing.Point(112, 39)
        Me.TXT_Concrete_INST.Name = "TXT_Concrete_INST"
        Me.TXT_Concrete_INST.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Concrete_INST.TabIndex = 28
        Me.TXT_Concrete_INST.Text = "420"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(40, 36)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(72, 24)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "Concrete"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label97
        '
        Me.Label97.Location = New System.Drawing.Point(24, 16)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(88, 16)
        Me.Label97.TabIndex = 26
        Me.Label97.Text = "Reinforcement"
        Me.Label97.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(160, 106)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(64, 16)
        Me.Label53.TabIndex = 25
        Me.Label53.Text = "mutliplier"
        '
        'TXT_Slab_R_Install
        '
        Me.TXT_Slab_R_Install.Location = New System.Drawing.Point(112, 16)
        Me.TXT_Slab_R_Install.Name = "TXT_Slab_R_Install"
        Me.TXT_Slab_R_Install.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Slab_R_Install.TabIndex = 0
        Me.TXT_Slab_R_Install.Text = "900"
        '
        'LAB_T7
        '
        Me.LAB_T7.Location = New System.Drawing.Point(160, 16)
        Me.LAB_T7.Name = "LAB_T7"
        Me.LAB_T7.Size = New System.Drawing.Size(48, 24)
        Me.LAB_T7.TabIndex = 4
        Me.LAB_T7.Text = "/Ton"
        Me.LAB_T7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TopDownMult
        '
        Me.TXT_TopDownMult.Location = New System.Drawing.Point(112, 102)
        Me.TXT_TopDownMult.Name = "TXT_TopDownMult"
        Me.TXT_TopDownMult.Size = New System.Drawing.Size(48, 20)
        Me.TXT_TopDownMult.TabIndex = 3
        Me.TXT_TopDownMult.Text = "1.5"
        Me.TXT_TopDownMult.Visible = False
        '
        'RB_Slab_Conventional
        '
        Me.RB_Slab_Conventional.Location = New System.Drawing.Point(16, 59)
        Me.RB_Slab_Conventional.Name = "RB_Slab_Conventional"
        Me.RB_Slab_Conventional.Size = New System.Drawing.Size(258, 20)
        Me.RB_Slab_Conventional.TabIndex = 23
        Me.RB_Slab_Conventional.Text = "Conventional"
        '
        'RB_Slab_TopDown
        '
        Me.RB_Slab_TopDown.Location = New System.Drawing.Point(16, 86)
        Me.RB_Slab_TopDown.Name = "RB_Slab_TopDown"
        Me.RB_Slab_TopDown.Size = New System.Drawing.Size(104, 16)
        Me.RB_Slab_TopDown.TabIndex = 24
        Me.RB_Slab_TopDown.Text = "Top/down"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label14)
        Me.GroupBox10.Controls.Add(Me.LAB_V4)
        Me.GroupBox10.Controls.Add(Me.TXT_Concrete_MAT)
        Me.GroupBox10.Controls.Add(Me.Label48)
        Me.GroupBox10.Controls.Add(Me.LAB_T6)
        Me.GroupBox10.Controls.Add(Me.TXT_Slab_R_Mties)
        Me.GroupBox10.Controls.Add(Me.Label46)
        Me.GroupBox10.Controls.Add(Me.Label45)
        Me.GroupBox10.Controls.Add(Me.TXT_Slab_R_Mat)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(628, 88)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Material"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(208, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 24)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "(typical range concrete)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_V4
        '
        Me.LAB_V4.Location = New System.Drawing.Point(160, 56)
        Me.LAB_V4.Name = "LAB_V4"
        Me.LAB_V4.Size = New System.Drawing.Size(32, 24)
        Me.LAB_V4.TabIndex = 22
        Me.LAB_V4.Text = "/CY "
        Me.LAB_V4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Concrete_MAT
        '
        Me.TXT_Concrete_MAT.Location = New System.Drawing.Point(112, 56)
        Me.TXT_Concrete_MAT.Name = "TXT_Concrete_MAT"
        Me.TXT_Concrete_MAT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Concrete_MAT.TabIndex = 21
        Me.TXT_Concrete_MAT.Text = "84"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(40, 56)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(72, 24)
        Me.Label48.TabIndex = 5
        Me.Label48.Text = "Concrete"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_T6
        '
        Me.LAB_T6.Location = New System.Drawing.Point(160, 16)
        Me.LAB_T6.Name = "LAB_T6"
        Me.LAB_T6.Size = New System.Drawing.Size(48, 24)
        Me.LAB_T6.TabIndex = 4
        Me.LAB_T6.Text = "/Ton"
        Me.LAB_T6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Slab_R_Mties
        '
        Me.TXT_Slab_R_Mties.Location = New System.Drawing.Point(112, 38)
        Me.TXT_Slab_R_Mties.Name = "TXT_Slab_R_Mties"
        Me.TXT_Slab_R_Mties.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Slab_R_Mties.TabIndex = 3
        Me.TXT_Slab_R_Mties.Text = "1.3"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(16, 40)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(96, 16)
        Me.Label46.TabIndex = 2
        Me.Label46.Text = "Multiplier for ties"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(24, 16)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(88, 16)
        Me.Label45.TabIndex = 1
        Me.Label45.Text = "Reinforcement"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Slab_R_Mat
        '
        Me.TXT_Slab_R_Mat.Location = New System.Drawing.Point(112, 16)
        Me.TXT_Slab_R_Mat.Name = "TXT_Slab_R_Mat"
        Me.TXT_Slab_R_Mat.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Slab_R_Mat.TabIndex = 0
        Me.TXT_Slab_R_Mat.Text = "1075"
        '
        'TabWales
        '
        Me.TabWales.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabWales.Controls.Add(Me.PAN_WALES_COST)
        Me.TabWales.Controls.Add(Me.CHK_UseWales)
        Me.TabWales.Location = New System.Drawing.Point(4, 22)
        Me.TabWales.Name = "TabWales"
        Me.TabWales.Size = New System.Drawing.Size(628, 353)
        Me.TabWales.TabIndex = 8
        Me.TabWales.Text = "6. Wales"
        '
        'PAN_WALES_COST
        '
        Me.PAN_WALES_COST.Controls.Add(Me.Label114)
        Me.PAN_WALES_COST.Controls.Add(Me.BTN_Wales_CREWS2)
        Me.PAN_WALES_COST.Controls.Add(Me.TXT_Wale_W)
        Me.PAN_WALES_COST.Controls.Add(Me.LAB_WLF)
        Me.PAN_WALES_COST.Controls.Add(Me.LAB_T8)
        Me.PAN_WALES_COST.Controls.Add(Me.Label111)
        Me.PAN_WALES_COST.Controls.Add(Me.TXT_Wale_INST)
        Me.PAN_WALES_COST.Location = New System.Drawing.Point(32, 32)
        Me.PAN_WALES_COST.Name = "PAN_WALES_COST"
        Me.PAN_WALES_COST.Size = New System.Drawing.Size(336, 104)
        Me.PAN_WALES_COST.TabIndex = 33
        Me.PAN_WALES_COST.Visible = False
        '
        'Label114
        '
        Me.Label114.Location = New System.Drawing.Point(3, 13)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(136, 19)
        Me.Label114.TabIndex = 18
        Me.Label114.Text = "Weight per length"
        Me.Label114.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_Wales_CREWS2
        '
        Me.BTN_Wales_CREWS2.Id = "78784628-76e4-469c-bd94-7b0da4a93bf1"
        Me.BTN_Wales_CREWS2.Location = New System.Drawing.Point(67, 68)
        Me.BTN_Wales_CREWS2.Name = "BTN_Wales_CREWS2"
        Me.BTN_Wales_CREWS2.Size = New System.Drawing.Size(176, 29)
        Me.BTN_Wales_CREWS2.TabIndex = 32
        Me.BTN_Wales_CREWS2.Text = "Select from database"
        Me.BTN_Wales_CREWS2.WordWrap = True
        '
        'TXT_Wale_W
        '
        Me.TXT_Wale_W.Location = New System.Drawing.Point(139, 12)
        Me.TXT_Wale_W.Name = "TXT_Wale_W"
        Me.TXT_Wale_W.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Wale_W.TabIndex = 1
        Me.TXT_Wale_W.Text = "100"
        '
        'LAB_WLF
        '
        Me.LAB_WLF.Location = New System.Drawing.Point(188, 14)
        Me.LAB_WLF.Name = "LAB_WLF"
        Me.LAB_WLF.Size = New System.Drawing.Size(64, 24)
        Me.LAB_WLF.TabIndex = 2
        Me.LAB_WLF.Text = "Lb/L.F."
        '
        'LAB_T8
        '
        Me.LAB_T8.Location = New System.Drawing.Point(187, 36)
        Me.LAB_T8.Name = "LAB_T8"
        Me.LAB_T8.Size = New System.Drawing.Size(72, 24)
        Me.LAB_T8.TabIndex = 14
        Me.LAB_T8.Text = "$/Ton"
        Me.LAB_T8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label111
        '
        Me.Label111.Location = New System.Drawing.Point(22, 36)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(117, 20)
        Me.Label111.TabIndex = 12
        Me.Label111.Text = "Installation"
        Me.Label111.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Wale_INST
        '
        Me.TXT_Wale_INST.Location = New System.Drawing.Point(139, 36)
        Me.TXT_Wale_INST.Name = "TXT_Wale_INST"
        Me.TXT_Wale_INST.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Wale_INST.TabIndex = 13
        Me.TXT_Wale_INST.Text = "1000"
        '
        'CHK_UseWales
        '
        Me.CHK_UseWales.Location = New System.Drawing.Point(16, 10)
        Me.CHK_UseWales.Name = "CHK_UseWales"
        Me.CHK_UseWales.Size = New System.Drawing.Size(256, 16)
        Me.CHK_UseWales.TabIndex = 0
        Me.CHK_UseWales.Text = "Include Total Wale Cost For Each Support"
        '
        'TabExcavation
        '
        Me.TabExcavation.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabExcavation.Controls.Add(Me.GroupBox14)
        Me.TabExcavation.Controls.Add(Me.GroupBox17)
        Me.TabExcavation.Controls.Add(Me.GroupBox13)
        Me.TabExcavation.Location = New System.Drawing.Point(4, 22)
        Me.TabExcavation.Name = "TabExcavation"
        Me.TabExcavation.Size = New System.Drawing.Size(628, 353)
        Me.TabExcavation.TabIndex = 5
        Me.TabExcavation.Text = "7. Excavation"
        '
        'GroupBox14
        '
        Me.GroupBox14.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox14.Controls.Add(Me.GroupBox16)
        Me.GroupBox14.Controls.Add(Me.Label60)
        Me.GroupBox14.Controls.Add(Me.TXT_Contaminate_PerCent)
        Me.GroupBox14.Controls.Add(Me.RB_Contaminate_PerCent)
        Me.GroupBox14.Controls.Add(Me.TXT_Contaminate_D2)
        Me.GroupBox14.Controls.Add(Me.TXT_Contaminate_D1)
        Me.GroupBox14.Controls.Add(Me.RB_Contaminate_FromTo)
        Me.GroupBox14.Controls.Add(Me.RB_Contaminate_No)
        Me.GroupBox14.Controls.Add(Me.RB_ContaminateALL)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox14.Location = New System.Drawing.Point(0, 214)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(628, 139)
        Me.GroupBox14.TabIndex = 1
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Contamination Multipliers"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.TXT_ContaminateHigh)
        Me.GroupBox16.Controls.Add(Me.TXT_ContaminateMed)
        Me.GroupBox16.Controls.Add(Me.TXT_ContaminateLow)
        Me.GroupBox16.Controls.Add(Me.RB_Cont_2)
        Me.GroupBox16.Controls.Add(Me.RB_Cont_1)
        Me.GroupBox16.Controls.Add(Me.RB_Cont_0)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox16.Location = New System.Drawing.Point(421, 16)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(204, 120)
        Me.GroupBox16.TabIndex = 8
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Contamination Cost Multipliers"
        '
        'TXT_ContaminateHigh
        '
        Me.TXT_ContaminateHigh.Enabled = False
        Me.TXT_ContaminateHigh.Location = New System.Drawing.Point(125, 65)
        Me.TXT_ContaminateHigh.Name = "TXT_ContaminateHigh"
        Me.TXT_ContaminateHigh.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ContaminateHigh.TabIndex = 5
        Me.TXT_ContaminateHigh.Text = "3"
        '
        'TXT_ContaminateMed
        '
        Me.TXT_ContaminateMed.Enabled = False
        Me.TXT_ContaminateMed.Location = New System.Drawing.Point(125, 39)
        Me.TXT_ContaminateMed.Name = "TXT_ContaminateMed"
        Me.TXT_ContaminateMed.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ContaminateMed.TabIndex = 4
        Me.TXT_ContaminateMed.Text = "1.50"
        '
        'TXT_ContaminateLow
        '
        Me.TXT_ContaminateLow.Enabled = False
        Me.TXT_ContaminateLow.Location = New System.Drawing.Point(125, 16)
        Me.TXT_ContaminateLow.Name = "TXT_ContaminateLow"
        Me.TXT_ContaminateLow.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ContaminateLow.TabIndex = 3
        Me.TXT_ContaminateLow.Text = "1.25"
        '
        'RB_Cont_2
        '
        Me.RB_Cont_2.Location = New System.Drawing.Point(8, 66)
        Me.RB_Cont_2.Name = "RB_Cont_2"
        Me.RB_Cont_2.Size = New System.Drawing.Size(88, 16)
        Me.RB_Cont_2.TabIndex = 2
        Me.RB_Cont_2.Text = "High Level"
        '
        'RB_Cont_1
        '
        Me.RB_Cont_1.Location = New System.Drawing.Point(8, 41)
        Me.RB_Cont_1.Name = "RB_Cont_1"
        Me.RB_Cont_1.Size = New System.Drawing.Size(96, 16)
        Me.RB_Cont_1.TabIndex = 1
        Me.RB_Cont_1.Text = "Medium Level"
        '
        'RB_Cont_0
        '
        Me.RB_Cont_0.Location = New System.Drawing.Point(8, 16)
        Me.RB_Cont_0.Name = "RB_Cont_0"
        Me.RB_Cont_0.Size = New System.Drawing.Size(88, 16)
        Me.RB_Cont_0.TabIndex = 0
        Me.RB_Cont_0.Text = "Low Level"
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(235, 58)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(120, 16)
        Me.Label60.TabIndex = 7
        Me.Label60.Text = "%(of total excav. soil)"
        '
        'TXT_Contaminate_PerCent
        '
        Me.TXT_Contaminate_PerCent.Enabled = False
        Me.TXT_Contaminate_PerCent.Location = New System.Drawing.Point(186, 56)
        Me.TXT_Contaminate_PerCent.Name = "TXT_Contaminate_PerCent"
        Me.TXT_Contaminate_PerCent.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Contaminate_PerCent.TabIndex = 6
        Me.TXT_Contaminate_PerCent.Text = "25"
        '
        'RB_Contaminate_PerCent
        '
        Me.RB_Contaminate_PerCent.Location = New System.Drawing.Point(8, 57)
        Me.RB_Contaminate_PerCent.Name = "RB_Contaminate_PerCent"
        Me.RB_Contaminate_PerCent.Size = New System.Drawing.Size(168, 16)
        Me.RB_Contaminate_PerCent.TabIndex = 5
        Me.RB_Contaminate_PerCent.Text = "Percent soil contamination"
        '
        'TXT_Contaminate_D2
        '
        Me.TXT_Contaminate_D2.Enabled = False
        Me.TXT_Contaminate_D2.Location = New System.Drawing.Point(186, 100)
        Me.TXT_Contaminate_D2.Name = "TXT_Contaminate_D2"
        Me.TXT_Contaminate_D2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Contaminate_D2.TabIndex = 4
        Me.TXT_Contaminate_D2.Text = "25"
        '
        'TXT_Contaminate_D1
        '
        Me.TXT_Contaminate_D1.Enabled = False
        Me.TXT_Contaminate_D1.Location = New System.Drawing.Point(115, 100)
        Me.TXT_Contaminate_D1.Name = "TXT_Contaminate_D1"
        Me.TXT_Contaminate_D1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Contaminate_D1.TabIndex = 3
        Me.TXT_Contaminate_D1.Text = "0"
        '
        'RB_Contaminate_FromTo
        '
        Me.RB_Contaminate_FromTo.Location = New System.Drawing.Point(8, 82)
        Me.RB_Contaminate_FromTo.Name = "RB_Contaminate_FromTo"
        Me.RB_Contaminate_FromTo.Size = New System.Drawing.Size(344, 16)
        Me.RB_Contaminate_FromTo.TabIndex = 2
        Me.RB_Contaminate_FromTo.Text = "Soil from top of wall                 to                 depth is contaminated"
        '
        'RB_Contaminate_No
        '
        Me.RB_Contaminate_No.Checked = True
        Me.RB_Contaminate_No.Location = New System.Drawing.Point(8, 16)
        Me.RB_Contaminate_No.Name = "RB_Contaminate_No"
        Me.RB_Contaminate_No.Size = New System.Drawing.Size(152, 16)
        Me.RB_Contaminate_No.TabIndex = 1
        Me.RB_Contaminate_No.TabStop = True
        Me.RB_Contaminate_No.Text = "No soil contamination"
        '
        'RB_ContaminateALL
        '
        Me.RB_ContaminateALL.Location = New System.Drawing.Point(8, 36)
        Me.RB_ContaminateALL.Name = "RB_ContaminateALL"
        Me.RB_ContaminateALL.Size = New System.Drawing.Size(152, 16)
        Me.RB_ContaminateALL.TabIndex = 0
        Me.RB_ContaminateALL.Text = "All soil is contaminated"
        '
        'GroupBox17
        '
        Me.GroupBox17.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox17.Controls.Add(Me.PAN_SIZE_EXC1)
        Me.GroupBox17.Controls.Add(Me.CHK_Exc_UseCostFactors)
        Me.GroupBox17.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox17.Location = New System.Drawing.Point(0, 128)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(628, 86)
        Me.GroupBox17.TabIndex = 4
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Excavation Depth Cost Adjustment factors"
        '
        'PAN_SIZE_EXC1
        '
        Me.PAN_SIZE_EXC1.Controls.Add(Me.Label66)
        Me.PAN_SIZE_EXC1.Controls.Add(Me.LAB_LL3)
        Me.PAN_SIZE_EXC1.Controls.Add(Me.TXT_Exc_f)
        Me.PAN_SIZE_EXC1.Controls.Add(Me.TXT_Exc_ST_D)
        Me.PAN_SIZE_EXC1.Controls.Add(Me.Label65)
        Me.PAN_SIZE_EXC1.Controls.Add(Me.Label80)
        Me.PAN_SIZE_EXC1.Controls.Add(Me.TXT_Exc_m)
        Me.PAN_SIZE_EXC1.Controls.Add(Me.Label64)
        Me.PAN_SIZE_EXC1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SIZE_EXC1.Location = New System.Drawing.Point(3, 42)
        Me.PAN_SIZE_EXC1.Name = "PAN_SIZE_EXC1"
        Me.PAN_SIZE_EXC1.Size = New System.Drawing.Size(622, 41)
        Me.PAN_SIZE_EXC1.TabIndex = 9
        Me.PAN_SIZE_EXC1.Visible = False
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(101, 3)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(48, 16)
        Me.Label66.TabIndex = 0
        Me.Label66.Text = "f O.D.="
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_LL3
        '
        Me.LAB_LL3.Location = New System.Drawing.Point(360, 2)
        Me.LAB_LL3.Name = "LAB_LL3"
        Me.LAB_LL3.Size = New System.Drawing.Size(24, 24)
        Me.LAB_LL3.TabIndex = 8
        Me.LAB_LL3.Text = "ft"
        Me.LAB_LL3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Exc_f
        '
        Me.TXT_Exc_f.Location = New System.Drawing.Point(149, 3)
        Me.TXT_Exc_f.Name = "TXT_Exc_f"
        Me.TXT_Exc_f.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Exc_f.TabIndex = 1
        Me.TXT_Exc_f.Text = "1"
        '
        'TXT_Exc_ST_D
        '
        Me.TXT_Exc_ST_D.Location = New System.Drawing.Point(319, 3)
        Me.TXT_Exc_ST_D.Name = "TXT_Exc_ST_D"
        Me.TXT_Exc_ST_D.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Exc_ST_D.TabIndex = 7
        Me.TXT_Exc_ST_D.Text = "40"
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(101, 19)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(48, 16)
        Me.Label65.TabIndex = 2
        Me.Label65.Text = "m O.D.="
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label80
        '
        Me.Label80.Location = New System.Drawing.Point(271, 3)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(48, 22)
        Me.Label80.TabIndex = 6
        Me.Label80.Text = "ST_D="
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Exc_m
        '
        Me.TXT_Exc_m.Location = New System.Drawing.Point(149, 19)
        Me.TXT_Exc_m.Name = "TXT_Exc_m"
        Me.TXT_Exc_m.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Exc_m.TabIndex = 3
        Me.TXT_Exc_m.Text = "2"
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(423, 10)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(136, 16)
        Me.Label64.TabIndex = 4
        Me.Label64.Text = "Cost = f (OD/ST_D)^m"
        '
        'CHK_Exc_UseCostFactors
        '
        Me.CHK_Exc_UseCostFactors.Location = New System.Drawing.Point(8, 18)
        Me.CHK_Exc_UseCostFactors.Name = "CHK_Exc_UseCostFactors"
        Me.CHK_Exc_UseCostFactors.Size = New System.Drawing.Size(226, 16)
        Me.CHK_Exc_UseCostFactors.TabIndex = 5
        Me.CHK_Exc_UseCostFactors.Text = "Use size cost factors"
        '
        'GroupBox13
        '
        Me.GroupBox13.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox13.Controls.Add(Me.Label17)
        Me.GroupBox13.Controls.Add(Me.TXT_EXC_Fslabs)
        Me.GroupBox13.Controls.Add(Me.Label16)
        Me.GroupBox13.Controls.Add(Me.TXT_EXC_Fstruts)
        Me.GroupBox13.Controls.Add(Me.BTN_Exc_Select2)
        Me.GroupBox13.Controls.Add(Me.Label112)
        Me.GroupBox13.Controls.Add(Me.Label109)
        Me.GroupBox13.Controls.Add(Me.Label56)
        Me.GroupBox13.Controls.Add(Me.Label108)
        Me.GroupBox13.Controls.Add(Me.TXT_Back_MAT)
        Me.GroupBox13.Controls.Add(Me.TXT_Compaction)
        Me.GroupBox13.Controls.Add(Me.CHK_UseCompaction)
        Me.GroupBox13.Controls.Add(Me.LAB_V10)
        Me.GroupBox13.Controls.Add(Me.Label62)
        Me.GroupBox13.Controls.Add(Me.LAB_V9)
        Me.GroupBox13.Controls.Add(Me.TXT_Back_LAB)
        Me.GroupBox13.Controls.Add(Me.Label87)
        Me.GroupBox13.Controls.Add(Me.TXT_EXC_Expand)
        Me.GroupBox13.Controls.Add(Me.Label86)
        Me.GroupBox13.Controls.Add(Me.Label85)
        Me.GroupBox13.Controls.Add(Me.LAB_V8)
        Me.GroupBox13.Controls.Add(Me.TXT_Haul_Equip)
        Me.GroupBox13.Controls.Add(Me.Label91)
        Me.GroupBox13.Controls.Add(Me.LAB_V7)
        Me.GroupBox13.Controls.Add(Me.TXT_Exc_Rock_Equip)
        Me.GroupBox13.Controls.Add(Me.TXT_Exc_Soil_Equip)
        Me.GroupBox13.Controls.Add(Me.TXT_Exc_Mult)
        Me.GroupBox13.Controls.Add(Me.CHK_UseExcMult)
        Me.GroupBox13.Controls.Add(Me.Label58)
        Me.GroupBox13.Controls.Add(Me.LAB_V6)
        Me.GroupBox13.Controls.Add(Me.Label57)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(628, 128)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Excavation and Hauling Costs"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(429, 85)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(117, 30)
        Me.Label17.TabIndex = 41
        Me.Label17.Text = "Factor for excavating under concrete slabs"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EXC_Fslabs
        '
        Me.TXT_EXC_Fslabs.Location = New System.Drawing.Point(549, 91)
        Me.TXT_EXC_Fslabs.Name = "TXT_EXC_Fslabs"
        Me.TXT_EXC_Fslabs.Size = New System.Drawing.Size(48, 20)
        Me.TXT_EXC_Fslabs.TabIndex = 40
        Me.TXT_EXC_Fslabs.Text = "1.5"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(429, 49)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(117, 30)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "Factor for excavating under struts"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EXC_Fstruts
        '
        Me.TXT_EXC_Fstruts.Location = New System.Drawing.Point(549, 55)
        Me.TXT_EXC_Fstruts.Name = "TXT_EXC_Fstruts"
        Me.TXT_EXC_Fstruts.Size = New System.Drawing.Size(48, 20)
        Me.TXT_EXC_Fstruts.TabIndex = 38
        Me.TXT_EXC_Fstruts.Text = "1.5"
        '
        'BTN_Exc_Select2
        '
        Me.BTN_Exc_Select2.Id = "0dbe3371-cd70-4948-8478-00963e285d6e"
        Me.BTN_Exc_Select2.Location = New System.Drawing.Point(421, 14)
        Me.BTN_Exc_Select2.Name = "BTN_Exc_Select2"
        Me.BTN_Exc_Select2.Size = New System.Drawing.Size(176, 29)
        Me.BTN_Exc_Select2.TabIndex = 37
        Me.BTN_Exc_Select2.Text = "Select from database"
        Me.BTN_Exc_Select2.WordWrap = True
        '
        'Label112
        '
        Me.Label112.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label112.Location = New System.Drawing.Point(104, 63)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(48, 16)
        Me.Label112.TabIndex = 36
        Me.Label112.Text = "N/A"
        Me.Label112.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label109
        '
        Me.Label109.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label109.Location = New System.Drawing.Point(104, 47)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(48, 16)
        Me.Label109.TabIndex = 35
        Me.Label109.Text = "N/A"
        Me.Label109.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label56
        '
        Me.Label56.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label56.Location = New System.Drawing.Point(104, 31)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(48, 16)
        Me.Label56.TabIndex = 34
        Me.Label56.Text = "N/A"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label108
        '
        Me.Label108.Location = New System.Drawing.Point(103, 15)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(48, 16)
        Me.Label108.TabIndex = 33
        Me.Label108.Text = "Material"
        '
        'TXT_Back_MAT
        '
        Me.TXT_Back_MAT.Location = New System.Drawing.Point(104, 79)
        Me.TXT_Back_MAT.Name = "TXT_Back_MAT"
        Me.TXT_Back_MAT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Back_MAT.TabIndex = 32
        Me.TXT_Back_MAT.Text = "9"
        '
        'TXT_Compaction
        '
        Me.TXT_Compaction.Location = New System.Drawing.Point(152, 103)
        Me.TXT_Compaction.Name = "TXT_Compaction"
        Me.TXT_Compaction.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Compaction.TabIndex = 29
        Me.TXT_Compaction.Text = "5"
        Me.TXT_Compaction.Visible = False
        '
        'CHK_UseCompaction
        '
        Me.CHK_UseCompaction.Location = New System.Drawing.Point(8, 106)
        Me.CHK_UseCompaction.Name = "CHK_UseCompaction"
        Me.CHK_UseCompaction.Size = New System.Drawing.Size(144, 16)
        Me.CHK_UseCompaction.TabIndex = 31
        Me.CHK_UseCompaction.Text = "Use compaction"
        '
        'LAB_V10
        '
        Me.LAB_V10.Location = New System.Drawing.Point(201, 106)
        Me.LAB_V10.Name = "LAB_V10"
        Me.LAB_V10.Size = New System.Drawing.Size(48, 16)
        Me.LAB_V10.TabIndex = 30
        Me.LAB_V10.Text = "/C.Y."
        Me.LAB_V10.Visible = False
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(4, 79)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(100, 20)
        Me.Label62.TabIndex = 28
        Me.Label62.Text = "Backfill"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_V9
        '
        Me.LAB_V9.Location = New System.Drawing.Point(200, 79)
        Me.LAB_V9.Name = "LAB_V9"
        Me.LAB_V9.Size = New System.Drawing.Size(48, 16)
        Me.LAB_V9.TabIndex = 27
        Me.LAB_V9.Text = "/C.Y."
        '
        'TXT_Back_LAB
        '
        Me.TXT_Back_LAB.Location = New System.Drawing.Point(152, 79)
        Me.TXT_Back_LAB.Name = "TXT_Back_LAB"
        Me.TXT_Back_LAB.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Back_LAB.TabIndex = 26
        Me.TXT_Back_LAB.Text = "9"
        '
        'Label87
        '
        Me.Label87.Location = New System.Drawing.Point(368, 81)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(24, 16)
        Me.Label87.TabIndex = 25
        Me.Label87.Text = "%"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EXC_Expand
        '
        Me.TXT_EXC_Expand.Location = New System.Drawing.Point(318, 79)
        Me.TXT_EXC_Expand.Name = "TXT_EXC_Expand"
        Me.TXT_EXC_Expand.Size = New System.Drawing.Size(48, 20)
        Me.TXT_EXC_Expand.TabIndex = 24
        Me.TXT_EXC_Expand.Text = "35"
        '
        'Label86
        '
        Me.Label86.Location = New System.Drawing.Point(311, 63)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(72, 16)
        Me.Label86.TabIndex = 23
        Me.Label86.Text = "Vol. Expand"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label85
        '
        Me.Label85.Location = New System.Drawing.Point(159, 15)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(48, 16)
        Me.Label85.TabIndex = 22
        Me.Label85.Text = "Install"
        '
        'LAB_V8
        '
        Me.LAB_V8.Location = New System.Drawing.Point(200, 63)
        Me.LAB_V8.Name = "LAB_V8"
        Me.LAB_V8.Size = New System.Drawing.Size(48, 16)
        Me.LAB_V8.TabIndex = 18
        Me.LAB_V8.Text = "/C.Y."
        '
        'TXT_Haul_Equip
        '
        Me.TXT_Haul_Equip.Location = New System.Drawing.Point(152, 63)
        Me.TXT_Haul_Equip.Name = "TXT_Haul_Equip"
        Me.TXT_Haul_Equip.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Haul_Equip.TabIndex = 17
        Me.TXT_Haul_Equip.Text = "700"
        '
        'Label91
        '
        Me.Label91.Location = New System.Drawing.Point(3, 63)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(101, 16)
        Me.Label91.TabIndex = 16
        Me.Label91.Text = "Haul "
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_V7
        '
        Me.LAB_V7.Location = New System.Drawing.Point(200, 47)
        Me.LAB_V7.Name = "LAB_V7"
        Me.LAB_V7.Size = New System.Drawing.Size(48, 16)
        Me.LAB_V7.TabIndex = 12
        Me.LAB_V7.Text = "/C.Y."
        '
        'TXT_Exc_Rock_Equip
        '
        Me.TXT_Exc_Rock_Equip.Location = New System.Drawing.Point(152, 47)
        Me.TXT_Exc_Rock_Equip.Name = "TXT_Exc_Rock_Equip"
        Me.TXT_Exc_Rock_Equip.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Exc_Rock_Equip.TabIndex = 11
        Me.TXT_Exc_Rock_Equip.Text = "700"
        '
        'TXT_Exc_Soil_Equip
        '
        Me.TXT_Exc_Soil_Equip.Location = New System.Drawing.Point(152, 31)
        Me.TXT_Exc_Soil_Equip.Name = "TXT_Exc_Soil_Equip"
        Me.TXT_Exc_Soil_Equip.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Exc_Soil_Equip.TabIndex = 8
        Me.TXT_Exc_Soil_Equip.Text = "80"
        '
        'TXT_Exc_Mult
        '
        Me.TXT_Exc_Mult.Location = New System.Drawing.Point(320, 30)
        Me.TXT_Exc_Mult.Name = "TXT_Exc_Mult"
        Me.TXT_Exc_Mult.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Exc_Mult.TabIndex = 7
        Me.TXT_Exc_Mult.Text = "1.5"
        Me.TXT_Exc_Mult.Visible = False
        '
        'CHK_UseExcMult
        '
        Me.CHK_UseExcMult.Location = New System.Drawing.Point(254, 14)
        Me.CHK_UseExcMult.Name = "CHK_UseExcMult"
        Me.CHK_UseExcMult.Size = New System.Drawing.Size(120, 16)
        Me.CHK_UseExcMult.TabIndex = 6
        Me.CHK_UseExcMult.Text = "Use Exc. Cost Mult."
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(3, 47)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(101, 16)
        Me.Label58.TabIndex = 5
        Me.Label58.Text = "Rock"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_V6
        '
        Me.LAB_V6.Location = New System.Drawing.Point(200, 31)
        Me.LAB_V6.Name = "LAB_V6"
        Me.LAB_V6.Size = New System.Drawing.Size(48, 16)
        Me.LAB_V6.TabIndex = 4
        Me.LAB_V6.Text = "/C.Y."
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(4, 31)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(100, 16)
        Me.Label57.TabIndex = 2
        Me.Label57.Text = "Soil"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabDewater
        '
        Me.TabDewater.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabDewater.Controls.Add(Me.GroupBox24)
        Me.TabDewater.Controls.Add(Me.GroupBox18)
        Me.TabDewater.Controls.Add(Me.RB_Dewatering_No)
        Me.TabDewater.Controls.Add(Me.RB_Dewatering_Yes)
        Me.TabDewater.Location = New System.Drawing.Point(4, 22)
        Me.TabDewater.Name = "TabDewater"
        Me.TabDewater.Size = New System.Drawing.Size(628, 353)
        Me.TabDewater.TabIndex = 7
        Me.TabDewater.Text = "8. Dewatering"
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.PAN_WELLS_COST)
        Me.GroupBox24.Controls.Add(Me.CHK_Dewater_Wells)
        Me.GroupBox24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox24.Location = New System.Drawing.Point(0, 176)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(628, 177)
        Me.GroupBox24.TabIndex = 11
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Dewateting Well Cost"
        '
        'PAN_WELLS_COST
        '
        Me.PAN_WELLS_COST.Controls.Add(Me.RB_Wells_Auto)
        Me.PAN_WELLS_COST.Controls.Add(Me.LAB_LL4)
        Me.PAN_WELLS_COST.Controls.Add(Me.Label68)
        Me.PAN_WELLS_COST.Controls.Add(Me.TXT_Wells_ST_D)
        Me.PAN_WELLS_COST.Controls.Add(Me.TXT_Well_MAT)
        Me.PAN_WELLS_COST.Controls.Add(Me.Label104)
        Me.PAN_WELLS_COST.Controls.Add(Me.Label69)
        Me.PAN_WELLS_COST.Controls.Add(Me.TXT_Well_N)
        Me.PAN_WELLS_COST.Controls.Add(Me.TXT_Well_INST)
        Me.PAN_WELLS_COST.Controls.Add(Me.LAB_LL5)
        Me.PAN_WELLS_COST.Controls.Add(Me.LAB_L9)
        Me.PAN_WELLS_COST.Controls.Add(Me.TXT_Well_SP)
        Me.PAN_WELLS_COST.Controls.Add(Me.LAB_L10)
        Me.PAN_WELLS_COST.Controls.Add(Me.RB_Wells_User)
        Me.PAN_WELLS_COST.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_WELLS_COST.Location = New System.Drawing.Point(3, 49)
        Me.PAN_WELLS_COST.Name = "PAN_WELLS_COST"
        Me.PAN_WELLS_COST.Size = New System.Drawing.Size(622, 125)
        Me.PAN_WELLS_COST.TabIndex = 25
        Me.PAN_WELLS_COST.Visible = False
        '
        'RB_Wells_Auto
        '
        Me.RB_Wells_Auto.Location = New System.Drawing.Point(7, 58)
        Me.RB_Wells_Auto.Name = "RB_Wells_Auto"
        Me.RB_Wells_Auto.Size = New System.Drawing.Size(136, 21)
        Me.RB_Wells_Auto.TabIndex = 17
        Me.RB_Wells_Auto.Text = "Use well spacing"
        '
        'LAB_LL4
        '
        Me.LAB_LL4.Location = New System.Drawing.Point(218, 3)
        Me.LAB_LL4.Name = "LAB_LL4"
        Me.LAB_LL4.Size = New System.Drawing.Size(32, 16)
        Me.LAB_LL4.TabIndex = 24
        Me.LAB_LL4.Text = "ft"
        Me.LAB_LL4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(49, 35)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(113, 18)
        Me.Label68.TabIndex = 11
        Me.Label68.Text = "Material"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Wells_ST_D
        '
        Me.TXT_Wells_ST_D.Location = New System.Drawing.Point(168, 3)
        Me.TXT_Wells_ST_D.Name = "TXT_Wells_ST_D"
        Me.TXT_Wells_ST_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Wells_ST_D.TabIndex = 23
        Me.TXT_Wells_ST_D.Text = "20"
        '
        'TXT_Well_MAT
        '
        Me.TXT_Well_MAT.Location = New System.Drawing.Point(168, 34)
        Me.TXT_Well_MAT.Name = "TXT_Well_MAT"
        Me.TXT_Well_MAT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Well_MAT.TabIndex = 12
        '
        'Label104
        '
        Me.Label104.Location = New System.Drawing.Point(46, 3)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(120, 16)
        Me.Label104.TabIndex = 22
        Me.Label104.Text = "Well Length="
        Me.Label104.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(270, 35)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(64, 16)
        Me.Label69.TabIndex = 13
        Me.Label69.Text = "Install"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Well_N
        '
        Me.TXT_Well_N.Location = New System.Drawing.Point(168, 85)
        Me.TXT_Well_N.Name = "TXT_Well_N"
        Me.TXT_Well_N.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Well_N.TabIndex = 21
        Me.TXT_Well_N.Text = "2"
        Me.TXT_Well_N.Visible = False
        '
        'TXT_Well_INST
        '
        Me.TXT_Well_INST.Location = New System.Drawing.Point(334, 33)
        Me.TXT_Well_INST.Name = "TXT_Well_INST"
        Me.TXT_Well_INST.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Well_INST.TabIndex = 14
        '
        'LAB_LL5
        '
        Me.LAB_LL5.Location = New System.Drawing.Point(219, 62)
        Me.LAB_LL5.Name = "LAB_LL5"
        Me.LAB_LL5.Size = New System.Drawing.Size(32, 18)
        Me.LAB_LL5.TabIndex = 20
        Me.LAB_LL5.Text = "ft"
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(216, 34)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L9.TabIndex = 15
        Me.LAB_L9.Text = "$/ft"
        Me.LAB_L9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Well_SP
        '
        Me.TXT_Well_SP.Location = New System.Drawing.Point(167, 60)
        Me.TXT_Well_SP.Name = "TXT_Well_SP"
        Me.TXT_Well_SP.Size = New System.Drawing.Size(49, 20)
        Me.TXT_Well_SP.TabIndex = 19
        Me.TXT_Well_SP.Text = "25"
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(382, 34)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(56, 16)
        Me.LAB_L10.TabIndex = 16
        Me.LAB_L10.Text = "$/ft"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RB_Wells_User
        '
        Me.RB_Wells_User.Location = New System.Drawing.Point(7, 87)
        Me.RB_Wells_User.Name = "RB_Wells_User"
        Me.RB_Wells_User.Size = New System.Drawing.Size(136, 16)
        Me.RB_Wells_User.TabIndex = 18
        Me.RB_Wells_User.Text = "Use number of wells"
        '
        'CHK_Dewater_Wells
        '
        Me.CHK_Dewater_Wells.Location = New System.Drawing.Point(8, 16)
        Me.CHK_Dewater_Wells.Name = "CHK_Dewater_Wells"
        Me.CHK_Dewater_Wells.Size = New System.Drawing.Size(192, 16)
        Me.CHK_Dewater_Wells.TabIndex = 10
        Me.CHK_Dewater_Wells.Text = "Include dewatering wells"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.PAN_PUMP_COSTS)
        Me.GroupBox18.Controls.Add(Me.CHK_Include_Pumps)
        Me.GroupBox18.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox18.Location = New System.Drawing.Point(0, 48)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(628, 128)
        Me.GroupBox18.TabIndex = 2
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Dewatering Pump Cost Options"
        Me.GroupBox18.Visible = False
        '
        'PAN_PUMP_COSTS
        '
        Me.PAN_PUMP_COSTS.Controls.Add(Me.RB_Pump_N_User)
        Me.PAN_PUMP_COSTS.Controls.Add(Me.TXT_Pumps_Nwell)
        Me.PAN_PUMP_COSTS.Controls.Add(Me.TXT_Pump_INST)
        Me.PAN_PUMP_COSTS.Controls.Add(Me.TXT_Pumps_N)
        Me.PAN_PUMP_COSTS.Controls.Add(Me.Label67)
        Me.PAN_PUMP_COSTS.Controls.Add(Me.RB_Pump_Nauto)
        Me.PAN_PUMP_COSTS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_PUMP_COSTS.Location = New System.Drawing.Point(3, 43)
        Me.PAN_PUMP_COSTS.Name = "PAN_PUMP_COSTS"
        Me.PAN_PUMP_COSTS.Size = New System.Drawing.Size(622, 82)
        Me.PAN_PUMP_COSTS.TabIndex = 10
        Me.PAN_PUMP_COSTS.Visible = False
        '
        'RB_Pump_N_User
        '
        Me.RB_Pump_N_User.Location = New System.Drawing.Point(3, 36)
        Me.RB_Pump_N_User.Name = "RB_Pump_N_User"
        Me.RB_Pump_N_User.Size = New System.Drawing.Size(168, 16)
        Me.RB_Pump_N_User.TabIndex = 6
        Me.RB_Pump_N_User.Text = "Define number of pumps"
        '
        'TXT_Pumps_Nwell
        '
        Me.TXT_Pumps_Nwell.Location = New System.Drawing.Point(201, 59)
        Me.TXT_Pumps_Nwell.Name = "TXT_Pumps_Nwell"
        Me.TXT_Pumps_Nwell.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pumps_Nwell.TabIndex = 9
        Me.TXT_Pumps_Nwell.Text = "10"
        Me.TXT_Pumps_Nwell.Visible = False
        '
        'TXT_Pump_INST
        '
        Me.TXT_Pump_INST.Location = New System.Drawing.Point(201, 8)
        Me.TXT_Pump_INST.Name = "TXT_Pump_INST"
        Me.TXT_Pump_INST.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Pump_INST.TabIndex = 4
        Me.TXT_Pump_INST.Text = ".02"
        '
        'TXT_Pumps_N
        '
        Me.TXT_Pumps_N.Location = New System.Drawing.Point(201, 34)
        Me.TXT_Pumps_N.Name = "TXT_Pumps_N"
        Me.TXT_Pumps_N.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pumps_N.TabIndex = 8
        Me.TXT_Pumps_N.Text = "1"
        Me.TXT_Pumps_N.Visible = False
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(257, 10)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(80, 16)
        Me.Label67.TabIndex = 5
        Me.Label67.Text = "$/day/Pump"
        '
        'RB_Pump_Nauto
        '
        Me.RB_Pump_Nauto.Location = New System.Drawing.Point(3, 61)
        Me.RB_Pump_Nauto.Name = "RB_Pump_Nauto"
        Me.RB_Pump_Nauto.Size = New System.Drawing.Size(192, 16)
        Me.RB_Pump_Nauto.TabIndex = 7
        Me.RB_Pump_Nauto.Text = "Use number of wells per pump"
        '
        'CHK_Include_Pumps
        '
        Me.CHK_Include_Pumps.Location = New System.Drawing.Point(8, 16)
        Me.CHK_Include_Pumps.Name = "CHK_Include_Pumps"
        Me.CHK_Include_Pumps.Size = New System.Drawing.Size(128, 16)
        Me.CHK_Include_Pumps.TabIndex = 0
        Me.CHK_Include_Pumps.Text = "Include pump costs"
        '
        'RB_Dewatering_No
        '
        Me.RB_Dewatering_No.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_Dewatering_No.Location = New System.Drawing.Point(0, 32)
        Me.RB_Dewatering_No.Name = "RB_Dewatering_No"
        Me.RB_Dewatering_No.Size = New System.Drawing.Size(628, 16)
        Me.RB_Dewatering_No.TabIndex = 1
        Me.RB_Dewatering_No.Text = "Ignore dewatering costs"
        '
        'RB_Dewatering_Yes
        '
        Me.RB_Dewatering_Yes.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_Dewatering_Yes.Location = New System.Drawing.Point(0, 0)
        Me.RB_Dewatering_Yes.Name = "RB_Dewatering_Yes"
        Me.RB_Dewatering_Yes.Size = New System.Drawing.Size(628, 32)
        Me.RB_Dewatering_Yes.TabIndex = 0
        Me.RB_Dewatering_Yes.Text = "Include dewatering costs if excavating beneath retained water"
        '
        'TabCalculations
        '
        Me.TabCalculations.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabCalculations.Controls.Add(Me.PAN_LENGTHS)
        Me.TabCalculations.Controls.Add(Me.GroupBox19)
        Me.TabCalculations.Controls.Add(Me.CHK_ReportForLength)
        Me.TabCalculations.Controls.Add(Me.Label74)
        Me.TabCalculations.Controls.Add(Me.TXT_Mob)
        Me.TabCalculations.Controls.Add(Me.CHK_Mobilization)
        Me.TabCalculations.Controls.Add(Me.TXT_GlobalCostMult)
        Me.TabCalculations.Controls.Add(Me.CHK_GlobalCostMult)
        Me.TabCalculations.Controls.Add(Me.Label71)
        Me.TabCalculations.Controls.Add(Me.TXT_Contigency)
        Me.TabCalculations.Controls.Add(Me.CHK_Contigency)
        Me.TabCalculations.Controls.Add(Me.Label70)
        Me.TabCalculations.Controls.Add(Me.TXT_Overhead)
        Me.TabCalculations.Controls.Add(Me.CHK_Overhead)
        Me.TabCalculations.Location = New System.Drawing.Point(4, 22)
        Me.TabCalculations.Name = "TabCalculations"
        Me.TabCalculations.Size = New System.Drawing.Size(628, 353)
        Me.TabCalculations.TabIndex = 6
        Me.TabCalculations.Text = "9. Calculations"
        '
        'PAN_LENGTHS
        '
        Me.PAN_LENGTHS.Controls.Add(Me.TXT_Exc_Length)
        Me.PAN_LENGTHS.Controls.Add(Me.Label26)
        Me.PAN_LENGTHS.Controls.Add(Me.LAB_LL6)
        Me.PAN_LENGTHS.Controls.Add(Me.LAB_LL8)
        Me.PAN_LENGTHS.Controls.Add(Me.TXT_Exc_PER)
        Me.PAN_LENGTHS.Controls.Add(Me.TXT_EXC_SupL)
        Me.PAN_LENGTHS.Controls.Add(Me.LAB_LL7)
        Me.PAN_LENGTHS.Location = New System.Drawing.Point(186, 118)
        Me.PAN_LENGTHS.Name = "PAN_LENGTHS"
        Me.PAN_LENGTHS.Size = New System.Drawing.Size(280, 81)
        Me.PAN_LENGTHS.TabIndex = 22
        Me.PAN_LENGTHS.Visible = False
        '
        'TXT_Exc_Length
        '
        Me.TXT_Exc_Length.Location = New System.Drawing.Point(12, 3)
        Me.TXT_Exc_Length.Name = "TXT_Exc_Length"
        Me.TXT_Exc_Length.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Exc_Length.TabIndex = 13
        Me.TXT_Exc_Length.Text = "1000"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(99, 5)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 16)
        Me.Label26.TabIndex = 21
        Me.Label26.Text = "wall perimeter"
        '
        'LAB_LL6
        '
        Me.LAB_LL6.Location = New System.Drawing.Point(84, 3)
        Me.LAB_LL6.Name = "LAB_LL6"
        Me.LAB_LL6.Size = New System.Drawing.Size(24, 16)
        Me.LAB_LL6.TabIndex = 15
        Me.LAB_LL6.Text = "ft"
        Me.LAB_LL6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_LL8
        '
        Me.LAB_LL8.Location = New System.Drawing.Point(84, 27)
        Me.LAB_LL8.Name = "LAB_LL8"
        Me.LAB_LL8.Size = New System.Drawing.Size(92, 16)
        Me.LAB_LL8.TabIndex = 20
        Me.LAB_LL8.Text = "ft for bracing"
        Me.LAB_LL8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Exc_PER
        '
        Me.TXT_Exc_PER.Location = New System.Drawing.Point(12, 51)
        Me.TXT_Exc_PER.Name = "TXT_Exc_PER"
        Me.TXT_Exc_PER.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Exc_PER.TabIndex = 16
        Me.TXT_Exc_PER.Text = "1000"
        '
        'TXT_EXC_SupL
        '
        Me.TXT_EXC_SupL.Location = New System.Drawing.Point(12, 27)
        Me.TXT_EXC_SupL.Name = "TXT_EXC_SupL"
        Me.TXT_EXC_SupL.Size = New System.Drawing.Size(72, 20)
        Me.TXT_EXC_SupL.TabIndex = 19
        Me.TXT_EXC_SupL.Text = "1000"
        '
        'LAB_LL7
        '
        Me.LAB_LL7.Location = New System.Drawing.Point(84, 51)
        Me.LAB_LL7.Name = "LAB_LL7"
        Me.LAB_LL7.Size = New System.Drawing.Size(112, 24)
        Me.LAB_LL7.TabIndex = 17
        Me.LAB_LL7.Text = "ft of excavation perimeter"
        Me.LAB_LL7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.RB_Time_2)
        Me.GroupBox19.Controls.Add(Me.TXT_TotalDays)
        Me.GroupBox19.Controls.Add(Me.RB_Time_1)
        Me.GroupBox19.Controls.Add(Me.TXT_Days_PerStage)
        Me.GroupBox19.Controls.Add(Me.RB_Time_0)
        Me.GroupBox19.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox19.Location = New System.Drawing.Point(0, 257)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(628, 96)
        Me.GroupBox19.TabIndex = 14
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Construction Time"
        '
        'RB_Time_2
        '
        Me.RB_Time_2.Checked = True
        Me.RB_Time_2.Location = New System.Drawing.Point(8, 64)
        Me.RB_Time_2.Name = "RB_Time_2"
        Me.RB_Time_2.Size = New System.Drawing.Size(256, 16)
        Me.RB_Time_2.TabIndex = 4
        Me.RB_Time_2.TabStop = True
        Me.RB_Time_2.Text = "Use user defined stage times."
        '
        'TXT_TotalDays
        '
        Me.TXT_TotalDays.Location = New System.Drawing.Point(56, 40)
        Me.TXT_TotalDays.Name = "TXT_TotalDays"
        Me.TXT_TotalDays.Size = New System.Drawing.Size(64, 20)
        Me.TXT_TotalDays.TabIndex = 3
        Me.TXT_TotalDays.Text = "300"
        '
        'RB_Time_1
        '
        Me.RB_Time_1.Location = New System.Drawing.Point(8, 40)
        Me.RB_Time_1.Name = "RB_Time_1"
        Me.RB_Time_1.Size = New System.Drawing.Size(256, 16)
        Me.RB_Time_1.TabIndex = 2
        Me.RB_Time_1.Text = "Use                             total days of construction"
        '
        'TXT_Days_PerStage
        '
        Me.TXT_Days_PerStage.Location = New System.Drawing.Point(56, 16)
        Me.TXT_Days_PerStage.Name = "TXT_Days_PerStage"
        Me.TXT_Days_PerStage.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Days_PerStage.TabIndex = 1
        Me.TXT_Days_PerStage.Text = "10"
        '
        'RB_Time_0
        '
        Me.RB_Time_0.Location = New System.Drawing.Point(8, 16)
        Me.RB_Time_0.Name = "RB_Time_0"
        Me.RB_Time_0.Size = New System.Drawing.Size(288, 16)
        Me.RB_Time_0.TabIndex = 0
        Me.RB_Time_0.Text = "Use                             days per construction stage"
        '
        'CHK_ReportForLength
        '
        Me.CHK_ReportForLength.Location = New System.Drawing.Point(8, 117)
        Me.CHK_ReportForLength.Name = "CHK_ReportForLength"
        Me.CHK_ReportForLength.Size = New System.Drawing.Size(184, 24)
        Me.CHK_ReportForLength.TabIndex = 12
        Me.CHK_ReportForLength.Text = "Report cost for lengths"
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(270, 7)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(64, 24)
        Me.Label74.TabIndex = 11
        Me.Label74.Text = "%"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Mob
        '
        Me.TXT_Mob.Location = New System.Drawing.Point(198, 7)
        Me.TXT_Mob.Name = "TXT_Mob"
        Me.TXT_Mob.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Mob.TabIndex = 10
        Me.TXT_Mob.Text = "5"
        '
        'CHK_Mobilization
        '
        Me.CHK_Mobilization.Location = New System.Drawing.Point(8, 8)
        Me.CHK_Mobilization.Name = "CHK_Mobilization"
        Me.CHK_Mobilization.Size = New System.Drawing.Size(190, 24)
        Me.CHK_Mobilization.TabIndex = 9
        Me.CHK_Mobilization.Text = "Use mobilization cost"
        '
        'TXT_GlobalCostMult
        '
        Me.TXT_GlobalCostMult.Location = New System.Drawing.Point(198, 87)
        Me.TXT_GlobalCostMult.Name = "TXT_GlobalCostMult"
        Me.TXT_GlobalCostMult.Size = New System.Drawing.Size(72, 20)
        Me.TXT_GlobalCostMult.TabIndex = 8
        Me.TXT_GlobalCostMult.Text = "1"
        Me.TXT_GlobalCostMult.Visible = False
        '
        'CHK_GlobalCostMult
        '
        Me.CHK_GlobalCostMult.Location = New System.Drawing.Point(8, 87)
        Me.CHK_GlobalCostMult.Name = "CHK_GlobalCostMult"
        Me.CHK_GlobalCostMult.Size = New System.Drawing.Size(184, 24)
        Me.CHK_GlobalCostMult.TabIndex = 7
        Me.CHK_GlobalCostMult.Text = "Use global cost multiplier"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(270, 55)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(64, 24)
        Me.Label71.TabIndex = 5
        Me.Label71.Text = "%"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label71.Visible = False
        '
        'TXT_Contigency
        '
        Me.TXT_Contigency.Location = New System.Drawing.Point(198, 55)
        Me.TXT_Contigency.Name = "TXT_Contigency"
        Me.TXT_Contigency.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Contigency.TabIndex = 4
        Me.TXT_Contigency.Text = "15"
        Me.TXT_Contigency.Visible = False
        '
        'CHK_Contigency
        '
        Me.CHK_Contigency.Location = New System.Drawing.Point(8, 56)
        Me.CHK_Contigency.Name = "CHK_Contigency"
        Me.CHK_Contigency.Size = New System.Drawing.Size(190, 24)
        Me.CHK_Contigency.TabIndex = 3
        Me.CHK_Contigency.Text = "Use contigency allowance"
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(270, 31)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(64, 24)
        Me.Label70.TabIndex = 2
        Me.Label70.Text = "%"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label70.Visible = False
        '
        'TXT_Overhead
        '
        Me.TXT_Overhead.Location = New System.Drawing.Point(198, 31)
        Me.TXT_Overhead.Name = "TXT_Overhead"
        Me.TXT_Overhead.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Overhead.TabIndex = 1
        Me.TXT_Overhead.Text = "15"
        Me.TXT_Overhead.Visible = False
        '
        'CHK_Overhead
        '
        Me.CHK_Overhead.Location = New System.Drawing.Point(8, 32)
        Me.CHK_Overhead.Name = "CHK_Overhead"
        Me.CHK_Overhead.Size = New System.Drawing.Size(190, 24)
        Me.CHK_Overhead.TabIndex = 0
        Me.CHK_Overhead.Text = "Use Overhead and Profit"
        '
        'BTN_Reload_Default
        '
        Me.BTN_Reload_Default.Id = "b22ba3c3-c0f5-408b-aec2-40dea98cec9f"
        Me.BTN_Reload_Default.Location = New System.Drawing.Point(168, 0)
        Me.BTN_Reload_Default.Name = "BTN_Reload_Default"
        Me.BTN_Reload_Default.Size = New System.Drawing.Size(170, 32)
        Me.BTN_Reload_Default.TabIndex = 24
        Me.BTN_Reload_Default.Text = "Open default cost settings"
        Me.BTN_Reload_Default.WordWrap = True
        '
        'LAB_CUR
        '
        Me.LAB_CUR.BackColor = System.Drawing.Color.Red
        Me.LAB_CUR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_CUR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_CUR.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_CUR.Location = New System.Drawing.Point(362, 4)
        Me.LAB_CUR.Name = "LAB_CUR"
        Me.LAB_CUR.Size = New System.Drawing.Size(56, 24)
        Me.LAB_CUR.TabIndex = 29
        Me.LAB_CUR.Text = "$"
        Me.LAB_CUR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'BTN_SetDefault2
        '
        Me.BTN_SetDefault2.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SetDefault2.Id = "01a8167b-e525-4a2e-bfee-8b3bc0549e49"
        Me.BTN_SetDefault2.Location = New System.Drawing.Point(0, 0)
        Me.BTN_SetDefault2.Name = "BTN_SetDefault2"
        Me.BTN_SetDefault2.Size = New System.Drawing.Size(152, 32)
        Me.BTN_SetDefault2.TabIndex = 30
        Me.BTN_SetDefault2.Text = "Set cost settings as default"
        Me.BTN_SetDefault2.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTN_Reload_Default)
        Me.Panel1.Controls.Add(Me.BTN_SetDefault2)
        Me.Panel1.Controls.Add(Me.LAB_CUR)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 405)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(639, 32)
        Me.Panel1.TabIndex = 31
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(451, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(526, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(19, 32)
        Me.Panel2.TabIndex = 47
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(545, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(620, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CHK_StrutDepthFactors
        '
        Me.CHK_StrutDepthFactors.AutoSize = True
        Me.CHK_StrutDepthFactors.Location = New System.Drawing.Point(135, 142)
        Me.CHK_StrutDepthFactors.Name = "CHK_StrutDepthFactors"
        Me.CHK_StrutDepthFactors.Size = New System.Drawing.Size(205, 17)
        Me.CHK_StrutDepthFactors.TabIndex = 33
        Me.CHK_StrutDepthFactors.Text = "Use depth factors for installation costs"
        Me.CHK_StrutDepthFactors.UseVisualStyleBackColor = True
        '
        'BTN_STRUTDEPTH_DEFAULT
        '
        Me.BTN_STRUTDEPTH_DEFAULT.Id = "2b108af3-78ad-4ae9-bcee-f8bf3ddb5cac"
        Me.BTN_STRUTDEPTH_DEFAULT.Location = New System.Drawing.Point(135, 162)
        Me.BTN_STRUTDEPTH_DEFAULT.Name = "BTN_STRUTDEPTH_DEFAULT"
        Me.BTN_STRUTDEPTH_DEFAULT.Size = New System.Drawing.Size(176, 29)
        Me.BTN_STRUTDEPTH_DEFAULT.TabIndex = 34
        Me.BTN_STRUTDEPTH_DEFAULT.Text = "Set default depth factors"
        Me.BTN_STRUTDEPTH_DEFAULT.WordWrap = True
        '
        'BTN_SLAB_DEPTHFACT_DEFAULT
        '
        Me.BTN_SLAB_DEPTHFACT_DEFAULT.Id = "2e0bb745-0d79-4b8d-be9d-f60104439e10"
        Me.BTN_SLAB_DEPTHFACT_DEFAULT.Location = New System.Drawing.Point(440, 52)
        Me.BTN_SLAB_DEPTHFACT_DEFAULT.Name = "BTN_SLAB_DEPTHFACT_DEFAULT"
        Me.BTN_SLAB_DEPTHFACT_DEFAULT.Size = New System.Drawing.Size(176, 29)
        Me.BTN_SLAB_DEPTHFACT_DEFAULT.TabIndex = 35
        Me.BTN_SLAB_DEPTHFACT_DEFAULT.Text = "Set default depth factors"
        Me.BTN_SLAB_DEPTHFACT_DEFAULT.WordWrap = True
        '
        'FRM_COST
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(639, 437)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_COST"
        Me.ShowInTaskbar = False
        Me.Text = "COST ESTIMATION OPTIONS"
        Me.TabControl1.ResumeLayout(False)
        Me.TabCity.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.Panel_MULT.ResumeLayout(False)
        Me.Panel_MULT.PerformLayout()
        Me.TabWall.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB_123.ResumeLayout(False)
        Me.GRB_123.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.PAN_SIZE_WALL2.ResumeLayout(False)
        Me.PAN_SIZE_WALL2.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.PAN_SIZE_WALL3.ResumeLayout(False)
        Me.PAN_SIZE_WALL3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.PAN_SIZE_WALL4.ResumeLayout(False)
        Me.PAN_SIZE_WALL4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.PAN_SIZE_WALL5.ResumeLayout(False)
        Me.PAN_SIZE_WALL5.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.PAN_SIZE_WALL1.ResumeLayout(False)
        Me.PAN_SIZE_WALL1.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.TabTiebacks.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Grp4.ResumeLayout(False)
        Me.Grp4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.PAN_SIZE_TB1.ResumeLayout(False)
        Me.PAN_SIZE_TB1.PerformLayout()
        Me.GRB_DRILL_ROCK.ResumeLayout(False)
        Me.GRB_DRILL_ROCK.PerformLayout()
        Me.GRB_DRILL_SOIL.ResumeLayout(False)
        Me.GRB_DRILL_SOIL.PerformLayout()
        Me.TabStruts.ResumeLayout(False)
        Me.TabStruts.PerformLayout()
        Me.TabSlabs.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabWales.ResumeLayout(False)
        Me.PAN_WALES_COST.ResumeLayout(False)
        Me.PAN_WALES_COST.PerformLayout()
        Me.TabExcavation.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.PAN_SIZE_EXC1.ResumeLayout(False)
        Me.PAN_SIZE_EXC1.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.TabDewater.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        Me.PAN_WELLS_COST.ResumeLayout(False)
        Me.PAN_WELLS_COST.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.PAN_PUMP_COSTS.ResumeLayout(False)
        Me.PAN_PUMP_COSTS.PerformLayout()
        Me.TabCalculations.ResumeLayout(False)
        Me.TabCalculations.PerformLayout()
        Me.PAN_LENGTHS.ResumeLayout(False)
        Me.PAN_LENGTHS.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
