Namespace DEEPEX2014
Partial Class FRM_femSoilMaterials
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CBX_modeltype = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.CBX_drainage = New System.Windows.Forms.ComboBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.LBL_soilname = New System.Windows.Forms.Label()
        Me.CHK_useAutomaticModel = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GRPBOX_soiltests = New System.Windows.Forms.GroupBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.CBX_SoilTestPlot = New System.Windows.Forms.ComboBox()
        Me.CVP = New correlationControl.CorrelationValuePicker()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.LBL_FU6 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TXT_Triaxial_N = New System.Windows.Forms.TextBox()
        Me.TXT_Triaxial_de1 = New System.Windows.Forms.TextBox()
        Me.TXT_Triaxial_Pr = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU21 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TXT_DP_v = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TXT_DP_E = New System.Windows.Forms.TextBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU36 = New System.Windows.Forms.Label()
        Me.UN5 = New System.Windows.Forms.Label()
        Me.TXT_DP_su = New System.Windows.Forms.TextBox()
        Me.LBL_FU20 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TXT_DP_C = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TXT_DP_PSI = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TXT_DP_PHI = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU19 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TXT_HB_v = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TXT_HB_E = New System.Windows.Forms.TextBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU18 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.TXT_HB_mi = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TXT_HB_psi = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TXT_HB_D = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TXT_HB_sci = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TXT_HB_GSI = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU17 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_g7 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_E0 = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_RF = New System.Windows.Forms.TextBox()
        Me.LBL_FU16 = New System.Windows.Forms.Label()
        Me.LBL_FU15 = New System.Windows.Forms.Label()
        Me.LBL_FU14 = New System.Windows.Forms.Label()
        Me.LBL_FU13 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_VUR = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_PREF = New System.Windows.Forms.TextBox()
        Me.TXT_HSSMALL_M = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_EUR = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_EOED = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_E50 = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU35 = New System.Windows.Forms.Label()
        Me.UN4 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_SU = New System.Windows.Forms.TextBox()
        Me.LBL_FU12 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_C = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_PSI = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TXT_HSSMALL_PHI = New System.Windows.Forms.TextBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TXT_SH_RF = New System.Windows.Forms.TextBox()
        Me.LBL_FU11 = New System.Windows.Forms.Label()
        Me.LBL_FU10 = New System.Windows.Forms.Label()
        Me.LBL_FU9 = New System.Windows.Forms.Label()
        Me.LBL_FU8 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_SH_Vur = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_SH_pref = New System.Windows.Forms.TextBox()
        Me.TXT_SH_m = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_SH_Eur = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_SH_Eoed = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_SH_E50 = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU34 = New System.Windows.Forms.Label()
        Me.UN3 = New System.Windows.Forms.Label()
        Me.TXT_SH_SU = New System.Windows.Forms.TextBox()
        Me.LBL_FU7 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_SH_C = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_SH_PSI = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TXT_SH_PHI = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU5 = New System.Windows.Forms.Label()
        Me.LBL_FU4 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_MMC_PREF = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_MMC_M = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_MMC_V = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_MMC_E = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU33 = New System.Windows.Forms.Label()
        Me.UN2 = New System.Windows.Forms.Label()
        Me.TXT_MMC_SU = New System.Windows.Forms.TextBox()
        Me.LBL_FU3 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_MMC_C = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_MMC_PSI = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_MMC_PHI = New System.Windows.Forms.TextBox()
        Me.Tab_MohrCoulomb = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_MC_V = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_MC_E = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU32 = New System.Windows.Forms.Label()
        Me.UN1 = New System.Windows.Forms.Label()
        Me.TXT_MC_SU = New System.Windows.Forms.TextBox()
        Me.LBL_FU1 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_MC_C = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_MC_PSI = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_MC_PHI = New System.Windows.Forms.TextBox()
        Me.TAB_modelSelection = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_Rf = New System.Windows.Forms.TextBox()
        Me.LBL_FU26 = New System.Windows.Forms.Label()
        Me.LBL_FU25 = New System.Windows.Forms.Label()
        Me.LBL_FU24 = New System.Windows.Forms.Label()
        Me.LBL_FU23 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_vur = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_pref = New System.Windows.Forms.TextBox()
        Me.TXT_MATSUOKA_SH_m = New System.Windows.Forms.TextBox()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_Eur = New System.Windows.Forms.TextBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_Eoed = New System.Windows.Forms.TextBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_E50 = New System.Windows.Forms.TextBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU37 = New System.Windows.Forms.Label()
        Me.UN6 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_SU = New System.Windows.Forms.TextBox()
        Me.LBL_FU22 = New System.Windows.Forms.Label()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_C = New System.Windows.Forms.TextBox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_PSI = New System.Windows.Forms.TextBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.TXT_MATSUOKA_SH_PHI = New System.Windows.Forms.TextBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_Rf = New System.Windows.Forms.TextBox()
        Me.LBL_FU31 = New System.Windows.Forms.Label()
        Me.LBL_FU30 = New System.Windows.Forms.Label()
        Me.LBL_FU29 = New System.Windows.Forms.Label()
        Me.LBL_FU28 = New System.Windows.Forms.Label()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_vur = New System.Windows.Forms.TextBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_pref = New System.Windows.Forms.TextBox()
        Me.TXT_SCHANZ_SH_m = New System.Windows.Forms.TextBox()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_Eur = New System.Windows.Forms.TextBox()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_Eoed = New System.Windows.Forms.TextBox()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_E50 = New System.Windows.Forms.TextBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.LBL_FU38 = New System.Windows.Forms.Label()
        Me.UN7 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_su = New System.Windows.Forms.TextBox()
        Me.LBL_FU27 = New System.Windows.Forms.Label()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_C = New System.Windows.Forms.TextBox()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_PSI = New System.Windows.Forms.TextBox()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.TXT_SCHANZ_SH_PHI = New System.Windows.Forms.TextBox()
        Me.tabTailingModels = New System.Windows.Forms.TabPage()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.BTN_SET_COPPER = New System.Windows.Forms.Button()
        Me.BTN_SET_GOLD = New System.Windows.Forms.Button()
        Me.GRB_Norsand = New System.Windows.Forms.GroupBox()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.TXT_nu_ns = New System.Windows.Forms.TextBox()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.TXT_Hb_Norsand = New System.Windows.Forms.TextBox()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.TXT_Ha_Norsand = New System.Windows.Forms.TextBox()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.TXT_chi_NS = New System.Windows.Forms.TextBox()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.TXT_N_ns = New System.Windows.Forms.TextBox()
        Me.GRB_BoundingParameters = New System.Windows.Forms.GroupBox()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.TXT_nu_bs = New System.Windows.Forms.TextBox()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.TXT_Kd_BS = New System.Windows.Forms.TextBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.TXT_Kappa_BS = New System.Windows.Forms.TextBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.TXT_N_Bs = New System.Windows.Forms.TextBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.TXT_R_bs = New System.Windows.Forms.TextBox()
        Me.GRB_CRITICAL = New System.Windows.Forms.GroupBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.TXT_Gexp_Norsand = New System.Windows.Forms.TextBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.TXT_Gref_Norsand = New System.Windows.Forms.TextBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.TXT_Gamma_cls = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.TXT_Lamda_CSL = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.TXT_mcs = New System.Windows.Forms.TextBox()
        Me.TXT_SH_MATSUOKA_PHI = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.TXT_SH_MATSUOKA_C = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GRPBOX_soiltests.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Tab_MohrCoulomb.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TAB_modelSelection.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.tabTailingModels.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GRB_Norsand.SuspendLayout()
        Me.GRB_BoundingParameters.SuspendLayout()
        Me.GRB_CRITICAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBX_modeltype
        '
        Me.CBX_modeltype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_modeltype.FormattingEnabled = True
        Me.CBX_modeltype.Items.AddRange(New Object() {"Mohr Coulomb", "Modified Mohr Coulomb", "Soil Hardening (Bower et al 2018) - MC failure", "Small Strain Soil Hardening", "Hoek Brown", "Drucker-Prager", "Soil Hardening - (Bower et al 2018) ", "Soil Hardening - (Schanz et al 1999) ", "Bounding plasticity", "Norsand", "Combined Norsand-Bounding"})
        Me.CBX_modeltype.Location = New System.Drawing.Point(95, 62)
        Me.CBX_modeltype.Name = "CBX_modeltype"
        Me.CBX_modeltype.Size = New System.Drawing.Size(220, 21)
        Me.CBX_modeltype.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Soil Model:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "soil material:"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.CBX_drainage)
        Me.GroupBox9.Controls.Add(Me.Label87)
        Me.GroupBox9.Controls.Add(Me.CheckBox2)
        Me.GroupBox9.Controls.Add(Me.LBL_soilname)
        Me.GroupBox9.Controls.Add(Me.CHK_useAutomaticModel)
        Me.GroupBox9.Controls.Add(Me.Label2)
        Me.GroupBox9.Controls.Add(Me.CBX_modeltype)
        Me.GroupBox9.Controls.Add(Me.Label1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(1084, 146)
        Me.GroupBox9.TabIndex = 4
        Me.GroupBox9.TabStop = False
        '
        'CBX_drainage
        '
        Me.CBX_drainage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_drainage.FormattingEnabled = True
        Me.CBX_drainage.Items.AddRange(New Object() {"drained", "undrained -  C and φ", "undrained - Su"})
        Me.CBX_drainage.Location = New System.Drawing.Point(115, 94)
        Me.CBX_drainage.Name = "CBX_drainage"
        Me.CBX_drainage.Size = New System.Drawing.Size(200, 21)
        Me.CBX_drainage.TabIndex = 50
        '
        'Label87
        '
        Me.Label87.Location = New System.Drawing.Point(34, 90)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(81, 26)
        Me.Label87.TabIndex = 49
        Me.Label87.Text = "Drainage Type:"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(40, 123)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(144, 17)
        Me.CheckBox2.TabIndex = 47
        Me.CheckBox2.Text = "Show Soil testing options"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'LBL_soilname
        '
        Me.LBL_soilname.AutoSize = True
        Me.LBL_soilname.Location = New System.Drawing.Point(112, 16)
        Me.LBL_soilname.Name = "LBL_soilname"
        Me.LBL_soilname.Size = New System.Drawing.Size(0, 13)
        Me.LBL_soilname.TabIndex = 46
        '
        'CHK_useAutomaticModel
        '
        Me.CHK_useAutomaticModel.AutoSize = True
        Me.CHK_useAutomaticModel.Location = New System.Drawing.Point(36, 39)
        Me.CHK_useAutomaticModel.Name = "CHK_useAutomaticModel"
        Me.CHK_useAutomaticModel.Size = New System.Drawing.Size(249, 17)
        Me.CHK_useAutomaticModel.TabIndex = 45
        Me.CHK_useAutomaticModel.Text = "Use automatic correlation with simplified models"
        Me.CHK_useAutomaticModel.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.BTNOk)
        Me.GroupBox10.Controls.Add(Me.BTNCancel)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox10.Location = New System.Drawing.Point(0, 673)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(1084, 44)
        Me.GroupBox10.TabIndex = 5
        Me.GroupBox10.TabStop = False
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(929, 16)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(76, 25)
        Me.BTNOk.TabIndex = 42
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(1005, 16)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(76, 25)
        Me.BTNCancel.TabIndex = 43
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'GRPBOX_soiltests
        '
        Me.GRPBOX_soiltests.Controls.Add(Me.GroupBox17)
        Me.GRPBOX_soiltests.Controls.Add(Me.TabControl2)
        Me.GRPBOX_soiltests.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRPBOX_soiltests.Location = New System.Drawing.Point(361, 146)
        Me.GRPBOX_soiltests.Name = "GRPBOX_soiltests"
        Me.GRPBOX_soiltests.Size = New System.Drawing.Size(723, 527)
        Me.GRPBOX_soiltests.TabIndex = 6
        Me.GRPBOX_soiltests.TabStop = False
        Me.GRPBOX_soiltests.Text = "Soil Tests"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.Label55)
        Me.GroupBox17.Controls.Add(Me.CBX_SoilTestPlot)
        Me.GroupBox17.Controls.Add(Me.CVP)
        Me.GroupBox17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox17.Location = New System.Drawing.Point(164, 16)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(556, 508)
        Me.GroupBox17.TabIndex = 2
        Me.GroupBox17.TabStop = False
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(56, 445)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(68, 26)
        Me.Label55.TabIndex = 45
        Me.Label55.Text = "Plot Graph:"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SoilTestPlot
        '
        Me.CBX_SoilTestPlot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SoilTestPlot.FormattingEnabled = True
        Me.CBX_SoilTestPlot.Items.AddRange(New Object() {"q -  ε1", "εv - ε1"})
        Me.CBX_SoilTestPlot.Location = New System.Drawing.Point(130, 448)
        Me.CBX_SoilTestPlot.Name = "CBX_SoilTestPlot"
        Me.CBX_SoilTestPlot.Size = New System.Drawing.Size(121, 21)
        Me.CBX_SoilTestPlot.TabIndex = 2
        '
        'CVP
        '
        Me.CVP.CurveSelectorVisible = False
        Me.CVP.Dock = System.Windows.Forms.DockStyle.Top
        Me.CVP.GraphTitle = "Soil Test"
        Me.CVP.Location = New System.Drawing.Point(3, 16)
        Me.CVP.Margin = New System.Windows.Forms.Padding(4)
        Me.CVP.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP.Name = "CVP"
        Me.CVP.Size = New System.Drawing.Size(550, 467)
        Me.CVP.SymbolSize = 5
        Me.CVP.TabIndex = 3
        Me.CVP.titleReadOnly = True
        Me.CVP.XAxisTitle = "ε1"
        Me.CVP.YAxisTitle = "σ1-σ3"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Left
        Me.TabControl2.Location = New System.Drawing.Point(3, 16)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(161, 508)
        Me.TabControl2.TabIndex = 1
        '
        'TabPage10
        '
        Me.TabPage10.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage10.Controls.Add(Me.LBL_FU6)
        Me.TabPage10.Controls.Add(Me.CheckBox1)
        Me.TabPage10.Controls.Add(Me.Button1)
        Me.TabPage10.Controls.Add(Me.Label38)
        Me.TabPage10.Controls.Add(Me.TXT_Triaxial_N)
        Me.TabPage10.Controls.Add(Me.TXT_Triaxial_de1)
        Me.TabPage10.Controls.Add(Me.TXT_Triaxial_Pr)
        Me.TabPage10.Controls.Add(Me.Label37)
        Me.TabPage10.Controls.Add(Me.Label36)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(153, 482)
        Me.TabPage10.TabIndex = 4
        Me.TabPage10.Text = "Triaxial Test"
        '
        'LBL_FU6
        '
        Me.LBL_FU6.Location = New System.Drawing.Point(112, 47)
        Me.LBL_FU6.Name = "LBL_FU6"
        Me.LBL_FU6.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU6.TabIndex = 37
        Me.LBL_FU6.Text = "Kpa"
        Me.LBL_FU6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(28, 15)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(115, 17)
        Me.CheckBox1.TabIndex = 44
        Me.CheckBox1.Text = "Drained Conditions"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(39, 149)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(76, 25)
        Me.Button1.TabIndex = 43
        Me.Button1.Text = "Run Test"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(25, 115)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(26, 26)
        Me.Label38.TabIndex = 22
        Me.Label38.Text = "N"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Triaxial_N
        '
        Me.TXT_Triaxial_N.Location = New System.Drawing.Point(57, 119)
        Me.TXT_Triaxial_N.Name = "TXT_Triaxial_N"
        Me.TXT_Triaxial_N.Size = New System.Drawing.Size(49, 20)
        Me.TXT_Triaxial_N.TabIndex = 21
        '
        'TXT_Triaxial_de1
        '
        Me.TXT_Triaxial_de1.Location = New System.Drawing.Point(57, 87)
        Me.TXT_Triaxial_de1.Name = "TXT_Triaxial_de1"
        Me.TXT_Triaxial_de1.Size = New System.Drawing.Size(49, 20)
        Me.TXT_Triaxial_de1.TabIndex = 19
        '
        'TXT_Triaxial_Pr
        '
        Me.TXT_Triaxial_Pr.Location = New System.Drawing.Point(57, 51)
        Me.TXT_Triaxial_Pr.Name = "TXT_Triaxial_Pr"
        Me.TXT_Triaxial_Pr.Size = New System.Drawing.Size(49, 20)
        Me.TXT_Triaxial_Pr.TabIndex = 17
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(25, 83)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(26, 26)
        Me.Label37.TabIndex = 20
        Me.Label37.Text = "dε1"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(25, 47)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(26, 26)
        Me.Label36.TabIndex = 18
        Me.Label36.Text = "Pr"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.GroupBox13)
        Me.TabPage5.Controls.Add(Me.GroupBox14)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(353, 501)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Drucker Prager"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.LBL_FU21)
        Me.GroupBox13.Controls.Add(Me.Label39)
        Me.GroupBox13.Controls.Add(Me.Label42)
        Me.GroupBox13.Controls.Add(Me.TXT_DP_v)
        Me.GroupBox13.Controls.Add(Me.Label43)
        Me.GroupBox13.Controls.Add(Me.TXT_DP_E)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.Location = New System.Drawing.Point(3, 149)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(347, 101)
        Me.GroupBox13.TabIndex = 34
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Stiffness properties"
        '
        'LBL_FU21
        '
        Me.LBL_FU21.Location = New System.Drawing.Point(288, 26)
        Me.LBL_FU21.Name = "LBL_FU21"
        Me.LBL_FU21.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU21.TabIndex = 42
        Me.LBL_FU21.Text = "Kpa"
        Me.LBL_FU21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(37, 25)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(147, 25)
        Me.Label39.TabIndex = 32
        Me.Label39.Text = "Young Modulus (Ε):"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(58, 60)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(126, 26)
        Me.Label42.TabIndex = 34
        Me.Label42.Text = "poisson ratio (v):"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DP_v
        '
        Me.TXT_DP_v.Location = New System.Drawing.Point(207, 64)
        Me.TXT_DP_v.Name = "TXT_DP_v"
        Me.TXT_DP_v.Size = New System.Drawing.Size(75, 20)
        Me.TXT_DP_v.TabIndex = 33
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(44, 24)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(126, 26)
        Me.Label43.TabIndex = 30
        Me.Label43.Text = "poisson ratio v"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DP_E
        '
        Me.TXT_DP_E.Location = New System.Drawing.Point(207, 30)
        Me.TXT_DP_E.Name = "TXT_DP_E"
        Me.TXT_DP_E.Size = New System.Drawing.Size(75, 20)
        Me.TXT_DP_E.TabIndex = 31
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.LBL_FU36)
        Me.GroupBox14.Controls.Add(Me.UN5)
        Me.GroupBox14.Controls.Add(Me.TXT_DP_su)
        Me.GroupBox14.Controls.Add(Me.LBL_FU20)
        Me.GroupBox14.Controls.Add(Me.Label66)
        Me.GroupBox14.Controls.Add(Me.Label67)
        Me.GroupBox14.Controls.Add(Me.Label44)
        Me.GroupBox14.Controls.Add(Me.TXT_DP_C)
        Me.GroupBox14.Controls.Add(Me.Label45)
        Me.GroupBox14.Controls.Add(Me.TXT_DP_PSI)
        Me.GroupBox14.Controls.Add(Me.Label46)
        Me.GroupBox14.Controls.Add(Me.TXT_DP_PHI)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox14.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(347, 146)
        Me.GroupBox14.TabIndex = 33
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Failure properties"
        '
        'LBL_FU36
        '
        Me.LBL_FU36.Location = New System.Drawing.Point(285, 116)
        Me.LBL_FU36.Name = "LBL_FU36"
        Me.LBL_FU36.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU36.TabIndex = 44
        Me.LBL_FU36.Text = "Kpa"
        Me.LBL_FU36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UN5
        '
        Me.UN5.Location = New System.Drawing.Point(30, 116)
        Me.UN5.Name = "UN5"
        Me.UN5.Size = New System.Drawing.Size(155, 26)
        Me.UN5.TabIndex = 43
        Me.UN5.Text = "Undrained Shear Strength (Su):"
        Me.UN5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DP_su
        '
        Me.TXT_DP_su.Location = New System.Drawing.Point(207, 120)
        Me.TXT_DP_su.Name = "TXT_DP_su"
        Me.TXT_DP_su.Size = New System.Drawing.Size(75, 20)
        Me.TXT_DP_su.TabIndex = 42
        '
        'LBL_FU20
        '
        Me.LBL_FU20.Location = New System.Drawing.Point(288, 52)
        Me.LBL_FU20.Name = "LBL_FU20"
        Me.LBL_FU20.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU20.TabIndex = 41
        Me.LBL_FU20.Text = "Kpa"
        Me.LBL_FU20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(291, 83)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(13, 26)
        Me.Label66.TabIndex = 40
        Me.Label66.Text = "°"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(291, 18)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(13, 26)
        Me.Label67.TabIndex = 39
        Me.Label67.Text = "°"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(104, 52)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(80, 26)
        Me.Label44.TabIndex = 26
        Me.Label44.Text = "Cohesion (c):"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DP_C
        '
        Me.TXT_DP_C.Location = New System.Drawing.Point(207, 56)
        Me.TXT_DP_C.Name = "TXT_DP_C"
        Me.TXT_DP_C.Size = New System.Drawing.Size(75, 20)
        Me.TXT_DP_C.TabIndex = 25
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(74, 83)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(110, 26)
        Me.Label45.TabIndex = 24
        Me.Label45.Text = "Dilatancy Angle (ψ):"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DP_PSI
        '
        Me.TXT_DP_PSI.Location = New System.Drawing.Point(207, 87)
        Me.TXT_DP_PSI.Name = "TXT_DP_PSI"
        Me.TXT_DP_PSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_DP_PSI.TabIndex = 23
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(72, 22)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(112, 26)
        Me.Label46.TabIndex = 22
        Me.Label46.Text = "Friction Angle (φ):"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DP_PHI
        '
        Me.TXT_DP_PHI.Location = New System.Drawing.Point(207, 23)
        Me.TXT_DP_PHI.Name = "TXT_DP_PHI"
        Me.TXT_DP_PHI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_DP_PHI.TabIndex = 21
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GroupBox15)
        Me.TabPage4.Controls.Add(Me.GroupBox16)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(353, 501)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Hoek Brown"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.LBL_FU19)
        Me.GroupBox15.Controls.Add(Me.Label47)
        Me.GroupBox15.Controls.Add(Me.Label48)
        Me.GroupBox15.Controls.Add(Me.TXT_HB_v)
        Me.GroupBox15.Controls.Add(Me.Label49)
        Me.GroupBox15.Controls.Add(Me.TXT_HB_E)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox15.Location = New System.Drawing.Point(0, 190)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(353, 101)
        Me.GroupBox15.TabIndex = 34
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Stiffness properties"
        '
        'LBL_FU19
        '
        Me.LBL_FU19.Location = New System.Drawing.Point(288, 23)
        Me.LBL_FU19.Name = "LBL_FU19"
        Me.LBL_FU19.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU19.TabIndex = 42
        Me.LBL_FU19.Text = "Kpa"
        Me.LBL_FU19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(37, 22)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(147, 25)
        Me.Label47.TabIndex = 32
        Me.Label47.Text = "Young Modulus (Ε):"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(58, 57)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(126, 26)
        Me.Label48.TabIndex = 34
        Me.Label48.Text = "poisson ratio (v):"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_v
        '
        Me.TXT_HB_v.Location = New System.Drawing.Point(207, 61)
        Me.TXT_HB_v.Name = "TXT_HB_v"
        Me.TXT_HB_v.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_v.TabIndex = 33
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(44, 21)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(126, 26)
        Me.Label49.TabIndex = 30
        Me.Label49.Text = "poisson ratio v"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_E
        '
        Me.TXT_HB_E.Location = New System.Drawing.Point(207, 27)
        Me.TXT_HB_E.Name = "TXT_HB_E"
        Me.TXT_HB_E.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_E.TabIndex = 31
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.LBL_FU18)
        Me.GroupBox16.Controls.Add(Me.Label54)
        Me.GroupBox16.Controls.Add(Me.Label65)
        Me.GroupBox16.Controls.Add(Me.TXT_HB_mi)
        Me.GroupBox16.Controls.Add(Me.Label53)
        Me.GroupBox16.Controls.Add(Me.TXT_HB_psi)
        Me.GroupBox16.Controls.Add(Me.Label50)
        Me.GroupBox16.Controls.Add(Me.TXT_HB_D)
        Me.GroupBox16.Controls.Add(Me.Label51)
        Me.GroupBox16.Controls.Add(Me.TXT_HB_sci)
        Me.GroupBox16.Controls.Add(Me.Label52)
        Me.GroupBox16.Controls.Add(Me.TXT_HB_GSI)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox16.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(353, 190)
        Me.GroupBox16.TabIndex = 33
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Failure properties"
        '
        'LBL_FU18
        '
        Me.LBL_FU18.Location = New System.Drawing.Point(288, 84)
        Me.LBL_FU18.Name = "LBL_FU18"
        Me.LBL_FU18.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU18.TabIndex = 41
        Me.LBL_FU18.Text = "Kpa"
        Me.LBL_FU18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(74, 118)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(110, 26)
        Me.Label54.TabIndex = 30
        Me.Label54.Text = "material constant (mi):"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(288, 154)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(13, 26)
        Me.Label65.TabIndex = 40
        Me.Label65.Text = "°"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_mi
        '
        Me.TXT_HB_mi.Location = New System.Drawing.Point(207, 122)
        Me.TXT_HB_mi.Name = "TXT_HB_mi"
        Me.TXT_HB_mi.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_mi.TabIndex = 29
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(74, 150)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(110, 26)
        Me.Label53.TabIndex = 28
        Me.Label53.Text = "Dilatancy Angle (ψ):"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_psi
        '
        Me.TXT_HB_psi.Location = New System.Drawing.Point(207, 154)
        Me.TXT_HB_psi.Name = "TXT_HB_psi"
        Me.TXT_HB_psi.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_psi.TabIndex = 27
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(68, 53)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(116, 26)
        Me.Label50.TabIndex = 26
        Me.Label50.Text = "Disturbance factor (D):"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_D
        '
        Me.TXT_HB_D.Location = New System.Drawing.Point(207, 57)
        Me.TXT_HB_D.Name = "TXT_HB_D"
        Me.TXT_HB_D.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_D.TabIndex = 25
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(74, 84)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(110, 26)
        Me.Label51.TabIndex = 24
        Me.Label51.Text = "compressive strength of intact rock (σci):"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_sci
        '
        Me.TXT_HB_sci.Location = New System.Drawing.Point(207, 88)
        Me.TXT_HB_sci.Name = "TXT_HB_sci"
        Me.TXT_HB_sci.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_sci.TabIndex = 23
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(74, 19)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(112, 26)
        Me.Label52.TabIndex = 22
        Me.Label52.Text = "GSI:"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_GSI
        '
        Me.TXT_HB_GSI.Location = New System.Drawing.Point(207, 23)
        Me.TXT_HB_GSI.Name = "TXT_HB_GSI"
        Me.TXT_HB_GSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_GSI.TabIndex = 21
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox12)
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(353, 501)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Small Strain Soil Hardening"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.LBL_FU17)
        Me.GroupBox12.Controls.Add(Me.Label35)
        Me.GroupBox12.Controls.Add(Me.TXT_HSSMALL_g7)
        Me.GroupBox12.Controls.Add(Me.Label41)
        Me.GroupBox12.Controls.Add(Me.TXT_HSSMALL_E0)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox12.Location = New System.Drawing.Point(0, 415)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(353, 76)
        Me.GroupBox12.TabIndex = 37
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Very small strain"
        '
        'LBL_FU17
        '
        Me.LBL_FU17.Location = New System.Drawing.Point(287, 19)
        Me.LBL_FU17.Name = "LBL_FU17"
        Me.LBL_FU17.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU17.TabIndex = 49
        Me.LBL_FU17.Text = "Kpa"
        Me.LBL_FU17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(77, 46)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(112, 26)
        Me.Label35.TabIndex = 24
        Me.Label35.Text = "shear strain (γ0.7):"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_g7
        '
        Me.TXT_HSSMALL_g7.Location = New System.Drawing.Point(206, 50)
        Me.TXT_HSSMALL_g7.Name = "TXT_HSSMALL_g7"
        Me.TXT_HSSMALL_g7.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_g7.TabIndex = 23
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(46, 19)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(145, 26)
        Me.Label41.TabIndex = 22
        Me.Label41.Text = "initial shear modulus (Go,ref):"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_E0
        '
        Me.TXT_HSSMALL_E0.Location = New System.Drawing.Point(206, 19)
        Me.TXT_HSSMALL_E0.Name = "TXT_HSSMALL_E0"
        Me.TXT_HSSMALL_E0.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_E0.TabIndex = 21
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label68)
        Me.GroupBox7.Controls.Add(Me.TXT_HSSMALL_RF)
        Me.GroupBox7.Controls.Add(Me.LBL_FU16)
        Me.GroupBox7.Controls.Add(Me.LBL_FU15)
        Me.GroupBox7.Controls.Add(Me.LBL_FU14)
        Me.GroupBox7.Controls.Add(Me.LBL_FU13)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Controls.Add(Me.TXT_HSSMALL_VUR)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.TXT_HSSMALL_PREF)
        Me.GroupBox7.Controls.Add(Me.TXT_HSSMALL_M)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.TXT_HSSMALL_EUR)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.TXT_HSSMALL_EOED)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Controls.Add(Me.TXT_HSSMALL_E50)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(0, 150)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(353, 265)
        Me.GroupBox7.TabIndex = 36
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Stiffness"
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(86, 224)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(112, 26)
        Me.Label68.TabIndex = 50
        Me.Label68.Text = "failure ratio Rf:"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_RF
        '
        Me.TXT_HSSMALL_RF.Location = New System.Drawing.Point(207, 228)
        Me.TXT_HSSMALL_RF.Name = "TXT_HSSMALL_RF"
        Me.TXT_HSSMALL_RF.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_RF.TabIndex = 49
        '
        'LBL_FU16
        '
        Me.LBL_FU16.Location = New System.Drawing.Point(287, 193)
        Me.LBL_FU16.Name = "LBL_FU16"
        Me.LBL_FU16.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU16.TabIndex = 48
        Me.LBL_FU16.Text = "Kpa"
        Me.LBL_FU16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU15
        '
        Me.LBL_FU15.Location = New System.Drawing.Point(288, 122)
        Me.LBL_FU15.Name = "LBL_FU15"
        Me.LBL_FU15.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU15.TabIndex = 47
        Me.LBL_FU15.Text = "Kpa"
        Me.LBL_FU15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU14
        '
        Me.LBL_FU14.Location = New System.Drawing.Point(288, 57)
        Me.LBL_FU14.Name = "LBL_FU14"
        Me.LBL_FU14.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU14.TabIndex = 46
        Me.LBL_FU14.Text = "Kpa"
        Me.LBL_FU14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU13
        '
        Me.LBL_FU13.Location = New System.Drawing.Point(288, 21)
        Me.LBL_FU13.Name = "LBL_FU13"
        Me.LBL_FU13.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU13.TabIndex = 39
        Me.LBL_FU13.Text = "Kpa"
        Me.LBL_FU13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(71, 87)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(126, 26)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "poisson ratio (vur):"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_VUR
        '
        Me.TXT_HSSMALL_VUR.Location = New System.Drawing.Point(206, 91)
        Me.TXT_HSSMALL_VUR.Name = "TXT_HSSMALL_VUR"
        Me.TXT_HSSMALL_VUR.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_VUR.TabIndex = 41
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(3, 157)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(198, 26)
        Me.Label27.TabIndex = 38
        Me.Label27.Text = "power of stress dependent stiffness (m):"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(51, 193)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(146, 26)
        Me.Label28.TabIndex = 40
        Me.Label28.Text = "reference pressure (pref):"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_PREF
        '
        Me.TXT_HSSMALL_PREF.Location = New System.Drawing.Point(207, 197)
        Me.TXT_HSSMALL_PREF.Name = "TXT_HSSMALL_PREF"
        Me.TXT_HSSMALL_PREF.Size = New System.Drawing.Size(74, 20)
        Me.TXT_HSSMALL_PREF.TabIndex = 39
        '
        'TXT_HSSMALL_M
        '
        Me.TXT_HSSMALL_M.Location = New System.Drawing.Point(207, 161)
        Me.TXT_HSSMALL_M.Name = "TXT_HSSMALL_M"
        Me.TXT_HSSMALL_M.Size = New System.Drawing.Size(74, 20)
        Me.TXT_HSSMALL_M.TabIndex = 37
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(6, 126)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(194, 26)
        Me.Label29.TabIndex = 31
        Me.Label29.Text = "unloading/reloading stiffness(Eur,ref) :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_EUR
        '
        Me.TXT_HSSMALL_EUR.Location = New System.Drawing.Point(206, 126)
        Me.TXT_HSSMALL_EUR.Name = "TXT_HSSMALL_EUR"
        Me.TXT_HSSMALL_EUR.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_EUR.TabIndex = 30
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(6, 58)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(194, 25)
        Me.Label30.TabIndex = 29
        Me.Label30.Text = " oedometer loading  stiffness (Eoed,ref):"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_EOED
        '
        Me.TXT_HSSMALL_EOED.Location = New System.Drawing.Point(206, 59)
        Me.TXT_HSSMALL_EOED.Name = "TXT_HSSMALL_EOED"
        Me.TXT_HSSMALL_EOED.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_EOED.TabIndex = 28
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(63, 21)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(137, 26)
        Me.Label31.TabIndex = 27
        Me.Label31.Text = "secant stiffness (E50,ref):"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_E50
        '
        Me.TXT_HSSMALL_E50.Location = New System.Drawing.Point(206, 27)
        Me.TXT_HSSMALL_E50.Name = "TXT_HSSMALL_E50"
        Me.TXT_HSSMALL_E50.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_E50.TabIndex = 23
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.LBL_FU35)
        Me.GroupBox8.Controls.Add(Me.UN4)
        Me.GroupBox8.Controls.Add(Me.TXT_HSSMALL_SU)
        Me.GroupBox8.Controls.Add(Me.LBL_FU12)
        Me.GroupBox8.Controls.Add(Me.Label63)
        Me.GroupBox8.Controls.Add(Me.Label64)
        Me.GroupBox8.Controls.Add(Me.Label32)
        Me.GroupBox8.Controls.Add(Me.TXT_HSSMALL_C)
        Me.GroupBox8.Controls.Add(Me.Label33)
        Me.GroupBox8.Controls.Add(Me.TXT_HSSMALL_PSI)
        Me.GroupBox8.Controls.Add(Me.Label34)
        Me.GroupBox8.Controls.Add(Me.TXT_HSSMALL_PHI)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(353, 150)
        Me.GroupBox8.TabIndex = 35
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Strength"
        '
        'LBL_FU35
        '
        Me.LBL_FU35.Location = New System.Drawing.Point(285, 106)
        Me.LBL_FU35.Name = "LBL_FU35"
        Me.LBL_FU35.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU35.TabIndex = 41
        Me.LBL_FU35.Text = "Kpa"
        Me.LBL_FU35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UN4
        '
        Me.UN4.Location = New System.Drawing.Point(30, 106)
        Me.UN4.Name = "UN4"
        Me.UN4.Size = New System.Drawing.Size(155, 26)
        Me.UN4.TabIndex = 40
        Me.UN4.Text = "Undrained Shear Strength (Su):"
        Me.UN4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_SU
        '
        Me.TXT_HSSMALL_SU.Location = New System.Drawing.Point(207, 110)
        Me.TXT_HSSMALL_SU.Name = "TXT_HSSMALL_SU"
        Me.TXT_HSSMALL_SU.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_SU.TabIndex = 39
        '
        'LBL_FU12
        '
        Me.LBL_FU12.Location = New System.Drawing.Point(288, 46)
        Me.LBL_FU12.Name = "LBL_FU12"
        Me.LBL_FU12.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU12.TabIndex = 38
        Me.LBL_FU12.Text = "Kpa"
        Me.LBL_FU12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(291, 77)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(13, 26)
        Me.Label63.TabIndex = 37
        Me.Label63.Text = "°"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(291, 12)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(13, 26)
        Me.Label64.TabIndex = 36
        Me.Label64.Text = "°"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(97, 46)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(80, 26)
        Me.Label32.TabIndex = 26
        Me.Label32.Text = "Cohesion (c):"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_C
        '
        Me.TXT_HSSMALL_C.Location = New System.Drawing.Point(207, 50)
        Me.TXT_HSSMALL_C.Name = "TXT_HSSMALL_C"
        Me.TXT_HSSMALL_C.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_C.TabIndex = 25
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(67, 77)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(110, 26)
        Me.Label33.TabIndex = 24
        Me.Label33.Text = "Dilatancy Angle (ψ):"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_PSI
        '
        Me.TXT_HSSMALL_PSI.Location = New System.Drawing.Point(207, 81)
        Me.TXT_HSSMALL_PSI.Name = "TXT_HSSMALL_PSI"
        Me.TXT_HSSMALL_PSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_PSI.TabIndex = 23
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(67, 15)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(112, 26)
        Me.Label34.TabIndex = 22
        Me.Label34.Text = "Friction Angle (φ):"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HSSMALL_PHI
        '
        Me.TXT_HSSMALL_PHI.Location = New System.Drawing.Point(207, 19)
        Me.TXT_HSSMALL_PHI.Name = "TXT_HSSMALL_PHI"
        Me.TXT_HSSMALL_PHI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HSSMALL_PHI.TabIndex = 21
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(353, 501)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Soil Hardening"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label58)
        Me.GroupBox5.Controls.Add(Me.TXT_SH_RF)
        Me.GroupBox5.Controls.Add(Me.LBL_FU11)
        Me.GroupBox5.Controls.Add(Me.LBL_FU10)
        Me.GroupBox5.Controls.Add(Me.LBL_FU9)
        Me.GroupBox5.Controls.Add(Me.LBL_FU8)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.TXT_SH_Vur)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.TXT_SH_pref)
        Me.GroupBox5.Controls.Add(Me.TXT_SH_m)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.TXT_SH_Eur)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.TXT_SH_Eoed)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.TXT_SH_E50)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(0, 155)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(353, 269)
        Me.GroupBox5.TabIndex = 34
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Stiffness Properties"
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(85, 225)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(112, 26)
        Me.Label58.TabIndex = 47
        Me.Label58.Text = "failure ratio Rf:"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_RF
        '
        Me.TXT_SH_RF.Location = New System.Drawing.Point(206, 229)
        Me.TXT_SH_RF.Name = "TXT_SH_RF"
        Me.TXT_SH_RF.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_RF.TabIndex = 46
        '
        'LBL_FU11
        '
        Me.LBL_FU11.Location = New System.Drawing.Point(287, 193)
        Me.LBL_FU11.Name = "LBL_FU11"
        Me.LBL_FU11.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU11.TabIndex = 45
        Me.LBL_FU11.Text = "Kpa"
        Me.LBL_FU11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU10
        '
        Me.LBL_FU10.Location = New System.Drawing.Point(288, 122)
        Me.LBL_FU10.Name = "LBL_FU10"
        Me.LBL_FU10.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU10.TabIndex = 44
        Me.LBL_FU10.Text = "Kpa"
        Me.LBL_FU10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU9
        '
        Me.LBL_FU9.Location = New System.Drawing.Point(288, 57)
        Me.LBL_FU9.Name = "LBL_FU9"
        Me.LBL_FU9.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU9.TabIndex = 43
        Me.LBL_FU9.Text = "Kpa"
        Me.LBL_FU9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU8
        '
        Me.LBL_FU8.Location = New System.Drawing.Point(288, 24)
        Me.LBL_FU8.Name = "LBL_FU8"
        Me.LBL_FU8.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU8.TabIndex = 36
        Me.LBL_FU8.Text = "Kpa"
        Me.LBL_FU8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(71, 87)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(126, 26)
        Me.Label40.TabIndex = 42
        Me.Label40.Text = "poisson ratio (vur):"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_Vur
        '
        Me.TXT_SH_Vur.Location = New System.Drawing.Point(206, 91)
        Me.TXT_SH_Vur.Name = "TXT_SH_Vur"
        Me.TXT_SH_Vur.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_Vur.TabIndex = 41
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 157)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(198, 26)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "power of stress dependent stiffness (m):"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(51, 193)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(146, 26)
        Me.Label22.TabIndex = 40
        Me.Label22.Text = "reference pressure (pref):"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_pref
        '
        Me.TXT_SH_pref.Location = New System.Drawing.Point(207, 197)
        Me.TXT_SH_pref.Name = "TXT_SH_pref"
        Me.TXT_SH_pref.Size = New System.Drawing.Size(74, 20)
        Me.TXT_SH_pref.TabIndex = 39
        '
        'TXT_SH_m
        '
        Me.TXT_SH_m.Location = New System.Drawing.Point(207, 161)
        Me.TXT_SH_m.Name = "TXT_SH_m"
        Me.TXT_SH_m.Size = New System.Drawing.Size(74, 20)
        Me.TXT_SH_m.TabIndex = 37
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 126)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(194, 26)
        Me.Label19.TabIndex = 31
        Me.Label19.Text = "unloading/reloading stiffness(Eur,ref) :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_Eur
        '
        Me.TXT_SH_Eur.Location = New System.Drawing.Point(206, 126)
        Me.TXT_SH_Eur.Name = "TXT_SH_Eur"
        Me.TXT_SH_Eur.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_Eur.TabIndex = 30
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 58)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(194, 25)
        Me.Label18.TabIndex = 29
        Me.Label18.Text = " oedometer loading  stiffness (Eoed,ref):"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_Eoed
        '
        Me.TXT_SH_Eoed.Location = New System.Drawing.Point(206, 59)
        Me.TXT_SH_Eoed.Name = "TXT_SH_Eoed"
        Me.TXT_SH_Eoed.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_Eoed.TabIndex = 28
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(63, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(137, 26)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "secant stiffness (E50,ref):"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_E50
        '
        Me.TXT_SH_E50.Location = New System.Drawing.Point(206, 27)
        Me.TXT_SH_E50.Name = "TXT_SH_E50"
        Me.TXT_SH_E50.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_E50.TabIndex = 23
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.LBL_FU34)
        Me.GroupBox6.Controls.Add(Me.UN3)
        Me.GroupBox6.Controls.Add(Me.TXT_SH_SU)
        Me.GroupBox6.Controls.Add(Me.LBL_FU7)
        Me.GroupBox6.Controls.Add(Me.Label61)
        Me.GroupBox6.Controls.Add(Me.Label62)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.TXT_SH_C)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.TXT_SH_PSI)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Controls.Add(Me.TXT_SH_PHI)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(353, 155)
        Me.GroupBox6.TabIndex = 33
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Failure Properties"
        '
        'LBL_FU34
        '
        Me.LBL_FU34.Location = New System.Drawing.Point(284, 111)
        Me.LBL_FU34.Name = "LBL_FU34"
        Me.LBL_FU34.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU34.TabIndex = 38
        Me.LBL_FU34.Text = "Kpa"
        Me.LBL_FU34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UN3
        '
        Me.UN3.Location = New System.Drawing.Point(29, 111)
        Me.UN3.Name = "UN3"
        Me.UN3.Size = New System.Drawing.Size(155, 26)
        Me.UN3.TabIndex = 37
        Me.UN3.Text = "Undrained Shear Strength (Su):"
        Me.UN3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_SU
        '
        Me.TXT_SH_SU.Location = New System.Drawing.Point(206, 115)
        Me.TXT_SH_SU.Name = "TXT_SH_SU"
        Me.TXT_SH_SU.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_SU.TabIndex = 36
        '
        'LBL_FU7
        '
        Me.LBL_FU7.Location = New System.Drawing.Point(288, 54)
        Me.LBL_FU7.Name = "LBL_FU7"
        Me.LBL_FU7.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU7.TabIndex = 35
        Me.LBL_FU7.Text = "Kpa"
        Me.LBL_FU7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(291, 85)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(13, 26)
        Me.Label61.TabIndex = 34
        Me.Label61.Text = "°"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(291, 20)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(13, 26)
        Me.Label62.TabIndex = 33
        Me.Label62.Text = "°"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(97, 50)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 26)
        Me.Label24.TabIndex = 26
        Me.Label24.Text = "Cohesion (c):"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_C
        '
        Me.TXT_SH_C.Location = New System.Drawing.Point(207, 54)
        Me.TXT_SH_C.Name = "TXT_SH_C"
        Me.TXT_SH_C.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_C.TabIndex = 25
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(67, 81)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(110, 26)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Dilatancy Angle (ψ):"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_PSI
        '
        Me.TXT_SH_PSI.Location = New System.Drawing.Point(207, 85)
        Me.TXT_SH_PSI.Name = "TXT_SH_PSI"
        Me.TXT_SH_PSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_PSI.TabIndex = 23
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(67, 19)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(112, 26)
        Me.Label26.TabIndex = 22
        Me.Label26.Text = "Friction Angle (φ):"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_PHI
        '
        Me.TXT_SH_PHI.Location = New System.Drawing.Point(207, 23)
        Me.TXT_SH_PHI.Name = "TXT_SH_PHI"
        Me.TXT_SH_PHI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_PHI.TabIndex = 21
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(353, 501)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Modified MohrCoulomb"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LBL_FU5)
        Me.GroupBox2.Controls.Add(Me.LBL_FU4)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.TXT_MMC_PREF)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.TXT_MMC_M)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.TXT_MMC_V)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TXT_MMC_E)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 155)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(347, 212)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Stiffness properties"
        '
        'LBL_FU5
        '
        Me.LBL_FU5.Location = New System.Drawing.Point(285, 139)
        Me.LBL_FU5.Name = "LBL_FU5"
        Me.LBL_FU5.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU5.TabIndex = 36
        Me.LBL_FU5.Text = "Kpa"
        Me.LBL_FU5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU4
        '
        Me.LBL_FU4.Location = New System.Drawing.Point(285, 31)
        Me.LBL_FU4.Name = "LBL_FU4"
        Me.LBL_FU4.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU4.TabIndex = 33
        Me.LBL_FU4.Text = "Kpa"
        Me.LBL_FU4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(54, 105)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(137, 26)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "power of stress dependent stiffness (m):"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(42, 139)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(146, 26)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "reference pressure (pref):"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MMC_PREF
        '
        Me.TXT_MMC_PREF.Location = New System.Drawing.Point(207, 143)
        Me.TXT_MMC_PREF.Name = "TXT_MMC_PREF"
        Me.TXT_MMC_PREF.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MMC_PREF.TabIndex = 34
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(51, 105)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(126, 26)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "poisson ratio v"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MMC_M
        '
        Me.TXT_MMC_M.Location = New System.Drawing.Point(207, 109)
        Me.TXT_MMC_M.Name = "TXT_MMC_M"
        Me.TXT_MMC_M.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MMC_M.TabIndex = 32
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(44, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(147, 25)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Young Modulus (Ε):"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(65, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(126, 26)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "poisson ratio (v):"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MMC_V
        '
        Me.TXT_MMC_V.Location = New System.Drawing.Point(207, 68)
        Me.TXT_MMC_V.Name = "TXT_MMC_V"
        Me.TXT_MMC_V.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MMC_V.TabIndex = 28
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(51, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 26)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "poisson ratio v"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MMC_E
        '
        Me.TXT_MMC_E.Location = New System.Drawing.Point(207, 34)
        Me.TXT_MMC_E.Name = "TXT_MMC_E"
        Me.TXT_MMC_E.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MMC_E.TabIndex = 26
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LBL_FU33)
        Me.GroupBox1.Controls.Add(Me.UN2)
        Me.GroupBox1.Controls.Add(Me.TXT_MMC_SU)
        Me.GroupBox1.Controls.Add(Me.LBL_FU3)
        Me.GroupBox1.Controls.Add(Me.Label59)
        Me.GroupBox1.Controls.Add(Me.Label60)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TXT_MMC_C)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TXT_MMC_PSI)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.TXT_MMC_PHI)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(347, 152)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Failure properties"
        '
        'LBL_FU33
        '
        Me.LBL_FU33.Location = New System.Drawing.Point(285, 110)
        Me.LBL_FU33.Name = "LBL_FU33"
        Me.LBL_FU33.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU33.TabIndex = 35
        Me.LBL_FU33.Text = "Kpa"
        Me.LBL_FU33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UN2
        '
        Me.UN2.Location = New System.Drawing.Point(30, 110)
        Me.UN2.Name = "UN2"
        Me.UN2.Size = New System.Drawing.Size(155, 26)
        Me.UN2.TabIndex = 34
        Me.UN2.Text = "Undrained Shear Strength (Su):"
        Me.UN2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MMC_SU
        '
        Me.TXT_MMC_SU.Location = New System.Drawing.Point(207, 114)
        Me.TXT_MMC_SU.Name = "TXT_MMC_SU"
        Me.TXT_MMC_SU.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MMC_SU.TabIndex = 33
        '
        'LBL_FU3
        '
        Me.LBL_FU3.Location = New System.Drawing.Point(288, 53)
        Me.LBL_FU3.Name = "LBL_FU3"
        Me.LBL_FU3.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU3.TabIndex = 32
        Me.LBL_FU3.Text = "Kpa"
        Me.LBL_FU3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(291, 84)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(13, 26)
        Me.Label59.TabIndex = 31
        Me.Label59.Text = "°"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(291, 19)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(13, 26)
        Me.Label60.TabIndex = 30
        Me.Label60.Text = "°"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(105, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 26)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Cohesion (c):"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MMC_C
        '
        Me.TXT_MMC_C.Location = New System.Drawing.Point(207, 57)
        Me.TXT_MMC_C.Name = "TXT_MMC_C"
        Me.TXT_MMC_C.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MMC_C.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(75, 81)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 26)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Dilatancy Angle (ψ):"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MMC_PSI
        '
        Me.TXT_MMC_PSI.Location = New System.Drawing.Point(207, 88)
        Me.TXT_MMC_PSI.Name = "TXT_MMC_PSI"
        Me.TXT_MMC_PSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MMC_PSI.TabIndex = 17
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(75, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 26)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "Friction Angle (φ):"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MMC_PHI
        '
        Me.TXT_MMC_PHI.Location = New System.Drawing.Point(207, 23)
        Me.TXT_MMC_PHI.Name = "TXT_MMC_PHI"
        Me.TXT_MMC_PHI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MMC_PHI.TabIndex = 15
        '
        'Tab_MohrCoulomb
        '
        Me.Tab_MohrCoulomb.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Tab_MohrCoulomb.Controls.Add(Me.GroupBox3)
        Me.Tab_MohrCoulomb.Controls.Add(Me.GroupBox4)
        Me.Tab_MohrCoulomb.Location = New System.Drawing.Point(4, 22)
        Me.Tab_MohrCoulomb.Name = "Tab_MohrCoulomb"
        Me.Tab_MohrCoulomb.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_MohrCoulomb.Size = New System.Drawing.Size(353, 501)
        Me.Tab_MohrCoulomb.TabIndex = 0
        Me.Tab_MohrCoulomb.Text = "Mohr Coulomb"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LBL_FU2)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.TXT_MC_V)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.TXT_MC_E)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 155)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(347, 101)
        Me.GroupBox3.TabIndex = 32
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Stiffness properties"
        '
        'LBL_FU2
        '
        Me.LBL_FU2.Location = New System.Drawing.Point(285, 30)
        Me.LBL_FU2.Name = "LBL_FU2"
        Me.LBL_FU2.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU2.TabIndex = 30
        Me.LBL_FU2.Text = "Kpa"
        Me.LBL_FU2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(37, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 25)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Young Modulus (Ε):"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(58, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 26)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "poisson ratio (v):"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MC_V
        '
        Me.TXT_MC_V.Location = New System.Drawing.Point(207, 64)
        Me.TXT_MC_V.Name = "TXT_MC_V"
        Me.TXT_MC_V.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MC_V.TabIndex = 33
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(44, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 26)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "poisson ratio v"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MC_E
        '
        Me.TXT_MC_E.Location = New System.Drawing.Point(207, 30)
        Me.TXT_MC_E.Name = "TXT_MC_E"
        Me.TXT_MC_E.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MC_E.TabIndex = 31
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LBL_FU32)
        Me.GroupBox4.Controls.Add(Me.UN1)
        Me.GroupBox4.Controls.Add(Me.TXT_MC_SU)
        Me.GroupBox4.Controls.Add(Me.LBL_FU1)
        Me.GroupBox4.Controls.Add(Me.Label57)
        Me.GroupBox4.Controls.Add(Me.Label56)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.TXT_MC_C)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.TXT_MC_PSI)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.TXT_MC_PHI)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(347, 152)
        Me.GroupBox4.TabIndex = 31
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Failure properties"
        '
        'LBL_FU32
        '
        Me.LBL_FU32.Location = New System.Drawing.Point(284, 123)
        Me.LBL_FU32.Name = "LBL_FU32"
        Me.LBL_FU32.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU32.TabIndex = 32
        Me.LBL_FU32.Text = "Kpa"
        Me.LBL_FU32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UN1
        '
        Me.UN1.Location = New System.Drawing.Point(29, 123)
        Me.UN1.Name = "UN1"
        Me.UN1.Size = New System.Drawing.Size(155, 26)
        Me.UN1.TabIndex = 31
        Me.UN1.Text = "Undrained Shear Strength (Su):"
        Me.UN1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MC_SU
        '
        Me.TXT_MC_SU.Location = New System.Drawing.Point(206, 127)
        Me.TXT_MC_SU.Name = "TXT_MC_SU"
        Me.TXT_MC_SU.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MC_SU.TabIndex = 30
        '
        'LBL_FU1
        '
        Me.LBL_FU1.Location = New System.Drawing.Point(285, 56)
        Me.LBL_FU1.Name = "LBL_FU1"
        Me.LBL_FU1.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU1.TabIndex = 29
        Me.LBL_FU1.Text = "Kpa"
        Me.LBL_FU1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(288, 90)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(13, 26)
        Me.Label57.TabIndex = 28
        Me.Label57.Text = "°"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(288, 22)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(13, 26)
        Me.Label56.TabIndex = 27
        Me.Label56.Text = "°"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(105, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 26)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Cohesion (c):"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MC_C
        '
        Me.TXT_MC_C.Location = New System.Drawing.Point(207, 60)
        Me.TXT_MC_C.Name = "TXT_MC_C"
        Me.TXT_MC_C.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MC_C.TabIndex = 25
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(75, 90)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 26)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Dilatancy Angle (ψ):"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MC_PSI
        '
        Me.TXT_MC_PSI.Location = New System.Drawing.Point(207, 94)
        Me.TXT_MC_PSI.Name = "TXT_MC_PSI"
        Me.TXT_MC_PSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MC_PSI.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(72, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 26)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Friction Angle (φ):"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MC_PHI
        '
        Me.TXT_MC_PHI.Location = New System.Drawing.Point(207, 23)
        Me.TXT_MC_PHI.Name = "TXT_MC_PHI"
        Me.TXT_MC_PHI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MC_PHI.TabIndex = 21
        '
        'TAB_modelSelection
        '
        Me.TAB_modelSelection.Controls.Add(Me.Tab_MohrCoulomb)
        Me.TAB_modelSelection.Controls.Add(Me.TabPage2)
        Me.TAB_modelSelection.Controls.Add(Me.TabPage1)
        Me.TAB_modelSelection.Controls.Add(Me.TabPage3)
        Me.TAB_modelSelection.Controls.Add(Me.TabPage4)
        Me.TAB_modelSelection.Controls.Add(Me.TabPage5)
        Me.TAB_modelSelection.Controls.Add(Me.TabPage6)
        Me.TAB_modelSelection.Controls.Add(Me.TabPage7)
        Me.TAB_modelSelection.Controls.Add(Me.tabTailingModels)
        Me.TAB_modelSelection.Dock = System.Windows.Forms.DockStyle.Left
        Me.TAB_modelSelection.Location = New System.Drawing.Point(0, 146)
        Me.TAB_modelSelection.Name = "TAB_modelSelection"
        Me.TAB_modelSelection.SelectedIndex = 0
        Me.TAB_modelSelection.Size = New System.Drawing.Size(361, 527)
        Me.TAB_modelSelection.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.GroupBox11)
        Me.TabPage6.Controls.Add(Me.GroupBox18)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(353, 501)
        Me.TabPage6.TabIndex = 6
        Me.TabPage6.Text = "soil Hardening Matsuoka-Nakai "
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label86)
        Me.GroupBox11.Controls.Add(Me.TXT_MATSUOKA_SH_Rf)
        Me.GroupBox11.Controls.Add(Me.LBL_FU26)
        Me.GroupBox11.Controls.Add(Me.LBL_FU25)
        Me.GroupBox11.Controls.Add(Me.LBL_FU24)
        Me.GroupBox11.Controls.Add(Me.LBL_FU23)
        Me.GroupBox11.Controls.Add(Me.Label91)
        Me.GroupBox11.Controls.Add(Me.TXT_MATSUOKA_SH_vur)
        Me.GroupBox11.Controls.Add(Me.Label92)
        Me.GroupBox11.Controls.Add(Me.Label93)
        Me.GroupBox11.Controls.Add(Me.TXT_MATSUOKA_SH_pref)
        Me.GroupBox11.Controls.Add(Me.TXT_MATSUOKA_SH_m)
        Me.GroupBox11.Controls.Add(Me.Label94)
        Me.GroupBox11.Controls.Add(Me.TXT_MATSUOKA_SH_Eur)
        Me.GroupBox11.Controls.Add(Me.Label95)
        Me.GroupBox11.Controls.Add(Me.TXT_MATSUOKA_SH_Eoed)
        Me.GroupBox11.Controls.Add(Me.Label96)
        Me.GroupBox11.Controls.Add(Me.TXT_MATSUOKA_SH_E50)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox11.Location = New System.Drawing.Point(3, 153)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(347, 269)
        Me.GroupBox11.TabIndex = 36
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Stiffness Properties"
        '
        'Label86
        '
        Me.Label86.Location = New System.Drawing.Point(85, 225)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(112, 26)
        Me.Label86.TabIndex = 47
        Me.Label86.Text = "failure ratio Rf:"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_Rf
        '
        Me.TXT_MATSUOKA_SH_Rf.Location = New System.Drawing.Point(206, 229)
        Me.TXT_MATSUOKA_SH_Rf.Name = "TXT_MATSUOKA_SH_Rf"
        Me.TXT_MATSUOKA_SH_Rf.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_Rf.TabIndex = 46
        '
        'LBL_FU26
        '
        Me.LBL_FU26.Location = New System.Drawing.Point(287, 193)
        Me.LBL_FU26.Name = "LBL_FU26"
        Me.LBL_FU26.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU26.TabIndex = 45
        Me.LBL_FU26.Text = "Kpa"
        Me.LBL_FU26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU25
        '
        Me.LBL_FU25.Location = New System.Drawing.Point(288, 122)
        Me.LBL_FU25.Name = "LBL_FU25"
        Me.LBL_FU25.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU25.TabIndex = 44
        Me.LBL_FU25.Text = "Kpa"
        Me.LBL_FU25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU24
        '
        Me.LBL_FU24.Location = New System.Drawing.Point(288, 57)
        Me.LBL_FU24.Name = "LBL_FU24"
        Me.LBL_FU24.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU24.TabIndex = 43
        Me.LBL_FU24.Text = "Kpa"
        Me.LBL_FU24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU23
        '
        Me.LBL_FU23.Location = New System.Drawing.Point(288, 24)
        Me.LBL_FU23.Name = "LBL_FU23"
        Me.LBL_FU23.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU23.TabIndex = 36
        Me.LBL_FU23.Text = "Kpa"
        Me.LBL_FU23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label91
        '
        Me.Label91.Location = New System.Drawing.Point(71, 87)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(126, 26)
        Me.Label91.TabIndex = 42
        Me.Label91.Text = "poisson ratio (vur):"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_vur
        '
        Me.TXT_MATSUOKA_SH_vur.Location = New System.Drawing.Point(206, 91)
        Me.TXT_MATSUOKA_SH_vur.Name = "TXT_MATSUOKA_SH_vur"
        Me.TXT_MATSUOKA_SH_vur.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_vur.TabIndex = 41
        '
        'Label92
        '
        Me.Label92.Location = New System.Drawing.Point(3, 157)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(198, 26)
        Me.Label92.TabIndex = 38
        Me.Label92.Text = "power of stress dependent stiffness (m):"
        Me.Label92.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label93
        '
        Me.Label93.Location = New System.Drawing.Point(51, 193)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(146, 26)
        Me.Label93.TabIndex = 40
        Me.Label93.Text = "reference pressure (pref):"
        Me.Label93.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_pref
        '
        Me.TXT_MATSUOKA_SH_pref.Location = New System.Drawing.Point(207, 197)
        Me.TXT_MATSUOKA_SH_pref.Name = "TXT_MATSUOKA_SH_pref"
        Me.TXT_MATSUOKA_SH_pref.Size = New System.Drawing.Size(74, 20)
        Me.TXT_MATSUOKA_SH_pref.TabIndex = 39
        '
        'TXT_MATSUOKA_SH_m
        '
        Me.TXT_MATSUOKA_SH_m.Location = New System.Drawing.Point(207, 161)
        Me.TXT_MATSUOKA_SH_m.Name = "TXT_MATSUOKA_SH_m"
        Me.TXT_MATSUOKA_SH_m.Size = New System.Drawing.Size(74, 20)
        Me.TXT_MATSUOKA_SH_m.TabIndex = 37
        '
        'Label94
        '
        Me.Label94.Location = New System.Drawing.Point(6, 126)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(194, 26)
        Me.Label94.TabIndex = 31
        Me.Label94.Text = "unloading/reloading stiffness(Eur,ref) :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label94.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_Eur
        '
        Me.TXT_MATSUOKA_SH_Eur.Location = New System.Drawing.Point(206, 126)
        Me.TXT_MATSUOKA_SH_Eur.Name = "TXT_MATSUOKA_SH_Eur"
        Me.TXT_MATSUOKA_SH_Eur.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_Eur.TabIndex = 30
        '
        'Label95
        '
        Me.Label95.Location = New System.Drawing.Point(6, 58)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(194, 25)
        Me.Label95.TabIndex = 29
        Me.Label95.Text = " oedometer loading  stiffness (Eoed,ref):"
        Me.Label95.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_Eoed
        '
        Me.TXT_MATSUOKA_SH_Eoed.Location = New System.Drawing.Point(206, 59)
        Me.TXT_MATSUOKA_SH_Eoed.Name = "TXT_MATSUOKA_SH_Eoed"
        Me.TXT_MATSUOKA_SH_Eoed.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_Eoed.TabIndex = 28
        '
        'Label96
        '
        Me.Label96.Location = New System.Drawing.Point(63, 21)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(137, 26)
        Me.Label96.TabIndex = 27
        Me.Label96.Text = "secant stiffness (E50,ref):"
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_E50
        '
        Me.TXT_MATSUOKA_SH_E50.Location = New System.Drawing.Point(206, 27)
        Me.TXT_MATSUOKA_SH_E50.Name = "TXT_MATSUOKA_SH_E50"
        Me.TXT_MATSUOKA_SH_E50.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_E50.TabIndex = 23
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.LBL_FU37)
        Me.GroupBox18.Controls.Add(Me.UN6)
        Me.GroupBox18.Controls.Add(Me.TXT_MATSUOKA_SH_SU)
        Me.GroupBox18.Controls.Add(Me.LBL_FU22)
        Me.GroupBox18.Controls.Add(Me.Label98)
        Me.GroupBox18.Controls.Add(Me.Label99)
        Me.GroupBox18.Controls.Add(Me.Label100)
        Me.GroupBox18.Controls.Add(Me.TXT_MATSUOKA_SH_C)
        Me.GroupBox18.Controls.Add(Me.Label101)
        Me.GroupBox18.Controls.Add(Me.TXT_MATSUOKA_SH_PSI)
        Me.GroupBox18.Controls.Add(Me.Label102)
        Me.GroupBox18.Controls.Add(Me.TXT_MATSUOKA_SH_PHI)
        Me.GroupBox18.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox18.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(347, 150)
        Me.GroupBox18.TabIndex = 35
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Failure Properties"
        '
        'LBL_FU37
        '
        Me.LBL_FU37.Location = New System.Drawing.Point(285, 114)
        Me.LBL_FU37.Name = "LBL_FU37"
        Me.LBL_FU37.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU37.TabIndex = 47
        Me.LBL_FU37.Text = "Kpa"
        Me.LBL_FU37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UN6
        '
        Me.UN6.Location = New System.Drawing.Point(42, 114)
        Me.UN6.Name = "UN6"
        Me.UN6.Size = New System.Drawing.Size(155, 26)
        Me.UN6.TabIndex = 46
        Me.UN6.Text = "Undrained Shear Strength (Su):"
        Me.UN6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_SU
        '
        Me.TXT_MATSUOKA_SH_SU.Location = New System.Drawing.Point(207, 118)
        Me.TXT_MATSUOKA_SH_SU.Name = "TXT_MATSUOKA_SH_SU"
        Me.TXT_MATSUOKA_SH_SU.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_SU.TabIndex = 45
        '
        'LBL_FU22
        '
        Me.LBL_FU22.Location = New System.Drawing.Point(288, 54)
        Me.LBL_FU22.Name = "LBL_FU22"
        Me.LBL_FU22.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU22.TabIndex = 35
        Me.LBL_FU22.Text = "Kpa"
        Me.LBL_FU22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label98
        '
        Me.Label98.Location = New System.Drawing.Point(291, 85)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(13, 26)
        Me.Label98.TabIndex = 34
        Me.Label98.Text = "°"
        Me.Label98.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label99
        '
        Me.Label99.Location = New System.Drawing.Point(291, 20)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(13, 26)
        Me.Label99.TabIndex = 33
        Me.Label99.Text = "°"
        Me.Label99.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label100
        '
        Me.Label100.Location = New System.Drawing.Point(118, 50)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(80, 26)
        Me.Label100.TabIndex = 26
        Me.Label100.Text = "Cohesion (c):"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_C
        '
        Me.TXT_MATSUOKA_SH_C.Location = New System.Drawing.Point(207, 54)
        Me.TXT_MATSUOKA_SH_C.Name = "TXT_MATSUOKA_SH_C"
        Me.TXT_MATSUOKA_SH_C.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_C.TabIndex = 25
        '
        'Label101
        '
        Me.Label101.Location = New System.Drawing.Point(88, 81)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(110, 26)
        Me.Label101.TabIndex = 24
        Me.Label101.Text = "Dilatancy Angle (ψ):"
        Me.Label101.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_PSI
        '
        Me.TXT_MATSUOKA_SH_PSI.Location = New System.Drawing.Point(207, 85)
        Me.TXT_MATSUOKA_SH_PSI.Name = "TXT_MATSUOKA_SH_PSI"
        Me.TXT_MATSUOKA_SH_PSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_PSI.TabIndex = 23
        '
        'Label102
        '
        Me.Label102.Location = New System.Drawing.Point(88, 19)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(112, 26)
        Me.Label102.TabIndex = 22
        Me.Label102.Text = "Friction Angle (φ):"
        Me.Label102.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MATSUOKA_SH_PHI
        '
        Me.TXT_MATSUOKA_SH_PHI.Location = New System.Drawing.Point(207, 23)
        Me.TXT_MATSUOKA_SH_PHI.Name = "TXT_MATSUOKA_SH_PHI"
        Me.TXT_MATSUOKA_SH_PHI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MATSUOKA_SH_PHI.TabIndex = 21
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.GroupBox19)
        Me.TabPage7.Controls.Add(Me.GroupBox20)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(353, 501)
        Me.TabPage7.TabIndex = 7
        Me.TabPage7.Text = "soil Hardening OLD"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Label103)
        Me.GroupBox19.Controls.Add(Me.TXT_SCHANZ_SH_Rf)
        Me.GroupBox19.Controls.Add(Me.LBL_FU31)
        Me.GroupBox19.Controls.Add(Me.LBL_FU30)
        Me.GroupBox19.Controls.Add(Me.LBL_FU29)
        Me.GroupBox19.Controls.Add(Me.LBL_FU28)
        Me.GroupBox19.Controls.Add(Me.Label108)
        Me.GroupBox19.Controls.Add(Me.TXT_SCHANZ_SH_vur)
        Me.GroupBox19.Controls.Add(Me.Label109)
        Me.GroupBox19.Controls.Add(Me.Label110)
        Me.GroupBox19.Controls.Add(Me.TXT_SCHANZ_SH_pref)
        Me.GroupBox19.Controls.Add(Me.TXT_SCHANZ_SH_m)
        Me.GroupBox19.Controls.Add(Me.Label111)
        Me.GroupBox19.Controls.Add(Me.TXT_SCHANZ_SH_Eur)
        Me.GroupBox19.Controls.Add(Me.Label112)
        Me.GroupBox19.Controls.Add(Me.TXT_SCHANZ_SH_Eoed)
        Me.GroupBox19.Controls.Add(Me.Label113)
        Me.GroupBox19.Controls.Add(Me.TXT_SCHANZ_SH_E50)
        Me.GroupBox19.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox19.Location = New System.Drawing.Point(0, 155)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(353, 269)
        Me.GroupBox19.TabIndex = 36
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Stiffness Properties"
        '
        'Label103
        '
        Me.Label103.Location = New System.Drawing.Point(88, 225)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(112, 26)
        Me.Label103.TabIndex = 47
        Me.Label103.Text = "failure ratio Rf:"
        Me.Label103.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_Rf
        '
        Me.TXT_SCHANZ_SH_Rf.Location = New System.Drawing.Point(206, 229)
        Me.TXT_SCHANZ_SH_Rf.Name = "TXT_SCHANZ_SH_Rf"
        Me.TXT_SCHANZ_SH_Rf.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_Rf.TabIndex = 46
        '
        'LBL_FU31
        '
        Me.LBL_FU31.Location = New System.Drawing.Point(287, 193)
        Me.LBL_FU31.Name = "LBL_FU31"
        Me.LBL_FU31.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU31.TabIndex = 45
        Me.LBL_FU31.Text = "Kpa"
        Me.LBL_FU31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU30
        '
        Me.LBL_FU30.Location = New System.Drawing.Point(288, 122)
        Me.LBL_FU30.Name = "LBL_FU30"
        Me.LBL_FU30.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU30.TabIndex = 44
        Me.LBL_FU30.Text = "Kpa"
        Me.LBL_FU30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU29
        '
        Me.LBL_FU29.Location = New System.Drawing.Point(288, 57)
        Me.LBL_FU29.Name = "LBL_FU29"
        Me.LBL_FU29.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU29.TabIndex = 43
        Me.LBL_FU29.Text = "Kpa"
        Me.LBL_FU29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_FU28
        '
        Me.LBL_FU28.Location = New System.Drawing.Point(288, 24)
        Me.LBL_FU28.Name = "LBL_FU28"
        Me.LBL_FU28.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU28.TabIndex = 36
        Me.LBL_FU28.Text = "Kpa"
        Me.LBL_FU28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label108
        '
        Me.Label108.Location = New System.Drawing.Point(74, 87)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(126, 26)
        Me.Label108.TabIndex = 42
        Me.Label108.Text = "poisson ratio (vur):"
        Me.Label108.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_vur
        '
        Me.TXT_SCHANZ_SH_vur.Location = New System.Drawing.Point(206, 91)
        Me.TXT_SCHANZ_SH_vur.Name = "TXT_SCHANZ_SH_vur"
        Me.TXT_SCHANZ_SH_vur.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_vur.TabIndex = 41
        '
        'Label109
        '
        Me.Label109.Location = New System.Drawing.Point(6, 157)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(198, 26)
        Me.Label109.TabIndex = 38
        Me.Label109.Text = "power of stress dependent stiffness (m):"
        Me.Label109.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label110
        '
        Me.Label110.Location = New System.Drawing.Point(54, 193)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(146, 26)
        Me.Label110.TabIndex = 40
        Me.Label110.Text = "reference pressure (pref):"
        Me.Label110.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_pref
        '
        Me.TXT_SCHANZ_SH_pref.Location = New System.Drawing.Point(207, 197)
        Me.TXT_SCHANZ_SH_pref.Name = "TXT_SCHANZ_SH_pref"
        Me.TXT_SCHANZ_SH_pref.Size = New System.Drawing.Size(74, 20)
        Me.TXT_SCHANZ_SH_pref.TabIndex = 39
        '
        'TXT_SCHANZ_SH_m
        '
        Me.TXT_SCHANZ_SH_m.Location = New System.Drawing.Point(207, 161)
        Me.TXT_SCHANZ_SH_m.Name = "TXT_SCHANZ_SH_m"
        Me.TXT_SCHANZ_SH_m.Size = New System.Drawing.Size(74, 20)
        Me.TXT_SCHANZ_SH_m.TabIndex = 37
        '
        'Label111
        '
        Me.Label111.Location = New System.Drawing.Point(9, 126)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(194, 26)
        Me.Label111.TabIndex = 31
        Me.Label111.Text = "unloading/reloading stiffness(Eur,ref) :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label111.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_Eur
        '
        Me.TXT_SCHANZ_SH_Eur.Location = New System.Drawing.Point(206, 126)
        Me.TXT_SCHANZ_SH_Eur.Name = "TXT_SCHANZ_SH_Eur"
        Me.TXT_SCHANZ_SH_Eur.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_Eur.TabIndex = 30
        '
        'Label112
        '
        Me.Label112.Location = New System.Drawing.Point(9, 58)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(194, 25)
        Me.Label112.TabIndex = 29
        Me.Label112.Text = " oedometer loading  stiffness (Eoed,ref):"
        Me.Label112.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_Eoed
        '
        Me.TXT_SCHANZ_SH_Eoed.Location = New System.Drawing.Point(206, 59)
        Me.TXT_SCHANZ_SH_Eoed.Name = "TXT_SCHANZ_SH_Eoed"
        Me.TXT_SCHANZ_SH_Eoed.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_Eoed.TabIndex = 28
        '
        'Label113
        '
        Me.Label113.Location = New System.Drawing.Point(66, 21)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(137, 26)
        Me.Label113.TabIndex = 27
        Me.Label113.Text = "secant stiffness (E50,ref):"
        Me.Label113.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_E50
        '
        Me.TXT_SCHANZ_SH_E50.Location = New System.Drawing.Point(206, 27)
        Me.TXT_SCHANZ_SH_E50.Name = "TXT_SCHANZ_SH_E50"
        Me.TXT_SCHANZ_SH_E50.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_E50.TabIndex = 23
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.LBL_FU38)
        Me.GroupBox20.Controls.Add(Me.UN7)
        Me.GroupBox20.Controls.Add(Me.TXT_SCHANZ_SH_su)
        Me.GroupBox20.Controls.Add(Me.LBL_FU27)
        Me.GroupBox20.Controls.Add(Me.Label115)
        Me.GroupBox20.Controls.Add(Me.Label116)
        Me.GroupBox20.Controls.Add(Me.Label117)
        Me.GroupBox20.Controls.Add(Me.TXT_SCHANZ_SH_C)
        Me.GroupBox20.Controls.Add(Me.Label118)
        Me.GroupBox20.Controls.Add(Me.TXT_SCHANZ_SH_PSI)
        Me.GroupBox20.Controls.Add(Me.Label119)
        Me.GroupBox20.Controls.Add(Me.TXT_SCHANZ_SH_PHI)
        Me.GroupBox20.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox20.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(353, 155)
        Me.GroupBox20.TabIndex = 35
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Failure Properties"
        '
        'LBL_FU38
        '
        Me.LBL_FU38.Location = New System.Drawing.Point(284, 107)
        Me.LBL_FU38.Name = "LBL_FU38"
        Me.LBL_FU38.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU38.TabIndex = 44
        Me.LBL_FU38.Text = "Kpa"
        Me.LBL_FU38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'UN7
        '
        Me.UN7.Location = New System.Drawing.Point(48, 107)
        Me.UN7.Name = "UN7"
        Me.UN7.Size = New System.Drawing.Size(155, 26)
        Me.UN7.TabIndex = 43
        Me.UN7.Text = "Undrained Shear Strength (Su):"
        Me.UN7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_su
        '
        Me.TXT_SCHANZ_SH_su.Location = New System.Drawing.Point(206, 111)
        Me.TXT_SCHANZ_SH_su.Name = "TXT_SCHANZ_SH_su"
        Me.TXT_SCHANZ_SH_su.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_su.TabIndex = 42
        '
        'LBL_FU27
        '
        Me.LBL_FU27.Location = New System.Drawing.Point(288, 54)
        Me.LBL_FU27.Name = "LBL_FU27"
        Me.LBL_FU27.Size = New System.Drawing.Size(30, 26)
        Me.LBL_FU27.TabIndex = 35
        Me.LBL_FU27.Text = "Kpa"
        Me.LBL_FU27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label115
        '
        Me.Label115.Location = New System.Drawing.Point(291, 85)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(13, 26)
        Me.Label115.TabIndex = 34
        Me.Label115.Text = "°"
        Me.Label115.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label116
        '
        Me.Label116.Location = New System.Drawing.Point(291, 20)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(13, 26)
        Me.Label116.TabIndex = 33
        Me.Label116.Text = "°"
        Me.Label116.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label117
        '
        Me.Label117.Location = New System.Drawing.Point(116, 50)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(80, 26)
        Me.Label117.TabIndex = 26
        Me.Label117.Text = "Cohesion (c):"
        Me.Label117.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_C
        '
        Me.TXT_SCHANZ_SH_C.Location = New System.Drawing.Point(207, 54)
        Me.TXT_SCHANZ_SH_C.Name = "TXT_SCHANZ_SH_C"
        Me.TXT_SCHANZ_SH_C.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_C.TabIndex = 25
        '
        'Label118
        '
        Me.Label118.Location = New System.Drawing.Point(86, 81)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(110, 26)
        Me.Label118.TabIndex = 24
        Me.Label118.Text = "Dilatancy Angle (ψ):"
        Me.Label118.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_PSI
        '
        Me.TXT_SCHANZ_SH_PSI.Location = New System.Drawing.Point(207, 85)
        Me.TXT_SCHANZ_SH_PSI.Name = "TXT_SCHANZ_SH_PSI"
        Me.TXT_SCHANZ_SH_PSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_PSI.TabIndex = 23
        '
        'Label119
        '
        Me.Label119.Location = New System.Drawing.Point(86, 19)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(112, 26)
        Me.Label119.TabIndex = 22
        Me.Label119.Text = "Friction Angle (φ):"
        Me.Label119.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SCHANZ_SH_PHI
        '
        Me.TXT_SCHANZ_SH_PHI.Location = New System.Drawing.Point(207, 23)
        Me.TXT_SCHANZ_SH_PHI.Name = "TXT_SCHANZ_SH_PHI"
        Me.TXT_SCHANZ_SH_PHI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SCHANZ_SH_PHI.TabIndex = 21
        '
        'tabTailingModels
        '
        Me.tabTailingModels.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.tabTailingModels.Controls.Add(Me.GroupBox21)
        Me.tabTailingModels.Controls.Add(Me.GRB_Norsand)
        Me.tabTailingModels.Controls.Add(Me.GRB_BoundingParameters)
        Me.tabTailingModels.Controls.Add(Me.GRB_CRITICAL)
        Me.tabTailingModels.Location = New System.Drawing.Point(4, 22)
        Me.tabTailingModels.Name = "tabTailingModels"
        Me.tabTailingModels.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTailingModels.Size = New System.Drawing.Size(353, 501)
        Me.tabTailingModels.TabIndex = 8
        Me.tabTailingModels.Text = "Norsand+"
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.BTN_SET_COPPER)
        Me.GroupBox21.Controls.Add(Me.BTN_SET_GOLD)
        Me.GroupBox21.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox21.Location = New System.Drawing.Point(3, 448)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(347, 40)
        Me.GroupBox21.TabIndex = 45
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Typical TSF materials"
        '
        'BTN_SET_COPPER
        '
        Me.BTN_SET_COPPER.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_SET_COPPER.Location = New System.Drawing.Point(4, 13)
        Me.BTN_SET_COPPER.Name = "BTN_SET_COPPER"
        Me.BTN_SET_COPPER.Size = New System.Drawing.Size(123, 25)
        Me.BTN_SET_COPPER.TabIndex = 44
        Me.BTN_SET_COPPER.Text = "Typical Copper TSF"
        Me.BTN_SET_COPPER.UseVisualStyleBackColor = False
        '
        'BTN_SET_GOLD
        '
        Me.BTN_SET_GOLD.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_SET_GOLD.Location = New System.Drawing.Point(133, 13)
        Me.BTN_SET_GOLD.Name = "BTN_SET_GOLD"
        Me.BTN_SET_GOLD.Size = New System.Drawing.Size(123, 25)
        Me.BTN_SET_GOLD.TabIndex = 43
        Me.BTN_SET_GOLD.Text = "Typical Gold TSF"
        Me.BTN_SET_GOLD.UseVisualStyleBackColor = False
        '
        'GRB_Norsand
        '
        Me.GRB_Norsand.Controls.Add(Me.Label125)
        Me.GRB_Norsand.Controls.Add(Me.TXT_nu_ns)
        Me.GRB_Norsand.Controls.Add(Me.Label124)
        Me.GRB_Norsand.Controls.Add(Me.TXT_Hb_Norsand)
        Me.GRB_Norsand.Controls.Add(Me.Label123)
        Me.GRB_Norsand.Controls.Add(Me.TXT_Ha_Norsand)
        Me.GRB_Norsand.Controls.Add(Me.Label122)
        Me.GRB_Norsand.Controls.Add(Me.TXT_chi_NS)
        Me.GRB_Norsand.Controls.Add(Me.Label121)
        Me.GRB_Norsand.Controls.Add(Me.TXT_N_ns)
        Me.GRB_Norsand.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Norsand.Location = New System.Drawing.Point(3, 297)
        Me.GRB_Norsand.Name = "GRB_Norsand"
        Me.GRB_Norsand.Size = New System.Drawing.Size(347, 151)
        Me.GRB_Norsand.TabIndex = 2
        Me.GRB_Norsand.TabStop = False
        Me.GRB_Norsand.Text = "Norsand Parameters"
        '
        'Label125
        '
        Me.Label125.Location = New System.Drawing.Point(6, 123)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(204, 20)
        Me.Label125.TabIndex = 38
        Me.Label125.Text = "Poisson's nu_ns"
        Me.Label125.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nu_ns
        '
        Me.TXT_nu_ns.Location = New System.Drawing.Point(217, 123)
        Me.TXT_nu_ns.Name = "TXT_nu_ns"
        Me.TXT_nu_ns.Size = New System.Drawing.Size(75, 20)
        Me.TXT_nu_ns.TabIndex = 37
        '
        'Label124
        '
        Me.Label124.Location = New System.Drawing.Point(6, 97)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(204, 20)
        Me.Label124.TabIndex = 36
        Me.Label124.Text = "Hardening  constant Hb"
        Me.Label124.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hb_Norsand
        '
        Me.TXT_Hb_Norsand.Location = New System.Drawing.Point(217, 97)
        Me.TXT_Hb_Norsand.Name = "TXT_Hb_Norsand"
        Me.TXT_Hb_Norsand.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Hb_Norsand.TabIndex = 35
        '
        'Label123
        '
        Me.Label123.Location = New System.Drawing.Point(6, 71)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(204, 20)
        Me.Label123.TabIndex = 34
        Me.Label123.Text = "Hardening  constant Ha"
        Me.Label123.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ha_Norsand
        '
        Me.TXT_Ha_Norsand.Location = New System.Drawing.Point(217, 71)
        Me.TXT_Ha_Norsand.Name = "TXT_Ha_Norsand"
        Me.TXT_Ha_Norsand.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Ha_Norsand.TabIndex = 33
        '
        'Label122
        '
        Me.Label122.Location = New System.Drawing.Point(6, 45)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(204, 20)
        Me.Label122.TabIndex = 32
        Me.Label122.Text = "State-dilatancy constant chi_tc"
        Me.Label122.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_chi_NS
        '
        Me.TXT_chi_NS.Location = New System.Drawing.Point(217, 45)
        Me.TXT_chi_NS.Name = "TXT_chi_NS"
        Me.TXT_chi_NS.Size = New System.Drawing.Size(75, 20)
        Me.TXT_chi_NS.TabIndex = 31
        '
        'Label121
        '
        Me.Label121.Location = New System.Drawing.Point(6, 19)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(204, 20)
        Me.Label121.TabIndex = 30
        Me.Label121.Text = "Volumetric coupling N_ns"
        Me.Label121.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_N_ns
        '
        Me.TXT_N_ns.Location = New System.Drawing.Point(217, 19)
        Me.TXT_N_ns.Name = "TXT_N_ns"
        Me.TXT_N_ns.Size = New System.Drawing.Size(75, 20)
        Me.TXT_N_ns.TabIndex = 29
        '
        'GRB_BoundingParameters
        '
        Me.GRB_BoundingParameters.Controls.Add(Me.Label120)
        Me.GRB_BoundingParameters.Controls.Add(Me.TXT_nu_bs)
        Me.GRB_BoundingParameters.Controls.Add(Me.Label106)
        Me.GRB_BoundingParameters.Controls.Add(Me.TXT_Kd_BS)
        Me.GRB_BoundingParameters.Controls.Add(Me.Label105)
        Me.GRB_BoundingParameters.Controls.Add(Me.TXT_Kappa_BS)
        Me.GRB_BoundingParameters.Controls.Add(Me.Label104)
        Me.GRB_BoundingParameters.Controls.Add(Me.TXT_N_Bs)
        Me.GRB_BoundingParameters.Controls.Add(Me.Label97)
        Me.GRB_BoundingParameters.Controls.Add(Me.TXT_R_bs)
        Me.GRB_BoundingParameters.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_BoundingParameters.Location = New System.Drawing.Point(3, 145)
        Me.GRB_BoundingParameters.Name = "GRB_BoundingParameters"
        Me.GRB_BoundingParameters.Size = New System.Drawing.Size(347, 152)
        Me.GRB_BoundingParameters.TabIndex = 1
        Me.GRB_BoundingParameters.TabStop = False
        Me.GRB_BoundingParameters.Text = "Bounding Surface Parameters"
        '
        'Label120
        '
        Me.Label120.Location = New System.Drawing.Point(6, 123)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(204, 20)
        Me.Label120.TabIndex = 34
        Me.Label120.Text = "Poisson's nu_bs"
        Me.Label120.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nu_bs
        '
        Me.TXT_nu_bs.Location = New System.Drawing.Point(217, 123)
        Me.TXT_nu_bs.Name = "TXT_nu_bs"
        Me.TXT_nu_bs.Size = New System.Drawing.Size(75, 20)
        Me.TXT_nu_bs.TabIndex = 33
        '
        'Label106
        '
        Me.Label106.Location = New System.Drawing.Point(6, 97)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(204, 20)
        Me.Label106.TabIndex = 32
        Me.Label106.Text = "Dilatancy parameter kd"
        Me.Label106.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Kd_BS
        '
        Me.TXT_Kd_BS.Location = New System.Drawing.Point(217, 97)
        Me.TXT_Kd_BS.Name = "TXT_Kd_BS"
        Me.TXT_Kd_BS.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Kd_BS.TabIndex = 31
        '
        'Label105
        '
        Me.Label105.Location = New System.Drawing.Point(6, 71)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(204, 20)
        Me.Label105.TabIndex = 30
        Me.Label105.Text = "Slope  unload/reload v-ln(p') plane K"
        Me.Label105.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Kappa_BS
        '
        Me.TXT_Kappa_BS.Location = New System.Drawing.Point(217, 71)
        Me.TXT_Kappa_BS.Name = "TXT_Kappa_BS"
        Me.TXT_Kappa_BS.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Kappa_BS.TabIndex = 29
        '
        'Label104
        '
        Me.Label104.Location = New System.Drawing.Point(6, 45)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(204, 20)
        Me.Label104.TabIndex = 28
        Me.Label104.Text = "Shape loading-bounding surface N"
        Me.Label104.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_N_Bs
        '
        Me.TXT_N_Bs.Location = New System.Drawing.Point(217, 45)
        Me.TXT_N_Bs.Name = "TXT_N_Bs"
        Me.TXT_N_Bs.Size = New System.Drawing.Size(75, 20)
        Me.TXT_N_Bs.TabIndex = 27
        '
        'Label97
        '
        Me.Label97.Location = New System.Drawing.Point(6, 19)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(204, 20)
        Me.Label97.TabIndex = 26
        Me.Label97.Text = "Distance NCL-CSL along kappa line R"
        Me.Label97.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_R_bs
        '
        Me.TXT_R_bs.Location = New System.Drawing.Point(217, 19)
        Me.TXT_R_bs.Name = "TXT_R_bs"
        Me.TXT_R_bs.Size = New System.Drawing.Size(75, 20)
        Me.TXT_R_bs.TabIndex = 25
        '
        'GRB_CRITICAL
        '
        Me.GRB_CRITICAL.Controls.Add(Me.LAB_S1)
        Me.GRB_CRITICAL.Controls.Add(Me.Label114)
        Me.GRB_CRITICAL.Controls.Add(Me.TXT_Gexp_Norsand)
        Me.GRB_CRITICAL.Controls.Add(Me.Label107)
        Me.GRB_CRITICAL.Controls.Add(Me.TXT_Gref_Norsand)
        Me.GRB_CRITICAL.Controls.Add(Me.Label90)
        Me.GRB_CRITICAL.Controls.Add(Me.TXT_Gamma_cls)
        Me.GRB_CRITICAL.Controls.Add(Me.Label89)
        Me.GRB_CRITICAL.Controls.Add(Me.TXT_Lamda_CSL)
        Me.GRB_CRITICAL.Controls.Add(Me.Label88)
        Me.GRB_CRITICAL.Controls.Add(Me.TXT_mcs)
        Me.GRB_CRITICAL.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_CRITICAL.Location = New System.Drawing.Point(3, 3)
        Me.GRB_CRITICAL.Name = "GRB_CRITICAL"
        Me.GRB_CRITICAL.Size = New System.Drawing.Size(347, 142)
        Me.GRB_CRITICAL.TabIndex = 0
        Me.GRB_CRITICAL.TabStop = False
        Me.GRB_CRITICAL.Text = "Critical state and general parameters"
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(298, 92)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(49, 26)
        Me.LAB_S1.TabIndex = 38
        Me.LAB_S1.Text = "Kpa"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label114
        '
        Me.Label114.Location = New System.Drawing.Point(98, 122)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(112, 20)
        Me.Label114.TabIndex = 32
        Me.Label114.Text = "Gexp"
        Me.Label114.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Gexp_Norsand
        '
        Me.TXT_Gexp_Norsand.Location = New System.Drawing.Point(217, 122)
        Me.TXT_Gexp_Norsand.Name = "TXT_Gexp_Norsand"
        Me.TXT_Gexp_Norsand.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Gexp_Norsand.TabIndex = 31
        '
        'Label107
        '
        Me.Label107.Location = New System.Drawing.Point(98, 96)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(112, 20)
        Me.Label107.TabIndex = 30
        Me.Label107.Text = "Gref"
        Me.Label107.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Gref_Norsand
        '
        Me.TXT_Gref_Norsand.Location = New System.Drawing.Point(217, 96)
        Me.TXT_Gref_Norsand.Name = "TXT_Gref_Norsand"
        Me.TXT_Gref_Norsand.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Gref_Norsand.TabIndex = 29
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label90.Location = New System.Drawing.Point(98, 67)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(112, 26)
        Me.Label90.TabIndex = 28
        Me.Label90.Text = "G"
        Me.Label90.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Gamma_cls
        '
        Me.TXT_Gamma_cls.Location = New System.Drawing.Point(217, 71)
        Me.TXT_Gamma_cls.Name = "TXT_Gamma_cls"
        Me.TXT_Gamma_cls.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Gamma_cls.TabIndex = 27
        '
        'Label89
        '
        Me.Label89.Location = New System.Drawing.Point(98, 41)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(112, 26)
        Me.Label89.TabIndex = 26
        Me.Label89.Text = "Slope lamda"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lamda_CSL
        '
        Me.TXT_Lamda_CSL.Location = New System.Drawing.Point(217, 45)
        Me.TXT_Lamda_CSL.Name = "TXT_Lamda_CSL"
        Me.TXT_Lamda_CSL.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Lamda_CSL.TabIndex = 25
        '
        'Label88
        '
        Me.Label88.Location = New System.Drawing.Point(98, 19)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(112, 20)
        Me.Label88.TabIndex = 24
        Me.Label88.Text = "mcs"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_mcs
        '
        Me.TXT_mcs.Location = New System.Drawing.Point(217, 19)
        Me.TXT_mcs.Name = "TXT_mcs"
        Me.TXT_mcs.Size = New System.Drawing.Size(75, 20)
        Me.TXT_mcs.TabIndex = 23
        '
        'TXT_SH_MATSUOKA_PHI
        '
        Me.TXT_SH_MATSUOKA_PHI.Location = New System.Drawing.Point(207, 23)
        Me.TXT_SH_MATSUOKA_PHI.Name = "TXT_SH_MATSUOKA_PHI"
        Me.TXT_SH_MATSUOKA_PHI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_MATSUOKA_PHI.TabIndex = 21
        '
        'Label85
        '
        Me.Label85.Location = New System.Drawing.Point(67, 19)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(112, 26)
        Me.Label85.TabIndex = 22
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(207, 85)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(75, 20)
        Me.TextBox9.TabIndex = 23
        '
        'Label84
        '
        Me.Label84.Location = New System.Drawing.Point(67, 81)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(110, 26)
        Me.Label84.TabIndex = 24
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SH_MATSUOKA_C
        '
        Me.TXT_SH_MATSUOKA_C.Location = New System.Drawing.Point(207, 54)
        Me.TXT_SH_MATSUOKA_C.Name = "TXT_SH_MATSUOKA_C"
        Me.TXT_SH_MATSUOKA_C.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SH_MATSUOKA_C.TabIndex = 25
        '
        'Label83
        '
        Me.Label83.Location = New System.Drawing.Point(97, 50)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(80, 26)
        Me.Label83.TabIndex = 26
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label82
        '
        Me.Label82.Location = New System.Drawing.Point(291, 20)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(13, 26)
        Me.Label82.TabIndex = 33
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label81
        '
        Me.Label81.Location = New System.Drawing.Point(291, 85)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(13, 26)
        Me.Label81.TabIndex = 34
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label80
        '
        Me.Label80.Location = New System.Drawing.Point(288, 54)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(30, 26)
        Me.Label80.TabIndex = 35
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(206, 27)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(75, 20)
        Me.TextBox7.TabIndex = 23
        '
        'Label79
        '
        Me.Label79.Location = New System.Drawing.Point(63, 21)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(137, 26)
        Me.Label79.TabIndex = 27
        Me.Label79.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(206, 59)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(75, 20)
        Me.TextBox6.TabIndex = 28
        '
        'Label78
        '
        Me.Label78.Location = New System.Drawing.Point(6, 58)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(194, 25)
        Me.Label78.TabIndex = 29
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(206, 126)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(75, 20)
        Me.TextBox5.TabIndex = 30
        '
        'Label77
        '
        Me.Label77.Location = New System.Drawing.Point(6, 126)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(194, 26)
        Me.Label77.TabIndex = 31
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(207, 161)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(74, 20)
        Me.TextBox4.TabIndex = 37
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(207, 197)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(74, 20)
        Me.TextBox3.TabIndex = 39
        '
        'Label76
        '
        Me.Label76.Location = New System.Drawing.Point(51, 193)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(146, 26)
        Me.Label76.TabIndex = 40
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label75
        '
        Me.Label75.Location = New System.Drawing.Point(3, 157)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(198, 26)
        Me.Label75.TabIndex = 38
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(206, 91)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(75, 20)
        Me.TextBox2.TabIndex = 41
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(71, 87)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(126, 26)
        Me.Label74.TabIndex = 42
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(288, 24)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(30, 26)
        Me.Label73.TabIndex = 36
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(288, 57)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(30, 26)
        Me.Label72.TabIndex = 43
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(288, 122)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(30, 26)
        Me.Label71.TabIndex = 44
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(287, 193)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(30, 26)
        Me.Label70.TabIndex = 45
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(206, 229)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(75, 20)
        Me.TextBox1.TabIndex = 46
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(85, 225)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(112, 26)
        Me.Label69.TabIndex = 47
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_femSoilMaterials
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1084, 717)
        Me.Controls.Add(Me.GRPBOX_soiltests)
        Me.Controls.Add(Me.TAB_modelSelection)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_femSoilMaterials"
        Me.ShowIcon = False
        Me.Text = "Edit FEM material Properties"
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GRPBOX_soiltests.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Tab_MohrCoulomb.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TAB_modelSelection.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.tabTailingModels.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GRB_Norsand.ResumeLayout(False)
        Me.GRB_Norsand.PerformLayout()
        Me.GRB_BoundingParameters.ResumeLayout(False)
        Me.GRB_BoundingParameters.PerformLayout()
        Me.GRB_CRITICAL.ResumeLayout(False)
        Me.GRB_CRITICAL.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
