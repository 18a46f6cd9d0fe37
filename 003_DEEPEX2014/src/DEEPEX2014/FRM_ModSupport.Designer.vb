Imports Elegant.Ui


Namespace DEEPEX2014
Partial Class FRM_ModSupport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_ModSupport))
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CBX_Permanent = New System.Windows.Forms.ComboBox()
        Me.CHK_Active = New Elegant.Ui.CheckBox()
        Me.LAB_ParatieBehave = New System.Windows.Forms.Label()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PAN_PileTypeMethod = New System.Windows.Forms.Panel()
        Me.PAN_DrivenTypes = New System.Windows.Forms.Panel()
        Me.CHK_TipIsPlugged = New System.Windows.Forms.CheckBox()
        Me.CBX_DrivenConcType = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.CBX_PileTypeMethod = New System.Windows.Forms.ComboBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.GRB_BaseReaction = New System.Windows.Forms.GroupBox()
        Me.PAN_FSUB = New System.Windows.Forms.Panel()
        Me.TXT_BaseReactModulus = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.LAB_FSUB = New System.Windows.Forms.Label()
        Me.CBX_BaseReaction = New System.Windows.Forms.ComboBox()
        Me.CBX_SectionType = New System.Windows.Forms.ComboBox()
        Me.CHK_ChangeType = New Elegant.Ui.CheckBox()
        Me.EfgGroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PAN_SPRING_REGULAR = New System.Windows.Forms.Panel()
        Me.TXT_Krot = New System.Windows.Forms.TextBox()
        Me.LAB_Frot = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_SP1 = New System.Windows.Forms.Label()
        Me.TXT_K = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_ELPL_Stiff = New System.Windows.Forms.TextBox()
        Me.CHK_ELPL_UseMaterial = New System.Windows.Forms.CheckBox()
        Me.LAB_ELPL1 = New System.Windows.Forms.Label()
        Me.LAB_ELPL2 = New System.Windows.Forms.Label()
        Me.TXT_FSP_MAX = New System.Windows.Forms.TextBox()
        Me.LAB_ELPL4 = New System.Windows.Forms.Label()
        Me.CBX_ELPL_MatIndex = New System.Windows.Forms.ComboBox()
        Me.LAB_ELPL3 = New System.Windows.Forms.Label()
        Me.CBX_MatType = New System.Windows.Forms.ComboBox()
        Me.LAB_F11 = New System.Windows.Forms.Label()
        Me.TXT_FSP_MIN = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_F10 = New System.Windows.Forms.Label()
        Me.EfgGroupBox12 = New System.Windows.Forms.GroupBox()
        Me.CHK_Slab_ApplySameLoad = New System.Windows.Forms.CheckBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.TXT_LLslab = New System.Windows.Forms.TextBox()
        Me.GRB_Unbraced = New System.Windows.Forms.GroupBox()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.TXT_LuV = New System.Windows.Forms.TextBox()
        Me.CHK_UserUnbraced = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_LuH = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.CHK_NonLinear = New Elegant.Ui.CheckBox()
        Me.PAN_SlabOpt = New System.Windows.Forms.Panel()
        Me.CHK_TreatAsBaseSlab = New Elegant.Ui.CheckBox()
        Me.DRP_MomentConnect = New Elegant.Ui.DropDown()
        Me.PopupMenu1 = New Elegant.Ui.PopupMenu(Me.components)
        Me.BTN_SlabPin = New Elegant.Ui.Button()
        Me.BTN_SlabFix = New Elegant.Ui.Button()
        Me.SLAB_EffectI = New Elegant.Ui.NumericUpDown()
        Me.CHK_IsHelical = New Elegant.Ui.CheckBox()
        Me.CHK_AllowTension = New Elegant.Ui.CheckBox()
        Me.PAN_WaleSupport = New System.Windows.Forms.Panel()
        Me.CBX_Position = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CBX_SupportType = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_Index = New System.Windows.Forms.ComboBox()
        Me.RBTN_EditSection = New Elegant.Ui.Button()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GRB_MSE_FaceConnection = New System.Windows.Forms.GroupBox()
        Me.PAN_MSE_ConnectUser = New System.Windows.Forms.Panel()
        Me.LAB_WL10 = New System.Windows.Forms.Label()
        Me.Label5822 = New System.Windows.Forms.Label()
        Me.TXT_MSE_ConnectionStrengthUser = New System.Windows.Forms.TextBox()
        Me.PAN_MSE_ConnectPercent = New System.Windows.Forms.Panel()
        Me.Label56PP = New System.Windows.Forms.Label()
        Me.Label58_P = New System.Windows.Forms.Label()
        Me.TXT_MSE_ConnectionStrengthPercent = New System.Windows.Forms.TextBox()
        Me.CBX_MSE_ConnectStrengthType = New System.Windows.Forms.ComboBox()
        Me.GRB_WalerPosition = New System.Windows.Forms.GroupBox()
        Me.CBX_Position2 = New System.Windows.Forms.ComboBox()
        Me.GRB_PrestressOptions = New System.Windows.Forms.GroupBox()
        Me.LAB_PRESTRESS_WARNING_STRUTS = New System.Windows.Forms.Label()
        Me.TXT_Prestress = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_F8 = New System.Windows.Forms.Label()
        Me.CHK_AdjustPrestress = New System.Windows.Forms.CheckBox()
        Me.GRB_4 = New System.Windows.Forms.GroupBox()
        Me.PAN_Width = New System.Windows.Forms.Panel()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label57s = New System.Windows.Forms.Label()
        Me.PAN_StiffnessOptions = New System.Windows.Forms.Panel()
        Me.CHK_AdjustStiffness = New System.Windows.Forms.CheckBox()
        Me.PAN_StiffnessFactor = New System.Windows.Forms.Panel()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TXT_StiffnessAdjustPercent = New System.Windows.Forms.TextBox()
        Me.CHK_AutoLength = New System.Windows.Forms.CheckBox()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Lfix = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_S = New System.Windows.Forms.TextBox()
        Me.TXT_Lfree = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PAN_Rfix = New System.Windows.Forms.Panel()
        Me.LAB_Rfix2 = New System.Windows.Forms.Label()
        Me.LAB_Rfix1 = New System.Windows.Forms.Label()
        Me.TXT_Rfix = New System.Windows.Forms.TextBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.PAN_HeelBlock = New System.Windows.Forms.Panel()
        Me.CBX_HeelBlocks = New System.Windows.Forms.ComboBox()
        Me.CHK_ConnectToHeelBlock = New Elegant.Ui.CheckBox()
        Me.GRB_5 = New System.Windows.Forms.GroupBox()
        Me.PAN_AngB = New System.Windows.Forms.Panel()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_AngleB = New System.Windows.Forms.TextBox()
        Me.Button1N = New Elegant.Ui.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Angle = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GRB_3 = New System.Windows.Forms.GroupBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel_SharedSup = New System.Windows.Forms.Panel()
        Me.CBX_SharedSuppIndx = New System.Windows.Forms.ComboBox()
        Me.Label53_Con = New System.Windows.Forms.Label()
        Me.CHK_ShareLoad = New System.Windows.Forms.CheckBox()
        Me.GRB_Paccidental = New System.Windows.Forms.GroupBox()
        Me.LAB_F26 = New System.Windows.Forms.Label()
        Me.LAB_F25 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TXT_PhAcc = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TXT_PyAcc = New System.Windows.Forms.TextBox()
        Me.GRB_SecondaryPY = New System.Windows.Forms.GroupBox()
        Me.PAN_MIN_ECC = New System.Windows.Forms.Panel()
        Me.LAB_DX21 = New System.Windows.Forms.Label()
        Me.Label58e = New System.Windows.Forms.Label()
        Me.TXT_MinEccentricityY = New System.Windows.Forms.TextBox()
        Me.LAB_DX20 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TXT_MinEccentricity = New System.Windows.Forms.TextBox()
        Me.CHK_SecondaryPY = New Elegant.Ui.CheckBox()
        Me.GRB_Temperature = New System.Windows.Forms.GroupBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TXT_BetaTemp = New System.Windows.Forms.TextBox()
        Me.LAB_TEMP = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TXT_Temperature = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_ThermalE = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_ReleaseEndReaction = New System.Windows.Forms.CheckBox()
        Me.CHK_ReleaseVerticalReaction = New System.Windows.Forms.CheckBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Drop_DownSlave = New Elegant.Ui.DropDown()
        Me.PopupMenu2 = New Elegant.Ui.PopupMenu(Me.components)
        Me.BTN_SlaveNo = New Elegant.Ui.Button()
        Me.BTN_SlaveYes = New Elegant.Ui.Button()
        Me.CHK_IsSlave = New Elegant.Ui.CheckBox()
        Me.EfgGroupBox10 = New System.Windows.Forms.GroupBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox15 = New System.Windows.Forms.GroupBox()
        Me.TXT_STR_Calc = New System.Windows.Forms.Label()
        Me.LAB_FS_STRused = New System.Windows.Forms.Label()
        Me.LAB_FS_STR = New System.Windows.Forms.Label()
        Me.LAB_M5 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.LAB_MyALL = New System.Windows.Forms.Label()
        Me.LAB_F5 = New System.Windows.Forms.Label()
        Me.TXT_MyULT = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_MyALL = New System.Windows.Forms.Label()
        Me.TXT_PallSTR = New System.Windows.Forms.Label()
        Me.LAB_MyULT = New System.Windows.Forms.Label()
        Me.TXT_PultSTR = New System.Windows.Forms.Label()
        Me.LAB_M4 = New System.Windows.Forms.Label()
        Me.LAB_F7 = New System.Windows.Forms.Label()
        Me.LAB_M3 = New System.Windows.Forms.Label()
        Me.LAB_M2 = New System.Windows.Forms.Label()
        Me.LAB_MxALL = New System.Windows.Forms.Label()
        Me.LAB_MxULT = New System.Windows.Forms.Label()
        Me.TXT_MxULT = New System.Windows.Forms.Label()
        Me.TXT_MxALL = New System.Windows.Forms.Label()
        Me.EfgGroupBox14 = New System.Windows.Forms.GroupBox()
        Me.GRB_MSE_CONNECT_RES = New System.Windows.Forms.GroupBox()
        Me.LAB_Rface0 = New System.Windows.Forms.Label()
        Me.Label58FCS = New System.Windows.Forms.Label()
        Me.LAB_F50 = New System.Windows.Forms.Label()
        Me.TXT_GeoCalc = New System.Windows.Forms.Label()
        Me.LAB_FSgeoUSED = New System.Windows.Forms.Label()
        Me.LAB_FSgeo = New System.Windows.Forms.Label()
        Me.TXT_PallGEO = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_F6 = New System.Windows.Forms.Label()
        Me.LAB_F4 = New System.Windows.Forms.Label()
        Me.TXT_PultGEO = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.EfgGroupBox13 = New System.Windows.Forms.GroupBox()
        Me.LAB_Warnings = New System.Windows.Forms.Label()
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
        Me.PAN_MAX_FE_REACT = New System.Windows.Forms.Panel()
        Me.LAB_FASD = New System.Windows.Forms.Label()
        Me.TXT_TmaxFE = New System.Windows.Forms.Label()
        Me.LAB_F60 = New System.Windows.Forms.Label()
        Me.Panel_WalerSupportR = New System.Windows.Forms.Panel()
        Me.TXT_Rnormal = New System.Windows.Forms.Label()
        Me.LAB_F22 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.LAB_MUC1 = New System.Windows.Forms.Label()
        Me.LAB_M12 = New System.Windows.Forms.Label()
        Me.TXT_MuC = New System.Windows.Forms.Label()
        Me.TAB_SlabResults = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TXT_Ubotton = New System.Windows.Forms.Label()
        Me.LAB_WL1 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_M11 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_MRfactored = New System.Windows.Forms.Label()
        Me.TXT_MR = New System.Windows.Forms.Label()
        Me.LAB_M10 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LAB_M9 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_MLfactored = New System.Windows.Forms.Label()
        Me.TXT_ML = New System.Windows.Forms.Label()
        Me.LAB_M8 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LAB_M7 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TXT_VcapL = New System.Windows.Forms.Label()
        Me.LAB_F14 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TXT_VCapR = New System.Windows.Forms.Label()
        Me.LAB_F17 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_VRdesign = New System.Windows.Forms.Label()
        Me.TXT_VR = New System.Windows.Forms.Label()
        Me.LAB_F16 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.LAB_F15 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TXT_VLdesign = New System.Windows.Forms.Label()
        Me.TXT_VL = New System.Windows.Forms.Label()
        Me.LAB_F13 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.LAB_F12 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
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
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DGV_SLabs = New System.Windows.Forms.DataGridView()
        Me.COL_P = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_M = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_V = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_RAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LAB_SLAB_ENVELOPES = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.LAB_EnvelopeNo = New System.Windows.Forms.Label()
        Me.BTN_ShowCalcs = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.LAB_Windex = New System.Windows.Forms.Label()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.CNTM_Alpha = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Right0DegToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Left180DegToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.EfgGroupBox8.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        Me.PAN_PileTypeMethod.SuspendLayout()
        Me.PAN_DrivenTypes.SuspendLayout()
        Me.GRB_BaseReaction.SuspendLayout()
        Me.PAN_FSUB.SuspendLayout()
        Me.EfgGroupBox7.SuspendLayout()
        Me.PAN_SPRING_REGULAR.SuspendLayout()
        Me.EfgGroupBox12.SuspendLayout()
        Me.GRB_Unbraced.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PAN_SlabOpt.SuspendLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SLAB_EffectI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_WaleSupport.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.EfgGroupBox1.SuspendLayout()
        Me.GRB_MSE_FaceConnection.SuspendLayout()
        Me.PAN_MSE_ConnectUser.SuspendLayout()
        Me.PAN_MSE_ConnectPercent.SuspendLayout()
        Me.GRB_WalerPosition.SuspendLayout()
        Me.GRB_PrestressOptions.SuspendLayout()
        Me.GRB_4.SuspendLayout()
        Me.PAN_Width.SuspendLayout()
        Me.PAN_StiffnessOptions.SuspendLayout()
        Me.PAN_StiffnessFactor.SuspendLayout()
        Me.PAN_Rfix.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.PAN_HeelBlock.SuspendLayout()
        Me.GRB_5.SuspendLayout()
        Me.PAN_AngB.SuspendLayout()
        Me.GRB_3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel_SharedSup.SuspendLayout()
        Me.GRB_Paccidental.SuspendLayout()
        Me.GRB_SecondaryPY.SuspendLayout()
        Me.PAN_MIN_ECC.SuspendLayout()
        Me.GRB_Temperature.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox10.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.EfgGroupBox15.SuspendLayout()
        Me.EfgGroupBox14.SuspendLayout()
        Me.GRB_MSE_CONNECT_RES.SuspendLayout()
        Me.EfgGroupBox13.SuspendLayout()
        Me.EfgGroupBox6.SuspendLayout()
        Me.PAN_MAX_FE_REACT.SuspendLayout()
        Me.Panel_WalerSupportR.SuspendLayout()
        Me.TAB_SlabResults.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.DGV_SLabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.CNTM_Alpha.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(759, 720)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.EfgGroupBox8)
        Me.TabPage1.Controls.Add(Me.LAB_ParatieBehave)
        Me.TabPage1.Controls.Add(Me.EfgGroupBox5)
        Me.TabPage1.Controls.Add(Me.EfgGroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(751, 694)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.Controls.Add(Me.CBX_Permanent)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_Active)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(3, 633)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(745, 37)
        Me.EfgGroupBox8.TabIndex = 6
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "3. Activate/Deactivate Support - Permanent or Temporary"
        '
        'CBX_Permanent
        '
        Me.CBX_Permanent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Permanent.Items.AddRange(New Object() {"Temporary support", "Permanent support"})
        Me.CBX_Permanent.Location = New System.Drawing.Point(202, 13)
        Me.CBX_Permanent.Name = "CBX_Permanent"
        Me.CBX_Permanent.Size = New System.Drawing.Size(171, 21)
        Me.CBX_Permanent.TabIndex = 6
        '
        'CHK_Active
        '
        Me.CHK_Active.Id = "dbd0d09b-fbc7-44d4-8b7d-f85474c1044d"
        Me.CHK_Active.Location = New System.Drawing.Point(6, 11)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(173, 26)
        Me.CHK_Active.TabIndex = 5
        Me.CHK_Active.Text = "Activate support for this stage"
        '
        'LAB_ParatieBehave
        '
        Me.LAB_ParatieBehave.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_ParatieBehave.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LAB_ParatieBehave.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LAB_ParatieBehave.Location = New System.Drawing.Point(3, 670)
        Me.LAB_ParatieBehave.Name = "LAB_ParatieBehave"
        Me.LAB_ParatieBehave.Size = New System.Drawing.Size(745, 21)
        Me.LAB_ParatieBehave.TabIndex = 44
        Me.LAB_ParatieBehave.Tag = "Paratie Behaviour: "
        Me.LAB_ParatieBehave.Text = "Paratie Behaviour: "
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.PAN_PileTypeMethod)
        Me.EfgGroupBox5.Controls.Add(Me.GRB_BaseReaction)
        Me.EfgGroupBox5.Controls.Add(Me.CBX_SectionType)
        Me.EfgGroupBox5.Controls.Add(Me.CHK_ChangeType)
        Me.EfgGroupBox5.Controls.Add(Me.EfgGroupBox7)
        Me.EfgGroupBox5.Controls.Add(Me.EfgGroupBox12)
        Me.EfgGroupBox5.Controls.Add(Me.GRB_Unbraced)
        Me.EfgGroupBox5.Controls.Add(Me.Panel2)
        Me.EfgGroupBox5.Controls.Add(Me.Panel5)
        Me.EfgGroupBox5.Controls.Add(Me.PAN_WaleSupport)
        Me.EfgGroupBox5.Controls.Add(Me.Panel4)
        Me.EfgGroupBox5.Controls.Add(Me.Panel3)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(3, 224)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(745, 374)
        Me.EfgGroupBox5.TabIndex = 5
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "2. Support Type and Structural Section Used"
        '
        'PAN_PileTypeMethod
        '
        Me.PAN_PileTypeMethod.Controls.Add(Me.PAN_DrivenTypes)
        Me.PAN_PileTypeMethod.Controls.Add(Me.CBX_PileTypeMethod)
        Me.PAN_PileTypeMethod.Controls.Add(Me.Label55)
        Me.PAN_PileTypeMethod.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PileTypeMethod.Location = New System.Drawing.Point(3, 318)
        Me.PAN_PileTypeMethod.Name = "PAN_PileTypeMethod"
        Me.PAN_PileTypeMethod.Size = New System.Drawing.Size(739, 67)
        Me.PAN_PileTypeMethod.TabIndex = 18
        Me.PAN_PileTypeMethod.Visible = False
        '
        'PAN_DrivenTypes
        '
        Me.PAN_DrivenTypes.Controls.Add(Me.CHK_TipIsPlugged)
        Me.PAN_DrivenTypes.Controls.Add(Me.CBX_DrivenConcType)
        Me.PAN_DrivenTypes.Controls.Add(Me.Label54)
        Me.PAN_DrivenTypes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_DrivenTypes.Location = New System.Drawing.Point(0, 32)
        Me.PAN_DrivenTypes.Name = "PAN_DrivenTypes"
        Me.PAN_DrivenTypes.Size = New System.Drawing.Size(739, 35)
        Me.PAN_DrivenTypes.TabIndex = 20
        Me.PAN_DrivenTypes.Visible = False
        '
        'CHK_TipIsPlugged
        '
        Me.CHK_TipIsPlugged.AutoSize = True
        Me.CHK_TipIsPlugged.Location = New System.Drawing.Point(266, 5)
        Me.CHK_TipIsPlugged.Name = "CHK_TipIsPlugged"
        Me.CHK_TipIsPlugged.Size = New System.Drawing.Size(223, 17)
        Me.CHK_TipIsPlugged.TabIndex = 20
        Me.CHK_TipIsPlugged.Text = "Pile tip is plugged (for open steel sections)"
        Me.CHK_TipIsPlugged.UseVisualStyleBackColor = True
        '
        'CBX_DrivenConcType
        '
        Me.CBX_DrivenConcType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DrivenConcType.Items.AddRange(New Object() {"Precast concrete", "Prestressed concrete"})
        Me.CBX_DrivenConcType.Location = New System.Drawing.Point(152, 3)
        Me.CBX_DrivenConcType.Name = "CBX_DrivenConcType"
        Me.CBX_DrivenConcType.Size = New System.Drawing.Size(106, 21)
        Me.CBX_DrivenConcType.TabIndex = 19
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(72, 3)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(75, 19)
        Me.Label54.TabIndex = 18
        Me.Label54.Text = "Concrete type"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_PileTypeMethod
        '
        Me.CBX_PileTypeMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PileTypeMethod.Items.AddRange(New Object() {"DRILLED", "DRIVEN", "CAISSON", "MICROPILE", "CFA: Cont. Flight Auger", "Drilled in Displacement"})
        Me.CBX_PileTypeMethod.Location = New System.Drawing.Point(304, 6)
        Me.CBX_PileTypeMethod.Name = "CBX_PileTypeMethod"
        Me.CBX_PileTypeMethod.Size = New System.Drawing.Size(247, 21)
        Me.CBX_PileTypeMethod.TabIndex = 17
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(189, 8)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(109, 19)
        Me.Label55.TabIndex = 16
        Me.Label55.Text = "Installation method"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_BaseReaction
        '
        Me.GRB_BaseReaction.Controls.Add(Me.PAN_FSUB)
        Me.GRB_BaseReaction.Controls.Add(Me.CBX_BaseReaction)
        Me.GRB_BaseReaction.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_BaseReaction.Location = New System.Drawing.Point(3, 274)
        Me.GRB_BaseReaction.Name = "GRB_BaseReaction"
        Me.GRB_BaseReaction.Size = New System.Drawing.Size(739, 44)
        Me.GRB_BaseReaction.TabIndex = 48
        Me.GRB_BaseReaction.TabStop = False
        Me.GRB_BaseReaction.Text = "Base soil reaction (NL analysis only)"
        Me.GRB_BaseReaction.Visible = False
        '
        'PAN_FSUB
        '
        Me.PAN_FSUB.Controls.Add(Me.TXT_BaseReactModulus)
        Me.PAN_FSUB.Controls.Add(Me.Label53)
        Me.PAN_FSUB.Controls.Add(Me.LAB_FSUB)
        Me.PAN_FSUB.Location = New System.Drawing.Point(245, 16)
        Me.PAN_FSUB.Name = "PAN_FSUB"
        Me.PAN_FSUB.Size = New System.Drawing.Size(358, 31)
        Me.PAN_FSUB.TabIndex = 8
        Me.PAN_FSUB.Visible = False
        '
        'TXT_BaseReactModulus
        '
        Me.TXT_BaseReactModulus.Location = New System.Drawing.Point(196, 3)
        Me.TXT_BaseReactModulus.Name = "TXT_BaseReactModulus"
        Me.TXT_BaseReactModulus.Size = New System.Drawing.Size(46, 20)
        Me.TXT_BaseReactModulus.TabIndex = 12
        Me.TXT_BaseReactModulus.Text = "100"
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(14, 4)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(183, 18)
        Me.Label53.TabIndex = 11
        Me.Label53.Text = "User defined subgrade reaction"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FSUB
        '
        Me.LAB_FSUB.Location = New System.Drawing.Point(243, 4)
        Me.LAB_FSUB.Name = "LAB_FSUB"
        Me.LAB_FSUB.Size = New System.Drawing.Size(40, 19)
        Me.LAB_FSUB.TabIndex = 13
        Me.LAB_FSUB.Text = "k"
        Me.LAB_FSUB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_BaseReaction
        '
        Me.CBX_BaseReaction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BaseReaction.Items.AddRange(New Object() {"Ignore base reaction", "Auto average to depth 0.75 Lu", "User defined subgrade reaction"})
        Me.CBX_BaseReaction.Location = New System.Drawing.Point(14, 17)
        Me.CBX_BaseReaction.Name = "CBX_BaseReaction"
        Me.CBX_BaseReaction.Size = New System.Drawing.Size(196, 21)
        Me.CBX_BaseReaction.TabIndex = 7
        '
        'CBX_SectionType
        '
        Me.CBX_SectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SectionType.Items.AddRange(New Object() {"Steel strut section", "Hydraulic or mechanical strut", "Timber strut section"})
        Me.CBX_SectionType.Location = New System.Drawing.Point(5, 46)
        Me.CBX_SectionType.Name = "CBX_SectionType"
        Me.CBX_SectionType.Size = New System.Drawing.Size(182, 21)
        Me.CBX_SectionType.TabIndex = 46
        '
        'CHK_ChangeType
        '
        Me.CHK_ChangeType.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ChangeType.Id = "4467d7c9-3438-41a7-8fac-dec0470132e2"
        Me.CHK_ChangeType.Location = New System.Drawing.Point(3, 256)
        Me.CHK_ChangeType.Name = "CHK_ChangeType"
        Me.CHK_ChangeType.Size = New System.Drawing.Size(739, 18)
        Me.CHK_ChangeType.TabIndex = 29
        Me.CHK_ChangeType.Text = "Change support type"
        '
        'EfgGroupBox7
        '
        Me.EfgGroupBox7.Controls.Add(Me.PAN_SPRING_REGULAR)
        Me.EfgGroupBox7.Controls.Add(Me.TXT_ELPL_Stiff)
        Me.EfgGroupBox7.Controls.Add(Me.CHK_ELPL_UseMaterial)
        Me.EfgGroupBox7.Controls.Add(Me.LAB_ELPL1)
        Me.EfgGroupBox7.Controls.Add(Me.LAB_ELPL2)
        Me.EfgGroupBox7.Controls.Add(Me.TXT_FSP_MAX)
        Me.EfgGroupBox7.Controls.Add(Me.LAB_ELPL4)
        Me.EfgGroupBox7.Controls.Add(Me.CBX_ELPL_MatIndex)
        Me.EfgGroupBox7.Controls.Add(Me.LAB_ELPL3)
        Me.EfgGroupBox7.Controls.Add(Me.CBX_MatType)
        Me.EfgGroupBox7.Controls.Add(Me.LAB_F11)
        Me.EfgGroupBox7.Controls.Add(Me.TXT_FSP_MIN)
        Me.EfgGroupBox7.Controls.Add(Me.Label14)
        Me.EfgGroupBox7.Controls.Add(Me.Label20)
        Me.EfgGroupBox7.Controls.Add(Me.LAB_F10)
        Me.EfgGroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox7.Location = New System.Drawing.Point(3, 156)
        Me.EfgGroupBox7.Name = "EfgGroupBox7"
        Me.EfgGroupBox7.Size = New System.Drawing.Size(739, 100)
        Me.EfgGroupBox7.TabIndex = 10
        Me.EfgGroupBox7.TabStop = False
        Me.EfgGroupBox7.Text = "5. Spring Support Options"
        Me.EfgGroupBox7.Visible = False
        '
        'PAN_SPRING_REGULAR
        '
        Me.PAN_SPRING_REGULAR.Controls.Add(Me.TXT_Krot)
        Me.PAN_SPRING_REGULAR.Controls.Add(Me.LAB_Frot)
        Me.PAN_SPRING_REGULAR.Controls.Add(Me.Label10)
        Me.PAN_SPRING_REGULAR.Controls.Add(Me.LAB_SP1)
        Me.PAN_SPRING_REGULAR.Controls.Add(Me.TXT_K)
        Me.PAN_SPRING_REGULAR.Controls.Add(Me.Label6)
        Me.PAN_SPRING_REGULAR.Location = New System.Drawing.Point(157, 48)
        Me.PAN_SPRING_REGULAR.Name = "PAN_SPRING_REGULAR"
        Me.PAN_SPRING_REGULAR.Size = New System.Drawing.Size(218, 52)
        Me.PAN_SPRING_REGULAR.TabIndex = 23
        '
        'TXT_Krot
        '
        Me.TXT_Krot.Enabled = False
        Me.TXT_Krot.Location = New System.Drawing.Point(115, 26)
        Me.TXT_Krot.Name = "TXT_Krot"
        Me.TXT_Krot.Size = New System.Drawing.Size(46, 20)
        Me.TXT_Krot.TabIndex = 6
        Me.TXT_Krot.Text = "100"
        '
        'LAB_Frot
        '
        Me.LAB_Frot.Location = New System.Drawing.Point(163, 24)
        Me.LAB_Frot.Name = "LAB_Frot"
        Me.LAB_Frot.Size = New System.Drawing.Size(48, 24)
        Me.LAB_Frot.TabIndex = 7
        Me.LAB_Frot.Text = "k/rad"
        Me.LAB_Frot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(18, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(97, 18)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Spring kRot"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_SP1
        '
        Me.LAB_SP1.Location = New System.Drawing.Point(163, 1)
        Me.LAB_SP1.Name = "LAB_SP1"
        Me.LAB_SP1.Size = New System.Drawing.Size(40, 24)
        Me.LAB_SP1.TabIndex = 3
        Me.LAB_SP1.Text = "k/in"
        Me.LAB_SP1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_K
        '
        Me.TXT_K.Location = New System.Drawing.Point(116, 3)
        Me.TXT_K.Name = "TXT_K"
        Me.TXT_K.Size = New System.Drawing.Size(46, 20)
        Me.TXT_K.TabIndex = 2
        Me.TXT_K.Text = "100"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(31, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 15)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Spring k"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ELPL_Stiff
        '
        Me.TXT_ELPL_Stiff.Enabled = False
        Me.TXT_ELPL_Stiff.Location = New System.Drawing.Point(77, 52)
        Me.TXT_ELPL_Stiff.Name = "TXT_ELPL_Stiff"
        Me.TXT_ELPL_Stiff.Size = New System.Drawing.Size(46, 20)
        Me.TXT_ELPL_Stiff.TabIndex = 21
        Me.TXT_ELPL_Stiff.Text = "100"
        Me.TXT_ELPL_Stiff.Visible = False
        '
        'CHK_ELPL_UseMaterial
        '
        Me.CHK_ELPL_UseMaterial.AutoSize = True
        Me.CHK_ELPL_UseMaterial.Location = New System.Drawing.Point(6, 30)
        Me.CHK_ELPL_UseMaterial.Name = "CHK_ELPL_UseMaterial"
        Me.CHK_ELPL_UseMaterial.Size = New System.Drawing.Size(125, 17)
        Me.CHK_ELPL_UseMaterial.TabIndex = 15
        Me.CHK_ELPL_UseMaterial.Text = "Use material-stiffness"
        Me.CHK_ELPL_UseMaterial.UseVisualStyleBackColor = True
        Me.CHK_ELPL_UseMaterial.Visible = False
        '
        'LAB_ELPL1
        '
        Me.LAB_ELPL1.Location = New System.Drawing.Point(11, 53)
        Me.LAB_ELPL1.Name = "LAB_ELPL1"
        Me.LAB_ELPL1.Size = New System.Drawing.Size(67, 18)
        Me.LAB_ELPL1.TabIndex = 20
        Me.LAB_ELPL1.Text = "Stiffness"
        Me.LAB_ELPL1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_ELPL1.Visible = False
        '
        'LAB_ELPL2
        '
        Me.LAB_ELPL2.Location = New System.Drawing.Point(125, 50)
        Me.LAB_ELPL2.Name = "LAB_ELPL2"
        Me.LAB_ELPL2.Size = New System.Drawing.Size(40, 24)
        Me.LAB_ELPL2.TabIndex = 22
        Me.LAB_ELPL2.Text = "(a/L)"
        Me.LAB_ELPL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_ELPL2.Visible = False
        '
        'TXT_FSP_MAX
        '
        Me.TXT_FSP_MAX.Enabled = False
        Me.TXT_FSP_MAX.Location = New System.Drawing.Point(441, 50)
        Me.TXT_FSP_MAX.Name = "TXT_FSP_MAX"
        Me.TXT_FSP_MAX.Size = New System.Drawing.Size(46, 20)
        Me.TXT_FSP_MAX.TabIndex = 9
        Me.TXT_FSP_MAX.Text = "100"
        '
        'LAB_ELPL4
        '
        Me.LAB_ELPL4.Location = New System.Drawing.Point(249, 9)
        Me.LAB_ELPL4.Name = "LAB_ELPL4"
        Me.LAB_ELPL4.Size = New System.Drawing.Size(111, 18)
        Me.LAB_ELPL4.TabIndex = 19
        Me.LAB_ELPL4.Text = "Mat Name"
        Me.LAB_ELPL4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LAB_ELPL4.Visible = False
        '
        'CBX_ELPL_MatIndex
        '
        Me.CBX_ELPL_MatIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ELPL_MatIndex.FormattingEnabled = True
        Me.CBX_ELPL_MatIndex.Location = New System.Drawing.Point(249, 28)
        Me.CBX_ELPL_MatIndex.Name = "CBX_ELPL_MatIndex"
        Me.CBX_ELPL_MatIndex.Size = New System.Drawing.Size(112, 21)
        Me.CBX_ELPL_MatIndex.TabIndex = 17
        Me.CBX_ELPL_MatIndex.Visible = False
        '
        'LAB_ELPL3
        '
        Me.LAB_ELPL3.Location = New System.Drawing.Point(158, 10)
        Me.LAB_ELPL3.Name = "LAB_ELPL3"
        Me.LAB_ELPL3.Size = New System.Drawing.Size(80, 18)
        Me.LAB_ELPL3.TabIndex = 18
        Me.LAB_ELPL3.Text = "Mat Type"
        Me.LAB_ELPL3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LAB_ELPL3.Visible = False
        '
        'CBX_MatType
        '
        Me.CBX_MatType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MatType.FormattingEnabled = True
        Me.CBX_MatType.Items.AddRange(New Object() {"Steel", "Concrete", "Rebar", "User"})
        Me.CBX_MatType.Location = New System.Drawing.Point(152, 28)
        Me.CBX_MatType.Name = "CBX_MatType"
        Me.CBX_MatType.Size = New System.Drawing.Size(88, 21)
        Me.CBX_MatType.TabIndex = 16
        Me.CBX_MatType.Visible = False
        '
        'LAB_F11
        '
        Me.LAB_F11.Location = New System.Drawing.Point(488, 74)
        Me.LAB_F11.Name = "LAB_F11"
        Me.LAB_F11.Size = New System.Drawing.Size(40, 19)
        Me.LAB_F11.TabIndex = 13
        Me.LAB_F11.Text = "k"
        Me.LAB_F11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_FSP_MIN
        '
        Me.TXT_FSP_MIN.Enabled = False
        Me.TXT_FSP_MIN.Location = New System.Drawing.Point(441, 73)
        Me.TXT_FSP_MIN.Name = "TXT_FSP_MIN"
        Me.TXT_FSP_MIN.Size = New System.Drawing.Size(46, 20)
        Me.TXT_FSP_MIN.TabIndex = 12
        Me.TXT_FSP_MIN.Text = "0"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(375, 51)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 18)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Max +Yield"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(386, 76)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(55, 15)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Min Yield"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F10
        '
        Me.LAB_F10.Location = New System.Drawing.Point(488, 51)
        Me.LAB_F10.Name = "LAB_F10"
        Me.LAB_F10.Size = New System.Drawing.Size(40, 19)
        Me.LAB_F10.TabIndex = 10
        Me.LAB_F10.Text = "k"
        Me.LAB_F10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EfgGroupBox12
        '
        Me.EfgGroupBox12.Controls.Add(Me.CHK_Slab_ApplySameLoad)
        Me.EfgGroupBox12.Controls.Add(Me.LAB_S1)
        Me.EfgGroupBox12.Controls.Add(Me.TXT_LLslab)
        Me.EfgGroupBox12.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox12.Location = New System.Drawing.Point(3, 124)
        Me.EfgGroupBox12.Name = "EfgGroupBox12"
        Me.EfgGroupBox12.Size = New System.Drawing.Size(739, 32)
        Me.EfgGroupBox12.TabIndex = 9
        Me.EfgGroupBox12.TabStop = False
        Me.EfgGroupBox12.Text = "3. Slab Live Load"
        '
        'CHK_Slab_ApplySameLoad
        '
        Me.CHK_Slab_ApplySameLoad.Location = New System.Drawing.Point(198, 10)
        Me.CHK_Slab_ApplySameLoad.Name = "CHK_Slab_ApplySameLoad"
        Me.CHK_Slab_ApplySameLoad.Size = New System.Drawing.Size(211, 19)
        Me.CHK_Slab_ApplySameLoad.TabIndex = 7
        Me.CHK_Slab_ApplySameLoad.Text = "Apply same load to all stages"
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(151, 11)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_S1.TabIndex = 6
        Me.LAB_S1.Text = "ksf"
        '
        'TXT_LLslab
        '
        Me.TXT_LLslab.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_LLslab.Location = New System.Drawing.Point(102, 9)
        Me.TXT_LLslab.Name = "TXT_LLslab"
        Me.TXT_LLslab.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LLslab.TabIndex = 5
        Me.TXT_LLslab.Text = "0.6"
        '
        'GRB_Unbraced
        '
        Me.GRB_Unbraced.Controls.Add(Me.LAB_L10)
        Me.GRB_Unbraced.Controls.Add(Me.LAB_L9)
        Me.GRB_Unbraced.Controls.Add(Me.TXT_LuV)
        Me.GRB_Unbraced.Controls.Add(Me.CHK_UserUnbraced)
        Me.GRB_Unbraced.Controls.Add(Me.Label24)
        Me.GRB_Unbraced.Controls.Add(Me.TXT_LuH)
        Me.GRB_Unbraced.Controls.Add(Me.Label21)
        Me.GRB_Unbraced.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Unbraced.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Unbraced.Location = New System.Drawing.Point(3, 74)
        Me.GRB_Unbraced.Name = "GRB_Unbraced"
        Me.GRB_Unbraced.Size = New System.Drawing.Size(739, 50)
        Me.GRB_Unbraced.TabIndex = 8
        Me.GRB_Unbraced.TabStop = False
        Me.GRB_Unbraced.Text = "2. Unbraced Lengths Options"
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(484, 31)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(29, 17)
        Me.LAB_L10.TabIndex = 27
        Me.LAB_L10.Text = "% Lfix"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(483, 11)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(29, 17)
        Me.LAB_L9.TabIndex = 26
        Me.LAB_L9.Text = "% Lfix"
        Me.LAB_L9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_LuV
        '
        Me.TXT_LuV.Location = New System.Drawing.Point(440, 31)
        Me.TXT_LuV.Name = "TXT_LuV"
        Me.TXT_LuV.Size = New System.Drawing.Size(40, 20)
        Me.TXT_LuV.TabIndex = 4
        Me.TXT_LuV.Text = "0"
        '
        'CHK_UserUnbraced
        '
        Me.CHK_UserUnbraced.Location = New System.Drawing.Point(6, 19)
        Me.CHK_UserUnbraced.Name = "CHK_UserUnbraced"
        Me.CHK_UserUnbraced.Size = New System.Drawing.Size(216, 16)
        Me.CHK_UserUnbraced.TabIndex = 0
        Me.CHK_UserUnbraced.Text = "Use user-defined unbraced lengths"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(264, 32)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(176, 16)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Vertical Unbraced Length LuV"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LuH
        '
        Me.TXT_LuH.Location = New System.Drawing.Point(440, 8)
        Me.TXT_LuH.Name = "TXT_LuH"
        Me.TXT_LuH.Size = New System.Drawing.Size(40, 20)
        Me.TXT_LuH.TabIndex = 3
        Me.TXT_LuH.Text = "0"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(264, 7)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(176, 24)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Horizontal Unbraced Length LuH"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 70)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(739, 4)
        Me.Panel2.TabIndex = 21
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.CHK_NonLinear)
        Me.Panel5.Controls.Add(Me.PAN_SlabOpt)
        Me.Panel5.Controls.Add(Me.CHK_IsHelical)
        Me.Panel5.Controls.Add(Me.CHK_AllowTension)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 46)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(739, 24)
        Me.Panel5.TabIndex = 47
        '
        'CHK_NonLinear
        '
        Me.CHK_NonLinear.Id = "a95f73b0-4861-400e-91d1-4287b5b2c1cb"
        Me.CHK_NonLinear.Location = New System.Drawing.Point(133, 4)
        Me.CHK_NonLinear.Name = "CHK_NonLinear"
        Me.CHK_NonLinear.Size = New System.Drawing.Size(129, 17)
        Me.CHK_NonLinear.TabIndex = 19
        Me.CHK_NonLinear.Text = "Use elastoplastic spring"
        '
        'PAN_SlabOpt
        '
        Me.PAN_SlabOpt.Controls.Add(Me.CHK_TreatAsBaseSlab)
        Me.PAN_SlabOpt.Controls.Add(Me.DRP_MomentConnect)
        Me.PAN_SlabOpt.Controls.Add(Me.SLAB_EffectI)
        Me.PAN_SlabOpt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SlabOpt.Location = New System.Drawing.Point(0, -3)
        Me.PAN_SlabOpt.Name = "PAN_SlabOpt"
        Me.PAN_SlabOpt.Size = New System.Drawing.Size(739, 27)
        Me.PAN_SlabOpt.TabIndex = 47
        Me.PAN_SlabOpt.Visible = False
        '
        'CHK_TreatAsBaseSlab
        '
        Me.CHK_TreatAsBaseSlab.Id = "b6a1b06c-b8fa-489e-a1d9-099d09057f4c"
        Me.CHK_TreatAsBaseSlab.Location = New System.Drawing.Point(3, 7)
        Me.CHK_TreatAsBaseSlab.Name = "CHK_TreatAsBaseSlab"
        Me.CHK_TreatAsBaseSlab.Size = New System.Drawing.Size(198, 17)
        Me.CHK_TreatAsBaseSlab.TabIndex = 46
        Me.CHK_TreatAsBaseSlab.Text = "Treat as base slab"
        Me.CHK_TreatAsBaseSlab.Visible = False
        '
        'DRP_MomentConnect
        '
        Me.DRP_MomentConnect.Id = "e01268d5-160d-43e3-b871-98295db642be"
        Me.DRP_MomentConnect.Location = New System.Drawing.Point(529, 6)
        Me.DRP_MomentConnect.Name = "DRP_MomentConnect"
        Me.DRP_MomentConnect.Popup = Me.PopupMenu1
        Me.DRP_MomentConnect.Size = New System.Drawing.Size(21, 21)
        Me.DRP_MomentConnect.TabIndex = 23
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SlabPin, Me.BTN_SlabFix})
        Me.PopupMenu1.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu1.PlacementMode = Elegant.Ui.PopupPlacementMode.OffsetOutside
        Me.PopupMenu1.Size = New System.Drawing.Size(100, 100)
        '
        'BTN_SlabPin
        '
        Me.BTN_SlabPin.Id = "7850d002-294b-462b-8e44-78fc85709650"
        Me.BTN_SlabPin.Location = New System.Drawing.Point(2, 2)
        Me.BTN_SlabPin.Name = "BTN_SlabPin"
        Me.BTN_SlabPin.Size = New System.Drawing.Size(276, 23)
        Me.BTN_SlabPin.TabIndex = 3
        Me.BTN_SlabPin.Text = "Connections to wall are pinned (0%)"
        '
        'BTN_SlabFix
        '
        Me.BTN_SlabFix.Id = "75efa6b1-407c-4e40-8a75-f924b76d66b9"
        Me.BTN_SlabFix.Location = New System.Drawing.Point(2, 25)
        Me.BTN_SlabFix.Name = "BTN_SlabFix"
        Me.BTN_SlabFix.Size = New System.Drawing.Size(276, 23)
        Me.BTN_SlabFix.TabIndex = 4
        Me.BTN_SlabFix.Text = "Connections to wall are fully fixed (100%)"
        '
        'SLAB_EffectI
        '
        Me.SLAB_EffectI.BackColor = System.Drawing.SystemColors.Window
        Me.SLAB_EffectI.BannerTextStyle = System.Drawing.FontStyle.Regular
        Me.SLAB_EffectI.Enabled = False
        Me.SLAB_EffectI.Id = "62f0e837-0cd5-4087-af08-3303a19b5e09"
        Me.SLAB_EffectI.InformativenessFixedLevel = "Elegant.Ui.NumericUpDownInformativenessLevel:NumericUpDownWithLabel"
        Me.SLAB_EffectI.LabelText = "End Moment Connection Effective (%)"
        Me.SLAB_EffectI.Location = New System.Drawing.Point(297, 6)
        Me.SLAB_EffectI.Name = "SLAB_EffectI"
        Me.SLAB_EffectI.Size = New System.Drawing.Size(231, 21)
        Me.SLAB_EffectI.TabIndex = 20
        Me.SLAB_EffectI.TextEditorWidth = 26
        Me.SLAB_EffectI.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'CHK_IsHelical
        '
        Me.CHK_IsHelical.Id = "313efe3f-bec6-404c-bdc5-21a7cc5b26ab"
        Me.CHK_IsHelical.Location = New System.Drawing.Point(3, 0)
        Me.CHK_IsHelical.Name = "CHK_IsHelical"
        Me.CHK_IsHelical.Size = New System.Drawing.Size(111, 16)
        Me.CHK_IsHelical.TabIndex = 25
        Me.CHK_IsHelical.Text = "Helical anchor"
        '
        'CHK_AllowTension
        '
        Me.CHK_AllowTension.Id = "635703bb-b231-49d5-b18b-04aa37c8d36b"
        Me.CHK_AllowTension.Location = New System.Drawing.Point(304, 1)
        Me.CHK_AllowTension.Name = "CHK_AllowTension"
        Me.CHK_AllowTension.Size = New System.Drawing.Size(184, 16)
        Me.CHK_AllowTension.TabIndex = 27
        Me.CHK_AllowTension.Text = "Allow tension "
        Me.CHK_AllowTension.Visible = False
        '
        'PAN_WaleSupport
        '
        Me.PAN_WaleSupport.Controls.Add(Me.CBX_Position)
        Me.PAN_WaleSupport.Location = New System.Drawing.Point(196, -153)
        Me.PAN_WaleSupport.Name = "PAN_WaleSupport"
        Me.PAN_WaleSupport.Size = New System.Drawing.Size(276, 27)
        Me.PAN_WaleSupport.TabIndex = 31
        Me.PAN_WaleSupport.Visible = False
        '
        'CBX_Position
        '
        Me.CBX_Position.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Position.Items.AddRange(New Object() {"Left of wall", "Center", "Right of wall"})
        Me.CBX_Position.Location = New System.Drawing.Point(52, 2)
        Me.CBX_Position.Name = "CBX_Position"
        Me.CBX_Position.Size = New System.Drawing.Size(155, 21)
        Me.CBX_Position.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 42)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(739, 4)
        Me.Panel4.TabIndex = 24
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CBX_SupportType)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.CBX_Index)
        Me.Panel3.Controls.Add(Me.RBTN_EditSection)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(739, 26)
        Me.Panel3.TabIndex = 45
        '
        'CBX_SupportType
        '
        Me.CBX_SupportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SupportType.Items.AddRange(New Object() {"Tieback", "Strut", "Raker", "Concrete slab", "Fixed (pin support)", "Spring", "Wale support (box or circular)", "Pile (Raker)", "Steel grid (MSE walls)", "Geogrid (MSE walls)", "Geotextile (MSE walls)"})
        Me.CBX_SupportType.Location = New System.Drawing.Point(2, 4)
        Me.CBX_SupportType.Name = "CBX_SupportType"
        Me.CBX_SupportType.Size = New System.Drawing.Size(182, 21)
        Me.CBX_SupportType.TabIndex = 45
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(188, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 16)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Structural Section"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Index
        '
        Me.CBX_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Index.Location = New System.Drawing.Point(304, 3)
        Me.CBX_Index.Name = "CBX_Index"
        Me.CBX_Index.Size = New System.Drawing.Size(173, 21)
        Me.CBX_Index.TabIndex = 0
        '
        'RBTN_EditSection
        '
        Me.RBTN_EditSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RBTN_EditSection.Id = "ac412281-7dd0-4b87-aafa-68593613c9e7"
        Me.RBTN_EditSection.Location = New System.Drawing.Point(480, 3)
        Me.RBTN_EditSection.Name = "RBTN_EditSection"
        Me.RBTN_EditSection.Size = New System.Drawing.Size(70, 19)
        Me.RBTN_EditSection.TabIndex = 18
        Me.RBTN_EditSection.Text = "Edit"
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.GRB_MSE_FaceConnection)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_WalerPosition)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_PrestressOptions)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_4)
        Me.EfgGroupBox1.Controls.Add(Me.Panel8)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(745, 221)
        Me.EfgGroupBox1.TabIndex = 2
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "1. Dimensions"
        '
        'GRB_MSE_FaceConnection
        '
        Me.GRB_MSE_FaceConnection.Controls.Add(Me.PAN_MSE_ConnectUser)
        Me.GRB_MSE_FaceConnection.Controls.Add(Me.PAN_MSE_ConnectPercent)
        Me.GRB_MSE_FaceConnection.Controls.Add(Me.CBX_MSE_ConnectStrengthType)
        Me.GRB_MSE_FaceConnection.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_MSE_FaceConnection.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.GRB_MSE_FaceConnection.Location = New System.Drawing.Point(732, 16)
        Me.GRB_MSE_FaceConnection.Name = "GRB_MSE_FaceConnection"
        Me.GRB_MSE_FaceConnection.Size = New System.Drawing.Size(179, 202)
        Me.GRB_MSE_FaceConnection.TabIndex = 10
        Me.GRB_MSE_FaceConnection.TabStop = False
        Me.GRB_MSE_FaceConnection.Text = "Face connection"
        Me.GRB_MSE_FaceConnection.Visible = False
        '
        'PAN_MSE_ConnectUser
        '
        Me.PAN_MSE_ConnectUser.Controls.Add(Me.LAB_WL10)
        Me.PAN_MSE_ConnectUser.Controls.Add(Me.Label5822)
        Me.PAN_MSE_ConnectUser.Controls.Add(Me.TXT_MSE_ConnectionStrengthUser)
        Me.PAN_MSE_ConnectUser.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_MSE_ConnectUser.Location = New System.Drawing.Point(3, 75)
        Me.PAN_MSE_ConnectUser.Name = "PAN_MSE_ConnectUser"
        Me.PAN_MSE_ConnectUser.Size = New System.Drawing.Size(173, 38)
        Me.PAN_MSE_ConnectUser.TabIndex = 3
        '
        'LAB_WL10
        '
        Me.LAB_WL10.Location = New System.Drawing.Point(124, 11)
        Me.LAB_WL10.Name = "LAB_WL10"
        Me.LAB_WL10.Size = New System.Drawing.Size(46, 18)
        Me.LAB_WL10.TabIndex = 26
        Me.LAB_WL10.Text = "%"
        Me.LAB_WL10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5822
        '
        Me.Label5822.Location = New System.Drawing.Point(3, 4)
        Me.Label5822.Name = "Label5822"
        Me.Label5822.Size = New System.Drawing.Size(75, 29)
        Me.Label5822.TabIndex = 25
        Me.Label5822.Tag = ""
        Me.Label5822.Text = "Connection strength"
        Me.Label5822.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MSE_ConnectionStrengthUser
        '
        Me.TXT_MSE_ConnectionStrengthUser.Location = New System.Drawing.Point(78, 9)
        Me.TXT_MSE_ConnectionStrengthUser.Name = "TXT_MSE_ConnectionStrengthUser"
        Me.TXT_MSE_ConnectionStrengthUser.Size = New System.Drawing.Size(42, 20)
        Me.TXT_MSE_ConnectionStrengthUser.TabIndex = 24
        '
        'PAN_MSE_ConnectPercent
        '
        Me.PAN_MSE_ConnectPercent.Controls.Add(Me.Label56PP)
        Me.PAN_MSE_ConnectPercent.Controls.Add(Me.Label58_P)
        Me.PAN_MSE_ConnectPercent.Controls.Add(Me.TXT_MSE_ConnectionStrengthPercent)
        Me.PAN_MSE_ConnectPercent.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_MSE_ConnectPercent.Location = New System.Drawing.Point(3, 37)
        Me.PAN_MSE_ConnectPercent.Name = "PAN_MSE_ConnectPercent"
        Me.PAN_MSE_ConnectPercent.Size = New System.Drawing.Size(173, 38)
        Me.PAN_MSE_ConnectPercent.TabIndex = 2
        '
        'Label56PP
        '
        Me.Label56PP.Location = New System.Drawing.Point(124, 11)
        Me.Label56PP.Name = "Label56PP"
        Me.Label56PP.Size = New System.Drawing.Size(24, 18)
        Me.Label56PP.TabIndex = 26
        Me.Label56PP.Text = "%"
        Me.Label56PP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label58_P
        '
        Me.Label58_P.Location = New System.Drawing.Point(3, 4)
        Me.Label58_P.Name = "Label58_P"
        Me.Label58_P.Size = New System.Drawing.Size(75, 29)
        Me.Label58_P.TabIndex = 25
        Me.Label58_P.Tag = ""
        Me.Label58_P.Text = "Connection strength"
        Me.Label58_P.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MSE_ConnectionStrengthPercent
        '
        Me.TXT_MSE_ConnectionStrengthPercent.Location = New System.Drawing.Point(78, 9)
        Me.TXT_MSE_ConnectionStrengthPercent.Name = "TXT_MSE_ConnectionStrengthPercent"
        Me.TXT_MSE_ConnectionStrengthPercent.Size = New System.Drawing.Size(42, 20)
        Me.TXT_MSE_ConnectionStrengthPercent.TabIndex = 24
        '
        'CBX_MSE_ConnectStrengthType
        '
        Me.CBX_MSE_ConnectStrengthType.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_MSE_ConnectStrengthType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MSE_ConnectStrengthType.Items.AddRange(New Object() {"Full strength", "Percent", "User defined"})
        Me.CBX_MSE_ConnectStrengthType.Location = New System.Drawing.Point(3, 16)
        Me.CBX_MSE_ConnectStrengthType.Name = "CBX_MSE_ConnectStrengthType"
        Me.CBX_MSE_ConnectStrengthType.Size = New System.Drawing.Size(173, 21)
        Me.CBX_MSE_ConnectStrengthType.TabIndex = 1
        '
        'GRB_WalerPosition
        '
        Me.GRB_WalerPosition.Controls.Add(Me.CBX_Position2)
        Me.GRB_WalerPosition.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_WalerPosition.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.GRB_WalerPosition.Location = New System.Drawing.Point(553, 16)
        Me.GRB_WalerPosition.Name = "GRB_WalerPosition"
        Me.GRB_WalerPosition.Size = New System.Drawing.Size(179, 202)
        Me.GRB_WalerPosition.TabIndex = 8
        Me.GRB_WalerPosition.TabStop = False
        Me.GRB_WalerPosition.Text = "1.2 Position"
        Me.GRB_WalerPosition.Visible = False
        '
        'CBX_Position2
        '
        Me.CBX_Position2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Position2.Items.AddRange(New Object() {"Left of wall", "Center", "Right of wall"})
        Me.CBX_Position2.Location = New System.Drawing.Point(6, 20)
        Me.CBX_Position2.Name = "CBX_Position2"
        Me.CBX_Position2.Size = New System.Drawing.Size(157, 21)
        Me.CBX_Position2.TabIndex = 1
        Me.CBX_Position2.Visible = False
        '
        'GRB_PrestressOptions
        '
        Me.GRB_PrestressOptions.Controls.Add(Me.LAB_PRESTRESS_WARNING_STRUTS)
        Me.GRB_PrestressOptions.Controls.Add(Me.TXT_Prestress)
        Me.GRB_PrestressOptions.Controls.Add(Me.Label23)
        Me.GRB_PrestressOptions.Controls.Add(Me.LAB_F8)
        Me.GRB_PrestressOptions.Controls.Add(Me.CHK_AdjustPrestress)
        Me.GRB_PrestressOptions.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_PrestressOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_PrestressOptions.Location = New System.Drawing.Point(418, 16)
        Me.GRB_PrestressOptions.Name = "GRB_PrestressOptions"
        Me.GRB_PrestressOptions.Size = New System.Drawing.Size(135, 202)
        Me.GRB_PrestressOptions.TabIndex = 7
        Me.GRB_PrestressOptions.TabStop = False
        Me.GRB_PrestressOptions.Text = "1.4 Prestress options "
        '
        'LAB_PRESTRESS_WARNING_STRUTS
        '
        Me.LAB_PRESTRESS_WARNING_STRUTS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LAB_PRESTRESS_WARNING_STRUTS.ForeColor = System.Drawing.Color.Red
        Me.LAB_PRESTRESS_WARNING_STRUTS.Location = New System.Drawing.Point(3, 169)
        Me.LAB_PRESTRESS_WARNING_STRUTS.Name = "LAB_PRESTRESS_WARNING_STRUTS"
        Me.LAB_PRESTRESS_WARNING_STRUTS.Size = New System.Drawing.Size(129, 30)
        Me.LAB_PRESTRESS_WARNING_STRUTS.TabIndex = 25
        Me.LAB_PRESTRESS_WARNING_STRUTS.Text = "Note: Negative value for struts"
        Me.LAB_PRESTRESS_WARNING_STRUTS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_PRESTRESS_WARNING_STRUTS.Visible = False
        '
        'TXT_Prestress
        '
        Me.TXT_Prestress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress.Location = New System.Drawing.Point(27, 50)
        Me.TXT_Prestress.Name = "TXT_Prestress"
        Me.TXT_Prestress.Size = New System.Drawing.Size(52, 20)
        Me.TXT_Prestress.TabIndex = 17
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(3, 73)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(132, 43)
        Me.Label23.TabIndex = 19
        Me.Label23.Text = "Apply ONLY to the stage where support is activated for 1st time"
        '
        'LAB_F8
        '
        Me.LAB_F8.Location = New System.Drawing.Point(85, 54)
        Me.LAB_F8.Name = "LAB_F8"
        Me.LAB_F8.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F8.TabIndex = 18
        Me.LAB_F8.Text = "k"
        Me.LAB_F8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_AdjustPrestress
        '
        Me.CHK_AdjustPrestress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_AdjustPrestress.Location = New System.Drawing.Point(7, 13)
        Me.CHK_AdjustPrestress.Name = "CHK_AdjustPrestress"
        Me.CHK_AdjustPrestress.Size = New System.Drawing.Size(117, 35)
        Me.CHK_AdjustPrestress.TabIndex = 16
        Me.CHK_AdjustPrestress.Text = "Adjust Support Prestress"
        '
        'GRB_4
        '
        Me.GRB_4.Controls.Add(Me.PAN_Width)
        Me.GRB_4.Controls.Add(Me.PAN_StiffnessOptions)
        Me.GRB_4.Controls.Add(Me.CHK_AutoLength)
        Me.GRB_4.Controls.Add(Me.LAB_L8)
        Me.GRB_4.Controls.Add(Me.LAB_L6)
        Me.GRB_4.Controls.Add(Me.LAB_L5)
        Me.GRB_4.Controls.Add(Me.Label3)
        Me.GRB_4.Controls.Add(Me.TXT_Lfix)
        Me.GRB_4.Controls.Add(Me.Label5)
        Me.GRB_4.Controls.Add(Me.TXT_S)
        Me.GRB_4.Controls.Add(Me.TXT_Lfree)
        Me.GRB_4.Controls.Add(Me.Label7)
        Me.GRB_4.Controls.Add(Me.PAN_Rfix)
        Me.GRB_4.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_4.Location = New System.Drawing.Point(186, 16)
        Me.GRB_4.Name = "GRB_4"
        Me.GRB_4.Size = New System.Drawing.Size(232, 202)
        Me.GRB_4.TabIndex = 5
        Me.GRB_4.TabStop = False
        Me.GRB_4.Text = "1.3 Lengths"
        '
        'PAN_Width
        '
        Me.PAN_Width.Controls.Add(Me.LAB_L11)
        Me.PAN_Width.Controls.Add(Me.TXT_Width)
        Me.PAN_Width.Controls.Add(Me.Label57s)
        Me.PAN_Width.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Width.Location = New System.Drawing.Point(3, 124)
        Me.PAN_Width.Name = "PAN_Width"
        Me.PAN_Width.Size = New System.Drawing.Size(226, 28)
        Me.PAN_Width.TabIndex = 37
        '
        'LAB_L11
        '
        Me.LAB_L11.Location = New System.Drawing.Point(141, 5)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(47, 15)
        Me.LAB_L11.TabIndex = 27
        Me.LAB_L11.Text = "% Lfix"
        Me.LAB_L11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width
        '
        Me.TXT_Width.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Width.Location = New System.Drawing.Point(71, 3)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Width.TabIndex = 25
        '
        'Label57s
        '
        Me.Label57s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57s.Location = New System.Drawing.Point(1, 1)
        Me.Label57s.Name = "Label57s"
        Me.Label57s.Size = New System.Drawing.Size(70, 25)
        Me.Label57s.TabIndex = 26
        Me.Label57s.Text = "Width"
        Me.Label57s.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_StiffnessOptions
        '
        Me.PAN_StiffnessOptions.Controls.Add(Me.CHK_AdjustStiffness)
        Me.PAN_StiffnessOptions.Controls.Add(Me.PAN_StiffnessFactor)
        Me.PAN_StiffnessOptions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_StiffnessOptions.Location = New System.Drawing.Point(3, 152)
        Me.PAN_StiffnessOptions.Name = "PAN_StiffnessOptions"
        Me.PAN_StiffnessOptions.Size = New System.Drawing.Size(226, 47)
        Me.PAN_StiffnessOptions.TabIndex = 36
        Me.PAN_StiffnessOptions.Visible = False
        '
        'CHK_AdjustStiffness
        '
        Me.CHK_AdjustStiffness.AutoSize = True
        Me.CHK_AdjustStiffness.Location = New System.Drawing.Point(7, 3)
        Me.CHK_AdjustStiffness.Name = "CHK_AdjustStiffness"
        Me.CHK_AdjustStiffness.Size = New System.Drawing.Size(142, 17)
        Me.CHK_AdjustStiffness.TabIndex = 33
        Me.CHK_AdjustStiffness.Text = "Adjust structural stiffness"
        Me.CHK_AdjustStiffness.UseVisualStyleBackColor = True
        Me.CHK_AdjustStiffness.Visible = False
        '
        'PAN_StiffnessFactor
        '
        Me.PAN_StiffnessFactor.Controls.Add(Me.Label51)
        Me.PAN_StiffnessFactor.Controls.Add(Me.Label52)
        Me.PAN_StiffnessFactor.Controls.Add(Me.TXT_StiffnessAdjustPercent)
        Me.PAN_StiffnessFactor.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_StiffnessFactor.Location = New System.Drawing.Point(0, 21)
        Me.PAN_StiffnessFactor.Name = "PAN_StiffnessFactor"
        Me.PAN_StiffnessFactor.Size = New System.Drawing.Size(226, 26)
        Me.PAN_StiffnessFactor.TabIndex = 35
        Me.PAN_StiffnessFactor.Visible = False
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(146, 5)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(24, 18)
        Me.Label51.TabIndex = 23
        Me.Label51.Text = "%"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(4, 2)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(92, 22)
        Me.Label52.TabIndex = 22
        Me.Label52.Tag = ""
        Me.Label52.Text = "Stiffness"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffnessAdjustPercent
        '
        Me.TXT_StiffnessAdjustPercent.Location = New System.Drawing.Point(100, 3)
        Me.TXT_StiffnessAdjustPercent.Name = "TXT_StiffnessAdjustPercent"
        Me.TXT_StiffnessAdjustPercent.Size = New System.Drawing.Size(42, 20)
        Me.TXT_StiffnessAdjustPercent.TabIndex = 21
        '
        'CHK_AutoLength
        '
        Me.CHK_AutoLength.Location = New System.Drawing.Point(185, 15)
        Me.CHK_AutoLength.Name = "CHK_AutoLength"
        Me.CHK_AutoLength.Size = New System.Drawing.Size(48, 23)
        Me.CHK_AutoLength.TabIndex = 16
        Me.CHK_AutoLength.Text = "Auto Length"
        Me.CHK_AutoLength.Visible = False
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(147, 100)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L8.TabIndex = 25
        Me.LAB_L8.Text = "% Lfix"
        Me.LAB_L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(146, 40)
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
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.TXT_Lfix.Location = New System.Drawing.Point(76, 38)
        Me.TXT_Lfix.Name = "TXT_Lfix"
        Me.TXT_Lfix.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lfix.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 25)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Lfix"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_S
        '
        Me.TXT_S.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_S.Location = New System.Drawing.Point(74, 98)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(67, 20)
        Me.TXT_S.TabIndex = 0
        '
        'TXT_Lfree
        '
        Me.TXT_Lfree.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Lfree.Location = New System.Drawing.Point(76, 15)
        Me.TXT_Lfree.Name = "TXT_Lfree"
        Me.TXT_Lfree.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lfree.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(4, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 35)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Horizontal Spacing"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_Rfix
        '
        Me.PAN_Rfix.Controls.Add(Me.LAB_Rfix2)
        Me.PAN_Rfix.Controls.Add(Me.LAB_Rfix1)
        Me.PAN_Rfix.Controls.Add(Me.TXT_Rfix)
        Me.PAN_Rfix.Location = New System.Drawing.Point(6, 62)
        Me.PAN_Rfix.Name = "PAN_Rfix"
        Me.PAN_Rfix.Size = New System.Drawing.Size(203, 26)
        Me.PAN_Rfix.TabIndex = 34
        '
        'LAB_Rfix2
        '
        Me.LAB_Rfix2.Location = New System.Drawing.Point(143, 5)
        Me.LAB_Rfix2.Name = "LAB_Rfix2"
        Me.LAB_Rfix2.Size = New System.Drawing.Size(60, 18)
        Me.LAB_Rfix2.TabIndex = 20
        Me.LAB_Rfix2.Text = "% Lfix"
        Me.LAB_Rfix2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_Rfix1
        '
        Me.LAB_Rfix1.Location = New System.Drawing.Point(1, 2)
        Me.LAB_Rfix1.Name = "LAB_Rfix1"
        Me.LAB_Rfix1.Size = New System.Drawing.Size(92, 22)
        Me.LAB_Rfix1.TabIndex = 19
        Me.LAB_Rfix1.Tag = "Effective Lfix"
        Me.LAB_Rfix1.Text = "Effective Lfix"
        Me.LAB_Rfix1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rfix
        '
        Me.TXT_Rfix.Location = New System.Drawing.Point(97, 3)
        Me.TXT_Rfix.Name = "TXT_Rfix"
        Me.TXT_Rfix.Size = New System.Drawing.Size(42, 20)
        Me.TXT_Rfix.TabIndex = 18
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.PAN_HeelBlock)
        Me.Panel8.Controls.Add(Me.GRB_5)
        Me.Panel8.Controls.Add(Me.GRB_3)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(3, 16)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(183, 202)
        Me.Panel8.TabIndex = 9
        '
        'PAN_HeelBlock
        '
        Me.PAN_HeelBlock.Controls.Add(Me.CBX_HeelBlocks)
        Me.PAN_HeelBlock.Controls.Add(Me.CHK_ConnectToHeelBlock)
        Me.PAN_HeelBlock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_HeelBlock.Location = New System.Drawing.Point(0, 154)
        Me.PAN_HeelBlock.Name = "PAN_HeelBlock"
        Me.PAN_HeelBlock.Size = New System.Drawing.Size(183, 48)
        Me.PAN_HeelBlock.TabIndex = 32
        Me.PAN_HeelBlock.Visible = False
        '
        'CBX_HeelBlocks
        '
        Me.CBX_HeelBlocks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HeelBlocks.Location = New System.Drawing.Point(5, 25)
        Me.CBX_HeelBlocks.Name = "CBX_HeelBlocks"
        Me.CBX_HeelBlocks.Size = New System.Drawing.Size(155, 21)
        Me.CBX_HeelBlocks.TabIndex = 1
        Me.CBX_HeelBlocks.Visible = False
        '
        'CHK_ConnectToHeelBlock
        '
        Me.CHK_ConnectToHeelBlock.Id = "e24a0fa9-ab50-4e97-a2ec-a1a2e567a50d"
        Me.CHK_ConnectToHeelBlock.Location = New System.Drawing.Point(6, 3)
        Me.CHK_ConnectToHeelBlock.Name = "CHK_ConnectToHeelBlock"
        Me.CHK_ConnectToHeelBlock.Size = New System.Drawing.Size(267, 21)
        Me.CHK_ConnectToHeelBlock.TabIndex = 28
        Me.CHK_ConnectToHeelBlock.Text = "Connect base to heelblock"
        '
        'GRB_5
        '
        Me.GRB_5.Controls.Add(Me.PAN_AngB)
        Me.GRB_5.Controls.Add(Me.Button1N)
        Me.GRB_5.Controls.Add(Me.Label17)
        Me.GRB_5.Controls.Add(Me.TXT_Angle)
        Me.GRB_5.Controls.Add(Me.Label4)
        Me.GRB_5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_5.Location = New System.Drawing.Point(0, 62)
        Me.GRB_5.Name = "GRB_5"
        Me.GRB_5.Size = New System.Drawing.Size(183, 65)
        Me.GRB_5.TabIndex = 4
        Me.GRB_5.TabStop = False
        Me.GRB_5.Text = "1.2 Angles"
        '
        'PAN_AngB
        '
        Me.PAN_AngB.Controls.Add(Me.Label50)
        Me.PAN_AngB.Controls.Add(Me.Label8)
        Me.PAN_AngB.Controls.Add(Me.TXT_AngleB)
        Me.PAN_AngB.Location = New System.Drawing.Point(7, 37)
        Me.PAN_AngB.Name = "PAN_AngB"
        Me.PAN_AngB.Size = New System.Drawing.Size(154, 23)
        Me.PAN_AngB.TabIndex = 57
        Me.PAN_AngB.Visible = False
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(105, 2)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(46, 17)
        Me.Label50.TabIndex = 56
        Me.Label50.Text = "deg"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label8.Location = New System.Drawing.Point(14, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "b"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AngleB
        '
        Me.TXT_AngleB.Location = New System.Drawing.Point(30, 0)
        Me.TXT_AngleB.Name = "TXT_AngleB"
        Me.TXT_AngleB.Size = New System.Drawing.Size(72, 20)
        Me.TXT_AngleB.TabIndex = 2
        '
        'Button1N
        '
        Me.Button1N.Id = "6a7b8078-b966-4175-9f9e-01d4e6ab430f"
        Me.Button1N.Location = New System.Drawing.Point(150, 15)
        Me.Button1N.Name = "Button1N"
        Me.Button1N.Size = New System.Drawing.Size(21, 20)
        Me.Button1N.TabIndex = 55
        Me.Button1N.Text = ">"
        Me.Button1N.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(112, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(46, 17)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "deg"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Angle
        '
        Me.TXT_Angle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Angle.Enabled = False
        Me.TXT_Angle.Location = New System.Drawing.Point(37, 14)
        Me.TXT_Angle.Name = "TXT_Angle"
        Me.TXT_Angle.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Angle.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.Location = New System.Drawing.Point(21, 14)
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
        Me.GRB_3.Location = New System.Drawing.Point(0, 0)
        Me.GRB_3.Name = "GRB_3"
        Me.GRB_3.Size = New System.Drawing.Size(183, 62)
        Me.GRB_3.TabIndex = 3
        Me.GRB_3.TabStop = False
        Me.GRB_3.Text = "1.1 Coordinates at Wall"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(112, 41)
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
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(21, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Z"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Enabled = False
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
        Me.TXT_Z.Location = New System.Drawing.Point(37, 38)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z.TabIndex = 2
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GRB_Paccidental)
        Me.TabPage2.Controls.Add(Me.GRB_SecondaryPY)
        Me.TabPage2.Controls.Add(Me.GRB_Temperature)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.EfgGroupBox10)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(751, 694)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Options"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel_SharedSup)
        Me.GroupBox3.Controls.Add(Me.CHK_ShareLoad)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 433)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(745, 70)
        Me.GroupBox3.TabIndex = 64
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "7. Share load"
        '
        'Panel_SharedSup
        '
        Me.Panel_SharedSup.Controls.Add(Me.CBX_SharedSuppIndx)
        Me.Panel_SharedSup.Controls.Add(Me.Label53_Con)
        Me.Panel_SharedSup.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_SharedSup.Location = New System.Drawing.Point(3, 33)
        Me.Panel_SharedSup.Name = "Panel_SharedSup"
        Me.Panel_SharedSup.Size = New System.Drawing.Size(739, 33)
        Me.Panel_SharedSup.TabIndex = 1
        Me.Panel_SharedSup.Visible = False
        '
        'CBX_SharedSuppIndx
        '
        Me.CBX_SharedSuppIndx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SharedSuppIndx.FormattingEnabled = True
        Me.CBX_SharedSuppIndx.Location = New System.Drawing.Point(277, 5)
        Me.CBX_SharedSuppIndx.Name = "CBX_SharedSuppIndx"
        Me.CBX_SharedSuppIndx.Size = New System.Drawing.Size(294, 21)
        Me.CBX_SharedSuppIndx.TabIndex = 30
        '
        'Label53_Con
        '
        Me.Label53_Con.Location = New System.Drawing.Point(92, 7)
        Me.Label53_Con.Name = "Label53_Con"
        Me.Label53_Con.Size = New System.Drawing.Size(178, 17)
        Me.Label53_Con.TabIndex = 29
        Me.Label53_Con.Text = "Connected support"
        Me.Label53_Con.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ShareLoad
        '
        Me.CHK_ShareLoad.AutoSize = True
        Me.CHK_ShareLoad.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ShareLoad.Location = New System.Drawing.Point(3, 16)
        Me.CHK_ShareLoad.Name = "CHK_ShareLoad"
        Me.CHK_ShareLoad.Size = New System.Drawing.Size(739, 17)
        Me.CHK_ShareLoad.TabIndex = 0
        Me.CHK_ShareLoad.Text = "Equally share load with another support (Applies only to LEM analysis)"
        Me.CHK_ShareLoad.UseVisualStyleBackColor = True
        '
        'GRB_Paccidental
        '
        Me.GRB_Paccidental.Controls.Add(Me.LAB_F26)
        Me.GRB_Paccidental.Controls.Add(Me.LAB_F25)
        Me.GRB_Paccidental.Controls.Add(Me.Label44)
        Me.GRB_Paccidental.Controls.Add(Me.TXT_PhAcc)
        Me.GRB_Paccidental.Controls.Add(Me.Label42)
        Me.GRB_Paccidental.Controls.Add(Me.TXT_PyAcc)
        Me.GRB_Paccidental.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Paccidental.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Paccidental.Location = New System.Drawing.Point(3, 366)
        Me.GRB_Paccidental.Name = "GRB_Paccidental"
        Me.GRB_Paccidental.Size = New System.Drawing.Size(745, 67)
        Me.GRB_Paccidental.TabIndex = 63
        Me.GRB_Paccidental.TabStop = False
        Me.GRB_Paccidental.Text = "6. Accidental point loads for struts and rakers"
        Me.GRB_Paccidental.Visible = False
        '
        'LAB_F26
        '
        Me.LAB_F26.Location = New System.Drawing.Point(337, 42)
        Me.LAB_F26.Name = "LAB_F26"
        Me.LAB_F26.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F26.TabIndex = 32
        Me.LAB_F26.Text = "k"
        Me.LAB_F26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_F25
        '
        Me.LAB_F25.Location = New System.Drawing.Point(337, 17)
        Me.LAB_F25.Name = "LAB_F25"
        Me.LAB_F25.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F25.TabIndex = 31
        Me.LAB_F25.Text = "k"
        Me.LAB_F25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(7, 43)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(269, 17)
        Me.Label44.TabIndex = 30
        Me.Label44.Text = "Accidental load in horizontal direction"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PhAcc
        '
        Me.TXT_PhAcc.Location = New System.Drawing.Point(279, 41)
        Me.TXT_PhAcc.Name = "TXT_PhAcc"
        Me.TXT_PhAcc.Size = New System.Drawing.Size(54, 20)
        Me.TXT_PhAcc.TabIndex = 29
        Me.TXT_PhAcc.Text = "0"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(7, 17)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(269, 17)
        Me.Label42.TabIndex = 28
        Me.Label42.Text = "Accidental load in vertical direction"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PyAcc
        '
        Me.TXT_PyAcc.Location = New System.Drawing.Point(279, 15)
        Me.TXT_PyAcc.Name = "TXT_PyAcc"
        Me.TXT_PyAcc.Size = New System.Drawing.Size(54, 20)
        Me.TXT_PyAcc.TabIndex = 6
        Me.TXT_PyAcc.Text = "0"
        '
        'GRB_SecondaryPY
        '
        Me.GRB_SecondaryPY.Controls.Add(Me.PAN_MIN_ECC)
        Me.GRB_SecondaryPY.Controls.Add(Me.CHK_SecondaryPY)
        Me.GRB_SecondaryPY.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SecondaryPY.Location = New System.Drawing.Point(3, 294)
        Me.GRB_SecondaryPY.Name = "GRB_SecondaryPY"
        Me.GRB_SecondaryPY.Size = New System.Drawing.Size(745, 72)
        Me.GRB_SecondaryPY.TabIndex = 62
        Me.GRB_SecondaryPY.TabStop = False
        Me.GRB_SecondaryPY.Text = "5. Secondary effects on moment"
        Me.GRB_SecondaryPY.Visible = False
        '
        'PAN_MIN_ECC
        '
        Me.PAN_MIN_ECC.Controls.Add(Me.LAB_DX21)
        Me.PAN_MIN_ECC.Controls.Add(Me.Label58e)
        Me.PAN_MIN_ECC.Controls.Add(Me.TXT_MinEccentricityY)
        Me.PAN_MIN_ECC.Controls.Add(Me.LAB_DX20)
        Me.PAN_MIN_ECC.Controls.Add(Me.Label57)
        Me.PAN_MIN_ECC.Controls.Add(Me.TXT_MinEccentricity)
        Me.PAN_MIN_ECC.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_MIN_ECC.Location = New System.Drawing.Point(422, 16)
        Me.PAN_MIN_ECC.Name = "PAN_MIN_ECC"
        Me.PAN_MIN_ECC.Size = New System.Drawing.Size(320, 53)
        Me.PAN_MIN_ECC.TabIndex = 4
        Me.PAN_MIN_ECC.Visible = False
        '
        'LAB_DX21
        '
        Me.LAB_DX21.Location = New System.Drawing.Point(275, 32)
        Me.LAB_DX21.Name = "LAB_DX21"
        Me.LAB_DX21.Size = New System.Drawing.Size(32, 16)
        Me.LAB_DX21.TabIndex = 37
        Me.LAB_DX21.Text = "k"
        Me.LAB_DX21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label58e
        '
        Me.Label58e.Location = New System.Drawing.Point(3, 32)
        Me.Label58e.Name = "Label58e"
        Me.Label58e.Size = New System.Drawing.Size(211, 17)
        Me.Label58e.TabIndex = 36
        Me.Label58e.Text = "Min horizontal eccentricity"
        Me.Label58e.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MinEccentricityY
        '
        Me.TXT_MinEccentricityY.Location = New System.Drawing.Point(217, 30)
        Me.TXT_MinEccentricityY.Name = "TXT_MinEccentricityY"
        Me.TXT_MinEccentricityY.Size = New System.Drawing.Size(54, 20)
        Me.TXT_MinEccentricityY.TabIndex = 35
        Me.TXT_MinEccentricityY.Text = "0"
        '
        'LAB_DX20
        '
        Me.LAB_DX20.Location = New System.Drawing.Point(275, 9)
        Me.LAB_DX20.Name = "LAB_DX20"
        Me.LAB_DX20.Size = New System.Drawing.Size(32, 16)
        Me.LAB_DX20.TabIndex = 34
        Me.LAB_DX20.Text = "k"
        Me.LAB_DX20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(3, 9)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(211, 17)
        Me.Label57.TabIndex = 33
        Me.Label57.Text = "Min eccentricity"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MinEccentricity
        '
        Me.TXT_MinEccentricity.Location = New System.Drawing.Point(217, 7)
        Me.TXT_MinEccentricity.Name = "TXT_MinEccentricity"
        Me.TXT_MinEccentricity.Size = New System.Drawing.Size(54, 20)
        Me.TXT_MinEccentricity.TabIndex = 32
        Me.TXT_MinEccentricity.Text = "0"
        '
        'CHK_SecondaryPY
        '
        Me.CHK_SecondaryPY.Id = "af107506-9d26-4383-9844-008a97ed6584"
        Me.CHK_SecondaryPY.Location = New System.Drawing.Point(10, 16)
        Me.CHK_SecondaryPY.Name = "CHK_SecondaryPY"
        Me.CHK_SecondaryPY.Size = New System.Drawing.Size(394, 34)
        Me.CHK_SecondaryPY.TabIndex = 3
        Me.CHK_SecondaryPY.Text = "Include secondary moment due to strut settlement in vertical direction"
        '
        'GRB_Temperature
        '
        Me.GRB_Temperature.Controls.Add(Me.Label48)
        Me.GRB_Temperature.Controls.Add(Me.TXT_BetaTemp)
        Me.GRB_Temperature.Controls.Add(Me.LAB_TEMP)
        Me.GRB_Temperature.Controls.Add(Me.Label45)
        Me.GRB_Temperature.Controls.Add(Me.TXT_Temperature)
        Me.GRB_Temperature.Controls.Add(Me.Label46)
        Me.GRB_Temperature.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Temperature.Location = New System.Drawing.Point(3, 224)
        Me.GRB_Temperature.Name = "GRB_Temperature"
        Me.GRB_Temperature.Size = New System.Drawing.Size(745, 70)
        Me.GRB_Temperature.TabIndex = 29
        Me.GRB_Temperature.TabStop = False
        Me.GRB_Temperature.Text = "4.b Temperature design (strain not included in NL analysis)"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(4, 46)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(269, 17)
        Me.Label48.TabIndex = 35
        Me.Label48.Text = "Temperature load correction factor"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_BetaTemp
        '
        Me.TXT_BetaTemp.Location = New System.Drawing.Point(276, 44)
        Me.TXT_BetaTemp.Name = "TXT_BetaTemp"
        Me.TXT_BetaTemp.Size = New System.Drawing.Size(54, 20)
        Me.TXT_BetaTemp.TabIndex = 34
        Me.TXT_BetaTemp.Text = "0"
        '
        'LAB_TEMP
        '
        Me.LAB_TEMP.Location = New System.Drawing.Point(339, 23)
        Me.LAB_TEMP.Name = "LAB_TEMP"
        Me.LAB_TEMP.Size = New System.Drawing.Size(32, 16)
        Me.LAB_TEMP.TabIndex = 32
        Me.LAB_TEMP.Text = "F"
        Me.LAB_TEMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(4, 21)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(269, 17)
        Me.Label45.TabIndex = 30
        Me.Label45.Text = "Change in Temperature"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Temperature
        '
        Me.TXT_Temperature.Location = New System.Drawing.Point(276, 19)
        Me.TXT_Temperature.Name = "TXT_Temperature"
        Me.TXT_Temperature.Size = New System.Drawing.Size(54, 20)
        Me.TXT_Temperature.TabIndex = 29
        Me.TXT_Temperature.Text = "0"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(332, 17)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(32, 16)
        Me.Label46.TabIndex = 33
        Me.Label46.Text = "0"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.TXT_ThermalE)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 174)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(745, 50)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "4. Thermal Strain Options (Slabs and Struts Connecting two walls)"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(7, 17)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(269, 17)
        Me.Label30.TabIndex = 28
        Me.Label30.Text = "Thermal Strain (+Contraction)"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ThermalE
        '
        Me.TXT_ThermalE.Location = New System.Drawing.Point(279, 15)
        Me.TXT_ThermalE.Name = "TXT_ThermalE"
        Me.TXT_ThermalE.Size = New System.Drawing.Size(54, 20)
        Me.TXT_ThermalE.TabIndex = 6
        Me.TXT_ThermalE.Text = "0"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_ReleaseEndReaction)
        Me.GroupBox2.Controls.Add(Me.CHK_ReleaseVerticalReaction)
        Me.GroupBox2.Controls.Add(Me.Panel7)
        Me.GroupBox2.Controls.Add(Me.Drop_DownSlave)
        Me.GroupBox2.Controls.Add(Me.CHK_IsSlave)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 47)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(745, 127)
        Me.GroupBox2.TabIndex = 61
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Slave-master behavior (advanced)"
        '
        'CHK_ReleaseEndReaction
        '
        Me.CHK_ReleaseEndReaction.AutoSize = True
        Me.CHK_ReleaseEndReaction.Location = New System.Drawing.Point(5, 93)
        Me.CHK_ReleaseEndReaction.Name = "CHK_ReleaseEndReaction"
        Me.CHK_ReleaseEndReaction.Size = New System.Drawing.Size(352, 17)
        Me.CHK_ReleaseEndReaction.TabIndex = 7
        Me.CHK_ReleaseEndReaction.Text = "Release end reaction (applies to slabs connected to one wall in FEM)"
        Me.CHK_ReleaseEndReaction.UseVisualStyleBackColor = True
        '
        'CHK_ReleaseVerticalReaction
        '
        Me.CHK_ReleaseVerticalReaction.AutoSize = True
        Me.CHK_ReleaseVerticalReaction.Location = New System.Drawing.Point(6, 70)
        Me.CHK_ReleaseVerticalReaction.Name = "CHK_ReleaseVerticalReaction"
        Me.CHK_ReleaseVerticalReaction.Size = New System.Drawing.Size(208, 17)
        Me.CHK_ReleaseVerticalReaction.TabIndex = 6
        Me.CHK_ReleaseVerticalReaction.Text = "Release vertical slab reactions at ends"
        Me.CHK_ReleaseVerticalReaction.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BackgroundImage = CType(resources.GetObject("Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Panel7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(589, 16)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(153, 108)
        Me.Panel7.TabIndex = 5
        '
        'Drop_DownSlave
        '
        Me.Drop_DownSlave.Id = "66ecd4bd-ea81-43e9-85f9-0eeb7628ca2d"
        Me.Drop_DownSlave.Location = New System.Drawing.Point(3, 45)
        Me.Drop_DownSlave.Name = "Drop_DownSlave"
        Me.Drop_DownSlave.Popup = Me.PopupMenu2
        Me.Drop_DownSlave.Size = New System.Drawing.Size(125, 19)
        Me.Drop_DownSlave.TabIndex = 3
        Me.Drop_DownSlave.Text = "Suggestions"
        '
        'PopupMenu2
        '
        Me.PopupMenu2.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SlaveNo, Me.BTN_SlaveYes})
        Me.PopupMenu2.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu2.PlacementMode = Elegant.Ui.PopupPlacementMode.OffsetOutside
        Me.PopupMenu2.Size = New System.Drawing.Size(100, 100)
        '
        'BTN_SlaveNo
        '
        Me.BTN_SlaveNo.Id = "7713c520-e83b-4d89-9711-8bee5ce00f6b"
        Me.BTN_SlaveNo.Location = New System.Drawing.Point(2, 2)
        Me.BTN_SlaveNo.Name = "BTN_SlaveNo"
        Me.BTN_SlaveNo.ScreenTip.Caption = "Slave = Not selected (DEFAULT)"
        Me.BTN_SlaveNo.ScreenTip.Text = "This is the standard recommended option.  The support is connected to the main wa" & _
    "ll nodes (master nodes)."
        Me.BTN_SlaveNo.Size = New System.Drawing.Size(330, 23)
        Me.BTN_SlaveNo.TabIndex = 7
        Me.BTN_SlaveNo.Tag = "0"
        Me.BTN_SlaveNo.Text = "Connect support to main wall (master nodes)"
        '
        'BTN_SlaveYes
        '
        Me.BTN_SlaveYes.Id = "a1828d89-9231-401a-a195-1ad7ceebeea5"
        Me.BTN_SlaveYes.Location = New System.Drawing.Point(2, 25)
        Me.BTN_SlaveYes.Name = "BTN_SlaveYes"
        Me.BTN_SlaveYes.ScreenTip.Caption = "Slave = Selected (Advanced option)"
        Me.BTN_SlaveYes.ScreenTip.Text = resources.GetString("BTN_SlaveYes.ScreenTip.Text")
        Me.BTN_SlaveYes.Size = New System.Drawing.Size(330, 23)
        Me.BTN_SlaveYes.TabIndex = 8
        Me.BTN_SlaveYes.Tag = "1"
        Me.BTN_SlaveYes.Text = "Connect support to Slave Nodes (i.e. wall elements)"
        '
        'CHK_IsSlave
        '
        Me.CHK_IsSlave.Id = "b71eb771-b3f0-436d-af6f-7a379e194573"
        Me.CHK_IsSlave.Location = New System.Drawing.Point(6, 11)
        Me.CHK_IsSlave.Name = "CHK_IsSlave"
        Me.CHK_IsSlave.Size = New System.Drawing.Size(243, 34)
        Me.CHK_IsSlave.TabIndex = 2
        Me.CHK_IsSlave.Text = "Connect element to slave wall nodes"
        '
        'EfgGroupBox10
        '
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestALL)
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestThisStage)
        Me.EfgGroupBox10.Controls.Add(Me.TXT_Pr1)
        Me.EfgGroupBox10.Controls.Add(Me.TXT_Pr2)
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestFromTo)
        Me.EfgGroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox10.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox10.Name = "EfgGroupBox10"
        Me.EfgGroupBox10.Size = New System.Drawing.Size(745, 44)
        Me.EfgGroupBox10.TabIndex = 8
        Me.EfgGroupBox10.TabStop = False
        Me.EfgGroupBox10.Text = "1.1 Apply changes to to stages"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Location = New System.Drawing.Point(398, 14)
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
        Me.TXT_Pr1.Location = New System.Drawing.Point(241, 16)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Enabled = False
        Me.TXT_Pr2.Location = New System.Drawing.Point(313, 16)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(32, 20)
        Me.TXT_Pr2.TabIndex = 3
        Me.TXT_Pr2.Text = "0"
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(161, 16)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 18)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.EfgGroupBox15)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox14)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox13)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(743, 686)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "C. Results"
        '
        'EfgGroupBox15
        '
        Me.EfgGroupBox15.Controls.Add(Me.TXT_STR_Calc)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_FS_STRused)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_FS_STR)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_M5)
        Me.EfgGroupBox15.Controls.Add(Me.Label29)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_MyALL)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_F5)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_MyULT)
        Me.EfgGroupBox15.Controls.Add(Me.Label25)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_MyALL)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_PallSTR)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_MyULT)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_PultSTR)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_M4)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_F7)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_M3)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_M2)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_MxALL)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_MxULT)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_MxULT)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_MxALL)
        Me.EfgGroupBox15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox15.Location = New System.Drawing.Point(260, 323)
        Me.EfgGroupBox15.Name = "EfgGroupBox15"
        Me.EfgGroupBox15.Size = New System.Drawing.Size(483, 363)
        Me.EfgGroupBox15.TabIndex = 13
        Me.EfgGroupBox15.TabStop = False
        Me.EfgGroupBox15.Text = "3.2 Structural Capacity"
        '
        'TXT_STR_Calc
        '
        Me.TXT_STR_Calc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_STR_Calc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_STR_Calc.Location = New System.Drawing.Point(3, 297)
        Me.TXT_STR_Calc.Name = "TXT_STR_Calc"
        Me.TXT_STR_Calc.Size = New System.Drawing.Size(477, 63)
        Me.TXT_STR_Calc.TabIndex = 39
        Me.TXT_STR_Calc.Text = "N/A"
        '
        'LAB_FS_STRused
        '
        Me.LAB_FS_STRused.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_FS_STRused.Location = New System.Drawing.Point(115, 116)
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
        Me.LAB_FS_STR.Location = New System.Drawing.Point(3, 112)
        Me.LAB_FS_STR.Name = "LAB_FS_STR"
        Me.LAB_FS_STR.Size = New System.Drawing.Size(109, 27)
        Me.LAB_FS_STR.TabIndex = 37
        Me.LAB_FS_STR.Text = "Used FS STR="
        Me.LAB_FS_STR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FS_STR.Visible = False
        '
        'LAB_M5
        '
        Me.LAB_M5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M5.Location = New System.Drawing.Point(117, 97)
        Me.LAB_M5.Name = "LAB_M5"
        Me.LAB_M5.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M5.TabIndex = 36
        Me.LAB_M5.Text = "k"
        Me.LAB_M5.Visible = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(21, 14)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(48, 16)
        Me.Label29.TabIndex = 17
        Me.Label29.Text = "Pall="
        '
        'LAB_MyALL
        '
        Me.LAB_MyALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MyALL.Location = New System.Drawing.Point(15, 80)
        Me.LAB_MyALL.Name = "LAB_MyALL"
        Me.LAB_MyALL.Size = New System.Drawing.Size(48, 16)
        Me.LAB_MyALL.TabIndex = 31
        Me.LAB_MyALL.Text = "MyAll="
        Me.LAB_MyALL.Visible = False
        '
        'LAB_F5
        '
        Me.LAB_F5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F5.Location = New System.Drawing.Point(117, 13)
        Me.LAB_F5.Name = "LAB_F5"
        Me.LAB_F5.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F5.TabIndex = 19
        Me.LAB_F5.Text = "k"
        '
        'TXT_MyULT
        '
        Me.TXT_MyULT.Location = New System.Drawing.Point(61, 96)
        Me.TXT_MyULT.Name = "TXT_MyULT"
        Me.TXT_MyULT.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MyULT.TabIndex = 35
        Me.TXT_MyULT.Text = "N/C"
        Me.TXT_MyULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MyULT.Visible = False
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
        'TXT_MyALL
        '
        Me.TXT_MyALL.Location = New System.Drawing.Point(61, 77)
        Me.TXT_MyALL.Name = "TXT_MyALL"
        Me.TXT_MyALL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MyALL.TabIndex = 32
        Me.TXT_MyALL.Text = "N/C"
        Me.TXT_MyALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MyALL.Visible = False
        '
        'TXT_PallSTR
        '
        Me.TXT_PallSTR.Location = New System.Drawing.Point(61, 12)
        Me.TXT_PallSTR.Name = "TXT_PallSTR"
        Me.TXT_PallSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallSTR.TabIndex = 18
        Me.TXT_PallSTR.Text = "N/C"
        Me.TXT_PallSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_MyULT
        '
        Me.LAB_MyULT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MyULT.Location = New System.Drawing.Point(15, 96)
        Me.LAB_MyULT.Name = "LAB_MyULT"
        Me.LAB_MyULT.Size = New System.Drawing.Size(48, 16)
        Me.LAB_MyULT.TabIndex = 34
        Me.LAB_MyULT.Text = "MyUlt="
        Me.LAB_MyULT.Visible = False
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
        'LAB_M4
        '
        Me.LAB_M4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M4.Location = New System.Drawing.Point(117, 79)
        Me.LAB_M4.Name = "LAB_M4"
        Me.LAB_M4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M4.TabIndex = 33
        Me.LAB_M4.Text = "k"
        Me.LAB_M4.Visible = False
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
        'LAB_M3
        '
        Me.LAB_M3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M3.Location = New System.Drawing.Point(117, 61)
        Me.LAB_M3.Name = "LAB_M3"
        Me.LAB_M3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M3.TabIndex = 30
        Me.LAB_M3.Text = "k"
        Me.LAB_M3.Visible = False
        '
        'LAB_M2
        '
        Me.LAB_M2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M2.Location = New System.Drawing.Point(117, 44)
        Me.LAB_M2.Name = "LAB_M2"
        Me.LAB_M2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M2.TabIndex = 27
        Me.LAB_M2.Text = "k"
        Me.LAB_M2.Visible = False
        '
        'LAB_MxALL
        '
        Me.LAB_MxALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MxALL.Location = New System.Drawing.Point(15, 45)
        Me.LAB_MxALL.Name = "LAB_MxALL"
        Me.LAB_MxALL.Size = New System.Drawing.Size(48, 16)
        Me.LAB_MxALL.TabIndex = 25
        Me.LAB_MxALL.Text = "MxAll="
        Me.LAB_MxALL.Visible = False
        '
        'LAB_MxULT
        '
        Me.LAB_MxULT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MxULT.Location = New System.Drawing.Point(15, 60)
        Me.LAB_MxULT.Name = "LAB_MxULT"
        Me.LAB_MxULT.Size = New System.Drawing.Size(48, 16)
        Me.LAB_MxULT.TabIndex = 28
        Me.LAB_MxULT.Text = "MxUlt="
        Me.LAB_MxULT.Visible = False
        '
        'TXT_MxULT
        '
        Me.TXT_MxULT.Location = New System.Drawing.Point(61, 59)
        Me.TXT_MxULT.Name = "TXT_MxULT"
        Me.TXT_MxULT.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MxULT.TabIndex = 29
        Me.TXT_MxULT.Text = "N/C"
        Me.TXT_MxULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MxULT.Visible = False
        '
        'TXT_MxALL
        '
        Me.TXT_MxALL.Location = New System.Drawing.Point(61, 43)
        Me.TXT_MxALL.Name = "TXT_MxALL"
        Me.TXT_MxALL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MxALL.TabIndex = 26
        Me.TXT_MxALL.Text = "N/C"
        Me.TXT_MxALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MxALL.Visible = False
        '
        'EfgGroupBox14
        '
        Me.EfgGroupBox14.Controls.Add(Me.GRB_MSE_CONNECT_RES)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_GeoCalc)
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
        Me.EfgGroupBox14.Location = New System.Drawing.Point(0, 323)
        Me.EfgGroupBox14.Name = "EfgGroupBox14"
        Me.EfgGroupBox14.Size = New System.Drawing.Size(260, 363)
        Me.EfgGroupBox14.TabIndex = 12
        Me.EfgGroupBox14.TabStop = False
        Me.EfgGroupBox14.Text = "3.1 Geotechnical Capacity"
        '
        'GRB_MSE_CONNECT_RES
        '
        Me.GRB_MSE_CONNECT_RES.Controls.Add(Me.LAB_Rface0)
        Me.GRB_MSE_CONNECT_RES.Controls.Add(Me.Label58FCS)
        Me.GRB_MSE_CONNECT_RES.Controls.Add(Me.LAB_F50)
        Me.GRB_MSE_CONNECT_RES.Location = New System.Drawing.Point(0, 129)
        Me.GRB_MSE_CONNECT_RES.Name = "GRB_MSE_CONNECT_RES"
        Me.GRB_MSE_CONNECT_RES.Size = New System.Drawing.Size(256, 55)
        Me.GRB_MSE_CONNECT_RES.TabIndex = 20
        Me.GRB_MSE_CONNECT_RES.TabStop = False
        Me.GRB_MSE_CONNECT_RES.Text = "MSE Face connection strength"
        Me.GRB_MSE_CONNECT_RES.Visible = False
        '
        'LAB_Rface0
        '
        Me.LAB_Rface0.Location = New System.Drawing.Point(137, 23)
        Me.LAB_Rface0.Name = "LAB_Rface0"
        Me.LAB_Rface0.Size = New System.Drawing.Size(50, 16)
        Me.LAB_Rface0.TabIndex = 14
        Me.LAB_Rface0.Text = "N/C"
        Me.LAB_Rface0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label58FCS
        '
        Me.Label58FCS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58FCS.Location = New System.Drawing.Point(43, 25)
        Me.Label58FCS.Name = "Label58FCS"
        Me.Label58FCS.Size = New System.Drawing.Size(96, 16)
        Me.Label58FCS.TabIndex = 13
        Me.Label58FCS.Text = "R.face.0.DES="
        Me.Label58FCS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F50
        '
        Me.LAB_F50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F50.Location = New System.Drawing.Point(195, 25)
        Me.LAB_F50.Name = "LAB_F50"
        Me.LAB_F50.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F50.TabIndex = 15
        Me.LAB_F50.Text = "k"
        '
        'TXT_GeoCalc
        '
        Me.TXT_GeoCalc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_GeoCalc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_GeoCalc.Location = New System.Drawing.Point(3, 297)
        Me.TXT_GeoCalc.Name = "TXT_GeoCalc"
        Me.TXT_GeoCalc.Size = New System.Drawing.Size(254, 63)
        Me.TXT_GeoCalc.TabIndex = 19
        Me.TXT_GeoCalc.Text = "N/A"
        '
        'LAB_FSgeoUSED
        '
        Me.LAB_FSgeoUSED.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_FSgeoUSED.Location = New System.Drawing.Point(140, 85)
        Me.LAB_FSgeoUSED.Name = "LAB_FSgeoUSED"
        Me.LAB_FSgeoUSED.Size = New System.Drawing.Size(50, 16)
        Me.LAB_FSgeoUSED.TabIndex = 18
        Me.LAB_FSgeoUSED.Text = "N/C"
        Me.LAB_FSgeoUSED.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FSgeoUSED.Visible = False
        '
        'LAB_FSgeo
        '
        Me.LAB_FSgeo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FSgeo.Location = New System.Drawing.Point(4, 74)
        Me.LAB_FSgeo.Name = "LAB_FSgeo"
        Me.LAB_FSgeo.Size = New System.Drawing.Size(130, 39)
        Me.LAB_FSgeo.TabIndex = 17
        Me.LAB_FSgeo.Text = "Used FS Pullout="
        Me.LAB_FSgeo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FSgeo.Visible = False
        '
        'TXT_PallGEO
        '
        Me.TXT_PallGEO.Location = New System.Drawing.Point(55, 16)
        Me.TXT_PallGEO.Name = "TXT_PallGEO"
        Me.TXT_PallGEO.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallGEO.TabIndex = 11
        Me.TXT_PallGEO.Text = "N/C"
        Me.TXT_PallGEO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(15, 18)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 16)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Pall="
        '
        'LAB_F6
        '
        Me.LAB_F6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F6.Location = New System.Drawing.Point(119, 42)
        Me.LAB_F6.Name = "LAB_F6"
        Me.LAB_F6.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F6.TabIndex = 16
        Me.LAB_F6.Text = "k"
        '
        'LAB_F4
        '
        Me.LAB_F4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F4.Location = New System.Drawing.Point(119, 18)
        Me.LAB_F4.Name = "LAB_F4"
        Me.LAB_F4.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F4.TabIndex = 12
        Me.LAB_F4.Text = "k"
        '
        'TXT_PultGEO
        '
        Me.TXT_PultGEO.Location = New System.Drawing.Point(55, 40)
        Me.TXT_PultGEO.Name = "TXT_PultGEO"
        Me.TXT_PultGEO.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PultGEO.TabIndex = 15
        Me.TXT_PultGEO.Text = "N/C"
        Me.TXT_PultGEO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(15, 42)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(48, 16)
        Me.Label22.TabIndex = 14
        Me.Label22.Text = "Pult="
        '
        'EfgGroupBox13
        '
        Me.EfgGroupBox13.Controls.Add(Me.LAB_Warnings)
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
        Me.EfgGroupBox13.Location = New System.Drawing.Point(0, 251)
        Me.EfgGroupBox13.Name = "EfgGroupBox13"
        Me.EfgGroupBox13.Size = New System.Drawing.Size(743, 72)
        Me.EfgGroupBox13.TabIndex = 11
        Me.EfgGroupBox13.TabStop = False
        Me.EfgGroupBox13.Text = "2. Support Structural - Geotechnical Checks"
        '
        'LAB_Warnings
        '
        Me.LAB_Warnings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Warnings.Location = New System.Drawing.Point(325, 14)
        Me.LAB_Warnings.Name = "LAB_Warnings"
        Me.LAB_Warnings.Size = New System.Drawing.Size(211, 53)
        Me.LAB_Warnings.TabIndex = 20
        Me.LAB_Warnings.Text = "Warnigns:"
        Me.LAB_Warnings.Visible = False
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
        Me.Label12.Location = New System.Drawing.Point(17, 35)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(240, 16)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Calculated Axial Support Capacities"
        '
        'LAB_F2
        '
        Me.LAB_F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F2.Location = New System.Drawing.Point(119, 51)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F2.TabIndex = 9
        Me.LAB_F2.Text = "k"
        '
        'LAB_F3
        '
        Me.LAB_F3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F3.Location = New System.Drawing.Point(279, 51)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F3.TabIndex = 26
        Me.LAB_F3.Text = "k"
        '
        'TXT_Pall
        '
        Me.TXT_Pall.Location = New System.Drawing.Point(55, 49)
        Me.TXT_Pall.Name = "TXT_Pall"
        Me.TXT_Pall.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Pall.TabIndex = 8
        Me.TXT_Pall.Text = "N/C"
        Me.TXT_Pall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(83, 14)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(117, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Stress Check="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(183, 51)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(48, 16)
        Me.Label32.TabIndex = 24
        Me.Label32.Text = "Pult="
        '
        'TXT_Pult
        '
        Me.TXT_Pult.Location = New System.Drawing.Point(223, 49)
        Me.TXT_Pult.Name = "TXT_Pult"
        Me.TXT_Pult.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Pult.TabIndex = 25
        Me.TXT_Pult.Text = "N/C"
        Me.TXT_Pult.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(15, 51)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(48, 16)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Pall="
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.PAN_MAX_FE_REACT)
        Me.EfgGroupBox6.Controls.Add(Me.Panel_WalerSupportR)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_MUC1)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M12)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_MuC)
        Me.EfgGroupBox6.Controls.Add(Me.TAB_SlabResults)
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
        Me.EfgGroupBox6.Size = New System.Drawing.Size(743, 251)
        Me.EfgGroupBox6.TabIndex = 10
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "1. Support Reactions and Loads"
        '
        'PAN_MAX_FE_REACT
        '
        Me.PAN_MAX_FE_REACT.Controls.Add(Me.LAB_FASD)
        Me.PAN_MAX_FE_REACT.Controls.Add(Me.TXT_TmaxFE)
        Me.PAN_MAX_FE_REACT.Controls.Add(Me.LAB_F60)
        Me.PAN_MAX_FE_REACT.Location = New System.Drawing.Point(13, 87)
        Me.PAN_MAX_FE_REACT.Name = "PAN_MAX_FE_REACT"
        Me.PAN_MAX_FE_REACT.Size = New System.Drawing.Size(523, 24)
        Me.PAN_MAX_FE_REACT.TabIndex = 43
        Me.PAN_MAX_FE_REACT.Visible = False
        '
        'LAB_FASD
        '
        Me.LAB_FASD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FASD.Location = New System.Drawing.Point(55, 6)
        Me.LAB_FASD.Name = "LAB_FASD"
        Me.LAB_FASD.Size = New System.Drawing.Size(343, 16)
        Me.LAB_FASD.TabIndex = 3
        Me.LAB_FASD.Text = "Max. tensile force from FE along reinf Tmax="
        Me.LAB_FASD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TmaxFE
        '
        Me.TXT_TmaxFE.Location = New System.Drawing.Point(407, 6)
        Me.TXT_TmaxFE.Name = "TXT_TmaxFE"
        Me.TXT_TmaxFE.Size = New System.Drawing.Size(56, 16)
        Me.TXT_TmaxFE.TabIndex = 4
        Me.TXT_TmaxFE.Text = "N/C"
        Me.TXT_TmaxFE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F60
        '
        Me.LAB_F60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F60.Location = New System.Drawing.Point(471, 6)
        Me.LAB_F60.Name = "LAB_F60"
        Me.LAB_F60.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F60.TabIndex = 5
        Me.LAB_F60.Text = "k"
        '
        'Panel_WalerSupportR
        '
        Me.Panel_WalerSupportR.Controls.Add(Me.TXT_Rnormal)
        Me.Panel_WalerSupportR.Controls.Add(Me.LAB_F22)
        Me.Panel_WalerSupportR.Controls.Add(Me.Label36)
        Me.Panel_WalerSupportR.Location = New System.Drawing.Point(333, 9)
        Me.Panel_WalerSupportR.Name = "Panel_WalerSupportR"
        Me.Panel_WalerSupportR.Size = New System.Drawing.Size(198, 33)
        Me.Panel_WalerSupportR.TabIndex = 42
        Me.Panel_WalerSupportR.Visible = False
        '
        'TXT_Rnormal
        '
        Me.TXT_Rnormal.Location = New System.Drawing.Point(85, 4)
        Me.TXT_Rnormal.Name = "TXT_Rnormal"
        Me.TXT_Rnormal.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Rnormal.TabIndex = 32
        Me.TXT_Rnormal.Text = "N/C"
        Me.TXT_Rnormal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F22
        '
        Me.LAB_F22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F22.Location = New System.Drawing.Point(147, 5)
        Me.LAB_F22.Name = "LAB_F22"
        Me.LAB_F22.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F22.TabIndex = 33
        Me.LAB_F22.Text = "k"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(5, 3)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(74, 19)
        Me.Label36.TabIndex = 30
        Me.Label36.Text = "Rnormal ="
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'TAB_SlabResults
        '
        Me.TAB_SlabResults.Controls.Add(Me.TabPage6)
        Me.TAB_SlabResults.Controls.Add(Me.TabPage7)
        Me.TAB_SlabResults.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TAB_SlabResults.Location = New System.Drawing.Point(3, 138)
        Me.TAB_SlabResults.Name = "TAB_SlabResults"
        Me.TAB_SlabResults.SelectedIndex = 0
        Me.TAB_SlabResults.Size = New System.Drawing.Size(737, 110)
        Me.TAB_SlabResults.TabIndex = 38
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.TXT_Ubotton)
        Me.TabPage6.Controls.Add(Me.LAB_WL1)
        Me.TabPage6.Controls.Add(Me.Label39)
        Me.TabPage6.Controls.Add(Me.Label19)
        Me.TabPage6.Controls.Add(Me.LAB_M11)
        Me.TabPage6.Controls.Add(Me.Label27)
        Me.TabPage6.Controls.Add(Me.TXT_MRfactored)
        Me.TabPage6.Controls.Add(Me.TXT_MR)
        Me.TabPage6.Controls.Add(Me.LAB_M10)
        Me.TabPage6.Controls.Add(Me.Label38)
        Me.TabPage6.Controls.Add(Me.LAB_M9)
        Me.TabPage6.Controls.Add(Me.Label40)
        Me.TabPage6.Controls.Add(Me.TXT_MLfactored)
        Me.TabPage6.Controls.Add(Me.TXT_ML)
        Me.TabPage6.Controls.Add(Me.LAB_M8)
        Me.TabPage6.Controls.Add(Me.Label26)
        Me.TabPage6.Controls.Add(Me.LAB_M7)
        Me.TabPage6.Controls.Add(Me.Label31)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(729, 84)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "1.1 Slab Moments"
        '
        'TXT_Ubotton
        '
        Me.TXT_Ubotton.Location = New System.Drawing.Point(250, 60)
        Me.TXT_Ubotton.Name = "TXT_Ubotton"
        Me.TXT_Ubotton.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Ubotton.TabIndex = 54
        Me.TXT_Ubotton.Text = "N/C"
        Me.TXT_Ubotton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_WL1
        '
        Me.LAB_WL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_WL1.Location = New System.Drawing.Point(315, 62)
        Me.LAB_WL1.Name = "LAB_WL1"
        Me.LAB_WL1.Size = New System.Drawing.Size(42, 17)
        Me.LAB_WL1.TabIndex = 55
        Me.LAB_WL1.Text = "k-ft"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(6, 59)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(247, 19)
        Me.Label39.TabIndex = 53
        Me.Label39.Text = "Water pressure SLS Ubottom ="
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(250, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 16)
        Me.Label19.TabIndex = 51
        Me.Label19.Text = "N/C"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M11
        '
        Me.LAB_M11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M11.Location = New System.Drawing.Point(315, 37)
        Me.LAB_M11.Name = "LAB_M11"
        Me.LAB_M11.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M11.TabIndex = 52
        Me.LAB_M11.Text = "k-ft"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(144, 34)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(109, 19)
        Me.Label27.TabIndex = 50
        Me.Label27.Text = "MCapacityTop ="
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MRfactored
        '
        Me.TXT_MRfactored.Location = New System.Drawing.Point(250, 19)
        Me.TXT_MRfactored.Name = "TXT_MRfactored"
        Me.TXT_MRfactored.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MRfactored.TabIndex = 48
        Me.TXT_MRfactored.Text = "N/C"
        Me.TXT_MRfactored.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MR
        '
        Me.TXT_MR.Location = New System.Drawing.Point(250, 2)
        Me.TXT_MR.Name = "TXT_MR"
        Me.TXT_MR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MR.TabIndex = 45
        Me.TXT_MR.Text = "N/C"
        Me.TXT_MR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M10
        '
        Me.LAB_M10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M10.Location = New System.Drawing.Point(315, 20)
        Me.LAB_M10.Name = "LAB_M10"
        Me.LAB_M10.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M10.TabIndex = 49
        Me.LAB_M10.Text = "k-ft"
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(183, 1)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(70, 19)
        Me.Label38.TabIndex = 44
        Me.Label38.Text = "Mright ="
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M9
        '
        Me.LAB_M9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M9.Location = New System.Drawing.Point(315, 4)
        Me.LAB_M9.Name = "LAB_M9"
        Me.LAB_M9.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M9.TabIndex = 46
        Me.LAB_M9.Text = "k-ft"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(178, 19)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(75, 19)
        Me.Label40.TabIndex = 47
        Me.Label40.Text = "MRdesign ="
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MLfactored
        '
        Me.TXT_MLfactored.Location = New System.Drawing.Point(76, 20)
        Me.TXT_MLfactored.Name = "TXT_MLfactored"
        Me.TXT_MLfactored.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MLfactored.TabIndex = 42
        Me.TXT_MLfactored.Text = "N/C"
        Me.TXT_MLfactored.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ML
        '
        Me.TXT_ML.Location = New System.Drawing.Point(76, 3)
        Me.TXT_ML.Name = "TXT_ML"
        Me.TXT_ML.Size = New System.Drawing.Size(56, 16)
        Me.TXT_ML.TabIndex = 39
        Me.TXT_ML.Text = "N/C"
        Me.TXT_ML.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M8
        '
        Me.LAB_M8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M8.Location = New System.Drawing.Point(141, 22)
        Me.LAB_M8.Name = "LAB_M8"
        Me.LAB_M8.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M8.TabIndex = 43
        Me.LAB_M8.Text = "k-ft"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(9, 2)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(70, 19)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "Mleft ="
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M7
        '
        Me.LAB_M7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M7.Location = New System.Drawing.Point(141, 5)
        Me.LAB_M7.Name = "LAB_M7"
        Me.LAB_M7.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M7.TabIndex = 40
        Me.LAB_M7.Text = "k-ft"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(4, 19)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(75, 19)
        Me.Label31.TabIndex = 41
        Me.Label31.Text = "MLdesign ="
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.TXT_VcapL)
        Me.TabPage7.Controls.Add(Me.LAB_F14)
        Me.TabPage7.Controls.Add(Me.Label37)
        Me.TabPage7.Controls.Add(Me.TXT_VCapR)
        Me.TabPage7.Controls.Add(Me.LAB_F17)
        Me.TabPage7.Controls.Add(Me.Label33)
        Me.TabPage7.Controls.Add(Me.TXT_VRdesign)
        Me.TabPage7.Controls.Add(Me.TXT_VR)
        Me.TabPage7.Controls.Add(Me.LAB_F16)
        Me.TabPage7.Controls.Add(Me.Label41)
        Me.TabPage7.Controls.Add(Me.LAB_F15)
        Me.TabPage7.Controls.Add(Me.Label43)
        Me.TabPage7.Controls.Add(Me.TXT_VLdesign)
        Me.TabPage7.Controls.Add(Me.TXT_VL)
        Me.TabPage7.Controls.Add(Me.LAB_F13)
        Me.TabPage7.Controls.Add(Me.Label47)
        Me.TabPage7.Controls.Add(Me.LAB_F12)
        Me.TabPage7.Controls.Add(Me.Label49)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(729, 84)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "1.2 Slab Shears"
        '
        'TXT_VcapL
        '
        Me.TXT_VcapL.Location = New System.Drawing.Point(80, 36)
        Me.TXT_VcapL.Name = "TXT_VcapL"
        Me.TXT_VcapL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VcapL.TabIndex = 69
        Me.TXT_VcapL.Text = "N/C"
        Me.TXT_VcapL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F14
        '
        Me.LAB_F14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F14.Location = New System.Drawing.Point(145, 38)
        Me.LAB_F14.Name = "LAB_F14"
        Me.LAB_F14.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F14.TabIndex = 70
        Me.LAB_F14.Text = "k-ft"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(8, 35)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(75, 19)
        Me.Label37.TabIndex = 68
        Me.Label37.Text = "VLcap="
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VCapR
        '
        Me.TXT_VCapR.Location = New System.Drawing.Point(254, 36)
        Me.TXT_VCapR.Name = "TXT_VCapR"
        Me.TXT_VCapR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VCapR.TabIndex = 66
        Me.TXT_VCapR.Text = "N/C"
        Me.TXT_VCapR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F17
        '
        Me.LAB_F17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F17.Location = New System.Drawing.Point(319, 38)
        Me.LAB_F17.Name = "LAB_F17"
        Me.LAB_F17.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F17.TabIndex = 67
        Me.LAB_F17.Text = "k-ft"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(185, 35)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(72, 19)
        Me.Label33.TabIndex = 65
        Me.Label33.Text = "VRcap="
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VRdesign
        '
        Me.TXT_VRdesign.Location = New System.Drawing.Point(254, 20)
        Me.TXT_VRdesign.Name = "TXT_VRdesign"
        Me.TXT_VRdesign.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VRdesign.TabIndex = 63
        Me.TXT_VRdesign.Text = "N/C"
        Me.TXT_VRdesign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VR
        '
        Me.TXT_VR.Location = New System.Drawing.Point(254, 3)
        Me.TXT_VR.Name = "TXT_VR"
        Me.TXT_VR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VR.TabIndex = 60
        Me.TXT_VR.Text = "N/C"
        Me.TXT_VR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F16
        '
        Me.LAB_F16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F16.Location = New System.Drawing.Point(319, 21)
        Me.LAB_F16.Name = "LAB_F16"
        Me.LAB_F16.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F16.TabIndex = 64
        Me.LAB_F16.Text = "k-ft"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(187, 2)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(70, 19)
        Me.Label41.TabIndex = 59
        Me.Label41.Text = "Vright ="
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F15
        '
        Me.LAB_F15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F15.Location = New System.Drawing.Point(319, 5)
        Me.LAB_F15.Name = "LAB_F15"
        Me.LAB_F15.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F15.TabIndex = 61
        Me.LAB_F15.Text = "k-ft"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(182, 20)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(75, 19)
        Me.Label43.TabIndex = 62
        Me.Label43.Text = "VRdesign ="
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VLdesign
        '
        Me.TXT_VLdesign.Location = New System.Drawing.Point(80, 21)
        Me.TXT_VLdesign.Name = "TXT_VLdesign"
        Me.TXT_VLdesign.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VLdesign.TabIndex = 57
        Me.TXT_VLdesign.Text = "N/C"
        Me.TXT_VLdesign.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VL
        '
        Me.TXT_VL.Location = New System.Drawing.Point(80, 4)
        Me.TXT_VL.Name = "TXT_VL"
        Me.TXT_VL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_VL.TabIndex = 54
        Me.TXT_VL.Text = "N/C"
        Me.TXT_VL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F13
        '
        Me.LAB_F13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F13.Location = New System.Drawing.Point(145, 23)
        Me.LAB_F13.Name = "LAB_F13"
        Me.LAB_F13.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F13.TabIndex = 58
        Me.LAB_F13.Text = "k-ft"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(13, 3)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(70, 19)
        Me.Label47.TabIndex = 53
        Me.Label47.Text = "Vleft ="
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F12
        '
        Me.LAB_F12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F12.Location = New System.Drawing.Point(145, 6)
        Me.LAB_F12.Name = "LAB_F12"
        Me.LAB_F12.Size = New System.Drawing.Size(42, 17)
        Me.LAB_F12.TabIndex = 55
        Me.LAB_F12.Text = "k-ft"
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(8, 20)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(75, 19)
        Me.Label49.TabIndex = 56
        Me.Label49.Text = "VLdesign ="
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.Label9.Text = "Lateral Force Flat ="
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Paxial
        '
        Me.TXT_Paxial.Location = New System.Drawing.Point(135, 14)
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
        Me.Label35.Location = New System.Drawing.Point(40, 50)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(98, 19)
        Me.Label35.TabIndex = 35
        Me.Label35.Text = "Moment M ="
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(225, 14)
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
        Me.LAB_FL1.Location = New System.Drawing.Point(295, 15)
        Me.LAB_FL1.Name = "LAB_FL1"
        Me.LAB_FL1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_FL1.TabIndex = 4
        Me.LAB_FL1.Text = "klf"
        '
        'TXT_PaxialLF
        '
        Me.TXT_PaxialLF.Location = New System.Drawing.Point(239, 13)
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
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.DGV_SLabs)
        Me.TabPage4.Controls.Add(Me.LAB_SLAB_ENVELOPES)
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(743, 686)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "D. Notes"
        '
        'DGV_SLabs
        '
        Me.DGV_SLabs.AllowUserToAddRows = False
        Me.DGV_SLabs.AllowUserToDeleteRows = False
        Me.DGV_SLabs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SLabs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_P, Me.COL_M, Me.COL_V, Me.COL_RAT})
        Me.DGV_SLabs.Location = New System.Drawing.Point(142, 100)
        Me.DGV_SLabs.Name = "DGV_SLabs"
        Me.DGV_SLabs.Size = New System.Drawing.Size(241, 295)
        Me.DGV_SLabs.TabIndex = 5
        '
        'COL_P
        '
        Me.COL_P.HeaderText = "Axial P"
        Me.COL_P.Name = "COL_P"
        Me.COL_P.ReadOnly = True
        Me.COL_P.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_P.Width = 50
        '
        'COL_M
        '
        Me.COL_M.HeaderText = "M"
        Me.COL_M.Name = "COL_M"
        Me.COL_M.ReadOnly = True
        Me.COL_M.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_M.Width = 50
        '
        'COL_V
        '
        Me.COL_V.HeaderText = "V"
        Me.COL_V.Name = "COL_V"
        Me.COL_V.ReadOnly = True
        Me.COL_V.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_V.Width = 50
        '
        'COL_RAT
        '
        Me.COL_RAT.HeaderText = "RAT"
        Me.COL_RAT.Name = "COL_RAT"
        Me.COL_RAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_RAT.Width = 40
        '
        'LAB_SLAB_ENVELOPES
        '
        Me.LAB_SLAB_ENVELOPES.Location = New System.Drawing.Point(1, 97)
        Me.LAB_SLAB_ENVELOPES.Name = "LAB_SLAB_ENVELOPES"
        Me.LAB_SLAB_ENVELOPES.Size = New System.Drawing.Size(145, 320)
        Me.LAB_SLAB_ENVELOPES.TabIndex = 4
        Me.LAB_SLAB_ENVELOPES.Text = resources.GetString("LAB_SLAB_ENVELOPES.Text")
        Me.LAB_SLAB_ENVELOPES.Visible = False
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(3, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(380, 97)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = resources.GetString("Label28.Text")
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.CorrelationValuePicker1)
        Me.TabPage5.Controls.Add(Me.LAB_EnvelopeNo)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(743, 686)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "E. Envelope"
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = False
        Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CorrelationValuePicker1.Enabled = False
        Me.CorrelationValuePicker1.GraphTitle = "Combined Moment-Axial Load Envelope"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(3, 16)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(737, 667)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 2
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Moment"
        Me.CorrelationValuePicker1.YAxisTitle = "Axial Load"
        '
        'LAB_EnvelopeNo
        '
        Me.LAB_EnvelopeNo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_EnvelopeNo.Location = New System.Drawing.Point(3, 3)
        Me.LAB_EnvelopeNo.Name = "LAB_EnvelopeNo"
        Me.LAB_EnvelopeNo.Size = New System.Drawing.Size(737, 13)
        Me.LAB_EnvelopeNo.TabIndex = 3
        Me.LAB_EnvelopeNo.Text = "Envelope is available only for slab supports if a design section is calculated."
        '
        'BTN_ShowCalcs
        '
        Me.BTN_ShowCalcs.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_ShowCalcs.Location = New System.Drawing.Point(181, -1)
        Me.BTN_ShowCalcs.Name = "BTN_ShowCalcs"
        Me.BTN_ShowCalcs.Size = New System.Drawing.Size(136, 32)
        Me.BTN_ShowCalcs.TabIndex = 46
        Me.BTN_ShowCalcs.Text = "Show full calculations"
        Me.BTN_ShowCalcs.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_ShowCalcs)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.LAB_Windex)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 720)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(759, 32)
        Me.Panel1.TabIndex = 1
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(590, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(665, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'LAB_Windex
        '
        Me.LAB_Windex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_Windex.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LAB_Windex.Location = New System.Drawing.Point(4, 3)
        Me.LAB_Windex.Name = "LAB_Windex"
        Me.LAB_Windex.Size = New System.Drawing.Size(136, 25)
        Me.LAB_Windex.TabIndex = 43
        Me.LAB_Windex.Text = "Wall Index: "
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(684, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'CNTM_Alpha
        '
        Me.CNTM_Alpha.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Right0DegToolStripMenuItem, Me.Left180DegToolStripMenuItem})
        Me.CNTM_Alpha.Name = "CNTM_Alpha"
        Me.CNTM_Alpha.Size = New System.Drawing.Size(147, 48)
        '
        'Right0DegToolStripMenuItem
        '
        Me.Right0DegToolStripMenuItem.Name = "Right0DegToolStripMenuItem"
        Me.Right0DegToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.Right0DegToolStripMenuItem.Tag = "0"
        Me.Right0DegToolStripMenuItem.Text = "Right (0 deg)"
        '
        'Left180DegToolStripMenuItem
        '
        Me.Left180DegToolStripMenuItem.Name = "Left180DegToolStripMenuItem"
        Me.Left180DegToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.Left180DegToolStripMenuItem.Tag = "180"
        Me.Left180DegToolStripMenuItem.Text = "Left (180 deg)"
        '
        'FRM_ModSupport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(759, 752)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ModSupport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit Support Data"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.PAN_PileTypeMethod.ResumeLayout(False)
        Me.PAN_DrivenTypes.ResumeLayout(False)
        Me.PAN_DrivenTypes.PerformLayout()
        Me.GRB_BaseReaction.ResumeLayout(False)
        Me.PAN_FSUB.ResumeLayout(False)
        Me.PAN_FSUB.PerformLayout()
        Me.EfgGroupBox7.ResumeLayout(False)
        Me.EfgGroupBox7.PerformLayout()
        Me.PAN_SPRING_REGULAR.ResumeLayout(False)
        Me.PAN_SPRING_REGULAR.PerformLayout()
        Me.EfgGroupBox12.ResumeLayout(False)
        Me.EfgGroupBox12.PerformLayout()
        Me.GRB_Unbraced.ResumeLayout(False)
        Me.GRB_Unbraced.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.PAN_SlabOpt.ResumeLayout(False)
        Me.PAN_SlabOpt.PerformLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SLAB_EffectI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_WaleSupport.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.GRB_MSE_FaceConnection.ResumeLayout(False)
        Me.PAN_MSE_ConnectUser.ResumeLayout(False)
        Me.PAN_MSE_ConnectUser.PerformLayout()
        Me.PAN_MSE_ConnectPercent.ResumeLayout(False)
        Me.PAN_MSE_ConnectPercent.PerformLayout()
        Me.GRB_WalerPosition.ResumeLayout(False)
        Me.GRB_PrestressOptions.ResumeLayout(False)
        Me.GRB_PrestressOptions.PerformLayout()
        Me.GRB_4.ResumeLayout(False)
        Me.GRB_4.PerformLayout()
        Me.PAN_Width.ResumeLayout(False)
        Me.PAN_Width.PerformLayout()
        Me.PAN_StiffnessOptions.ResumeLayout(False)
        Me.PAN_StiffnessOptions.PerformLayout()
        Me.PAN_StiffnessFactor.ResumeLayout(False)
        Me.PAN_StiffnessFactor.PerformLayout()
        Me.PAN_Rfix.ResumeLayout(False)
        Me.PAN_Rfix.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.PAN_HeelBlock.ResumeLayout(False)
        Me.GRB_5.ResumeLayout(False)
        Me.GRB_5.PerformLayout()
        Me.PAN_AngB.ResumeLayout(False)
        Me.PAN_AngB.PerformLayout()
        Me.GRB_3.ResumeLayout(False)
        Me.GRB_3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel_SharedSup.ResumeLayout(False)
        Me.GRB_Paccidental.ResumeLayout(False)
        Me.GRB_Paccidental.PerformLayout()
        Me.GRB_SecondaryPY.ResumeLayout(False)
        Me.PAN_MIN_ECC.ResumeLayout(False)
        Me.PAN_MIN_ECC.PerformLayout()
        Me.GRB_Temperature.ResumeLayout(False)
        Me.GRB_Temperature.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox10.ResumeLayout(False)
        Me.EfgGroupBox10.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.EfgGroupBox15.ResumeLayout(False)
        Me.EfgGroupBox14.ResumeLayout(False)
        Me.GRB_MSE_CONNECT_RES.ResumeLayout(False)
        Me.EfgGroupBox13.ResumeLayout(False)
        Me.EfgGroupBox6.ResumeLayout(False)
        Me.PAN_MAX_FE_REACT.ResumeLayout(False)
        Me.Panel_WalerSupportR.ResumeLayout(False)
        Me.TAB_SlabResults.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DGV_SLabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.CNTM_Alpha.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
