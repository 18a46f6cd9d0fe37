Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_liningSections))
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.TXT_PileOffset = New Elegant.Ui.TextBox()
        Me.TXT_PileOffsetFactor = New Elegant.Ui.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_CLONE = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.TXT_LxUnbrace1 = New Elegant.Ui.TextBox()
        Me.TXT_Lb = New Elegant.Ui.TextBox()
        Me.TabPageLattice = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LBL_dx16 = New System.Windows.Forms.Label()
        Me.TXT_LatticeD3 = New Elegant.Ui.TextBox()
        Me.LBL_dx15 = New System.Windows.Forms.Label()
        Me.LBL_dx14 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LBL_I1 = New System.Windows.Forms.Label()
        Me.LBL_I2 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_latticeIxx = New Elegant.Ui.TextBox()
        Me.TXT_latticeIyy = New Elegant.Ui.TextBox()
        Me.CBX_latticeD2 = New System.Windows.Forms.ComboBox()
        Me.CBX_latticeD1 = New System.Windows.Forms.ComboBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.LBL_latticeD3 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.LBL_latticed2 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TXT_latticeH = New Elegant.Ui.TextBox()
        Me.TXT_latticeB = New Elegant.Ui.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PCB_laticeTr = New System.Windows.Forms.PictureBox()
        Me.PCB_laticeRec = New System.Windows.Forms.PictureBox()
        Me.GRB_SheetPiles1 = New System.Windows.Forms.GroupBox()
        Me.CBX_latticeDatabase = New Elegant.Ui.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_LatticeTheta = New Elegant.Ui.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.LBL_dx12 = New System.Windows.Forms.Label()
        Me.LBL_dx13 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TXT_latticeYc = New Elegant.Ui.TextBox()
        Me.TXT_latticeS = New Elegant.Ui.TextBox()
        Me.CBX_latticeType = New Elegant.Ui.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_lattice_EDIT = New Elegant.Ui.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_latticeMat = New Elegant.Ui.ComboBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.Label43 = New Elegant.Ui.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.TabPageUserRein = New System.Windows.Forms.TabPage()
        Me.GRB_SoldierPiles2 = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TabPageGen = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TABCL_sections = New System.Windows.Forms.TabControl()
        Me.TabPage_ReinforcedConcrete = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TXT_EAlining = New Elegant.Ui.TextBox()
        Me.LBL_EI = New System.Windows.Forms.Label()
        Me.LBL_EA = New System.Windows.Forms.Label()
        Me.TXT_EIlining = New Elegant.Ui.TextBox()
        Me.EfgGroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GRB_Conc2 = New System.Windows.Forms.GroupBox()
        Me.PAN_RebarMAT = New System.Windows.Forms.Panel()
        Me.BTN_CONC_Edit = New Elegant.Ui.Button()
        Me.BTN_REBARSTEEL_EDIT = New Elegant.Ui.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CBX_ConcMat = New Elegant.Ui.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.CBX_RebarMat = New Elegant.Ui.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.EfgGroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PNL_Rein_ShearProperties = New System.Windows.Forms.Panel()
        Me.TXT_RV_sV = New Elegant.Ui.TextBox()
        Me.TXT_RV_sH = New Elegant.Ui.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_RV_As = New Elegant.Ui.TextBox()
        Me.LBL_dx11 = New System.Windows.Forms.Label()
        Me.CBX_Rv = New Elegant.Ui.ComboBox()
        Me.LAB_A6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LBL_dx10 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PAN_SPACING = New System.Windows.Forms.Panel()
        Me.BTN_MESH_BOT = New Elegant.Ui.Button()
        Me.BTN_MESH_TOP = New Elegant.Ui.Button()
        Me.LBL_dx9 = New System.Windows.Forms.Label()
        Me.TXT_Stop = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_Sbot = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.LBL_dx8 = New System.Windows.Forms.Label()
        Me.TXT_AsBot = New System.Windows.Forms.TextBox()
        Me.TXT_AsTop = New System.Windows.Forms.TextBox()
        Me.LBL_dx7 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TXT_Ctop = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.CBX_Rtop = New System.Windows.Forms.ComboBox()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.TXT_Cbot = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.LAB_A3 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.LBL_dx6 = New System.Windows.Forms.Label()
        Me.CBX_Rbot = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.ComboBox3 = New Elegant.Ui.ComboBox()
        Me.ComboBox4 = New Elegant.Ui.ComboBox()
        Me.LBL_dx4 = New System.Windows.Forms.Label()
        Me.Label71 = New Elegant.Ui.Label()
        Me.Label72 = New Elegant.Ui.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.LBL_dx5 = New System.Windows.Forms.Label()
        Me.TextBox7 = New Elegant.Ui.TextBox()
        Me.TextBox8 = New Elegant.Ui.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New Elegant.Ui.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.TextBox4 = New Elegant.Ui.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.GRP_sprayin = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Ls = New Elegant.Ui.TextBox()
        Me.LBL_dx3 = New System.Windows.Forms.Label()
        Me.TXT_Ws = New Elegant.Ui.TextBox()
        Me.LBL_dx2 = New System.Windows.Forms.Label()
        Me.TXT_wc = New Elegant.Ui.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LBL_dx1 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button5 = New Elegant.Ui.Button()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.CBX_plateSteelMat = New Elegant.Ui.ComboBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.TXT_tp = New Elegant.Ui.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.LBL_dx20 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_user_E = New Elegant.Ui.TextBox()
        Me.LBL_E1 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_user_I = New Elegant.Ui.TextBox()
        Me.LBL_I4 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_user_A = New Elegant.Ui.TextBox()
        Me.LBL_A7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_user_Th = New Elegant.Ui.TextBox()
        Me.LBL_dx19 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.TXT_rib_EAlining = New Elegant.Ui.TextBox()
        Me.LBL_EI1 = New System.Windows.Forms.Label()
        Me.LBL_EA1 = New System.Windows.Forms.Label()
        Me.TXT_rib_EIlining = New Elegant.Ui.TextBox()
        Me.TAB_CorSheet = New System.Windows.Forms.TabPage()
        Me.GRB_Corrugated = New System.Windows.Forms.GroupBox()
        Me.LAB_FY103 = New System.Windows.Forms.Label()
        Me.TXT_COR_skinFu = New Elegant.Ui.TextBox()
        Me.Label106C = New System.Windows.Forms.Label()
        Me.TXT_COR_AffectPer = New Elegant.Ui.TextBox()
        Me.Label7c = New System.Windows.Forms.Label()
        Me.LAB_PP1 = New System.Windows.Forms.Label()
        Me.LAB_FY102 = New System.Windows.Forms.Label()
        Me.TXT_COR_E = New Elegant.Ui.TextBox()
        Me.Label158C = New System.Windows.Forms.Label()
        Me.CBX_COR_TYPE = New System.Windows.Forms.ComboBox()
        Me.CBX_COR_MomentCalcType = New System.Windows.Forms.ComboBox()
        Me.LAB_L101 = New System.Windows.Forms.Label()
        Me.Label83c = New Elegant.Ui.Label()
        Me.Label9C = New System.Windows.Forms.Label()
        Me.PAN_COR_MCAP = New System.Windows.Forms.Panel()
        Me.TXT_COR_McapULT = New Elegant.Ui.TextBox()
        Me.LAB_M101 = New System.Windows.Forms.Label()
        Me.Label150c = New System.Windows.Forms.Label()
        Me.TXT_COR_McapALL = New Elegant.Ui.TextBox()
        Me.LAB_M100 = New System.Windows.Forms.Label()
        Me.Label157C = New System.Windows.Forms.Label()
        Me.TXT_COR_h = New Elegant.Ui.TextBox()
        Me.TXT_COR_xNA = New Elegant.Ui.TextBox()
        Me.Label10c = New System.Windows.Forms.Label()
        Me.LAB_DX106 = New System.Windows.Forms.Label()
        Me.TXT_COR_CAGE = New Elegant.Ui.TextBox()
        Me.Label145C = New System.Windows.Forms.Label()
        Me.LAB_L102 = New System.Windows.Forms.Label()
        Me.Panel_Bolts = New System.Windows.Forms.Panel()
        Me.LAB_FY104 = New System.Windows.Forms.Label()
        Me.TXT_BoltFy = New System.Windows.Forms.TextBox()
        Me.Label31c = New Elegant.Ui.Label()
        Me.LAB_DX109 = New System.Windows.Forms.Label()
        Me.TXT_BoltDistance = New System.Windows.Forms.TextBox()
        Me.Label17c = New Elegant.Ui.Label()
        Me.BTN_BoltDefault = New Elegant.Ui.Button()
        Me.LAB_DX105 = New System.Windows.Forms.Label()
        Me.TXT_COR_BoltOpenH = New System.Windows.Forms.TextBox()
        Me.Label156 = New Elegant.Ui.Label()
        Me.LAB_DX104 = New System.Windows.Forms.Label()
        Me.TXT_COR_BoltOpenV = New System.Windows.Forms.TextBox()
        Me.Label154 = New Elegant.Ui.Label()
        Me.LAB_DX103 = New System.Windows.Forms.Label()
        Me.TXT_COR_SBOLT = New System.Windows.Forms.TextBox()
        Me.Label151 = New Elegant.Ui.Label()
        Me.LAB_FY101 = New System.Windows.Forms.Label()
        Me.TXT_BoltFu = New System.Windows.Forms.TextBox()
        Me.Label147 = New Elegant.Ui.Label()
        Me.LAB_A11 = New System.Windows.Forms.Label()
        Me.TXT_BoltArea = New System.Windows.Forms.TextBox()
        Me.Label108c = New Elegant.Ui.Label()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.TXT_BoltDiam = New System.Windows.Forms.TextBox()
        Me.Label143c = New Elegant.Ui.Label()
        Me.Label144 = New Elegant.Ui.Label()
        Me.CBX_Bolts = New System.Windows.Forms.ComboBox()
        Me.Label11c = New System.Windows.Forms.Label()
        Me.TXT_COR_r = New Elegant.Ui.TextBox()
        Me.TXT_COR_L = New Elegant.Ui.TextBox()
        Me.TXT_COR_A = New Elegant.Ui.TextBox()
        Me.LAB_L103 = New System.Windows.Forms.Label()
        Me.TXT_COR_Sxx = New Elegant.Ui.TextBox()
        Me.Label13c = New System.Windows.Forms.Label()
        Me.TXT_COR_Ixx = New Elegant.Ui.TextBox()
        Me.TXT_COR_B = New Elegant.Ui.TextBox()
        Me.Label25c = New System.Windows.Forms.Label()
        Me.LAB_L104 = New System.Windows.Forms.Label()
        Me.LAB_SXX101 = New System.Windows.Forms.Label()
        Me.Label14C = New System.Windows.Forms.Label()
        Me.LAB_A12 = New System.Windows.Forms.Label()
        Me.TXT_COR_tSKIN = New Elegant.Ui.TextBox()
        Me.Label32c = New System.Windows.Forms.Label()
        Me.LAB_L105 = New System.Windows.Forms.Label()
        Me.LAB_DX102 = New System.Windows.Forms.Label()
        Me.Label15c = New System.Windows.Forms.Label()
        Me.Label105c = New System.Windows.Forms.Label()
        Me.TXT_COR_SideFlangeH = New Elegant.Ui.TextBox()
        Me.LAB_IX101 = New System.Windows.Forms.Label()
        Me.LAB_DX107 = New System.Windows.Forms.Label()
        Me.Label107c = New System.Windows.Forms.Label()
        Me.Label16c = New System.Windows.Forms.Label()
        Me.TXT_COR_EndFlangeH = New Elegant.Ui.TextBox()
        Me.Label23c = New Elegant.Ui.Label()
        Me.LAB_FY100 = New System.Windows.Forms.Label()
        Me.TXT_COR_fySkin = New Elegant.Ui.TextBox()
        Me.Label19C = New System.Windows.Forms.Label()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Label29c = New Elegant.Ui.Label()
        Me.PAN_COR_NAME = New System.Windows.Forms.Panel()
        Me.CBX_CorrugatedSheetName = New System.Windows.Forms.ComboBox()
        Me.Label722 = New Elegant.Ui.Label()
        Me.TXT_COR_MAN = New System.Windows.Forms.TextBox()
        Me.GRB_DRAW = New System.Windows.Forms.GroupBox()
        Me.DrawWindow = New System.Windows.Forms.PictureBox()
        Me.EfgGroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.EfgGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GAL_Linings = New Elegant.Ui.Gallery()
        Me.TXT_WallType = New System.Windows.Forms.Label()
        Me.TABCL_options = New System.Windows.Forms.TabControl()
        Me.TabPageRib = New System.Windows.Forms.TabPage()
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
        Me.BTN_Recalculate = New System.Windows.Forms.Button()
        Me.LAB_D7 = New System.Windows.Forms.Label()
        Me.TXT_kSP = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_D6 = New System.Windows.Forms.Label()
        Me.TXT_TwSP = New System.Windows.Forms.TextBox()
        Me.LabelTw = New System.Windows.Forms.Label()
        Me.LAB_D4 = New System.Windows.Forms.Label()
        Me.TXT_tfSP = New System.Windows.Forms.TextBox()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.LAB_D2 = New System.Windows.Forms.Label()
        Me.TXT_Bfsp = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LAB_SX2 = New System.Windows.Forms.Label()
        Me.TXT_SyySP = New System.Windows.Forms.TextBox()
        Me.LAB_SX1 = New System.Windows.Forms.Label()
        Me.TXT_SxxSP = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.LAB_I2 = New System.Windows.Forms.Label()
        Me.TXT_IyySP = New System.Windows.Forms.TextBox()
        Me.LAB_I1 = New System.Windows.Forms.Label()
        Me.TXT_IxxSP = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.TXT_Asp = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.TXT_Dsp = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.GRB_Lagging = New System.Windows.Forms.GroupBox()
        Me.Panel3LAG = New System.Windows.Forms.Panel()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.CBX_LagPos = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CBX_MatTimber = New System.Windows.Forms.ComboBox()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TXT_Tlagging = New Elegant.Ui.TextBox()
        Me.CHK_UseLagging = New System.Windows.Forms.CheckBox()
        Me.GRB_UnbracedL = New System.Windows.Forms.GroupBox()
        Me.PAN_LU = New System.Windows.Forms.Panel()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_Luy = New Elegant.Ui.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_Lux = New Elegant.Ui.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Lub = New Elegant.Ui.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_LengthRib = New System.Windows.Forms.ComboBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.PCBX_rib = New System.Windows.Forms.PictureBox()
        Me.LBL_dx18 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.TXT_RibS = New Elegant.Ui.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TXT_ribYc = New Elegant.Ui.TextBox()
        Me.CHK_ManSteel = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TXT_AngleRib = New System.Windows.Forms.TextBox()
        Me.CBX_BEAM_TYPE = New System.Windows.Forms.ComboBox()
        Me.BTN_RibSTEEL_EDIT = New Elegant.Ui.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_ribMat = New Elegant.Ui.ComboBox()
        Me.CBX_SteelSection = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BTN_GenerateEnvelope = New Elegant.Ui.Button()
        Me.CVP = New correlationControl.CorrelationValuePicker()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox7FB = New System.Windows.Forms.GroupBox()
        Me.PAN_FIBER = New System.Windows.Forms.Panel()
        Me.LAB_Fc3 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.TXT_Fe3 = New System.Windows.Forms.TextBox()
        Me.LABPPP = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.TXT_FiberPercent = New System.Windows.Forms.TextBox()
        Me.CHK_UseFiber = New System.Windows.Forms.CheckBox()
        Me.Panel11.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPageLattice.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PCB_laticeTr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PCB_laticeRec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_SheetPiles1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPageUserRein.SuspendLayout()
        Me.TabPageGen.SuspendLayout()
        Me.EfgGroupBox4.SuspendLayout()
        Me.TABCL_sections.SuspendLayout()
        Me.TabPage_ReinforcedConcrete.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.EfgGroupBox6.SuspendLayout()
        Me.GRB_Conc2.SuspendLayout()
        Me.PAN_RebarMAT.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.EfgGroupBox8.SuspendLayout()
        Me.PNL_Rein_ShearProperties.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.PAN_SPACING.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GRP_sprayin.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.TAB_CorSheet.SuspendLayout()
        Me.GRB_Corrugated.SuspendLayout()
        Me.PAN_COR_MCAP.SuspendLayout()
        Me.Panel_Bolts.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.PAN_COR_NAME.SuspendLayout()
        Me.GRB_DRAW.SuspendLayout()
        CType(Me.DrawWindow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox3.SuspendLayout()
        Me.EfgGroupBox2.SuspendLayout()
        CType(Me.GAL_Linings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GAL_Linings.Popup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TABCL_options.SuspendLayout()
        Me.TabPageRib.SuspendLayout()
        Me.GRB_Steel.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GRB_Lagging.SuspendLayout()
        Me.Panel3LAG.SuspendLayout()
        Me.GRB_UnbracedL.SuspendLayout()
        Me.PAN_LU.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        CType(Me.PCBX_rib, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7FB.SuspendLayout()
        Me.PAN_FIBER.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.BTNOk)
        Me.Panel11.Controls.Add(Me.Panel14)
        Me.Panel11.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel11.Controls.Add(Me.BTN_DataBase)
        Me.Panel11.Controls.Add(Me.BTNCancel)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel11.Location = New System.Drawing.Point(114, 686)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(1150, 27)
        Me.Panel11.TabIndex = 77
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(967, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(76, 27)
        Me.BTNOk.TabIndex = 40
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel14
        '
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel14.Location = New System.Drawing.Point(1043, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(31, 27)
        Me.Panel14.TabIndex = 74
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Enabled = False
        Me.BTN_DataBaseSave.Id = "e9339ef4-0bf6-451a-9518-c5054e4b0952"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(449, 1)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(112, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 73
        Me.BTN_DataBaseSave.Text = "Database"
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Enabled = False
        Me.BTN_DataBase.Id = "aa6d078b-db9b-4a5e-bcc1-efe0a56dca52"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(329, 1)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(112, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 72
        Me.BTN_DataBase.Text = "Database"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(1074, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(76, 27)
        Me.BTNCancel.TabIndex = 41
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'TXT_PileOffset
        '
        Me.TXT_PileOffset.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PileOffset.Id = "cef8f9cc-e362-4332-898d-69d5bfc0fd49"
        Me.TXT_PileOffset.Location = New System.Drawing.Point(397, 14)
        Me.TXT_PileOffset.Name = "TXT_PileOffset"
        Me.TXT_PileOffset.Size = New System.Drawing.Size(51, 0)
        Me.TXT_PileOffset.TabIndex = 43
        Me.TXT_PileOffset.TextEditorWidth = 46
        '
        'TXT_PileOffsetFactor
        '
        Me.TXT_PileOffsetFactor.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PileOffsetFactor.Id = "0d67827e-18d1-43bf-95c4-2b95ced26e30"
        Me.TXT_PileOffsetFactor.Location = New System.Drawing.Point(397, 38)
        Me.TXT_PileOffsetFactor.Name = "TXT_PileOffsetFactor"
        Me.TXT_PileOffsetFactor.Size = New System.Drawing.Size(51, 0)
        Me.TXT_PileOffsetFactor.TabIndex = 46
        Me.TXT_PileOffsetFactor.TextEditorWidth = 46
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox3.Controls.Add(Me.RBTN_New1)
        Me.GroupBox3.Controls.Add(Me.LST)
        Me.GroupBox3.Controls.Add(Me.BTN_CLONE)
        Me.GroupBox3.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox3.Size = New System.Drawing.Size(114, 713)
        Me.GroupBox3.TabIndex = 83
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Lining sections"
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "2afe81aa-ea03-442b-9c78-67e51af9d4bc"
        Me.RBTN_New1.Location = New System.Drawing.Point(6, 600)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(102, 34)
        Me.RBTN_New1.TabIndex = 6
        Me.RBTN_New1.Text = "Add New Section"
        Me.RBTN_New1.WordWrap = True
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.Location = New System.Drawing.Point(6, 19)
        Me.LST.Margin = New System.Windows.Forms.Padding(6)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(102, 615)
        Me.LST.TabIndex = 5
        '
        'BTN_CLONE
        '
        Me.BTN_CLONE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_CLONE.Id = "2228c292-a252-42e8-b313-6d9075aacd64"
        Me.BTN_CLONE.Location = New System.Drawing.Point(6, 634)
        Me.BTN_CLONE.Name = "BTN_CLONE"
        Me.BTN_CLONE.Size = New System.Drawing.Size(102, 34)
        Me.BTN_CLONE.TabIndex = 8
        Me.BTN_CLONE.Text = "Clone section"
        Me.BTN_CLONE.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "0b76d4cf-5f04-4ffc-b346-457161f4f332"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(6, 668)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(102, 39)
        Me.RBTN_Delete1.TabIndex = 7
        Me.RBTN_Delete1.Text = "Delete Selected Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'TXT_LxUnbrace1
        '
        Me.TXT_LxUnbrace1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_LxUnbrace1.Id = "c6a249b6-4cfa-4225-9b2a-db9863dc1022"
        Me.TXT_LxUnbrace1.Location = New System.Drawing.Point(158, 51)
        Me.TXT_LxUnbrace1.Name = "TXT_LxUnbrace1"
        Me.TXT_LxUnbrace1.Size = New System.Drawing.Size(55, 0)
        Me.TXT_LxUnbrace1.TabIndex = 46
        Me.TXT_LxUnbrace1.Text = "0"
        Me.TXT_LxUnbrace1.TextEditorWidth = 48
        '
        'TXT_Lb
        '
        Me.TXT_Lb.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lb.Id = "bc5dd4c7-321f-470f-aa13-325355558d96"
        Me.TXT_Lb.Location = New System.Drawing.Point(158, 20)
        Me.TXT_Lb.Name = "TXT_Lb"
        Me.TXT_Lb.Size = New System.Drawing.Size(55, 0)
        Me.TXT_Lb.TabIndex = 11
        Me.TXT_Lb.Text = "0"
        Me.TXT_Lb.TextEditorWidth = 48
        '
        'TabPageLattice
        '
        Me.TabPageLattice.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageLattice.Controls.Add(Me.GroupBox2)
        Me.TabPageLattice.Controls.Add(Me.GroupBox6)
        Me.TabPageLattice.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLattice.Name = "TabPageLattice"
        Me.TabPageLattice.Size = New System.Drawing.Size(1142, 687)
        Me.TabPageLattice.TabIndex = 2
        Me.TabPageLattice.Text = "B. Steel Lattice Beams"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LBL_dx16)
        Me.GroupBox2.Controls.Add(Me.TXT_LatticeD3)
        Me.GroupBox2.Controls.Add(Me.LBL_dx15)
        Me.GroupBox2.Controls.Add(Me.LBL_dx14)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.LBL_I1)
        Me.GroupBox2.Controls.Add(Me.LBL_I2)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.TXT_latticeIxx)
        Me.GroupBox2.Controls.Add(Me.TXT_latticeIyy)
        Me.GroupBox2.Controls.Add(Me.CBX_latticeD2)
        Me.GroupBox2.Controls.Add(Me.CBX_latticeD1)
        Me.GroupBox2.Controls.Add(Me.Label56)
        Me.GroupBox2.Controls.Add(Me.LBL_latticeD3)
        Me.GroupBox2.Controls.Add(Me.Label40)
        Me.GroupBox2.Controls.Add(Me.LBL_latticed2)
        Me.GroupBox2.Controls.Add(Me.Label42)
        Me.GroupBox2.Controls.Add(Me.TXT_latticeH)
        Me.GroupBox2.Controls.Add(Me.TXT_latticeB)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 326)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1142, 260)
        Me.GroupBox2.TabIndex = 138
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Lattice Girder Properties"
        '
        'LBL_dx16
        '
        Me.LBL_dx16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_dx16.Location = New System.Drawing.Point(210, 91)
        Me.LBL_dx16.Name = "LBL_dx16"
        Me.LBL_dx16.Size = New System.Drawing.Size(38, 18)
        Me.LBL_dx16.TabIndex = 151
        Me.LBL_dx16.Text = "in"
        '
        'TXT_LatticeD3
        '
        Me.TXT_LatticeD3.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_LatticeD3.Id = "23b69445-3879-4afa-8611-6d6c9bb85241"
        Me.TXT_LatticeD3.Location = New System.Drawing.Point(158, 87)
        Me.TXT_LatticeD3.Name = "TXT_LatticeD3"
        Me.TXT_LatticeD3.Size = New System.Drawing.Size(48, 21)
        Me.TXT_LatticeD3.TabIndex = 150
        Me.TXT_LatticeD3.Text = "0"
        Me.TXT_LatticeD3.TextEditorWidth = 43
        '
        'LBL_dx15
        '
        Me.LBL_dx15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_dx15.Location = New System.Drawing.Point(102, 58)
        Me.LBL_dx15.Name = "LBL_dx15"
        Me.LBL_dx15.Size = New System.Drawing.Size(24, 16)
        Me.LBL_dx15.TabIndex = 149
        Me.LBL_dx15.Text = "in"
        '
        'LBL_dx14
        '
        Me.LBL_dx14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_dx14.Location = New System.Drawing.Point(102, 38)
        Me.LBL_dx14.Name = "LBL_dx14"
        Me.LBL_dx14.Size = New System.Drawing.Size(24, 16)
        Me.LBL_dx14.TabIndex = 148
        Me.LBL_dx14.Text = "in"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(136, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 16)
        Me.Label6.TabIndex = 142
        Me.Label6.Text = "Ixx"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_I1
        '
        Me.LBL_I1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_I1.Location = New System.Drawing.Point(208, 37)
        Me.LBL_I1.Name = "LBL_I1"
        Me.LBL_I1.Size = New System.Drawing.Size(40, 18)
        Me.LBL_I1.TabIndex = 143
        Me.LBL_I1.Text = "in^4"
        '
        'LBL_I2
        '
        Me.LBL_I2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_I2.Location = New System.Drawing.Point(208, 61)
        Me.LBL_I2.Name = "LBL_I2"
        Me.LBL_I2.Size = New System.Drawing.Size(40, 16)
        Me.LBL_I2.TabIndex = 145
        Me.LBL_I2.Text = "in^4"
        '
        'Label15
        '
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(135, 61)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(25, 16)
        Me.Label15.TabIndex = 144
        Me.Label15.Text = "Iyy"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_latticeIxx
        '
        Me.TXT_latticeIxx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_latticeIxx.Id = "65695d26-db60-4cb3-a563-a81a31d6045e"
        Me.TXT_latticeIxx.Location = New System.Drawing.Point(160, 33)
        Me.TXT_latticeIxx.Name = "TXT_latticeIxx"
        Me.TXT_latticeIxx.Size = New System.Drawing.Size(48, 21)
        Me.TXT_latticeIxx.TabIndex = 146
        Me.TXT_latticeIxx.Text = "0"
        Me.TXT_latticeIxx.TextEditorWidth = 43
        '
        'TXT_latticeIyy
        '
        Me.TXT_latticeIyy.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_latticeIyy.Id = "51c0231e-ff47-4fbb-9eb7-06d947fee778"
        Me.TXT_latticeIyy.Location = New System.Drawing.Point(160, 57)
        Me.TXT_latticeIyy.Name = "TXT_latticeIyy"
        Me.TXT_latticeIyy.Size = New System.Drawing.Size(48, 21)
        Me.TXT_latticeIyy.TabIndex = 147
        Me.TXT_latticeIyy.Text = "0"
        Me.TXT_latticeIyy.TextEditorWidth = 43
        '
        'CBX_latticeD2
        '
        Me.CBX_latticeD2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_latticeD2.Location = New System.Drawing.Point(50, 115)
        Me.CBX_latticeD2.Name = "CBX_latticeD2"
        Me.CBX_latticeD2.Size = New System.Drawing.Size(56, 21)
        Me.CBX_latticeD2.TabIndex = 141
        '
        'CBX_latticeD1
        '
        Me.CBX_latticeD1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_latticeD1.Location = New System.Drawing.Point(50, 88)
        Me.CBX_latticeD1.Name = "CBX_latticeD1"
        Me.CBX_latticeD1.Size = New System.Drawing.Size(56, 21)
        Me.CBX_latticeD1.TabIndex = 139
        '
        'Label56
        '
        Me.Label56.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label56.Location = New System.Drawing.Point(26, 38)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(24, 16)
        Me.Label56.TabIndex = 1
        Me.Label56.Text = "H"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_latticeD3
        '
        Me.LBL_latticeD3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_latticeD3.Location = New System.Drawing.Point(130, 91)
        Me.LBL_latticeD3.Name = "LBL_latticeD3"
        Me.LBL_latticeD3.Size = New System.Drawing.Size(22, 16)
        Me.LBL_latticeD3.TabIndex = 135
        Me.LBL_latticeD3.Text = "d3"
        Me.LBL_latticeD3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label40
        '
        Me.Label40.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label40.Location = New System.Drawing.Point(22, 91)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(22, 16)
        Me.Label40.TabIndex = 30
        Me.Label40.Text = "d1"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_latticed2
        '
        Me.LBL_latticed2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_latticed2.Location = New System.Drawing.Point(22, 118)
        Me.LBL_latticed2.Name = "LBL_latticed2"
        Me.LBL_latticed2.Size = New System.Drawing.Size(22, 16)
        Me.LBL_latticed2.TabIndex = 132
        Me.LBL_latticed2.Text = "d2"
        Me.LBL_latticed2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label42
        '
        Me.Label42.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label42.Location = New System.Drawing.Point(25, 62)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(25, 16)
        Me.Label42.TabIndex = 27
        Me.Label42.Text = "B"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_latticeH
        '
        Me.TXT_latticeH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_latticeH.Id = "c0580a6b-8558-40d9-887b-00f332f49ea6"
        Me.TXT_latticeH.Location = New System.Drawing.Point(50, 34)
        Me.TXT_latticeH.Name = "TXT_latticeH"
        Me.TXT_latticeH.Size = New System.Drawing.Size(48, 21)
        Me.TXT_latticeH.TabIndex = 116
        Me.TXT_latticeH.Text = "0"
        Me.TXT_latticeH.TextEditorWidth = 43
        '
        'TXT_latticeB
        '
        Me.TXT_latticeB.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_latticeB.Id = "efcf7dac-485e-480d-a158-5ebc66c3bfee"
        Me.TXT_latticeB.Location = New System.Drawing.Point(50, 58)
        Me.TXT_latticeB.Name = "TXT_latticeB"
        Me.TXT_latticeB.Size = New System.Drawing.Size(48, 21)
        Me.TXT_latticeB.TabIndex = 117
        Me.TXT_latticeB.Text = "0"
        Me.TXT_latticeB.TextEditorWidth = 43
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.GroupBox1)
        Me.GroupBox6.Controls.Add(Me.GRB_SheetPiles1)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(1142, 326)
        Me.GroupBox6.TabIndex = 138
        Me.GroupBox6.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PCB_laticeTr)
        Me.GroupBox1.Controls.Add(Me.PCB_laticeRec)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(588, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(551, 307)
        Me.GroupBox1.TabIndex = 137
        Me.GroupBox1.TabStop = False
        '
        'PCB_laticeTr
        '
        Me.PCB_laticeTr.BackColor = System.Drawing.Color.White
        Me.PCB_laticeTr.Image = My.Resources.Resources.lati2
        Me.PCB_laticeTr.Location = New System.Drawing.Point(98, 28)
        Me.PCB_laticeTr.Name = "PCB_laticeTr"
        Me.PCB_laticeTr.Size = New System.Drawing.Size(275, 242)
        Me.PCB_laticeTr.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PCB_laticeTr.TabIndex = 131
        Me.PCB_laticeTr.TabStop = False
        '
        'PCB_laticeRec
        '
        Me.PCB_laticeRec.BackColor = System.Drawing.Color.White
        Me.PCB_laticeRec.Image = My.Resources.Resources.lati1
        Me.PCB_laticeRec.Location = New System.Drawing.Point(98, 27)
        Me.PCB_laticeRec.Name = "PCB_laticeRec"
        Me.PCB_laticeRec.Size = New System.Drawing.Size(275, 242)
        Me.PCB_laticeRec.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PCB_laticeRec.TabIndex = 130
        Me.PCB_laticeRec.TabStop = False
        '
        'GRB_SheetPiles1
        '
        Me.GRB_SheetPiles1.Controls.Add(Me.CBX_latticeDatabase)
        Me.GRB_SheetPiles1.Controls.Add(Me.GroupBox4)
        Me.GRB_SheetPiles1.Controls.Add(Me.CBX_latticeType)
        Me.GRB_SheetPiles1.Controls.Add(Me.Panel2)
        Me.GRB_SheetPiles1.Controls.Add(Me.Label5)
        Me.GRB_SheetPiles1.Controls.Add(Me.Label43)
        Me.GRB_SheetPiles1.Controls.Add(Me.CheckBox2)
        Me.GRB_SheetPiles1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_SheetPiles1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SheetPiles1.Location = New System.Drawing.Point(3, 16)
        Me.GRB_SheetPiles1.Name = "GRB_SheetPiles1"
        Me.GRB_SheetPiles1.Size = New System.Drawing.Size(585, 307)
        Me.GRB_SheetPiles1.TabIndex = 0
        Me.GRB_SheetPiles1.TabStop = False
        Me.GRB_SheetPiles1.Text = "1. Section Designation (from database)"
        '
        'CBX_latticeDatabase
        '
        Me.CBX_latticeDatabase.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_latticeDatabase.Editable = False
        Me.CBX_latticeDatabase.FormattingEnabled = False
        Me.CBX_latticeDatabase.Id = "a5683d3e-f7bf-4462-b2d5-1ccf501de404"
        Me.CBX_latticeDatabase.Items.AddRange(New Object() {"3 bar type", "4 bar type"})
        Me.CBX_latticeDatabase.Location = New System.Drawing.Point(77, 57)
        Me.CBX_latticeDatabase.Name = "CBX_latticeDatabase"
        Me.CBX_latticeDatabase.Size = New System.Drawing.Size(222, 21)
        Me.CBX_latticeDatabase.TabIndex = 139
        Me.CBX_latticeDatabase.TextEditorWidth = 203
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Label30)
        Me.GroupBox4.Controls.Add(Me.TXT_LatticeTheta)
        Me.GroupBox4.Controls.Add(Me.Label31)
        Me.GroupBox4.Controls.Add(Me.LBL_dx12)
        Me.GroupBox4.Controls.Add(Me.LBL_dx13)
        Me.GroupBox4.Controls.Add(Me.Label39)
        Me.GroupBox4.Controls.Add(Me.TXT_latticeYc)
        Me.GroupBox4.Controls.Add(Me.TXT_latticeS)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 181)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(573, 123)
        Me.GroupBox4.TabIndex = 139
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "2. Location of Lattice beam"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(124, 85)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(31, 16)
        Me.Label19.TabIndex = 144
        Me.Label19.Text = "θ rotation"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(246, 85)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(64, 16)
        Me.Label30.TabIndex = 145
        Me.Label30.Text = "degrees"
        '
        'TXT_LatticeTheta
        '
        Me.TXT_LatticeTheta.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_LatticeTheta.Enabled = False
        Me.TXT_LatticeTheta.Id = "c9e76dfb-6140-4fd9-82ec-e4d73eca7192"
        Me.TXT_LatticeTheta.Location = New System.Drawing.Point(194, 81)
        Me.TXT_LatticeTheta.Name = "TXT_LatticeTheta"
        Me.TXT_LatticeTheta.Size = New System.Drawing.Size(48, 21)
        Me.TXT_LatticeTheta.TabIndex = 146
        Me.TXT_LatticeTheta.Text = "0"
        Me.TXT_LatticeTheta.TextEditorWidth = 43
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(6, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(159, 21)
        Me.Label31.TabIndex = 138
        Me.Label31.Text = "yc (distance from top of lining)"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_dx12
        '
        Me.LBL_dx12.Location = New System.Drawing.Point(246, 24)
        Me.LBL_dx12.Name = "LBL_dx12"
        Me.LBL_dx12.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx12.TabIndex = 139
        Me.LBL_dx12.Text = "in"
        '
        'LBL_dx13
        '
        Me.LBL_dx13.Location = New System.Drawing.Point(246, 55)
        Me.LBL_dx13.Name = "LBL_dx13"
        Me.LBL_dx13.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx13.TabIndex = 141
        Me.LBL_dx13.Text = "in"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(25, 56)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(130, 16)
        Me.Label39.TabIndex = 140
        Me.Label39.Text = "S (lattice beam spacing)"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_latticeYc
        '
        Me.TXT_latticeYc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_latticeYc.Id = "86fde63d-3f24-49da-85bc-7f8be02880ef"
        Me.TXT_latticeYc.Location = New System.Drawing.Point(194, 21)
        Me.TXT_latticeYc.Name = "TXT_latticeYc"
        Me.TXT_latticeYc.Size = New System.Drawing.Size(48, 21)
        Me.TXT_latticeYc.TabIndex = 142
        Me.TXT_latticeYc.Text = "0"
        Me.TXT_latticeYc.TextEditorWidth = 43
        '
        'TXT_latticeS
        '
        Me.TXT_latticeS.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_latticeS.Id = "67d2d444-8122-48d8-bc23-8513ede9c586"
        Me.TXT_latticeS.Location = New System.Drawing.Point(194, 51)
        Me.TXT_latticeS.Name = "TXT_latticeS"
        Me.TXT_latticeS.Size = New System.Drawing.Size(48, 21)
        Me.TXT_latticeS.TabIndex = 143
        Me.TXT_latticeS.Text = "0"
        Me.TXT_latticeS.TextEditorWidth = 43
        '
        'CBX_latticeType
        '
        Me.CBX_latticeType.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_latticeType.Editable = False
        Me.CBX_latticeType.FormattingEnabled = False
        Me.CBX_latticeType.Id = "d231a963-cbd4-4fcd-8bd1-410a441a3901"
        Me.CBX_latticeType.Items.AddRange(New Object() {"3 bar type", "4 bar type"})
        Me.CBX_latticeType.Location = New System.Drawing.Point(77, 27)
        Me.CBX_latticeType.Name = "CBX_latticeType"
        Me.CBX_latticeType.Size = New System.Drawing.Size(222, 21)
        Me.CBX_latticeType.TabIndex = 138
        Me.CBX_latticeType.TextEditorWidth = 203
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_lattice_EDIT)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.CBX_latticeMat)
        Me.Panel2.Location = New System.Drawing.Point(10, 93)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(289, 41)
        Me.Panel2.TabIndex = 136
        '
        'BTN_lattice_EDIT
        '
        Me.BTN_lattice_EDIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_lattice_EDIT.Id = "d3a2f058-2343-49be-9939-040f430a90b4"
        Me.BTN_lattice_EDIT.Location = New System.Drawing.Point(126, 16)
        Me.BTN_lattice_EDIT.Name = "BTN_lattice_EDIT"
        Me.BTN_lattice_EDIT.Size = New System.Drawing.Size(46, 21)
        Me.BTN_lattice_EDIT.TabIndex = 30
        Me.BTN_lattice_EDIT.Tag = "2"
        Me.BTN_lattice_EDIT.Text = "Edit"
        Me.BTN_lattice_EDIT.WordWrap = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Lattice beam steel mat."
        '
        'CBX_latticeMat
        '
        Me.CBX_latticeMat.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_latticeMat.Editable = False
        Me.CBX_latticeMat.FormattingEnabled = False
        Me.CBX_latticeMat.Id = "c37f08fa-e954-4d24-b00f-779b1e617a95"
        Me.CBX_latticeMat.Location = New System.Drawing.Point(3, 16)
        Me.CBX_latticeMat.Name = "CBX_latticeMat"
        Me.CBX_latticeMat.Size = New System.Drawing.Size(120, 21)
        Me.CBX_latticeMat.TabIndex = 29
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

End Class
End Namespace
