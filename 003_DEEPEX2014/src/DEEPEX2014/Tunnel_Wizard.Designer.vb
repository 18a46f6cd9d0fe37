Namespace DEEPEX2014
Partial Class Tunnel_Wizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_tunnelType = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TAB_tunneltype = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.pic_tbm_side = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PNL_3DFEMtbm = New System.Windows.Forms.Panel()
        Me.CBX_RadialLossType = New System.Windows.Forms.ComboBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.DGV_3DTBMcoords = New System.Windows.Forms.DataGridView()
        Me.xc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.yc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.zc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.TXT_3DTBM_Nstp = New System.Windows.Forms.TextBox()
        Me.LBL_stress6 = New System.Windows.Forms.Label()
        Me.TXT_3DTBM_GammaFase = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.LBL_stress5 = New System.Windows.Forms.Label()
        Me.TXT_3DTBM_Pface = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.TXT_3DTBM_Ltmb = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.LBL_L22 = New System.Windows.Forms.Label()
        Me.LBL_L20 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TXT_3DTBM_Lr = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TAB_tbm = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_TBM1_totalsoilloss = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.LBL_stress4 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_TBM_TBMlining = New System.Windows.Forms.ComboBox()
        Me.LBL_stress1 = New System.Windows.Forms.Label()
        Me.TXT_pgrout = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_stage2soilloss = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CHK_include3DFEM = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LBL_L3 = New System.Windows.Forms.Label()
        Me.CBX_TBM_startingstage = New System.Windows.Forms.ComboBox()
        Me.TXT_tbm_zc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_TBM_constructionMethod = New System.Windows.Forms.ComboBox()
        Me.LBL_L2 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_tbm_xc = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.PAN_FIRE = New System.Windows.Forms.Panel()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.TXT_FireTime = New System.Windows.Forms.TextBox()
        Me.CHK_Fire = New System.Windows.Forms.CheckBox()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.CHK_TRAIN_COLLISION = New System.Windows.Forms.CheckBox()
        Me.CBX_TRAIN = New System.Windows.Forms.ComboBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.BTN_TBM_ADD_EDIT = New System.Windows.Forms.Button()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.CBX_TBM = New System.Windows.Forms.ComboBox()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.CHK_ConsiderCracking = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CBX_RingTemplate = New System.Windows.Forms.ComboBox()
        Me.PAN_TBM_NEW = New System.Windows.Forms.Panel()
        Me.BTN_TBM_EDITSECTION = New System.Windows.Forms.Button()
        Me.LBL_L1 = New System.Windows.Forms.Label()
        Me.TXT_TBM_radius = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_TBM_finallining = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TAB_SEM_shape = New System.Windows.Forms.TabControl()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.LBL_k5 = New System.Windows.Forms.Label()
        Me.TXT_SEM_HS_Ki = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.LBL_k4 = New System.Windows.Forms.Label()
        Me.TXT_SEM_HS_Kb = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LBL_L13 = New System.Windows.Forms.Label()
        Me.TXT_SEM_HS_Hb = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LBL_L12 = New System.Windows.Forms.Label()
        Me.TXT_SEM_HS_Wb = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.LBL_L11 = New System.Windows.Forms.Label()
        Me.TXT_SEM_HS_H = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LBL_L10 = New System.Windows.Forms.Label()
        Me.TXT_SEM_HS_W = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.GRB_rockbolt = New System.Windows.Forms.GroupBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.TXT_SEM_Nrb = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.LBL_L18 = New System.Windows.Forms.Label()
        Me.TXT_SEM_Lrb = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.LBL_L17 = New System.Windows.Forms.Label()
        Me.TXT_SEM_Srb = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.BTN_SEM_editRockboltSection = New System.Windows.Forms.Button()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.LBL_L19 = New System.Windows.Forms.Label()
        Me.CBX_SEM_rockboltsection = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TXT_SEM_rockboltDepth = New System.Windows.Forms.TextBox()
        Me.CHK_useRockbolts = New System.Windows.Forms.CheckBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.PCB_SEM_side = New System.Windows.Forms.PictureBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PCB_SEM_section = New System.Windows.Forms.PictureBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.BTN_SEM_editLiningSection = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.TAB_SEM_constructiontype = New System.Windows.Forms.TabControl()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TXT_SEM_partialDeact = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_SEM_SH_ExcSteps = New System.Windows.Forms.ComboBox()
        Me.TAB_SEM_excsteps = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.LBL_k1 = New System.Windows.Forms.Label()
        Me.TXT_SEM_Seq_s_k1 = New System.Windows.Forms.TextBox()
        Me.TXT_SEM_Seq_s_h1 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LBL_L14 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.LBL_K3 = New System.Windows.Forms.Label()
        Me.TXT_SEM_Seq_d_k2 = New System.Windows.Forms.TextBox()
        Me.TXT_SEM_Seq_d_h2 = New System.Windows.Forms.TextBox()
        Me.TXT_SEM_Seq_d_k1 = New System.Windows.Forms.TextBox()
        Me.TXT_SEM_Seq_d_h1 = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.LBL_L16 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.LBL_K2 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.LBL_L15 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.hi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.k = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.CBX_SEM_liningsection = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.CBX_SEM_shape = New System.Windows.Forms.ComboBox()
        Me.LBL_L9 = New System.Windows.Forms.Label()
        Me.TXT_SEM_zo = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LBL_L8 = New System.Windows.Forms.Label()
        Me.TXT_SEM_xo = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CBX_SEM_constructiontype = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CBX_SEM_startingstage = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.LBL_stress3 = New System.Windows.Forms.Label()
        Me.TXT_HDD_roamPress = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.LBL_stress2 = New System.Windows.Forms.Label()
        Me.TXT_HDD_pilotPre = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LBL_L7 = New System.Windows.Forms.Label()
        Me.TXT_HDD_pilotRadius = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LBL_L6 = New System.Windows.Forms.Label()
        Me.TXT_HDD_zc = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.LBL_L5 = New System.Windows.Forms.Label()
        Me.TXT_HDD_xc = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.CBX_HDD_startingstage = New System.Windows.Forms.ComboBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.BTN_HDD_editsection = New System.Windows.Forms.Button()
        Me.LBL_L4 = New System.Windows.Forms.Label()
        Me.TXT_HDD_pipeRadius = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.CBX_HDD_pipesection = New System.Windows.Forms.ComboBox()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TAB_tunneltype.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.pic_tbm_side, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.PNL_3DFEMtbm.SuspendLayout()
        CType(Me.DGV_3DTBMcoords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.TAB_tbm.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.PAN_FIRE.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.PAN_TBM_NEW.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TAB_SEM_shape.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox15.SuspendLayout()
        Me.GRB_rockbolt.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        CType(Me.PCB_SEM_side, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.PCB_SEM_section, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TAB_SEM_constructiontype.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TAB_SEM_excsteps.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox19.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox20.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_tunnelType)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(1443, 43)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tunnel Type (excavation method)"
        '
        'CBX_tunnelType
        '
        Me.CBX_tunnelType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_tunnelType.FormattingEnabled = True
        Me.CBX_tunnelType.Items.AddRange(New Object() {"Tunnel boring machine (TBM) excavated tunnel", "Sequential Excavation Method (SEM) excavated tunnel", "Horizontal directional drilling pipe installation"})
        Me.CBX_tunnelType.Location = New System.Drawing.Point(9, 17)
        Me.CBX_tunnelType.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_tunnelType.Name = "CBX_tunnelType"
        Me.CBX_tunnelType.Size = New System.Drawing.Size(297, 21)
        Me.CBX_tunnelType.TabIndex = 56
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TAB_tunneltype)
        Me.GroupBox2.Controls.Add(Me.pnl)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 43)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(1443, 752)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tunnel properties"
        '
        'TAB_tunneltype
        '
        Me.TAB_tunneltype.Controls.Add(Me.TabPage1)
        Me.TAB_tunneltype.Controls.Add(Me.TabPage2)
        Me.TAB_tunneltype.Controls.Add(Me.TabPage3)
        Me.TAB_tunneltype.Controls.Add(Me.TabPage15)
        Me.TAB_tunneltype.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_tunneltype.Location = New System.Drawing.Point(2, 15)
        Me.TAB_tunneltype.Margin = New System.Windows.Forms.Padding(2)
        Me.TAB_tunneltype.Name = "TAB_tunneltype"
        Me.TAB_tunneltype.SelectedIndex = 0
        Me.TAB_tunneltype.Size = New System.Drawing.Size(1439, 685)
        Me.TAB_tunneltype.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox16)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Size = New System.Drawing.Size(1431, 659)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TBM"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.PictureBox2)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox16.Location = New System.Drawing.Point(376, 89)
        Me.GroupBox16.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox16.Size = New System.Drawing.Size(226, 568)
        Me.GroupBox16.TabIndex = 3
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Section View"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Image = My.Resources.Resources.TBMsection2
        Me.PictureBox2.Location = New System.Drawing.Point(2, 15)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(222, 551)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.pic_tbm_side)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox6.Location = New System.Drawing.Point(602, 89)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox6.Size = New System.Drawing.Size(827, 568)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Side View"
        '
        'pic_tbm_side
        '
        Me.pic_tbm_side.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pic_tbm_side.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_tbm_side.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pic_tbm_side.Image = My.Resources.Resources.TBMtunnelwiz1
        Me.pic_tbm_side.Location = New System.Drawing.Point(2, 15)
        Me.pic_tbm_side.Margin = New System.Windows.Forms.Padding(2)
        Me.pic_tbm_side.Name = "pic_tbm_side"
        Me.pic_tbm_side.Size = New System.Drawing.Size(823, 551)
        Me.pic_tbm_side.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_tbm_side.TabIndex = 0
        Me.pic_tbm_side.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PNL_3DFEMtbm)
        Me.GroupBox5.Controls.Add(Me.Panel5)
        Me.GroupBox5.Controls.Add(Me.Panel3)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox5.Location = New System.Drawing.Point(2, 89)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Size = New System.Drawing.Size(374, 568)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Construction Properties"
        '
        'PNL_3DFEMtbm
        '
        Me.PNL_3DFEMtbm.Controls.Add(Me.CBX_RadialLossType)
        Me.PNL_3DFEMtbm.Controls.Add(Me.Label80)
        Me.PNL_3DFEMtbm.Controls.Add(Me.DGV_3DTBMcoords)
        Me.PNL_3DFEMtbm.Controls.Add(Me.Label81)
        Me.PNL_3DFEMtbm.Controls.Add(Me.TXT_3DTBM_Nstp)
        Me.PNL_3DFEMtbm.Controls.Add(Me.LBL_stress6)
        Me.PNL_3DFEMtbm.Controls.Add(Me.TXT_3DTBM_GammaFase)
        Me.PNL_3DFEMtbm.Controls.Add(Me.Label76)
        Me.PNL_3DFEMtbm.Controls.Add(Me.LBL_stress5)
        Me.PNL_3DFEMtbm.Controls.Add(Me.TXT_3DTBM_Pface)
        Me.PNL_3DFEMtbm.Controls.Add(Me.Label75)
        Me.PNL_3DFEMtbm.Controls.Add(Me.TXT_3DTBM_Ltmb)
        Me.PNL_3DFEMtbm.Controls.Add(Me.Label69)
        Me.PNL_3DFEMtbm.Controls.Add(Me.LBL_L22)
        Me.PNL_3DFEMtbm.Controls.Add(Me.LBL_L20)
        Me.PNL_3DFEMtbm.Controls.Add(Me.Label71)
        Me.PNL_3DFEMtbm.Controls.Add(Me.TXT_3DTBM_Lr)
        Me.PNL_3DFEMtbm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_3DFEMtbm.Location = New System.Drawing.Point(2, 341)
        Me.PNL_3DFEMtbm.Name = "PNL_3DFEMtbm"
        Me.PNL_3DFEMtbm.Size = New System.Drawing.Size(370, 225)
        Me.PNL_3DFEMtbm.TabIndex = 71
        Me.PNL_3DFEMtbm.Visible = False
        '
        'CBX_RadialLossType
        '
        Me.CBX_RadialLossType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RadialLossType.FormattingEnabled = True
        Me.CBX_RadialLossType.Items.AddRange(New Object() {"linear along TBM length"})
        Me.CBX_RadialLossType.Location = New System.Drawing.Point(118, 151)
        Me.CBX_RadialLossType.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_RadialLossType.Name = "CBX_RadialLossType"
        Me.CBX_RadialLossType.Size = New System.Drawing.Size(192, 21)
        Me.CBX_RadialLossType.TabIndex = 94
        '
        'Label80
        '
        Me.Label80.Location = New System.Drawing.Point(7, 151)
        Me.Label80.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(107, 18)
        Me.Label80.TabIndex = 95
        Me.Label80.Text = "Radial TBM soil loss:"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DGV_3DTBMcoords
        '
        Me.DGV_3DTBMcoords.AllowUserToAddRows = False
        Me.DGV_3DTBMcoords.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_3DTBMcoords.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.xc, Me.yc, Me.zc})
        Me.DGV_3DTBMcoords.Location = New System.Drawing.Point(9, 15)
        Me.DGV_3DTBMcoords.Name = "DGV_3DTBMcoords"
        Me.DGV_3DTBMcoords.RowHeadersVisible = False
        Me.DGV_3DTBMcoords.Size = New System.Drawing.Size(344, 72)
        Me.DGV_3DTBMcoords.TabIndex = 93
        '
        'xc
        '
        Me.xc.HeaderText = "xc"
        Me.xc.Name = "xc"
        '
        'yc
        '
        Me.yc.HeaderText = "yc"
        Me.yc.Name = "yc"
        '
        'zc
        '
        Me.zc.HeaderText = "zc"
        Me.zc.Name = "zc"
        '
        'Label81
        '
        Me.Label81.Location = New System.Drawing.Point(183, 122)
        Me.Label81.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(47, 14)
        Me.Label81.TabIndex = 88
        Me.Label81.Text = "Nsteps"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_3DTBM_Nstp
        '
        Me.TXT_3DTBM_Nstp.Location = New System.Drawing.Point(234, 119)
        Me.TXT_3DTBM_Nstp.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_3DTBM_Nstp.Name = "TXT_3DTBM_Nstp"
        Me.TXT_3DTBM_Nstp.Size = New System.Drawing.Size(76, 20)
        Me.TXT_3DTBM_Nstp.TabIndex = 89
        '
        'LBL_stress6
        '
        Me.LBL_stress6.AutoSize = True
        Me.LBL_stress6.Location = New System.Drawing.Point(314, 195)
        Me.LBL_stress6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_stress6.Name = "LBL_stress6"
        Me.LBL_stress6.Size = New System.Drawing.Size(26, 13)
        Me.LBL_stress6.TabIndex = 87
        Me.LBL_stress6.Text = "Kpa"
        '
        'TXT_3DTBM_GammaFase
        '
        Me.TXT_3DTBM_GammaFase.Location = New System.Drawing.Point(234, 193)
        Me.TXT_3DTBM_GammaFase.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_3DTBM_GammaFase.Name = "TXT_3DTBM_GammaFase"
        Me.TXT_3DTBM_GammaFase.Size = New System.Drawing.Size(76, 20)
        Me.TXT_3DTBM_GammaFase.TabIndex = 86
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(211, 196)
        Me.Label76.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(19, 13)
        Me.Label76.TabIndex = 85
        Me.Label76.Text = "γf:"
        '
        'LBL_stress5
        '
        Me.LBL_stress5.AutoSize = True
        Me.LBL_stress5.Location = New System.Drawing.Point(182, 196)
        Me.LBL_stress5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_stress5.Name = "LBL_stress5"
        Me.LBL_stress5.Size = New System.Drawing.Size(26, 13)
        Me.LBL_stress5.TabIndex = 84
        Me.LBL_stress5.Text = "Kpa"
        '
        'TXT_3DTBM_Pface
        '
        Me.TXT_3DTBM_Pface.Location = New System.Drawing.Point(102, 194)
        Me.TXT_3DTBM_Pface.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_3DTBM_Pface.Name = "TXT_3DTBM_Pface"
        Me.TXT_3DTBM_Pface.Size = New System.Drawing.Size(76, 20)
        Me.TXT_3DTBM_Pface.TabIndex = 83
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(7, 197)
        Me.Label75.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(82, 13)
        Me.Label75.TabIndex = 82
        Me.Label75.Text = "Pface Pressure:"
        '
        'TXT_3DTBM_Ltmb
        '
        Me.TXT_3DTBM_Ltmb.Location = New System.Drawing.Point(60, 94)
        Me.TXT_3DTBM_Ltmb.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_3DTBM_Ltmb.Name = "TXT_3DTBM_Ltmb"
        Me.TXT_3DTBM_Ltmb.Size = New System.Drawing.Size(76, 20)
        Me.TXT_3DTBM_Ltmb.TabIndex = 68
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(14, 97)
        Me.Label69.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(42, 12)
        Me.Label69.TabIndex = 67
        Me.Label69.Text = " Ltbm"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_L22
        '
        Me.LBL_L22.AutoSize = True
        Me.LBL_L22.Location = New System.Drawing.Point(314, 94)
        Me.LBL_L22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L22.Name = "LBL_L22"
        Me.LBL_L22.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L22.TabIndex = 72
        Me.LBL_L22.Text = "m"
        '
        'LBL_L20
        '
        Me.LBL_L20.AutoSize = True
        Me.LBL_L20.Location = New System.Drawing.Point(142, 96)
        Me.LBL_L20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L20.Name = "LBL_L20"
        Me.LBL_L20.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L20.TabIndex = 69
        Me.LBL_L20.Text = "m"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(188, 95)
        Me.Label71.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(31, 12)
        Me.Label71.TabIndex = 70
        Me.Label71.Text = " Lr"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_3DTBM_Lr
        '
        Me.TXT_3DTBM_Lr.Location = New System.Drawing.Point(234, 92)
        Me.TXT_3DTBM_Lr.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_3DTBM_Lr.Name = "TXT_3DTBM_Lr"
        Me.TXT_3DTBM_Lr.Size = New System.Drawing.Size(76, 20)
        Me.TXT_3DTBM_Lr.TabIndex = 71
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.TAB_tbm)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(2, 192)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(370, 149)
        Me.Panel5.TabIndex = 72
        '
        'TAB_tbm
        '
        Me.TAB_tbm.Controls.Add(Me.TabPage4)
        Me.TAB_tbm.Controls.Add(Me.TabPage5)
        Me.TAB_tbm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_tbm.Location = New System.Drawing.Point(0, 0)
        Me.TAB_tbm.Margin = New System.Windows.Forms.Padding(2)
        Me.TAB_tbm.Name = "TAB_tbm"
        Me.TAB_tbm.SelectedIndex = 0
        Me.TAB_tbm.Size = New System.Drawing.Size(370, 149)
        Me.TAB_tbm.TabIndex = 61
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.TXT_TBM1_totalsoilloss)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage4.Size = New System.Drawing.Size(362, 123)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Staging properties"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(162, 15)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "%"
        '
        'TXT_TBM1_totalsoilloss
        '
        Me.TXT_TBM1_totalsoilloss.Location = New System.Drawing.Point(82, 13)
        Me.TXT_TBM1_totalsoilloss.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_TBM1_totalsoilloss.Name = "TXT_TBM1_totalsoilloss"
        Me.TXT_TBM1_totalsoilloss.Size = New System.Drawing.Size(76, 20)
        Me.TXT_TBM1_totalsoilloss.TabIndex = 64
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 15)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 63
        Me.Label6.Text = "Total Soil loss:"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.LBL_stress4)
        Me.TabPage5.Controls.Add(Me.TextBox12)
        Me.TabPage5.Controls.Add(Me.Label79)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.CBX_TBM_TBMlining)
        Me.TabPage5.Controls.Add(Me.LBL_stress1)
        Me.TabPage5.Controls.Add(Me.TXT_pgrout)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.Label7)
        Me.TabPage5.Controls.Add(Me.TXT_stage2soilloss)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage5.Size = New System.Drawing.Size(362, 123)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "TabPage5"
        '
        'LBL_stress4
        '
        Me.LBL_stress4.AutoSize = True
        Me.LBL_stress4.Location = New System.Drawing.Point(324, 85)
        Me.LBL_stress4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_stress4.Name = "LBL_stress4"
        Me.LBL_stress4.Size = New System.Drawing.Size(26, 13)
        Me.LBL_stress4.TabIndex = 84
        Me.LBL_stress4.Text = "Kpa"
        Me.LBL_stress4.Visible = False
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(244, 83)
        Me.TextBox12.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(76, 20)
        Me.TextBox12.TabIndex = 83
        Me.TextBox12.Visible = False
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(221, 86)
        Me.Label79.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(19, 13)
        Me.Label79.TabIndex = 82
        Me.Label79.Text = "γf:"
        Me.Label79.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 20)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 13)
        Me.Label13.TabIndex = 76
        Me.Label13.Text = "TBM Section:"
        '
        'CBX_TBM_TBMlining
        '
        Me.CBX_TBM_TBMlining.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TBM_TBMlining.FormattingEnabled = True
        Me.CBX_TBM_TBMlining.Location = New System.Drawing.Point(122, 17)
        Me.CBX_TBM_TBMlining.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_TBM_TBMlining.Name = "CBX_TBM_TBMlining"
        Me.CBX_TBM_TBMlining.Size = New System.Drawing.Size(227, 21)
        Me.CBX_TBM_TBMlining.TabIndex = 75
        '
        'LBL_stress1
        '
        Me.LBL_stress1.AutoSize = True
        Me.LBL_stress1.Location = New System.Drawing.Point(184, 85)
        Me.LBL_stress1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_stress1.Name = "LBL_stress1"
        Me.LBL_stress1.Size = New System.Drawing.Size(26, 13)
        Me.LBL_stress1.TabIndex = 71
        Me.LBL_stress1.Text = "Kpa"
        '
        'TXT_pgrout
        '
        Me.TXT_pgrout.Location = New System.Drawing.Point(104, 83)
        Me.TXT_pgrout.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_pgrout.Name = "TXT_pgrout"
        Me.TXT_pgrout.Size = New System.Drawing.Size(76, 20)
        Me.TXT_pgrout.TabIndex = 70
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 86)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 13)
        Me.Label10.TabIndex = 69
        Me.Label10.Text = "Pgrout pressure:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(226, 54)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 13)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "%"
        '
        'TXT_stage2soilloss
        '
        Me.TXT_stage2soilloss.Location = New System.Drawing.Point(146, 51)
        Me.TXT_stage2soilloss.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_stage2soilloss.Name = "TXT_stage2soilloss"
        Me.TXT_stage2soilloss.Size = New System.Drawing.Size(76, 20)
        Me.TXT_stage2soilloss.TabIndex = 67
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 55)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(118, 13)
        Me.Label8.TabIndex = 66
        Me.Label8.Text = "stage i+1 TBM soil loss:"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CHK_include3DFEM)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.LBL_L3)
        Me.Panel3.Controls.Add(Me.CBX_TBM_startingstage)
        Me.Panel3.Controls.Add(Me.TXT_tbm_zc)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.CBX_TBM_constructionMethod)
        Me.Panel3.Controls.Add(Me.LBL_L2)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.txt_tbm_xc)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(2, 15)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(370, 177)
        Me.Panel3.TabIndex = 70
        '
        'CHK_include3DFEM
        '
        Me.CHK_include3DFEM.AutoSize = True
        Me.CHK_include3DFEM.Location = New System.Drawing.Point(25, 150)
        Me.CHK_include3DFEM.Name = "CHK_include3DFEM"
        Me.CHK_include3DFEM.Size = New System.Drawing.Size(188, 17)
        Me.CHK_include3DFEM.TabIndex = 70
        Me.CHK_include3DFEM.Text = "Include 3D FEM Model generation"
        Me.CHK_include3DFEM.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(36, 44)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 13)
        Me.Label14.TabIndex = 67
        Me.Label14.Text = "z.center"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_L3
        '
        Me.LBL_L3.AutoSize = True
        Me.LBL_L3.Location = New System.Drawing.Point(187, 43)
        Me.LBL_L3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L3.Name = "LBL_L3"
        Me.LBL_L3.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L3.TabIndex = 69
        Me.LBL_L3.Text = "m"
        '
        'CBX_TBM_startingstage
        '
        Me.CBX_TBM_startingstage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TBM_startingstage.FormattingEnabled = True
        Me.CBX_TBM_startingstage.Location = New System.Drawing.Point(107, 83)
        Me.CBX_TBM_startingstage.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_TBM_startingstage.Name = "CBX_TBM_startingstage"
        Me.CBX_TBM_startingstage.Size = New System.Drawing.Size(239, 21)
        Me.CBX_TBM_startingstage.TabIndex = 57
        '
        'TXT_tbm_zc
        '
        Me.TXT_tbm_zc.Location = New System.Drawing.Point(107, 41)
        Me.TXT_tbm_zc.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_tbm_zc.Name = "TXT_tbm_zc"
        Me.TXT_tbm_zc.Size = New System.Drawing.Size(76, 20)
        Me.TXT_tbm_zc.TabIndex = 68
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(22, 86)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 58
        Me.Label5.Text = "Starting stage i :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TBM_constructionMethod
        '
        Me.CBX_TBM_constructionMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TBM_constructionMethod.FormattingEnabled = True
        Me.CBX_TBM_constructionMethod.Items.AddRange(New Object() {"2 stage construction (total soil loss, lining installation)", "4 stage construction (TBM,initial soil loss,grouting pressure, lining installation)"})
        Me.CBX_TBM_constructionMethod.Location = New System.Drawing.Point(107, 114)
        Me.CBX_TBM_constructionMethod.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_TBM_constructionMethod.Name = "CBX_TBM_constructionMethod"
        Me.CBX_TBM_constructionMethod.Size = New System.Drawing.Size(239, 21)
        Me.CBX_TBM_constructionMethod.TabIndex = 59
        '
        'LBL_L2
        '
        Me.LBL_L2.AutoSize = True
        Me.LBL_L2.Location = New System.Drawing.Point(187, 14)
        Me.LBL_L2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L2.Name = "LBL_L2"
        Me.LBL_L2.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L2.TabIndex = 66
        Me.LBL_L2.Text = "m"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(25, 13)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 13)
        Me.Label11.TabIndex = 64
        Me.Label11.Text = "xcenter"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 117)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 13)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "staged construction:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_tbm_xc
        '
        Me.txt_tbm_xc.Location = New System.Drawing.Point(107, 12)
        Me.txt_tbm_xc.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_tbm_xc.Name = "txt_tbm_xc"
        Me.txt_tbm_xc.Size = New System.Drawing.Size(76, 20)
        Me.txt_tbm_xc.TabIndex = 65
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox24)
        Me.GroupBox4.Controls.Add(Me.GroupBox25)
        Me.GroupBox4.Controls.Add(Me.GroupBox23)
        Me.GroupBox4.Controls.Add(Me.GroupBox22)
        Me.GroupBox4.Controls.Add(Me.PAN_TBM_NEW)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(2, 2)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Size = New System.Drawing.Size(1427, 87)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Final Lining properties"
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.PAN_FIRE)
        Me.GroupBox24.Controls.Add(Me.CHK_Fire)
        Me.GroupBox24.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox24.Location = New System.Drawing.Point(1242, 15)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(143, 70)
        Me.GroupBox24.TabIndex = 68
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Fire"
        '
        'PAN_FIRE
        '
        Me.PAN_FIRE.Controls.Add(Me.Label64)
        Me.PAN_FIRE.Controls.Add(Me.TXT_FireTime)
        Me.PAN_FIRE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FIRE.Location = New System.Drawing.Point(3, 33)
        Me.PAN_FIRE.Name = "PAN_FIRE"
        Me.PAN_FIRE.Size = New System.Drawing.Size(137, 24)
        Me.PAN_FIRE.TabIndex = 1
        Me.PAN_FIRE.Visible = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(82, 4)
        Me.Label64.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(23, 13)
        Me.Label64.TabIndex = 71
        Me.Label64.Text = "min"
        '
        'TXT_FireTime
        '
        Me.TXT_FireTime.Location = New System.Drawing.Point(2, 2)
        Me.TXT_FireTime.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_FireTime.Name = "TXT_FireTime"
        Me.TXT_FireTime.Size = New System.Drawing.Size(76, 20)
        Me.TXT_FireTime.TabIndex = 70
        Me.TXT_FireTime.Text = "240"
        '
        'CHK_Fire
        '
        Me.CHK_Fire.AutoSize = True
        Me.CHK_Fire.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Fire.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Fire.Name = "CHK_Fire"
        Me.CHK_Fire.Size = New System.Drawing.Size(137, 17)
        Me.CHK_Fire.TabIndex = 0
        Me.CHK_Fire.Text = "Add stage for fire"
        Me.CHK_Fire.UseVisualStyleBackColor = True
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.CHK_TRAIN_COLLISION)
        Me.GroupBox25.Controls.Add(Me.CBX_TRAIN)
        Me.GroupBox25.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox25.Location = New System.Drawing.Point(1096, 15)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(146, 70)
        Me.GroupBox25.TabIndex = 69
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Train"
        '
        'CHK_TRAIN_COLLISION
        '
        Me.CHK_TRAIN_COLLISION.AutoSize = True
        Me.CHK_TRAIN_COLLISION.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_TRAIN_COLLISION.Location = New System.Drawing.Point(3, 37)
        Me.CHK_TRAIN_COLLISION.Name = "CHK_TRAIN_COLLISION"
        Me.CHK_TRAIN_COLLISION.Size = New System.Drawing.Size(140, 17)
        Me.CHK_TRAIN_COLLISION.TabIndex = 60
        Me.CHK_TRAIN_COLLISION.Text = "Model collision loads"
        Me.CHK_TRAIN_COLLISION.UseVisualStyleBackColor = True
        Me.CHK_TRAIN_COLLISION.Visible = False
        '
        'CBX_TRAIN
        '
        Me.CBX_TRAIN.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_TRAIN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TRAIN.FormattingEnabled = True
        Me.CBX_TRAIN.Items.AddRange(New Object() {"Don't add", "Typ. subway"})
        Me.CBX_TRAIN.Location = New System.Drawing.Point(3, 16)
        Me.CBX_TRAIN.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_TRAIN.Name = "CBX_TRAIN"
        Me.CBX_TRAIN.Size = New System.Drawing.Size(140, 21)
        Me.CBX_TRAIN.TabIndex = 59
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.BTN_TBM_ADD_EDIT)
        Me.GroupBox23.Controls.Add(Me.Label51)
        Me.GroupBox23.Controls.Add(Me.CBX_TBM)
        Me.GroupBox23.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox23.Location = New System.Drawing.Point(807, 15)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(289, 70)
        Me.GroupBox23.TabIndex = 67
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "TBM Machine"
        '
        'BTN_TBM_ADD_EDIT
        '
        Me.BTN_TBM_ADD_EDIT.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_TBM_ADD_EDIT.Location = New System.Drawing.Point(219, 18)
        Me.BTN_TBM_ADD_EDIT.Name = "BTN_TBM_ADD_EDIT"
        Me.BTN_TBM_ADD_EDIT.Size = New System.Drawing.Size(61, 21)
        Me.BTN_TBM_ADD_EDIT.TabIndex = 64
        Me.BTN_TBM_ADD_EDIT.Text = "Edit/Add"
        Me.BTN_TBM_ADD_EDIT.UseVisualStyleBackColor = False
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Location = New System.Drawing.Point(5, 22)
        Me.Label51.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(75, 13)
        Me.Label51.TabIndex = 59
        Me.Label51.Text = "TBM Data"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TBM
        '
        Me.CBX_TBM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TBM.FormattingEnabled = True
        Me.CBX_TBM.Items.AddRange(New Object() {"Not selected", "Automatically assign or create"})
        Me.CBX_TBM.Location = New System.Drawing.Point(84, 18)
        Me.CBX_TBM.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_TBM.Name = "CBX_TBM"
        Me.CBX_TBM.Size = New System.Drawing.Size(133, 21)
        Me.CBX_TBM.TabIndex = 58
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.CHK_ConsiderCracking)
        Me.GroupBox22.Controls.Add(Me.Label18)
        Me.GroupBox22.Controls.Add(Me.CBX_RingTemplate)
        Me.GroupBox22.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox22.Location = New System.Drawing.Point(490, 15)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(317, 70)
        Me.GroupBox22.TabIndex = 66
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Segmental Ring Options"
        '
        'CHK_ConsiderCracking
        '
        Me.CHK_ConsiderCracking.AutoSize = True
        Me.CHK_ConsiderCracking.Location = New System.Drawing.Point(16, 37)
        Me.CHK_ConsiderCracking.Name = "CHK_ConsiderCracking"
        Me.CHK_ConsiderCracking.Size = New System.Drawing.Size(165, 17)
        Me.CHK_ConsiderCracking.TabIndex = 60
        Me.CHK_ConsiderCracking.Text = "Consider crack width analysis"
        Me.CHK_ConsiderCracking.UseVisualStyleBackColor = True
        Me.CHK_ConsiderCracking.Visible = False
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(13, 18)
        Me.Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 13)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "Segmental Ring"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RingTemplate
        '
        Me.CBX_RingTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RingTemplate.FormattingEnabled = True
        Me.CBX_RingTemplate.Items.AddRange(New Object() {"Not selected", "Automatically assign or create"})
        Me.CBX_RingTemplate.Location = New System.Drawing.Point(112, 14)
        Me.CBX_RingTemplate.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_RingTemplate.Name = "CBX_RingTemplate"
        Me.CBX_RingTemplate.Size = New System.Drawing.Size(195, 21)
        Me.CBX_RingTemplate.TabIndex = 58
        '
        'PAN_TBM_NEW
        '
        Me.PAN_TBM_NEW.Controls.Add(Me.BTN_TBM_EDITSECTION)
        Me.PAN_TBM_NEW.Controls.Add(Me.LBL_L1)
        Me.PAN_TBM_NEW.Controls.Add(Me.TXT_TBM_radius)
        Me.PAN_TBM_NEW.Controls.Add(Me.Label2)
        Me.PAN_TBM_NEW.Controls.Add(Me.Label1)
        Me.PAN_TBM_NEW.Controls.Add(Me.CBX_TBM_finallining)
        Me.PAN_TBM_NEW.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_TBM_NEW.Location = New System.Drawing.Point(2, 15)
        Me.PAN_TBM_NEW.Name = "PAN_TBM_NEW"
        Me.PAN_TBM_NEW.Size = New System.Drawing.Size(488, 70)
        Me.PAN_TBM_NEW.TabIndex = 65
        '
        'BTN_TBM_EDITSECTION
        '
        Me.BTN_TBM_EDITSECTION.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_TBM_EDITSECTION.Location = New System.Drawing.Point(381, 14)
        Me.BTN_TBM_EDITSECTION.Name = "BTN_TBM_EDITSECTION"
        Me.BTN_TBM_EDITSECTION.Size = New System.Drawing.Size(100, 21)
        Me.BTN_TBM_EDITSECTION.TabIndex = 63
        Me.BTN_TBM_EDITSECTION.Text = "Edit sections"
        Me.BTN_TBM_EDITSECTION.UseVisualStyleBackColor = False
        '
        'LBL_L1
        '
        Me.LBL_L1.AutoSize = True
        Me.LBL_L1.Location = New System.Drawing.Point(187, 39)
        Me.LBL_L1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L1.Name = "LBL_L1"
        Me.LBL_L1.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L1.TabIndex = 62
        Me.LBL_L1.Text = "m"
        '
        'TXT_TBM_radius
        '
        Me.TXT_TBM_radius.Location = New System.Drawing.Point(107, 37)
        Me.TXT_TBM_radius.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_TBM_radius.Name = "TXT_TBM_radius"
        Me.TXT_TBM_radius.Size = New System.Drawing.Size(76, 20)
        Me.TXT_TBM_radius.TabIndex = 61
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(1, 39)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 60
        Me.Label2.Text = "Lining Radius RL:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "Final Lining Section"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TBM_finallining
        '
        Me.CBX_TBM_finallining.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TBM_finallining.FormattingEnabled = True
        Me.CBX_TBM_finallining.Location = New System.Drawing.Point(107, 14)
        Me.CBX_TBM_finallining.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_TBM_finallining.Name = "CBX_TBM_finallining"
        Me.CBX_TBM_finallining.Size = New System.Drawing.Size(269, 21)
        Me.CBX_TBM_finallining.TabIndex = 57
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.TAB_SEM_shape)
        Me.TabPage2.Controls.Add(Me.GroupBox15)
        Me.TabPage2.Controls.Add(Me.GroupBox14)
        Me.TabPage2.Controls.Add(Me.GroupBox10)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage2.Size = New System.Drawing.Size(1431, 659)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "SEM"
        '
        'TAB_SEM_shape
        '
        Me.TAB_SEM_shape.Controls.Add(Me.TabPage8)
        Me.TAB_SEM_shape.Controls.Add(Me.TabPage9)
        Me.TAB_SEM_shape.Location = New System.Drawing.Point(331, 4)
        Me.TAB_SEM_shape.Margin = New System.Windows.Forms.Padding(2)
        Me.TAB_SEM_shape.Name = "TAB_SEM_shape"
        Me.TAB_SEM_shape.SelectedIndex = 0
        Me.TAB_SEM_shape.Size = New System.Drawing.Size(320, 136)
        Me.TAB_SEM_shape.TabIndex = 72
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.LBL_k5)
        Me.TabPage8.Controls.Add(Me.TXT_SEM_HS_Ki)
        Me.TabPage8.Controls.Add(Me.Label63)
        Me.TabPage8.Controls.Add(Me.LBL_k4)
        Me.TabPage8.Controls.Add(Me.TXT_SEM_HS_Kb)
        Me.TabPage8.Controls.Add(Me.Label20)
        Me.TabPage8.Controls.Add(Me.LBL_L13)
        Me.TabPage8.Controls.Add(Me.TXT_SEM_HS_Hb)
        Me.TabPage8.Controls.Add(Me.Label21)
        Me.TabPage8.Controls.Add(Me.LBL_L12)
        Me.TabPage8.Controls.Add(Me.TXT_SEM_HS_Wb)
        Me.TabPage8.Controls.Add(Me.Label34)
        Me.TabPage8.Controls.Add(Me.LBL_L11)
        Me.TabPage8.Controls.Add(Me.TXT_SEM_HS_H)
        Me.TabPage8.Controls.Add(Me.Label38)
        Me.TabPage8.Controls.Add(Me.LBL_L10)
        Me.TabPage8.Controls.Add(Me.TXT_SEM_HS_W)
        Me.TabPage8.Controls.Add(Me.Label41)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage8.Size = New System.Drawing.Size(312, 110)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "HorseShoe"
        '
        'LBL_k5
        '
        Me.LBL_k5.AutoSize = True
        Me.LBL_k5.Location = New System.Drawing.Point(128, 90)
        Me.LBL_k5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_k5.Name = "LBL_k5"
        Me.LBL_k5.Size = New System.Drawing.Size(15, 13)
        Me.LBL_k5.TabIndex = 96
        Me.LBL_k5.Text = "m"
        '
        'TXT_SEM_HS_Ki
        '
        Me.TXT_SEM_HS_Ki.Location = New System.Drawing.Point(47, 86)
        Me.TXT_SEM_HS_Ki.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_HS_Ki.Name = "TXT_SEM_HS_Ki"
        Me.TXT_SEM_HS_Ki.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_HS_Ki.TabIndex = 95
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(15, 89)
        Me.Label63.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(31, 13)
        Me.Label63.TabIndex = 94
        Me.Label63.Text = "1/Ri:"
        '
        'LBL_k4
        '
        Me.LBL_k4.AutoSize = True
        Me.LBL_k4.Location = New System.Drawing.Point(128, 64)
        Me.LBL_k4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_k4.Name = "LBL_k4"
        Me.LBL_k4.Size = New System.Drawing.Size(15, 13)
        Me.LBL_k4.TabIndex = 93
        Me.LBL_k4.Text = "m"
        '
        'TXT_SEM_HS_Kb
        '
        Me.TXT_SEM_HS_Kb.Location = New System.Drawing.Point(47, 62)
        Me.TXT_SEM_HS_Kb.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_HS_Kb.Name = "TXT_SEM_HS_Kb"
        Me.TXT_SEM_HS_Kb.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_HS_Kb.TabIndex = 92
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(15, 65)
        Me.Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 13)
        Me.Label20.TabIndex = 91
        Me.Label20.Text = "1/Rb:"
        '
        'LBL_L13
        '
        Me.LBL_L13.AutoSize = True
        Me.LBL_L13.Location = New System.Drawing.Point(267, 39)
        Me.LBL_L13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L13.Name = "LBL_L13"
        Me.LBL_L13.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L13.TabIndex = 90
        Me.LBL_L13.Text = "m"
        '
        'TXT_SEM_HS_Hb
        '
        Me.TXT_SEM_HS_Hb.Location = New System.Drawing.Point(186, 37)
        Me.TXT_SEM_HS_Hb.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_HS_Hb.Name = "TXT_SEM_HS_Hb"
        Me.TXT_SEM_HS_Hb.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_HS_Hb.TabIndex = 89
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(162, 37)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 13)
        Me.Label21.TabIndex = 88
        Me.Label21.Text = "Hb:"
        '
        'LBL_L12
        '
        Me.LBL_L12.AutoSize = True
        Me.LBL_L12.Location = New System.Drawing.Point(266, 11)
        Me.LBL_L12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L12.Name = "LBL_L12"
        Me.LBL_L12.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L12.TabIndex = 87
        Me.LBL_L12.Text = "m"
        '
        'TXT_SEM_HS_Wb
        '
        Me.TXT_SEM_HS_Wb.Location = New System.Drawing.Point(186, 9)
        Me.TXT_SEM_HS_Wb.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_HS_Wb.Name = "TXT_SEM_HS_Wb"
        Me.TXT_SEM_HS_Wb.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_HS_Wb.TabIndex = 86
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(162, 10)
        Me.Label34.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(27, 13)
        Me.Label34.TabIndex = 85
        Me.Label34.Text = "Wb:"
        '
        'LBL_L11
        '
        Me.LBL_L11.AutoSize = True
        Me.LBL_L11.Location = New System.Drawing.Point(127, 39)
        Me.LBL_L11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L11.Name = "LBL_L11"
        Me.LBL_L11.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L11.TabIndex = 84
        Me.LBL_L11.Text = "m"
        '
        'TXT_SEM_HS_H
        '
        Me.TXT_SEM_HS_H.Location = New System.Drawing.Point(47, 37)
        Me.TXT_SEM_HS_H.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_HS_H.Name = "TXT_SEM_HS_H"
        Me.TXT_SEM_HS_H.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_HS_H.TabIndex = 83
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(24, 38)
        Me.Label38.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(24, 13)
        Me.Label38.TabIndex = 82
        Me.Label38.Text = "Hc:"
        '
        'LBL_L10
        '
        Me.LBL_L10.AutoSize = True
        Me.LBL_L10.Location = New System.Drawing.Point(127, 10)
        Me.LBL_L10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L10.Name = "LBL_L10"
        Me.LBL_L10.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L10.TabIndex = 81
        Me.LBL_L10.Text = "m"
        '
        'TXT_SEM_HS_W
        '
        Me.TXT_SEM_HS_W.Location = New System.Drawing.Point(47, 6)
        Me.TXT_SEM_HS_W.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_HS_W.Name = "TXT_SEM_HS_W"
        Me.TXT_SEM_HS_W.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_HS_W.TabIndex = 80
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(21, 11)
        Me.Label41.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(21, 13)
        Me.Label41.TabIndex = 79
        Me.Label41.Text = "W:"
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage9.Controls.Add(Me.DataGridView1)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage9.Size = New System.Drawing.Size(312, 110)
        Me.TabPage9.TabIndex = 1
        Me.TabPage9.Text = "UserDefined"
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(2, 2)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.Size = New System.Drawing.Size(308, 106)
        Me.DataGridView1.TabIndex = 0
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.GRB_rockbolt)
        Me.GroupBox15.Controls.Add(Me.CHK_useRockbolts)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox15.Location = New System.Drawing.Point(326, 2)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(1103, 146)
        Me.GroupBox15.TabIndex = 10
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "GroupBox15"
        '
        'GRB_rockbolt
        '
        Me.GRB_rockbolt.Controls.Add(Me.Label66)
        Me.GRB_rockbolt.Controls.Add(Me.TXT_SEM_Nrb)
        Me.GRB_rockbolt.Controls.Add(Me.Label67)
        Me.GRB_rockbolt.Controls.Add(Me.LBL_L18)
        Me.GRB_rockbolt.Controls.Add(Me.TXT_SEM_Lrb)
        Me.GRB_rockbolt.Controls.Add(Me.Label65)
        Me.GRB_rockbolt.Controls.Add(Me.LBL_L17)
        Me.GRB_rockbolt.Controls.Add(Me.TXT_SEM_Srb)
        Me.GRB_rockbolt.Controls.Add(Me.Label19)
        Me.GRB_rockbolt.Controls.Add(Me.BTN_SEM_editRockboltSection)
        Me.GRB_rockbolt.Controls.Add(Me.Label53)
        Me.GRB_rockbolt.Controls.Add(Me.LBL_L19)
        Me.GRB_rockbolt.Controls.Add(Me.CBX_SEM_rockboltsection)
        Me.GRB_rockbolt.Controls.Add(Me.Label52)
        Me.GRB_rockbolt.Controls.Add(Me.TXT_SEM_rockboltDepth)
        Me.GRB_rockbolt.Enabled = False
        Me.GRB_rockbolt.Location = New System.Drawing.Point(330, 57)
        Me.GRB_rockbolt.Name = "GRB_rockbolt"
        Me.GRB_rockbolt.Size = New System.Drawing.Size(461, 81)
        Me.GRB_rockbolt.TabIndex = 74
        Me.GRB_rockbolt.TabStop = False
        Me.GRB_rockbolt.Text = "Rock bolts"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(415, 21)
        Me.Label66.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(0, 13)
        Me.Label66.TabIndex = 99
        '
        'TXT_SEM_Nrb
        '
        Me.TXT_SEM_Nrb.Location = New System.Drawing.Point(334, 18)
        Me.TXT_SEM_Nrb.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Nrb.Name = "TXT_SEM_Nrb"
        Me.TXT_SEM_Nrb.Size = New System.Drawing.Size(34, 20)
        Me.TXT_SEM_Nrb.TabIndex = 98
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(310, 22)
        Me.Label67.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(18, 13)
        Me.Label67.TabIndex = 97
        Me.Label67.Text = "N:"
        '
        'LBL_L18
        '
        Me.LBL_L18.AutoSize = True
        Me.LBL_L18.Location = New System.Drawing.Point(373, 47)
        Me.LBL_L18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L18.Name = "LBL_L18"
        Me.LBL_L18.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L18.TabIndex = 96
        Me.LBL_L18.Text = "m"
        '
        'TXT_SEM_Lrb
        '
        Me.TXT_SEM_Lrb.Location = New System.Drawing.Point(292, 45)
        Me.TXT_SEM_Lrb.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Lrb.Name = "TXT_SEM_Lrb"
        Me.TXT_SEM_Lrb.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_Lrb.TabIndex = 95
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(268, 48)
        Me.Label65.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(25, 13)
        Me.Label65.TabIndex = 94
        Me.Label65.Text = "Lrb:"
        '
        'LBL_L17
        '
        Me.LBL_L17.AutoSize = True
        Me.LBL_L17.Location = New System.Drawing.Point(244, 47)
        Me.LBL_L17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L17.Name = "LBL_L17"
        Me.LBL_L17.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L17.TabIndex = 93
        Me.LBL_L17.Text = "m"
        '
        'TXT_SEM_Srb
        '
        Me.TXT_SEM_Srb.Location = New System.Drawing.Point(163, 45)
        Me.TXT_SEM_Srb.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Srb.Name = "TXT_SEM_Srb"
        Me.TXT_SEM_Srb.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_Srb.TabIndex = 92
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(139, 48)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(26, 13)
        Me.Label19.TabIndex = 91
        Me.Label19.Text = "Srb:"
        '
        'BTN_SEM_editRockboltSection
        '
        Me.BTN_SEM_editRockboltSection.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_SEM_editRockboltSection.Location = New System.Drawing.Point(214, 18)
        Me.BTN_SEM_editRockboltSection.Name = "BTN_SEM_editRockboltSection"
        Me.BTN_SEM_editRockboltSection.Size = New System.Drawing.Size(87, 21)
        Me.BTN_SEM_editRockboltSection.TabIndex = 73
        Me.BTN_SEM_editRockboltSection.Text = "Edit sections"
        Me.BTN_SEM_editRockboltSection.UseVisualStyleBackColor = False
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(9, 21)
        Me.Label53.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(90, 13)
        Me.Label53.TabIndex = 72
        Me.Label53.Text = "Rockbolt section:"
        '
        'LBL_L19
        '
        Me.LBL_L19.AutoSize = True
        Me.LBL_L19.Location = New System.Drawing.Point(115, 48)
        Me.LBL_L19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L19.Name = "LBL_L19"
        Me.LBL_L19.Size = New System.Drawing.Size(14, 13)
        Me.LBL_L19.TabIndex = 69
        Me.LBL_L19.Text = "° "
        '
        'CBX_SEM_rockboltsection
        '
        Me.CBX_SEM_rockboltsection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEM_rockboltsection.FormattingEnabled = True
        Me.CBX_SEM_rockboltsection.Items.AddRange(New Object() {"Horse Show Tunnel", "Ellipsoidal"})
        Me.CBX_SEM_rockboltsection.Location = New System.Drawing.Point(114, 18)
        Me.CBX_SEM_rockboltsection.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_SEM_rockboltsection.Name = "CBX_SEM_rockboltsection"
        Me.CBX_SEM_rockboltsection.Size = New System.Drawing.Size(82, 21)
        Me.CBX_SEM_rockboltsection.TabIndex = 71
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(13, 47)
        Me.Label52.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(27, 13)
        Me.Label52.TabIndex = 67
        Me.Label52.Text = "Hrb:"
        '
        'TXT_SEM_rockboltDepth
        '
        Me.TXT_SEM_rockboltDepth.Location = New System.Drawing.Point(44, 44)
        Me.TXT_SEM_rockboltDepth.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_rockboltDepth.Name = "TXT_SEM_rockboltDepth"
        Me.TXT_SEM_rockboltDepth.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SEM_rockboltDepth.TabIndex = 68
        '
        'CHK_useRockbolts
        '
        Me.CHK_useRockbolts.AutoSize = True
        Me.CHK_useRockbolts.Location = New System.Drawing.Point(334, 27)
        Me.CHK_useRockbolts.Name = "CHK_useRockbolts"
        Me.CHK_useRockbolts.Size = New System.Drawing.Size(107, 17)
        Me.CHK_useRockbolts.TabIndex = 0
        Me.CHK_useRockbolts.Text = "Include rockbolts"
        Me.CHK_useRockbolts.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.GroupBox13)
        Me.GroupBox14.Controls.Add(Me.GroupBox8)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox14.Location = New System.Drawing.Point(326, 268)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(1103, 389)
        Me.GroupBox14.TabIndex = 9
        Me.GroupBox14.TabStop = False
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.PCB_SEM_side)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox13.Location = New System.Drawing.Point(418, 16)
        Me.GroupBox13.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox13.Size = New System.Drawing.Size(682, 370)
        Me.GroupBox13.TabIndex = 8
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Section View"
        '
        'PCB_SEM_side
        '
        Me.PCB_SEM_side.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PCB_SEM_side.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PCB_SEM_side.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PCB_SEM_side.Location = New System.Drawing.Point(2, 15)
        Me.PCB_SEM_side.Margin = New System.Windows.Forms.Padding(2)
        Me.PCB_SEM_side.Name = "PCB_SEM_side"
        Me.PCB_SEM_side.Size = New System.Drawing.Size(678, 353)
        Me.PCB_SEM_side.TabIndex = 0
        Me.PCB_SEM_side.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.PCB_SEM_section)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox8.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox8.Size = New System.Drawing.Size(415, 370)
        Me.GroupBox8.TabIndex = 7
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Section View"
        '
        'PCB_SEM_section
        '
        Me.PCB_SEM_section.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PCB_SEM_section.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PCB_SEM_section.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PCB_SEM_section.Location = New System.Drawing.Point(2, 15)
        Me.PCB_SEM_section.Margin = New System.Windows.Forms.Padding(2)
        Me.PCB_SEM_section.Name = "PCB_SEM_section"
        Me.PCB_SEM_section.Size = New System.Drawing.Size(411, 353)
        Me.PCB_SEM_section.TabIndex = 0
        Me.PCB_SEM_section.TabStop = False
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.BTN_SEM_editLiningSection)
        Me.GroupBox10.Controls.Add(Me.Label9)
        Me.GroupBox10.Controls.Add(Me.GroupBox9)
        Me.GroupBox10.Controls.Add(Me.CBX_SEM_liningsection)
        Me.GroupBox10.Controls.Add(Me.Label44)
        Me.GroupBox10.Controls.Add(Me.CBX_SEM_shape)
        Me.GroupBox10.Controls.Add(Me.LBL_L9)
        Me.GroupBox10.Controls.Add(Me.TXT_SEM_zo)
        Me.GroupBox10.Controls.Add(Me.Label12)
        Me.GroupBox10.Controls.Add(Me.LBL_L8)
        Me.GroupBox10.Controls.Add(Me.TXT_SEM_xo)
        Me.GroupBox10.Controls.Add(Me.Label23)
        Me.GroupBox10.Controls.Add(Me.Label24)
        Me.GroupBox10.Controls.Add(Me.CBX_SEM_constructiontype)
        Me.GroupBox10.Controls.Add(Me.Label25)
        Me.GroupBox10.Controls.Add(Me.CBX_SEM_startingstage)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox10.Location = New System.Drawing.Point(2, 2)
        Me.GroupBox10.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox10.Size = New System.Drawing.Size(324, 655)
        Me.GroupBox10.TabIndex = 5
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Tunnel Properties"
        '
        'BTN_SEM_editLiningSection
        '
        Me.BTN_SEM_editLiningSection.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_SEM_editLiningSection.Location = New System.Drawing.Point(245, 62)
        Me.BTN_SEM_editLiningSection.Name = "BTN_SEM_editLiningSection"
        Me.BTN_SEM_editLiningSection.Size = New System.Drawing.Size(74, 20)
        Me.BTN_SEM_editLiningSection.TabIndex = 77
        Me.BTN_SEM_editLiningSection.Text = "Edit sections"
        Me.BTN_SEM_editLiningSection.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 64)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 76
        Me.Label9.Text = "Lining Section:"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.TAB_SEM_constructiontype)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox9.Location = New System.Drawing.Point(2, 341)
        Me.GroupBox9.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox9.Size = New System.Drawing.Size(320, 312)
        Me.GroupBox9.TabIndex = 6
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Construction Properties"
        '
        'TAB_SEM_constructiontype
        '
        Me.TAB_SEM_constructiontype.Controls.Add(Me.TabPage10)
        Me.TAB_SEM_constructiontype.Controls.Add(Me.TabPage11)
        Me.TAB_SEM_constructiontype.Controls.Add(Me.TabPage12)
        Me.TAB_SEM_constructiontype.Controls.Add(Me.TabPage14)
        Me.TAB_SEM_constructiontype.Dock = System.Windows.Forms.DockStyle.Top
        Me.TAB_SEM_constructiontype.Location = New System.Drawing.Point(2, 15)
        Me.TAB_SEM_constructiontype.Margin = New System.Windows.Forms.Padding(2)
        Me.TAB_SEM_constructiontype.Name = "TAB_SEM_constructiontype"
        Me.TAB_SEM_constructiontype.SelectedIndex = 0
        Me.TAB_SEM_constructiontype.Size = New System.Drawing.Size(316, 462)
        Me.TAB_SEM_constructiontype.TabIndex = 62
        '
        'TabPage10
        '
        Me.TabPage10.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage10.Controls.Add(Me.Label15)
        Me.TabPage10.Controls.Add(Me.Label50)
        Me.TabPage10.Controls.Add(Me.TXT_SEM_partialDeact)
        Me.TabPage10.Controls.Add(Me.Label16)
        Me.TabPage10.Controls.Add(Me.CBX_SEM_SH_ExcSteps)
        Me.TabPage10.Controls.Add(Me.TAB_SEM_excsteps)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage10.Size = New System.Drawing.Size(308, 436)
        Me.TabPage10.TabIndex = 0
        Me.TabPage10.Text = "sequential horizonta"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(176, 46)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(15, 13)
        Me.Label15.TabIndex = 90
        Me.Label15.Text = "%"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(4, 19)
        Me.Label50.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(91, 13)
        Me.Label50.TabIndex = 74
        Me.Label50.Text = "Excavation steps:"
        '
        'TXT_SEM_partialDeact
        '
        Me.TXT_SEM_partialDeact.Location = New System.Drawing.Point(135, 43)
        Me.TXT_SEM_partialDeact.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_partialDeact.Name = "TXT_SEM_partialDeact"
        Me.TXT_SEM_partialDeact.Size = New System.Drawing.Size(37, 20)
        Me.TXT_SEM_partialDeact.TabIndex = 89
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(11, 46)
        Me.Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 13)
        Me.Label16.TabIndex = 88
        Me.Label16.Text = "Partial Deactivation PD:"
        '
        'CBX_SEM_SH_ExcSteps
        '
        Me.CBX_SEM_SH_ExcSteps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEM_SH_ExcSteps.FormattingEnabled = True
        Me.CBX_SEM_SH_ExcSteps.Items.AddRange(New Object() {"0", "1", "2"})
        Me.CBX_SEM_SH_ExcSteps.Location = New System.Drawing.Point(99, 16)
        Me.CBX_SEM_SH_ExcSteps.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_SEM_SH_ExcSteps.Name = "CBX_SEM_SH_ExcSteps"
        Me.CBX_SEM_SH_ExcSteps.Size = New System.Drawing.Size(94, 21)
        Me.CBX_SEM_SH_ExcSteps.TabIndex = 74
        '
        'TAB_SEM_excsteps
        '
        Me.TAB_SEM_excsteps.Controls.Add(Me.TabPage6)
        Me.TAB_SEM_excsteps.Controls.Add(Me.TabPage7)
        Me.TAB_SEM_excsteps.Controls.Add(Me.TabPage13)
        Me.TAB_SEM_excsteps.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TAB_SEM_excsteps.Location = New System.Drawing.Point(2, 82)
        Me.TAB_SEM_excsteps.Margin = New System.Windows.Forms.Padding(2)
        Me.TAB_SEM_excsteps.Name = "TAB_SEM_excsteps"
        Me.TAB_SEM_excsteps.SelectedIndex = 0
        Me.TAB_SEM_excsteps.Size = New System.Drawing.Size(304, 352)
        Me.TAB_SEM_excsteps.TabIndex = 75
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.LBL_k1)
        Me.TabPage6.Controls.Add(Me.TXT_SEM_Seq_s_k1)
        Me.TabPage6.Controls.Add(Me.TXT_SEM_Seq_s_h1)
        Me.TabPage6.Controls.Add(Me.Label22)
        Me.TabPage6.Controls.Add(Me.LBL_L14)
        Me.TabPage6.Controls.Add(Me.Label17)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage6.Size = New System.Drawing.Size(296, 326)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Single"
        '
        'LBL_k1
        '
        Me.LBL_k1.AutoSize = True
        Me.LBL_k1.Location = New System.Drawing.Point(125, 46)
        Me.LBL_k1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_k1.Name = "LBL_k1"
        Me.LBL_k1.Size = New System.Drawing.Size(26, 13)
        Me.LBL_k1.TabIndex = 87
        Me.LBL_k1.Text = "1/m"
        Me.LBL_k1.Visible = False
        '
        'TXT_SEM_Seq_s_k1
        '
        Me.TXT_SEM_Seq_s_k1.Location = New System.Drawing.Point(45, 44)
        Me.TXT_SEM_Seq_s_k1.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Seq_s_k1.Name = "TXT_SEM_Seq_s_k1"
        Me.TXT_SEM_Seq_s_k1.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_Seq_s_k1.TabIndex = 86
        Me.TXT_SEM_Seq_s_k1.Visible = False
        '
        'TXT_SEM_Seq_s_h1
        '
        Me.TXT_SEM_Seq_s_h1.Location = New System.Drawing.Point(45, 16)
        Me.TXT_SEM_Seq_s_h1.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Seq_s_h1.Name = "TXT_SEM_Seq_s_h1"
        Me.TXT_SEM_Seq_s_h1.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_Seq_s_h1.TabIndex = 83
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(7, 47)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(35, 13)
        Me.Label22.TabIndex = 85
        Me.Label22.Text = "1/R1:"
        Me.Label22.Visible = False
        '
        'LBL_L14
        '
        Me.LBL_L14.AutoSize = True
        Me.LBL_L14.Location = New System.Drawing.Point(126, 18)
        Me.LBL_L14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L14.Name = "LBL_L14"
        Me.LBL_L14.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L14.TabIndex = 84
        Me.LBL_L14.Text = "m"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(21, 17)
        Me.Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(22, 13)
        Me.Label17.TabIndex = 82
        Me.Label17.Text = "h1:"
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.LBL_K3)
        Me.TabPage7.Controls.Add(Me.TXT_SEM_Seq_d_k2)
        Me.TabPage7.Controls.Add(Me.TXT_SEM_Seq_d_h2)
        Me.TabPage7.Controls.Add(Me.TXT_SEM_Seq_d_k1)
        Me.TabPage7.Controls.Add(Me.TXT_SEM_Seq_d_h1)
        Me.TabPage7.Controls.Add(Me.Label47)
        Me.TabPage7.Controls.Add(Me.LBL_L16)
        Me.TabPage7.Controls.Add(Me.Label49)
        Me.TabPage7.Controls.Add(Me.LBL_K2)
        Me.TabPage7.Controls.Add(Me.Label27)
        Me.TabPage7.Controls.Add(Me.LBL_L15)
        Me.TabPage7.Controls.Add(Me.Label30)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage7.Size = New System.Drawing.Size(296, 326)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "Double"
        '
        'LBL_K3
        '
        Me.LBL_K3.AutoSize = True
        Me.LBL_K3.Location = New System.Drawing.Point(128, 110)
        Me.LBL_K3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_K3.Name = "LBL_K3"
        Me.LBL_K3.Size = New System.Drawing.Size(26, 13)
        Me.LBL_K3.TabIndex = 99
        Me.LBL_K3.Text = "1/m"
        Me.LBL_K3.Visible = False
        '
        'TXT_SEM_Seq_d_k2
        '
        Me.TXT_SEM_Seq_d_k2.Location = New System.Drawing.Point(48, 108)
        Me.TXT_SEM_Seq_d_k2.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Seq_d_k2.Name = "TXT_SEM_Seq_d_k2"
        Me.TXT_SEM_Seq_d_k2.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_Seq_d_k2.TabIndex = 98
        Me.TXT_SEM_Seq_d_k2.Visible = False
        '
        'TXT_SEM_Seq_d_h2
        '
        Me.TXT_SEM_Seq_d_h2.Location = New System.Drawing.Point(48, 49)
        Me.TXT_SEM_Seq_d_h2.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Seq_d_h2.Name = "TXT_SEM_Seq_d_h2"
        Me.TXT_SEM_Seq_d_h2.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_Seq_d_h2.TabIndex = 95
        '
        'TXT_SEM_Seq_d_k1
        '
        Me.TXT_SEM_Seq_d_k1.Location = New System.Drawing.Point(48, 84)
        Me.TXT_SEM_Seq_d_k1.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Seq_d_k1.Name = "TXT_SEM_Seq_d_k1"
        Me.TXT_SEM_Seq_d_k1.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_Seq_d_k1.TabIndex = 92
        Me.TXT_SEM_Seq_d_k1.Visible = False
        '
        'TXT_SEM_Seq_d_h1
        '
        Me.TXT_SEM_Seq_d_h1.Location = New System.Drawing.Point(50, 16)
        Me.TXT_SEM_Seq_d_h1.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_Seq_d_h1.Name = "TXT_SEM_Seq_d_h1"
        Me.TXT_SEM_Seq_d_h1.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_Seq_d_h1.TabIndex = 89
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(10, 111)
        Me.Label47.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(35, 13)
        Me.Label47.TabIndex = 97
        Me.Label47.Text = "1/R2:"
        Me.Label47.Visible = False
        '
        'LBL_L16
        '
        Me.LBL_L16.AutoSize = True
        Me.LBL_L16.Location = New System.Drawing.Point(128, 51)
        Me.LBL_L16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L16.Name = "LBL_L16"
        Me.LBL_L16.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L16.TabIndex = 96
        Me.LBL_L16.Text = "m"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(10, 50)
        Me.Label49.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(22, 13)
        Me.Label49.TabIndex = 94
        Me.Label49.Text = "h2:"
        '
        'LBL_K2
        '
        Me.LBL_K2.AutoSize = True
        Me.LBL_K2.Location = New System.Drawing.Point(128, 86)
        Me.LBL_K2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_K2.Name = "LBL_K2"
        Me.LBL_K2.Size = New System.Drawing.Size(26, 13)
        Me.LBL_K2.TabIndex = 93
        Me.LBL_K2.Text = "1/m"
        Me.LBL_K2.Visible = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(10, 87)
        Me.Label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(35, 13)
        Me.Label27.TabIndex = 91
        Me.Label27.Text = "1/R1:"
        Me.Label27.Visible = False
        '
        'LBL_L15
        '
        Me.LBL_L15.AutoSize = True
        Me.LBL_L15.Location = New System.Drawing.Point(130, 18)
        Me.LBL_L15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L15.Name = "LBL_L15"
        Me.LBL_L15.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L15.TabIndex = 90
        Me.LBL_L15.Text = "m"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(10, 17)
        Me.Label30.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(22, 13)
        Me.Label30.TabIndex = 88
        Me.Label30.Text = "h1:"
        '
        'TabPage13
        '
        Me.TabPage13.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage13.Controls.Add(Me.DataGridView2)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(296, 326)
        Me.TabPage13.TabIndex = 3
        Me.TabPage13.Text = "Multiple"
        '
        'DataGridView2
        '
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.hi, Me.k})
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DataGridView2.Location = New System.Drawing.Point(0, 40)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersWidth = 51
        Me.DataGridView2.Size = New System.Drawing.Size(296, 286)
        Me.DataGridView2.TabIndex = 0
        '
        'hi
        '
        Me.hi.HeaderText = "hi(m)"
        Me.hi.MinimumWidth = 6
        Me.hi.Name = "hi"
        Me.hi.Width = 125
        '
        'k
        '
        Me.k.HeaderText = "curvature (1/m)"
        Me.k.MinimumWidth = 6
        Me.k.Name = "k"
        Me.k.Width = 125
        '
        'TabPage11
        '
        Me.TabPage11.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage11.Size = New System.Drawing.Size(308, 436)
        Me.TabPage11.TabIndex = 1
        Me.TabPage11.Text = "single sidewall"
        '
        'TabPage12
        '
        Me.TabPage12.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(308, 436)
        Me.TabPage12.TabIndex = 2
        Me.TabPage12.Text = "double sidewall"
        '
        'TabPage14
        '
        Me.TabPage14.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(308, 436)
        Me.TabPage14.TabIndex = 3
        Me.TabPage14.Text = "sequential with initial hole"
        '
        'CBX_SEM_liningsection
        '
        Me.CBX_SEM_liningsection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEM_liningsection.FormattingEnabled = True
        Me.CBX_SEM_liningsection.Location = New System.Drawing.Point(109, 62)
        Me.CBX_SEM_liningsection.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_SEM_liningsection.Name = "CBX_SEM_liningsection"
        Me.CBX_SEM_liningsection.Size = New System.Drawing.Size(125, 21)
        Me.CBX_SEM_liningsection.TabIndex = 75
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(9, 28)
        Me.Label44.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(77, 13)
        Me.Label44.TabIndex = 73
        Me.Label44.Text = "Tunnel Shape:"
        '
        'CBX_SEM_shape
        '
        Me.CBX_SEM_shape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEM_shape.FormattingEnabled = True
        Me.CBX_SEM_shape.Items.AddRange(New Object() {"Horse Shoe Shape"})
        Me.CBX_SEM_shape.Location = New System.Drawing.Point(109, 24)
        Me.CBX_SEM_shape.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_SEM_shape.Name = "CBX_SEM_shape"
        Me.CBX_SEM_shape.Size = New System.Drawing.Size(189, 21)
        Me.CBX_SEM_shape.TabIndex = 72
        '
        'LBL_L9
        '
        Me.LBL_L9.AutoSize = True
        Me.LBL_L9.Location = New System.Drawing.Point(257, 101)
        Me.LBL_L9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L9.Name = "LBL_L9"
        Me.LBL_L9.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L9.TabIndex = 69
        Me.LBL_L9.Text = "m"
        '
        'TXT_SEM_zo
        '
        Me.TXT_SEM_zo.Location = New System.Drawing.Point(177, 98)
        Me.TXT_SEM_zo.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_zo.Name = "TXT_SEM_zo"
        Me.TXT_SEM_zo.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_zo.TabIndex = 68
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(152, 102)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 67
        Me.Label12.Text = "zo:"
        '
        'LBL_L8
        '
        Me.LBL_L8.AutoSize = True
        Me.LBL_L8.Location = New System.Drawing.Point(124, 101)
        Me.LBL_L8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L8.Name = "LBL_L8"
        Me.LBL_L8.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L8.TabIndex = 66
        Me.LBL_L8.Text = "m"
        '
        'TXT_SEM_xo
        '
        Me.TXT_SEM_xo.Location = New System.Drawing.Point(44, 99)
        Me.TXT_SEM_xo.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_SEM_xo.Name = "TXT_SEM_xo"
        Me.TXT_SEM_xo.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SEM_xo.TabIndex = 65
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(16, 166)
        Me.Label23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(91, 13)
        Me.Label23.TabIndex = 60
        Me.Label23.Text = "construction type:"
        Me.Label23.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(20, 99)
        Me.Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(21, 13)
        Me.Label24.TabIndex = 64
        Me.Label24.Text = "xo:"
        '
        'CBX_SEM_constructiontype
        '
        Me.CBX_SEM_constructiontype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEM_constructiontype.Enabled = False
        Me.CBX_SEM_constructiontype.FormattingEnabled = True
        Me.CBX_SEM_constructiontype.Items.AddRange(New Object() {"sequential horizontal excavations", "single sidewall drift sequence", "double sidewall drift sequence"})
        Me.CBX_SEM_constructiontype.Location = New System.Drawing.Point(121, 162)
        Me.CBX_SEM_constructiontype.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_SEM_constructiontype.Name = "CBX_SEM_constructiontype"
        Me.CBX_SEM_constructiontype.Size = New System.Drawing.Size(182, 21)
        Me.CBX_SEM_constructiontype.TabIndex = 59
        Me.CBX_SEM_constructiontype.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(17, 135)
        Me.Label25.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(75, 13)
        Me.Label25.TabIndex = 58
        Me.Label25.Text = "Starting stage:"
        '
        'CBX_SEM_startingstage
        '
        Me.CBX_SEM_startingstage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEM_startingstage.FormattingEnabled = True
        Me.CBX_SEM_startingstage.Location = New System.Drawing.Point(122, 132)
        Me.CBX_SEM_startingstage.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_SEM_startingstage.Name = "CBX_SEM_startingstage"
        Me.CBX_SEM_startingstage.Size = New System.Drawing.Size(182, 21)
        Me.CBX_SEM_startingstage.TabIndex = 57
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox17)
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox11)
        Me.TabPage3.Controls.Add(Me.GroupBox12)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1431, 659)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "HDD"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.PictureBox3)
        Me.GroupBox17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox17.Location = New System.Drawing.Point(374, 80)
        Me.GroupBox17.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox17.Size = New System.Drawing.Size(236, 579)
        Me.GroupBox17.TabIndex = 6
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Section View"
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox3.Image = My.Resources.Resources.hddsection
        Me.PictureBox3.Location = New System.Drawing.Point(2, 15)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(232, 562)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 0
        Me.PictureBox3.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PictureBox1)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox7.Location = New System.Drawing.Point(610, 80)
        Me.GroupBox7.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox7.Size = New System.Drawing.Size(821, 579)
        Me.GroupBox7.TabIndex = 5
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Side View"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.hddside
        Me.PictureBox1.Location = New System.Drawing.Point(2, 15)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(817, 562)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.LBL_stress3)
        Me.GroupBox11.Controls.Add(Me.TXT_HDD_roamPress)
        Me.GroupBox11.Controls.Add(Me.Label39)
        Me.GroupBox11.Controls.Add(Me.LBL_stress2)
        Me.GroupBox11.Controls.Add(Me.TXT_HDD_pilotPre)
        Me.GroupBox11.Controls.Add(Me.Label37)
        Me.GroupBox11.Controls.Add(Me.LBL_L7)
        Me.GroupBox11.Controls.Add(Me.TXT_HDD_pilotRadius)
        Me.GroupBox11.Controls.Add(Me.Label35)
        Me.GroupBox11.Controls.Add(Me.LBL_L6)
        Me.GroupBox11.Controls.Add(Me.TXT_HDD_zc)
        Me.GroupBox11.Controls.Add(Me.Label32)
        Me.GroupBox11.Controls.Add(Me.LBL_L5)
        Me.GroupBox11.Controls.Add(Me.TXT_HDD_xc)
        Me.GroupBox11.Controls.Add(Me.Label42)
        Me.GroupBox11.Controls.Add(Me.Label43)
        Me.GroupBox11.Controls.Add(Me.CBX_HDD_startingstage)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox11.Location = New System.Drawing.Point(0, 80)
        Me.GroupBox11.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox11.Size = New System.Drawing.Size(374, 579)
        Me.GroupBox11.TabIndex = 4
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Construction Properties"
        '
        'LBL_stress3
        '
        Me.LBL_stress3.AutoSize = True
        Me.LBL_stress3.Location = New System.Drawing.Point(333, 188)
        Me.LBL_stress3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_stress3.Name = "LBL_stress3"
        Me.LBL_stress3.Size = New System.Drawing.Size(26, 13)
        Me.LBL_stress3.TabIndex = 81
        Me.LBL_stress3.Text = "Kpa"
        '
        'TXT_HDD_roamPress
        '
        Me.TXT_HDD_roamPress.Location = New System.Drawing.Point(253, 187)
        Me.TXT_HDD_roamPress.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_HDD_roamPress.Name = "TXT_HDD_roamPress"
        Me.TXT_HDD_roamPress.Size = New System.Drawing.Size(76, 20)
        Me.TXT_HDD_roamPress.TabIndex = 80
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(11, 189)
        Me.Label39.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(228, 13)
        Me.Label39.TabIndex = 79
        Me.Label39.Text = "Reaming stage drilling fluid  pressure Preaming:"
        '
        'LBL_stress2
        '
        Me.LBL_stress2.AutoSize = True
        Me.LBL_stress2.Location = New System.Drawing.Point(333, 162)
        Me.LBL_stress2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_stress2.Name = "LBL_stress2"
        Me.LBL_stress2.Size = New System.Drawing.Size(26, 13)
        Me.LBL_stress2.TabIndex = 75
        Me.LBL_stress2.Text = "Kpa"
        '
        'TXT_HDD_pilotPre
        '
        Me.TXT_HDD_pilotPre.Location = New System.Drawing.Point(253, 161)
        Me.TXT_HDD_pilotPre.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_HDD_pilotPre.Name = "TXT_HDD_pilotPre"
        Me.TXT_HDD_pilotPre.Size = New System.Drawing.Size(76, 20)
        Me.TXT_HDD_pilotPre.TabIndex = 74
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(11, 161)
        Me.Label37.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(208, 13)
        Me.Label37.TabIndex = 73
        Me.Label37.Text = "Pilot hole stage drilling fluid pressure Ppilot:"
        '
        'LBL_L7
        '
        Me.LBL_L7.AutoSize = True
        Me.LBL_L7.Location = New System.Drawing.Point(220, 132)
        Me.LBL_L7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L7.Name = "LBL_L7"
        Me.LBL_L7.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L7.TabIndex = 72
        Me.LBL_L7.Text = "m"
        '
        'TXT_HDD_pilotRadius
        '
        Me.TXT_HDD_pilotRadius.Location = New System.Drawing.Point(140, 131)
        Me.TXT_HDD_pilotRadius.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_HDD_pilotRadius.Name = "TXT_HDD_pilotRadius"
        Me.TXT_HDD_pilotRadius.Size = New System.Drawing.Size(76, 20)
        Me.TXT_HDD_pilotRadius.TabIndex = 71
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(10, 133)
        Me.Label35.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(121, 13)
        Me.Label35.TabIndex = 70
        Me.Label35.Text = "Pilot Hole Radius Rpilot:"
        '
        'LBL_L6
        '
        Me.LBL_L6.AutoSize = True
        Me.LBL_L6.Location = New System.Drawing.Point(116, 55)
        Me.LBL_L6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L6.Name = "LBL_L6"
        Me.LBL_L6.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L6.TabIndex = 69
        Me.LBL_L6.Text = "m"
        '
        'TXT_HDD_zc
        '
        Me.TXT_HDD_zc.Location = New System.Drawing.Point(36, 53)
        Me.TXT_HDD_zc.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_HDD_zc.Name = "TXT_HDD_zc"
        Me.TXT_HDD_zc.Size = New System.Drawing.Size(76, 20)
        Me.TXT_HDD_zc.TabIndex = 68
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(11, 56)
        Me.Label32.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(21, 13)
        Me.Label32.TabIndex = 67
        Me.Label32.Text = "zc:"
        '
        'LBL_L5
        '
        Me.LBL_L5.AutoSize = True
        Me.LBL_L5.Location = New System.Drawing.Point(116, 26)
        Me.LBL_L5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L5.Name = "LBL_L5"
        Me.LBL_L5.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L5.TabIndex = 66
        Me.LBL_L5.Text = "m"
        '
        'TXT_HDD_xc
        '
        Me.TXT_HDD_xc.Location = New System.Drawing.Point(36, 24)
        Me.TXT_HDD_xc.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_HDD_xc.Name = "TXT_HDD_xc"
        Me.TXT_HDD_xc.Size = New System.Drawing.Size(76, 20)
        Me.TXT_HDD_xc.TabIndex = 65
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(11, 25)
        Me.Label42.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(21, 13)
        Me.Label42.TabIndex = 64
        Me.Label42.Text = "xc:"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(11, 90)
        Me.Label43.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(83, 13)
        Me.Label43.TabIndex = 58
        Me.Label43.Text = "Starting stage i :"
        '
        'CBX_HDD_startingstage
        '
        Me.CBX_HDD_startingstage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HDD_startingstage.FormattingEnabled = True
        Me.CBX_HDD_startingstage.Location = New System.Drawing.Point(116, 88)
        Me.CBX_HDD_startingstage.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_HDD_startingstage.Name = "CBX_HDD_startingstage"
        Me.CBX_HDD_startingstage.Size = New System.Drawing.Size(239, 21)
        Me.CBX_HDD_startingstage.TabIndex = 57
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.BTN_HDD_editsection)
        Me.GroupBox12.Controls.Add(Me.LBL_L4)
        Me.GroupBox12.Controls.Add(Me.TXT_HDD_pipeRadius)
        Me.GroupBox12.Controls.Add(Me.Label45)
        Me.GroupBox12.Controls.Add(Me.Label46)
        Me.GroupBox12.Controls.Add(Me.CBX_HDD_pipesection)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox12.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox12.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox12.Size = New System.Drawing.Size(1431, 80)
        Me.GroupBox12.TabIndex = 3
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Pipe Properties"
        '
        'BTN_HDD_editsection
        '
        Me.BTN_HDD_editsection.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_HDD_editsection.Location = New System.Drawing.Point(354, 20)
        Me.BTN_HDD_editsection.Name = "BTN_HDD_editsection"
        Me.BTN_HDD_editsection.Size = New System.Drawing.Size(100, 21)
        Me.BTN_HDD_editsection.TabIndex = 63
        Me.BTN_HDD_editsection.Text = "Edit sections"
        Me.BTN_HDD_editsection.UseVisualStyleBackColor = False
        '
        'LBL_L4
        '
        Me.LBL_L4.AutoSize = True
        Me.LBL_L4.Location = New System.Drawing.Point(193, 51)
        Me.LBL_L4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LBL_L4.Name = "LBL_L4"
        Me.LBL_L4.Size = New System.Drawing.Size(15, 13)
        Me.LBL_L4.TabIndex = 62
        Me.LBL_L4.Text = "m"
        '
        'TXT_HDD_pipeRadius
        '
        Me.TXT_HDD_pipeRadius.Location = New System.Drawing.Point(112, 50)
        Me.TXT_HDD_pipeRadius.Margin = New System.Windows.Forms.Padding(2)
        Me.TXT_HDD_pipeRadius.Name = "TXT_HDD_pipeRadius"
        Me.TXT_HDD_pipeRadius.Size = New System.Drawing.Size(76, 20)
        Me.TXT_HDD_pipeRadius.TabIndex = 61
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(11, 52)
        Me.Label45.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(98, 13)
        Me.Label45.TabIndex = 60
        Me.Label45.Text = "Pipe Radius Rpipe:"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(11, 22)
        Me.Label46.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(67, 13)
        Me.Label46.TabIndex = 58
        Me.Label46.Text = "Pipe Section"
        '
        'CBX_HDD_pipesection
        '
        Me.CBX_HDD_pipesection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HDD_pipesection.FormattingEnabled = True
        Me.CBX_HDD_pipesection.Location = New System.Drawing.Point(81, 20)
        Me.CBX_HDD_pipesection.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_HDD_pipesection.Name = "CBX_HDD_pipesection"
        Me.CBX_HDD_pipesection.Size = New System.Drawing.Size(269, 21)
        Me.CBX_HDD_pipesection.TabIndex = 57
        '
        'TabPage15
        '
        Me.TabPage15.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage15.Controls.Add(Me.GroupBox18)
        Me.TabPage15.Controls.Add(Me.GroupBox19)
        Me.TabPage15.Controls.Add(Me.GroupBox20)
        Me.TabPage15.Controls.Add(Me.GroupBox21)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage15.Size = New System.Drawing.Size(1431, 659)
        Me.TabPage15.TabIndex = 3
        Me.TabPage15.Text = "Culvert"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.PictureBox4)
        Me.GroupBox18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox18.Location = New System.Drawing.Point(376, 106)
        Me.GroupBox18.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox18.Size = New System.Drawing.Size(345, 551)
        Me.GroupBox18.TabIndex = 7
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Section View"
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox4.Image = My.Resources.Resources.steelplate
        Me.PictureBox4.Location = New System.Drawing.Point(2, 15)
        Me.PictureBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(341, 534)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 0
        Me.PictureBox4.TabStop = False
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.PictureBox5)
        Me.GroupBox19.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox19.Location = New System.Drawing.Point(721, 106)
        Me.GroupBox19.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox19.Size = New System.Drawing.Size(708, 551)
        Me.GroupBox19.TabIndex = 6
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Side View"
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox5.Image = My.Resources.Resources.TBMtunnelwiz2
        Me.PictureBox5.Location = New System.Drawing.Point(2, 15)
        Me.PictureBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(704, 534)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 0
        Me.PictureBox5.TabStop = False
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.Label26)
        Me.GroupBox20.Controls.Add(Me.TextBox1)
        Me.GroupBox20.Controls.Add(Me.Label28)
        Me.GroupBox20.Controls.Add(Me.Label29)
        Me.GroupBox20.Controls.Add(Me.TabControl1)
        Me.GroupBox20.Controls.Add(Me.TextBox5)
        Me.GroupBox20.Controls.Add(Me.Label56)
        Me.GroupBox20.Controls.Add(Me.Label57)
        Me.GroupBox20.Controls.Add(Me.ComboBox2)
        Me.GroupBox20.Controls.Add(Me.Label58)
        Me.GroupBox20.Controls.Add(Me.ComboBox3)
        Me.GroupBox20.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox20.Location = New System.Drawing.Point(2, 106)
        Me.GroupBox20.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox20.Size = New System.Drawing.Size(374, 551)
        Me.GroupBox20.TabIndex = 5
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Construction Properties"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(116, 55)
        Me.Label26.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(15, 13)
        Me.Label26.TabIndex = 69
        Me.Label26.Text = "m"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(36, 53)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(76, 20)
        Me.TextBox1.TabIndex = 68
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(11, 56)
        Me.Label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(21, 13)
        Me.Label28.TabIndex = 67
        Me.Label28.Text = "zc:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(116, 26)
        Me.Label29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(15, 13)
        Me.Label29.TabIndex = 66
        Me.Label29.Text = "m"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage16)
        Me.TabControl1.Controls.Add(Me.TabPage17)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(2, 364)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(370, 185)
        Me.TabControl1.TabIndex = 61
        '
        'TabPage16
        '
        Me.TabPage16.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage16.Controls.Add(Me.Label31)
        Me.TabPage16.Controls.Add(Me.TextBox2)
        Me.TabPage16.Controls.Add(Me.Label33)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage16.Size = New System.Drawing.Size(362, 159)
        Me.TabPage16.TabIndex = 0
        Me.TabPage16.Text = "TabPage16"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(162, 15)
        Me.Label31.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(15, 13)
        Me.Label31.TabIndex = 65
        Me.Label31.Text = "%"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(82, 13)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(76, 20)
        Me.TextBox2.TabIndex = 64
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(5, 15)
        Me.Label33.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(75, 13)
        Me.Label33.TabIndex = 63
        Me.Label33.Text = "Total Soil loss:"
        '
        'TabPage17
        '
        Me.TabPage17.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage17.Controls.Add(Me.Label36)
        Me.TabPage17.Controls.Add(Me.ComboBox1)
        Me.TabPage17.Controls.Add(Me.Label40)
        Me.TabPage17.Controls.Add(Me.TextBox3)
        Me.TabPage17.Controls.Add(Me.Label48)
        Me.TabPage17.Controls.Add(Me.Label54)
        Me.TabPage17.Controls.Add(Me.TextBox4)
        Me.TabPage17.Controls.Add(Me.Label55)
        Me.TabPage17.Location = New System.Drawing.Point(4, 22)
        Me.TabPage17.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage17.Size = New System.Drawing.Size(362, 159)
        Me.TabPage17.TabIndex = 1
        Me.TabPage17.Text = "TabPage17"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(16, 20)
        Me.Label36.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(72, 13)
        Me.Label36.TabIndex = 76
        Me.Label36.Text = "TBM Section:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(122, 17)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(217, 21)
        Me.ComboBox1.TabIndex = 75
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(226, 84)
        Me.Label40.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(26, 13)
        Me.Label40.TabIndex = 71
        Me.Label40.Text = "Kpa"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(146, 82)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(76, 20)
        Me.TextBox3.TabIndex = 70
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(16, 86)
        Me.Label48.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(125, 13)
        Me.Label48.TabIndex = 69
        Me.Label48.Text = "Pgrout grouting pressure:"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(226, 54)
        Me.Label54.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(15, 13)
        Me.Label54.TabIndex = 68
        Me.Label54.Text = "%"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(146, 51)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(76, 20)
        Me.TextBox4.TabIndex = 67
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(16, 55)
        Me.Label55.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(84, 13)
        Me.Label55.TabIndex = 66
        Me.Label55.Text = "stage 2 soil loss:"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(36, 24)
        Me.TextBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(76, 20)
        Me.TextBox5.TabIndex = 65
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(11, 122)
        Me.Label56.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(103, 13)
        Me.Label56.TabIndex = 60
        Me.Label56.Text = "staged construction:"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(11, 25)
        Me.Label57.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(21, 13)
        Me.Label57.TabIndex = 64
        Me.Label57.Text = "xc:"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"2 stage construction (total soil loss, lining installation)", "4 stage construction (TBM,initial soil loss,grouting pressure, lining installation)"})
        Me.ComboBox2.Location = New System.Drawing.Point(116, 119)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(239, 21)
        Me.ComboBox2.TabIndex = 59
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(11, 90)
        Me.Label58.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(83, 13)
        Me.Label58.TabIndex = 58
        Me.Label58.Text = "Starting stage i :"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(116, 88)
        Me.ComboBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(239, 21)
        Me.ComboBox3.TabIndex = 57
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.Label62)
        Me.GroupBox21.Controls.Add(Me.ComboBox5)
        Me.GroupBox21.Controls.Add(Me.Button1)
        Me.GroupBox21.Controls.Add(Me.Label59)
        Me.GroupBox21.Controls.Add(Me.TextBox6)
        Me.GroupBox21.Controls.Add(Me.Label60)
        Me.GroupBox21.Controls.Add(Me.Label61)
        Me.GroupBox21.Controls.Add(Me.ComboBox4)
        Me.GroupBox21.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox21.Location = New System.Drawing.Point(2, 2)
        Me.GroupBox21.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox21.Size = New System.Drawing.Size(1427, 104)
        Me.GroupBox21.TabIndex = 4
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Final Lining properties"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(65, 15)
        Me.Label62.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(41, 13)
        Me.Label62.TabIndex = 65
        Me.Label62.Text = "Shape:"
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"Multiple cell Culvert"})
        Me.ComboBox5.Location = New System.Drawing.Point(114, 13)
        Me.ComboBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(269, 21)
        Me.ComboBox5.TabIndex = 64
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(397, 42)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 21)
        Me.Button1.TabIndex = 63
        Me.Button1.Text = "Edit sections"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(166, 74)
        Me.Label59.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(15, 13)
        Me.Label59.TabIndex = 62
        Me.Label59.Text = "m"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(86, 72)
        Me.TextBox6.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(76, 20)
        Me.TextBox6.TabIndex = 61
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(9, 74)
        Me.Label60.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(74, 13)
        Me.Label60.TabIndex = 60
        Me.Label60.Text = "Lining Radius:"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(9, 44)
        Me.Label61.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(99, 13)
        Me.Label61.TabIndex = 58
        Me.Label61.Text = "Final Lining Section"
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(114, 42)
        Me.ComboBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(269, 21)
        Me.ComboBox4.TabIndex = 57
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.BTNOk)
        Me.pnl.Controls.Add(Me.Panel2)
        Me.pnl.Controls.Add(Me.BTNCancel)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl.Location = New System.Drawing.Point(2, 700)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(1439, 50)
        Me.pnl.TabIndex = 1
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(1271, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 50)
        Me.BTNOk.TabIndex = 47
        Me.BTNOk.Text = "Add"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1346, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(15, 50)
        Me.Panel2.TabIndex = 49
        '
        'BTNCancel
        '
        Me.BTNCancel.AutoSize = True
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(1361, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(78, 50)
        Me.BTNCancel.TabIndex = 48
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'Tunnel_Wizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1443, 795)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Tunnel_Wizard"
        Me.ShowIcon = False
        Me.Text = "Tunnel Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TAB_tunneltype.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.pic_tbm_side, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.PNL_3DFEMtbm.ResumeLayout(False)
        Me.PNL_3DFEMtbm.PerformLayout()
        CType(Me.DGV_3DTBMcoords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.TAB_tbm.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        Me.PAN_FIRE.ResumeLayout(False)
        Me.PAN_FIRE.PerformLayout()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.PAN_TBM_NEW.ResumeLayout(False)
        Me.PAN_TBM_NEW.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TAB_SEM_shape.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GRB_rockbolt.ResumeLayout(False)
        Me.GRB_rockbolt.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        CType(Me.PCB_SEM_side, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.PCB_SEM_section, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.TAB_SEM_constructiontype.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.TAB_SEM_excsteps.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage13.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox19.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.TabPage16.PerformLayout()
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage17.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.pnl.ResumeLayout(False)
        Me.pnl.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
