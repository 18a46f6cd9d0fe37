Namespace DEEPEX2014
Partial Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_ConcreteSectionsNew))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST_ConcreteSections = New System.Windows.Forms.ListBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.TXT_Ctop = New System.Windows.Forms.TextBox()
        Me.LAB_C_b_1 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.TXT_Cbot = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.LAB_C_b_2 = New System.Windows.Forms.Label()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.PIC_Draw1 = New System.Windows.Forms.PictureBox()
        Me.GRB_UserRebars = New System.Windows.Forms.GroupBox()
        Me.PAN_UserRebars = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TOG_Add_Single = New Elegant.Ui.ToggleButton()
        Me.TOG_Add_Line = New Elegant.Ui.ToggleButton()
        Me.TOG_Add_Circular = New Elegant.Ui.ToggleButton()
        Me.CHK_UseCustomReinforcement = New System.Windows.Forms.CheckBox()
        Me.CBX_ShowReinforcement = New System.Windows.Forms.ComboBox()
        Me.TXT_Detect = New System.Windows.Forms.TextBox()
        Me.LAB_Y = New System.Windows.Forms.Label()
        Me.LAB_X = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CVP = New correlationControl.CorrelationValuePicker()
        Me.BTN_GEN_ENV = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabProperties = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Lbl_cot_theta = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_Rv = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_N_of_stirrup_legs = New System.Windows.Forms.ComboBox()
        Me.Panel_shear_reinf_properties = New System.Windows.Forms.Panel()
        Me.PAN_SHEAR_SH = New System.Windows.Forms.Panel()
        Me.TXT_RV_sH = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LAB_D23 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_RV_sV = New System.Windows.Forms.TextBox()
        Me.LAB_D22 = New System.Windows.Forms.Label()
        Me.TXT_Theta = New System.Windows.Forms.TextBox()
        Me.Lbl_Theta = New System.Windows.Forms.Label()
        Me.Lbl_Alpha = New System.Windows.Forms.Label()
        Me.TXT_Alpha = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel_Rebars_Bot = New System.Windows.Forms.Panel()
        Me.Panel_Long_Reinf_PropertiesBot = New System.Windows.Forms.Panel()
        Me.TXT_NRbot = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Lbl_bot_rebars = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.CBX_Rbot = New System.Windows.Forms.ComboBox()
        Me.Panel_Rebars_Top = New System.Windows.Forms.Panel()
        Me.Lbl_top_rebars = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Panel_Long_Reinf_Properties = New System.Windows.Forms.Panel()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TXT_NRtop = New System.Windows.Forms.TextBox()
        Me.CBX_Rtop = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_Dinner = New System.Windows.Forms.Panel()
        Me.TXT_Din = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_D24 = New System.Windows.Forms.Label()
        Me.Panel_Clearance = New System.Windows.Forms.Panel()
        Me.BTN_EST_Clearance = New System.Windows.Forms.Button()
        Me.TXT_C = New System.Windows.Forms.TextBox()
        Me.Lbl_C = New System.Windows.Forms.Label()
        Me.LAB_C = New System.Windows.Forms.Label()
        Me.Panel_T = New System.Windows.Forms.Panel()
        Me.BTN_EST_Beff = New System.Windows.Forms.Button()
        Me.TXT_tf = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_tf = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Bf = New System.Windows.Forms.TextBox()
        Me.LAB_Beff = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Panel_Rect = New System.Windows.Forms.Panel()
        Me.TXT_Bw = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.LAB_H = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.LAB_B = New System.Windows.Forms.Label()
        Me.TXT_Ixx = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Panel_Circ = New System.Windows.Forms.Panel()
        Me.TXT_R = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_R = New System.Windows.Forms.Label()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.TXT_Afix = New System.Windows.Forms.TextBox()
        Me.PBX_Sections = New System.Windows.Forms.PictureBox()
        Me.TabReinforcement = New System.Windows.Forms.TabPage()
        Me.GRB_User = New System.Windows.Forms.GroupBox()
        Me.BTN_ = New Elegant.Ui.Button()
        Me.BTN_ResetUserBars = New Elegant.Ui.Button()
        Me.DGV_User = New System.Windows.Forms.DataGridView()
        Me.COL_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Edit = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TabSteelSectionsConc = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BTN_AddHollowBar = New Elegant.Ui.Button()
        Me.CHK_HasSteelSections = New System.Windows.Forms.CheckBox()
        Me.BTN_AddSteelSection = New Elegant.Ui.Button()
        Me.BTN_EraseAllSteelSections = New Elegant.Ui.Button()
        Me.DGR_SteelBeams = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TabSteelSection = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TXT_Rotation = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_SteelSectionName = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_GroutDiameter = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CHK_SteelSecHasConc = New System.Windows.Forms.CheckBox()
        Me.Button2 = New Elegant.Ui.Button()
        Me.TabTimber = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TXT_Dtimber = New System.Windows.Forms.TextBox()
        Me.CBX_TimberMat = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TAB_PRESTRESSED = New System.Windows.Forms.TabPage()
        Me.GRB_PrestressBars = New System.Windows.Forms.GroupBox()
        Me.BTN_PrestressErase = New Elegant.Ui.Button()
        Me.BTN_PrestressReset = New Elegant.Ui.Button()
        Me.DGV_PrestressedBars = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GRB_PRESTRESS_DIM = New System.Windows.Forms.GroupBox()
        Me.PAN_PRESTRESS_DIM_B = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TXT_Prestress_Ny = New System.Windows.Forms.TextBox()
        Me.TXT_PrestressB = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.LAB_DX31 = New System.Windows.Forms.Label()
        Me.PAN_PRESTRESS_DIM_D = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_Prestress_Nx = New System.Windows.Forms.TextBox()
        Me.TXT_Prestress_Dx = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.LAB_DX30 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.CBX_PrestressLayout = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.CBX_MAT_TYPE_PRESTRESS = New System.Windows.Forms.ComboBox()
        Me.TAB_PRESTRESS_ADV = New System.Windows.Forms.TabPage()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TXT_PRS_H = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TXT_PRS_CE = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TXT_PRS_tf = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_PRS_td = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_PRS_ti = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GRB_CONC = New System.Windows.Forms.GroupBox()
        Me.PAN_REBAR_MAT = New System.Windows.Forms.Panel()
        Me.PAN_RebarSteel = New System.Windows.Forms.Panel()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.CBX_fyRebar = New System.Windows.Forms.ComboBox()
        Me.CBX_RebarMat = New System.Windows.Forms.ComboBox()
        Me.LAB_Fc2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CHK_UseGFRP = New System.Windows.Forms.CheckBox()
        Me.PAN_GFRP = New System.Windows.Forms.Panel()
        Me.GFRP_MAT = New System.Windows.Forms.Label()
        Me.CBX_GFRP = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CBX_Fc = New System.Windows.Forms.ComboBox()
        Me.LAB_Fc1 = New System.Windows.Forms.Label()
        Me.CBX_ConcMat = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GRB_Type = New System.Windows.Forms.GroupBox()
        Me.PAN_PRESTRESS_TYPE = New System.Windows.Forms.Panel()
        Me.CBX_ConcSectionSubType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.DRP_Type = New Elegant.Ui.DropDown()
        Me.PopupMenu1 = New Elegant.Ui.PopupMenu(Me.components)
        Me.BTN_Type_Rect = New Elegant.Ui.Button()
        Me.BTN_Type_T_section = New Elegant.Ui.Button()
        Me.BTN_Type_ReverseT = New Elegant.Ui.Button()
        Me.BTN_Type_Gamma = New Elegant.Ui.Button()
        Me.BTN_Type_Circular = New Elegant.Ui.Button()
        Me.BTN_CircularHollow = New Elegant.Ui.Button()
        Me.BTN_Octagon = New Elegant.Ui.Button()
        Me.BTN_Steel = New Elegant.Ui.Button()
        Me.BTN_Timber = New Elegant.Ui.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CHK_PRS_JackLimit = New System.Windows.Forms.CheckBox()
        Me.PAN_PRS_JACK_MAX = New System.Windows.Forms.Panel()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_PRS_JACK_MAX_P = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_UserRebars.SuspendLayout()
        Me.PAN_UserRebars.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabProperties.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel_shear_reinf_properties.SuspendLayout()
        Me.PAN_SHEAR_SH.SuspendLayout()
        Me.Panel_Rebars_Bot.SuspendLayout()
        Me.Panel_Long_Reinf_PropertiesBot.SuspendLayout()
        Me.Panel_Rebars_Top.SuspendLayout()
        Me.Panel_Long_Reinf_Properties.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_Dinner.SuspendLayout()
        Me.Panel_Clearance.SuspendLayout()
        Me.Panel_T.SuspendLayout()
        Me.Panel_Rect.SuspendLayout()
        Me.Panel_Circ.SuspendLayout()
        CType(Me.PBX_Sections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabReinforcement.SuspendLayout()
        Me.GRB_User.SuspendLayout()
        CType(Me.DGV_User, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSteelSectionsConc.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DGR_SteelBeams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSteelSection.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabTimber.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TAB_PRESTRESSED.SuspendLayout()
        Me.GRB_PrestressBars.SuspendLayout()
        CType(Me.DGV_PrestressedBars, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_PRESTRESS_DIM.SuspendLayout()
        Me.PAN_PRESTRESS_DIM_B.SuspendLayout()
        Me.PAN_PRESTRESS_DIM_D.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TAB_PRESTRESS_ADV.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB_CONC.SuspendLayout()
        Me.PAN_REBAR_MAT.SuspendLayout()
        Me.PAN_RebarSteel.SuspendLayout()
        Me.PAN_GFRP.SuspendLayout()
        Me.GRB_Type.SuspendLayout()
        Me.PAN_PRESTRESS_TYPE.SuspendLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_PRS_JACK_MAX.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.LST_ConcreteSections)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Size = New System.Drawing.Size(142, 524)
        Me.GroupBox1.TabIndex = 69
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pile Section"
        '
        'LST_ConcreteSections
        '
        Me.LST_ConcreteSections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_ConcreteSections.Location = New System.Drawing.Point(6, 19)
        Me.LST_ConcreteSections.Margin = New System.Windows.Forms.Padding(6)
        Me.LST_ConcreteSections.Name = "LST_ConcreteSections"
        Me.LST_ConcreteSections.Size = New System.Drawing.Size(130, 426)
        Me.LST_ConcreteSections.TabIndex = 5
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "47e1ca82-3240-4c50-8c11-3fe45a9ed1bc"
        Me.RBTN_New1.Location = New System.Drawing.Point(6, 445)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(130, 34)
        Me.RBTN_New1.TabIndex = 6
        Me.RBTN_New1.Text = "Add New Pile Section"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "502e2a9d-02bc-4fc1-baea-e40a2e2621a8"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(6, 479)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(130, 39)
        Me.RBTN_Delete1.TabIndex = 7
        Me.RBTN_Delete1.Text = "Delete Selected Pile Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label80)
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Controls.Add(Me.TXT_Ctop)
        Me.Panel3.Controls.Add(Me.LAB_C_b_1)
        Me.Panel3.Controls.Add(Me.Panel6)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 524)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(909, 34)
        Me.Panel3.TabIndex = 81
        '
        'Label80
        '
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(194, 11)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(43, 16)
        Me.Label80.TabIndex = 143
        Me.Label80.Text = "Ctop"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label80.Visible = False
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "416d73c3-a857-4ea7-b174-1e7f3fbacdd5"
        Me.BTNOk.Location = New System.Drawing.Point(740, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(815, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "49be9d66-82cf-4169-91fb-1768376258fc"
        Me.BTNCancel.Location = New System.Drawing.Point(834, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'TXT_Ctop
        '
        Me.TXT_Ctop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Ctop.Location = New System.Drawing.Point(243, 9)
        Me.TXT_Ctop.Name = "TXT_Ctop"
        Me.TXT_Ctop.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Ctop.TabIndex = 145
        Me.TXT_Ctop.Text = "3"
        Me.TXT_Ctop.Visible = False
        '
        'LAB_C_b_1
        '
        Me.LAB_C_b_1.Location = New System.Drawing.Point(286, 11)
        Me.LAB_C_b_1.Name = "LAB_C_b_1"
        Me.LAB_C_b_1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_C_b_1.TabIndex = 148
        Me.LAB_C_b_1.Text = "in"
        Me.LAB_C_b_1.Visible = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.TXT_Cbot)
        Me.Panel6.Controls.Add(Me.Label79)
        Me.Panel6.Controls.Add(Me.LAB_C_b_2)
        Me.Panel6.Location = New System.Drawing.Point(326, 5)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(91, 26)
        Me.Panel6.TabIndex = 6
        Me.Panel6.Visible = False
        '
        'TXT_Cbot
        '
        Me.TXT_Cbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Cbot.Location = New System.Drawing.Point(33, 3)
        Me.TXT_Cbot.Name = "TXT_Cbot"
        Me.TXT_Cbot.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Cbot.TabIndex = 146
        Me.TXT_Cbot.Text = "3"
        '
        'Label79
        '
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(-7, 4)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(43, 16)
        Me.Label79.TabIndex = 144
        Me.Label79.Text = "Cbot"
        Me.Label79.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_C_b_2
        '
        Me.LAB_C_b_2.Location = New System.Drawing.Point(76, 5)
        Me.LAB_C_b_2.Name = "LAB_C_b_2"
        Me.LAB_C_b_2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_C_b_2.TabIndex = 147
        Me.LAB_C_b_2.Text = "in"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(554, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(355, 524)
        Me.TabControl2.TabIndex = 82
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.PIC_Draw1)
        Me.TabPage4.Controls.Add(Me.GRB_UserRebars)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(347, 498)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Section Drawing "
        '
        'PIC_Draw1
        '
        Me.PIC_Draw1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PIC_Draw1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_Draw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw1.InitialImage = Nothing
        Me.PIC_Draw1.Location = New System.Drawing.Point(3, 3)
        Me.PIC_Draw1.Name = "PIC_Draw1"
        Me.PIC_Draw1.Size = New System.Drawing.Size(341, 386)
        Me.PIC_Draw1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PIC_Draw1.TabIndex = 0
        Me.PIC_Draw1.TabStop = False
        '
        'GRB_UserRebars
        '
        Me.GRB_UserRebars.Controls.Add(Me.PAN_UserRebars)
        Me.GRB_UserRebars.Controls.Add(Me.CHK_UseCustomReinforcement)
        Me.GRB_UserRebars.Controls.Add(Me.CBX_ShowReinforcement)
        Me.GRB_UserRebars.Controls.Add(Me.TXT_Detect)
        Me.GRB_UserRebars.Controls.Add(Me.LAB_Y)
        Me.GRB_UserRebars.Controls.Add(Me.LAB_X)
        Me.GRB_UserRebars.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_UserRebars.Location = New System.Drawing.Point(3, 389)
        Me.GRB_UserRebars.Name = "GRB_UserRebars"
        Me.GRB_UserRebars.Size = New System.Drawing.Size(341, 106)
        Me.GRB_UserRebars.TabIndex = 1
        Me.GRB_UserRebars.TabStop = False
        Me.GRB_UserRebars.Text = "Options"
        '
        'PAN_UserRebars
        '
        Me.PAN_UserRebars.Controls.Add(Me.Label11)
        Me.PAN_UserRebars.Controls.Add(Me.TOG_Add_Single)
        Me.PAN_UserRebars.Controls.Add(Me.TOG_Add_Line)
        Me.PAN_UserRebars.Controls.Add(Me.TOG_Add_Circular)
        Me.PAN_UserRebars.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_UserRebars.Location = New System.Drawing.Point(3, 38)
        Me.PAN_UserRebars.Name = "PAN_UserRebars"
        Me.PAN_UserRebars.Size = New System.Drawing.Size(335, 24)
        Me.PAN_UserRebars.TabIndex = 169
        Me.PAN_UserRebars.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(3, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(167, 19)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Draw reinforcement tools"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TOG_Add_Single
        '
        Me.TOG_Add_Single.Id = "83a1c67c-a457-4e7c-a4c7-e540e30ce3e9"
        Me.TOG_Add_Single.Location = New System.Drawing.Point(250, 3)
        Me.TOG_Add_Single.Name = "TOG_Add_Single"
        Me.TOG_Add_Single.Size = New System.Drawing.Size(29, 18)
        Me.TOG_Add_Single.TabIndex = 3
        Me.TOG_Add_Single.Text = "S"
        '
        'TOG_Add_Line
        '
        Me.TOG_Add_Line.Id = "8147e39f-e5c2-4c10-8d87-09a994b76d0b"
        Me.TOG_Add_Line.Location = New System.Drawing.Point(173, 3)
        Me.TOG_Add_Line.Name = "TOG_Add_Line"
        Me.TOG_Add_Line.Size = New System.Drawing.Size(73, 18)
        Me.TOG_Add_Line.TabIndex = 4
        Me.TOG_Add_Line.Text = "Line"
        '
        'TOG_Add_Circular
        '
        Me.TOG_Add_Circular.Id = "7391d2b9-0faf-49d8-8b99-9d3d9e3d374c"
        Me.TOG_Add_Circular.Location = New System.Drawing.Point(285, 3)
        Me.TOG_Add_Circular.Name = "TOG_Add_Circular"
        Me.TOG_Add_Circular.Size = New System.Drawing.Size(29, 18)
        Me.TOG_Add_Circular.TabIndex = 5
        Me.TOG_Add_Circular.Text = "O"
        '
        'CHK_UseCustomReinforcement
        '
        Me.CHK_UseCustomReinforcement.AutoSize = True
        Me.CHK_UseCustomReinforcement.Location = New System.Drawing.Point(146, 12)
        Me.CHK_UseCustomReinforcement.Name = "CHK_UseCustomReinforcement"
        Me.CHK_UseCustomReinforcement.Size = New System.Drawing.Size(173, 17)
        Me.CHK_UseCustomReinforcement.TabIndex = 168
        Me.CHK_UseCustomReinforcement.Text = "Use user defined reinforcement"
        Me.CHK_UseCustomReinforcement.UseVisualStyleBackColor = True
        '
        'CBX_ShowReinforcement
        '
        Me.CBX_ShowReinforcement.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CBX_ShowReinforcement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ShowReinforcement.FormattingEnabled = True
        Me.CBX_ShowReinforcement.Items.AddRange(New Object() {"Show all reinforcement sections", "Show reinforcement on middle sections", "Show reinforcement on end sections"})
        Me.CBX_ShowReinforcement.Location = New System.Drawing.Point(3, 62)
        Me.CBX_ShowReinforcement.Name = "CBX_ShowReinforcement"
        Me.CBX_ShowReinforcement.Size = New System.Drawing.Size(335, 21)
        Me.CBX_ShowReinforcement.TabIndex = 68
        Me.CBX_ShowReinforcement.Visible = False
        '
        'TXT_Detect
        '
        Me.TXT_Detect.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TXT_Detect.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_Detect.Enabled = False
        Me.TXT_Detect.Location = New System.Drawing.Point(3, 83)
        Me.TXT_Detect.Name = "TXT_Detect"
        Me.TXT_Detect.Size = New System.Drawing.Size(335, 20)
        Me.TXT_Detect.TabIndex = 2
        '
        'LAB_Y
        '
        Me.LAB_Y.AutoSize = True
        Me.LAB_Y.Location = New System.Drawing.Point(74, 12)
        Me.LAB_Y.Name = "LAB_Y"
        Me.LAB_Y.Size = New System.Drawing.Size(15, 13)
        Me.LAB_Y.TabIndex = 1
        Me.LAB_Y.Text = "y:"
        '
        'LAB_X
        '
        Me.LAB_X.AutoSize = True
        Me.LAB_X.Location = New System.Drawing.Point(7, 14)
        Me.LAB_X.Name = "LAB_X"
        Me.LAB_X.Size = New System.Drawing.Size(15, 13)
        Me.LAB_X.TabIndex = 0
        Me.LAB_X.Text = "x:"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CVP)
        Me.TabPage1.Controls.Add(Me.BTN_GEN_ENV)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(347, 498)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Envelope"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CVP
        '
        Me.CVP.CurveSelectorVisible = False
        Me.CVP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP.Enabled = False
        Me.CVP.GraphTitle = "Combined Moment-Axial Load Envelope"
        Me.CVP.Location = New System.Drawing.Point(3, 3)
        Me.CVP.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP.Name = "CVP"
        Me.CVP.Size = New System.Drawing.Size(341, 456)
        Me.CVP.SymbolSize = 5
        Me.CVP.TabIndex = 3
        Me.CVP.titleReadOnly = True
        Me.CVP.XAxisTitle = "Moment"
        Me.CVP.YAxisTitle = "Axial Load"
        '
        'BTN_GEN_ENV
        '
        Me.BTN_GEN_ENV.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_GEN_ENV.Location = New System.Drawing.Point(3, 459)
        Me.BTN_GEN_ENV.Name = "BTN_GEN_ENV"
        Me.BTN_GEN_ENV.Size = New System.Drawing.Size(341, 36)
        Me.BTN_GEN_ENV.TabIndex = 0
        Me.BTN_GEN_ENV.Text = "Generate Interaction Diagram"
        Me.BTN_GEN_ENV.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TabControl1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 210)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(412, 314)
        Me.Panel4.TabIndex = 83
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabProperties)
        Me.TabControl1.Controls.Add(Me.TabReinforcement)
        Me.TabControl1.Controls.Add(Me.TabSteelSectionsConc)
        Me.TabControl1.Controls.Add(Me.TabSteelSection)
        Me.TabControl1.Controls.Add(Me.TabTimber)
        Me.TabControl1.Controls.Add(Me.TAB_PRESTRESSED)
        Me.TabControl1.Controls.Add(Me.TAB_PRESTRESS_ADV)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(412, 314)
        Me.TabControl1.TabIndex = 80
        '
        'TabProperties
        '
        Me.TabProperties.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabProperties.Controls.Add(Me.GroupBox3)
        Me.TabProperties.Controls.Add(Me.GroupBox2)
        Me.TabProperties.Controls.Add(Me.PBX_Sections)
        Me.TabProperties.Location = New System.Drawing.Point(4, 22)
        Me.TabProperties.Name = "TabProperties"
        Me.TabProperties.Padding = New System.Windows.Forms.Padding(3)
        Me.TabProperties.Size = New System.Drawing.Size(404, 288)
        Me.TabProperties.TabIndex = 0
        Me.TabProperties.Text = "Section Properties"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.Panel_Rebars_Bot)
        Me.GroupBox3.Controls.Add(Me.Panel_Rebars_Top)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(178, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(223, 282)
        Me.GroupBox3.TabIndex = 108
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Reinforcement"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Lbl_cot_theta)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.CBX_Rv)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.CBX_N_of_stirrup_legs)
        Me.GroupBox4.Controls.Add(Me.Panel_shear_reinf_properties)
        Me.GroupBox4.Controls.Add(Me.TXT_Theta)
        Me.GroupBox4.Controls.Add(Me.Lbl_Theta)
        Me.GroupBox4.Controls.Add(Me.Lbl_Alpha)
        Me.GroupBox4.Controls.Add(Me.TXT_Alpha)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(3, 114)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(217, 165)
        Me.GroupBox4.TabIndex = 170
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Shear Reinforcement"
        '
        'Lbl_cot_theta
        '
        Me.Lbl_cot_theta.Location = New System.Drawing.Point(68, 117)
        Me.Lbl_cot_theta.Name = "Lbl_cot_theta"
        Me.Lbl_cot_theta.Size = New System.Drawing.Size(80, 18)
        Me.Lbl_cot_theta.TabIndex = 162
        Me.Lbl_cot_theta.Text = "="
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(192, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(27, 16)
        Me.Label10.TabIndex = 172
        Me.Label10.Text = "deg"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(94, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(31, 16)
        Me.Label9.TabIndex = 171
        Me.Label9.Text = "deg"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(96, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 18)
        Me.Label6.TabIndex = 170
        Me.Label6.Text = "Bars #"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Rv
        '
        Me.CBX_Rv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Rv.Location = New System.Drawing.Point(153, 14)
        Me.CBX_Rv.Name = "CBX_Rv"
        Me.CBX_Rv.Size = New System.Drawing.Size(62, 21)
        Me.CBX_Rv.TabIndex = 150
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 21)
        Me.Label1.TabIndex = 169
        Me.Label1.Text = "Number of stirrup legs"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_N_of_stirrup_legs
        '
        Me.CBX_N_of_stirrup_legs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_N_of_stirrup_legs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_N_of_stirrup_legs.Location = New System.Drawing.Point(153, 41)
        Me.CBX_N_of_stirrup_legs.Name = "CBX_N_of_stirrup_legs"
        Me.CBX_N_of_stirrup_legs.Size = New System.Drawing.Size(62, 21)
        Me.CBX_N_of_stirrup_legs.TabIndex = 168
        '
        'Panel_shear_reinf_properties
        '
        Me.Panel_shear_reinf_properties.Controls.Add(Me.PAN_SHEAR_SH)
        Me.Panel_shear_reinf_properties.Controls.Add(Me.Label8)
        Me.Panel_shear_reinf_properties.Controls.Add(Me.TXT_RV_sV)
        Me.Panel_shear_reinf_properties.Controls.Add(Me.LAB_D22)
        Me.Panel_shear_reinf_properties.Location = New System.Drawing.Point(3, 64)
        Me.Panel_shear_reinf_properties.Name = "Panel_shear_reinf_properties"
        Me.Panel_shear_reinf_properties.Size = New System.Drawing.Size(220, 29)
        Me.Panel_shear_reinf_properties.TabIndex = 163
        '
        'PAN_SHEAR_SH
        '
        Me.PAN_SHEAR_SH.Controls.Add(Me.TXT_RV_sH)
        Me.PAN_SHEAR_SH.Controls.Add(Me.Label26)
        Me.PAN_SHEAR_SH.Controls.Add(Me.LAB_D23)
        Me.PAN_SHEAR_SH.Location = New System.Drawing.Point(113, 1)
        Me.PAN_SHEAR_SH.Name = "PAN_SHEAR_SH"
        Me.PAN_SHEAR_SH.Size = New System.Drawing.Size(103, 28)
        Me.PAN_SHEAR_SH.TabIndex = 162
        Me.PAN_SHEAR_SH.Visible = False
        '
        'TXT_RV_sH
        '
        Me.TXT_RV_sH.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RV_sH.Location = New System.Drawing.Point(37, 5)
        Me.TXT_RV_sH.Name = "TXT_RV_sH"
        Me.TXT_RV_sH.Size = New System.Drawing.Size(38, 20)
        Me.TXT_RV_sH.TabIndex = 160
        Me.TXT_RV_sH.Text = "12"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(3, 7)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(32, 16)
        Me.Label26.TabIndex = 159
        Me.Label26.Text = "sH"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D23
        '
        Me.LAB_D23.Location = New System.Drawing.Point(76, 7)
        Me.LAB_D23.Name = "LAB_D23"
        Me.LAB_D23.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D23.TabIndex = 161
        Me.LAB_D23.Text = "in"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(18, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 16)
        Me.Label8.TabIndex = 156
        Me.Label8.Text = "sV"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RV_sV
        '
        Me.TXT_RV_sV.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RV_sV.Location = New System.Drawing.Point(51, 4)
        Me.TXT_RV_sV.Name = "TXT_RV_sV"
        Me.TXT_RV_sV.Size = New System.Drawing.Size(38, 20)
        Me.TXT_RV_sV.TabIndex = 157
        Me.TXT_RV_sV.Text = "6"
        '
        'LAB_D22
        '
        Me.LAB_D22.Location = New System.Drawing.Point(89, 7)
        Me.LAB_D22.Name = "LAB_D22"
        Me.LAB_D22.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D22.TabIndex = 158
        Me.LAB_D22.Text = "in"
        '
        'TXT_Theta
        '
        Me.TXT_Theta.Location = New System.Drawing.Point(54, 95)
        Me.TXT_Theta.Name = "TXT_Theta"
        Me.TXT_Theta.Size = New System.Drawing.Size(38, 20)
        Me.TXT_Theta.TabIndex = 164
        '
        'Lbl_Theta
        '
        Me.Lbl_Theta.AutoSize = True
        Me.Lbl_Theta.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Lbl_Theta.Location = New System.Drawing.Point(38, 99)
        Me.Lbl_Theta.Name = "Lbl_Theta"
        Me.Lbl_Theta.Size = New System.Drawing.Size(14, 13)
        Me.Lbl_Theta.TabIndex = 166
        Me.Lbl_Theta.Text = "Q"
        Me.Lbl_Theta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_Alpha
        '
        Me.Lbl_Alpha.AutoSize = True
        Me.Lbl_Alpha.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Lbl_Alpha.Location = New System.Drawing.Point(134, 99)
        Me.Lbl_Alpha.Name = "Lbl_Alpha"
        Me.Lbl_Alpha.Size = New System.Drawing.Size(14, 13)
        Me.Lbl_Alpha.TabIndex = 167
        Me.Lbl_Alpha.Text = "a"
        Me.Lbl_Alpha.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Alpha
        '
        Me.TXT_Alpha.Location = New System.Drawing.Point(150, 96)
        Me.TXT_Alpha.Name = "TXT_Alpha"
        Me.TXT_Alpha.Size = New System.Drawing.Size(41, 20)
        Me.TXT_Alpha.TabIndex = 165
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(55, 116)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(14, 13)
        Me.Label12.TabIndex = 173
        Me.Label12.Text = "Q"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(38, 117)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 16)
        Me.Label13.TabIndex = 174
        Me.Label13.Text = "cot"
        '
        'Panel_Rebars_Bot
        '
        Me.Panel_Rebars_Bot.Controls.Add(Me.Panel_Long_Reinf_PropertiesBot)
        Me.Panel_Rebars_Bot.Controls.Add(Me.Lbl_bot_rebars)
        Me.Panel_Rebars_Bot.Controls.Add(Me.Label61)
        Me.Panel_Rebars_Bot.Controls.Add(Me.CBX_Rbot)
        Me.Panel_Rebars_Bot.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Rebars_Bot.Location = New System.Drawing.Point(3, 61)
        Me.Panel_Rebars_Bot.Name = "Panel_Rebars_Bot"
        Me.Panel_Rebars_Bot.Size = New System.Drawing.Size(217, 53)
        Me.Panel_Rebars_Bot.TabIndex = 170
        '
        'Panel_Long_Reinf_PropertiesBot
        '
        Me.Panel_Long_Reinf_PropertiesBot.Controls.Add(Me.TXT_NRbot)
        Me.Panel_Long_Reinf_PropertiesBot.Controls.Add(Me.Label46)
        Me.Panel_Long_Reinf_PropertiesBot.Location = New System.Drawing.Point(119, 14)
        Me.Panel_Long_Reinf_PropertiesBot.Name = "Panel_Long_Reinf_PropertiesBot"
        Me.Panel_Long_Reinf_PropertiesBot.Size = New System.Drawing.Size(100, 33)
        Me.Panel_Long_Reinf_PropertiesBot.TabIndex = 163
        '
        'TXT_NRbot
        '
        Me.TXT_NRbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NRbot.Location = New System.Drawing.Point(34, 10)
        Me.TXT_NRbot.Name = "TXT_NRbot"
        Me.TXT_NRbot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_NRbot.TabIndex = 133
        Me.TXT_NRbot.Text = "0"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(8, 12)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(24, 16)
        Me.Label46.TabIndex = 142
        Me.Label46.Text = "N"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_bot_rebars
        '
        Me.Lbl_bot_rebars.Location = New System.Drawing.Point(5, 3)
        Me.Lbl_bot_rebars.Name = "Lbl_bot_rebars"
        Me.Lbl_bot_rebars.Size = New System.Drawing.Size(108, 20)
        Me.Lbl_bot_rebars.TabIndex = 132
        Me.Lbl_bot_rebars.Text = "Bottom Rebars "
        Me.Lbl_bot_rebars.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(3, 26)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(54, 18)
        Me.Label61.TabIndex = 134
        Me.Label61.Text = "Bars #"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Rbot
        '
        Me.CBX_Rbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rbot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Rbot.Location = New System.Drawing.Point(58, 24)
        Me.CBX_Rbot.Name = "CBX_Rbot"
        Me.CBX_Rbot.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rbot.TabIndex = 131
        '
        'Panel_Rebars_Top
        '
        Me.Panel_Rebars_Top.Controls.Add(Me.Lbl_top_rebars)
        Me.Panel_Rebars_Top.Controls.Add(Me.Label63)
        Me.Panel_Rebars_Top.Controls.Add(Me.Panel_Long_Reinf_Properties)
        Me.Panel_Rebars_Top.Controls.Add(Me.CBX_Rtop)
        Me.Panel_Rebars_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Rebars_Top.Location = New System.Drawing.Point(3, 16)
        Me.Panel_Rebars_Top.Name = "Panel_Rebars_Top"
        Me.Panel_Rebars_Top.Size = New System.Drawing.Size(217, 45)
        Me.Panel_Rebars_Top.TabIndex = 171
        '
        'Lbl_top_rebars
        '
        Me.Lbl_top_rebars.Location = New System.Drawing.Point(8, 4)
        Me.Lbl_top_rebars.Name = "Lbl_top_rebars"
        Me.Lbl_top_rebars.Size = New System.Drawing.Size(106, 16)
        Me.Lbl_top_rebars.TabIndex = 128
        Me.Lbl_top_rebars.Text = "Top Rebars "
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(1, 21)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(57, 17)
        Me.Label63.TabIndex = 130
        Me.Label63.Text = "Bars #"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_Long_Reinf_Properties
        '
        Me.Panel_Long_Reinf_Properties.Controls.Add(Me.Label49)
        Me.Panel_Long_Reinf_Properties.Controls.Add(Me.TXT_NRtop)
        Me.Panel_Long_Reinf_Properties.Location = New System.Drawing.Point(118, 16)
        Me.Panel_Long_Reinf_Properties.Name = "Panel_Long_Reinf_Properties"
        Me.Panel_Long_Reinf_Properties.Size = New System.Drawing.Size(101, 33)
        Me.Panel_Long_Reinf_Properties.TabIndex = 162
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(8, 6)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(24, 16)
        Me.Label49.TabIndex = 141
        Me.Label49.Text = "N"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NRtop
        '
        Me.TXT_NRtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NRtop.Location = New System.Drawing.Point(32, 5)
        Me.TXT_NRtop.Name = "TXT_NRtop"
        Me.TXT_NRtop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_NRtop.TabIndex = 129
        Me.TXT_NRtop.Text = "0"
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rtop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Rtop.Location = New System.Drawing.Point(58, 20)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rtop.TabIndex = 127
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(175, 282)
        Me.GroupBox2.TabIndex = 107
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Dimensions"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_Dinner)
        Me.Panel2.Controls.Add(Me.Panel_Clearance)
        Me.Panel2.Controls.Add(Me.Panel_T)
        Me.Panel2.Controls.Add(Me.Label71)
        Me.Panel2.Controls.Add(Me.Panel_Rect)
        Me.Panel2.Controls.Add(Me.TXT_Ixx)
        Me.Panel2.Controls.Add(Me.Label72)
        Me.Panel2.Controls.Add(Me.Panel_Circ)
        Me.Panel2.Controls.Add(Me.LAB_A2)
        Me.Panel2.Controls.Add(Me.Label74)
        Me.Panel2.Controls.Add(Me.TXT_Afix)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(167, 263)
        Me.Panel2.TabIndex = 106
        '
        'PAN_Dinner
        '
        Me.PAN_Dinner.Controls.Add(Me.TXT_Din)
        Me.PAN_Dinner.Controls.Add(Me.Label14)
        Me.PAN_Dinner.Controls.Add(Me.LAB_D24)
        Me.PAN_Dinner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Dinner.Location = New System.Drawing.Point(0, 160)
        Me.PAN_Dinner.Name = "PAN_Dinner"
        Me.PAN_Dinner.Size = New System.Drawing.Size(167, 26)
        Me.PAN_Dinner.TabIndex = 106
        '
        'TXT_Din
        '
        Me.TXT_Din.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Din.Location = New System.Drawing.Point(38, 3)
        Me.TXT_Din.Name = "TXT_Din"
        Me.TXT_Din.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Din.TabIndex = 99
        Me.TXT_Din.Text = "0"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(0, 4)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(37, 17)
        Me.Label14.TabIndex = 98
        Me.Label14.Text = "Din"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D24
        '
        Me.LAB_D24.Location = New System.Drawing.Point(86, 5)
        Me.LAB_D24.Name = "LAB_D24"
        Me.LAB_D24.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D24.TabIndex = 100
        Me.LAB_D24.Text = "in"
        '
        'Panel_Clearance
        '
        Me.Panel_Clearance.Controls.Add(Me.BTN_EST_Clearance)
        Me.Panel_Clearance.Controls.Add(Me.TXT_C)
        Me.Panel_Clearance.Controls.Add(Me.Lbl_C)
        Me.Panel_Clearance.Controls.Add(Me.LAB_C)
        Me.Panel_Clearance.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Clearance.Location = New System.Drawing.Point(0, 131)
        Me.Panel_Clearance.Name = "Panel_Clearance"
        Me.Panel_Clearance.Size = New System.Drawing.Size(167, 29)
        Me.Panel_Clearance.TabIndex = 105
        '
        'BTN_EST_Clearance
        '
        Me.BTN_EST_Clearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_EST_Clearance.Location = New System.Drawing.Point(110, 0)
        Me.BTN_EST_Clearance.Name = "BTN_EST_Clearance"
        Me.BTN_EST_Clearance.Size = New System.Drawing.Size(28, 28)
        Me.BTN_EST_Clearance.TabIndex = 99
        Me.BTN_EST_Clearance.Tag = "Calculate C"
        Me.BTN_EST_Clearance.UseVisualStyleBackColor = False
        '
        'TXT_C
        '
        Me.TXT_C.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_C.Location = New System.Drawing.Point(40, 4)
        Me.TXT_C.Name = "TXT_C"
        Me.TXT_C.Size = New System.Drawing.Size(48, 20)
        Me.TXT_C.TabIndex = 102
        Me.TXT_C.Text = "0"
        '
        'Lbl_C
        '
        Me.Lbl_C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_C.Location = New System.Drawing.Point(13, 7)
        Me.Lbl_C.Name = "Lbl_C"
        Me.Lbl_C.Size = New System.Drawing.Size(24, 16)
        Me.Lbl_C.TabIndex = 101
        Me.Lbl_C.Text = "C"
        Me.Lbl_C.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_C
        '
        Me.LAB_C.Location = New System.Drawing.Point(86, 6)
        Me.LAB_C.Name = "LAB_C"
        Me.LAB_C.Size = New System.Drawing.Size(24, 16)
        Me.LAB_C.TabIndex = 103
        Me.LAB_C.Text = "in"
        '
        'Panel_T
        '
        Me.Panel_T.Controls.Add(Me.BTN_EST_Beff)
        Me.Panel_T.Controls.Add(Me.TXT_tf)
        Me.Panel_T.Controls.Add(Me.Label5)
        Me.Panel_T.Controls.Add(Me.LAB_tf)
        Me.Panel_T.Controls.Add(Me.Label3)
        Me.Panel_T.Controls.Add(Me.TXT_Bf)
        Me.Panel_T.Controls.Add(Me.LAB_Beff)
        Me.Panel_T.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_T.Location = New System.Drawing.Point(0, 76)
        Me.Panel_T.Name = "Panel_T"
        Me.Panel_T.Size = New System.Drawing.Size(167, 55)
        Me.Panel_T.TabIndex = 103
        '
        'BTN_EST_Beff
        '
        Me.BTN_EST_Beff.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_EST_Beff.Location = New System.Drawing.Point(110, 2)
        Me.BTN_EST_Beff.Name = "BTN_EST_Beff"
        Me.BTN_EST_Beff.Size = New System.Drawing.Size(28, 20)
        Me.BTN_EST_Beff.TabIndex = 98
        Me.BTN_EST_Beff.Tag = "Calculate Beff"
        Me.BTN_EST_Beff.UseVisualStyleBackColor = False
        '
        'TXT_tf
        '
        Me.TXT_tf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_tf.Location = New System.Drawing.Point(40, 31)
        Me.TXT_tf.Name = "TXT_tf"
        Me.TXT_tf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_tf.TabIndex = 93
        Me.TXT_tf.Text = "0"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(13, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 16)
        Me.Label5.TabIndex = 92
        Me.Label5.Text = "tf"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_tf
        '
        Me.LAB_tf.Location = New System.Drawing.Point(89, 35)
        Me.LAB_tf.Name = "LAB_tf"
        Me.LAB_tf.Size = New System.Drawing.Size(24, 16)
        Me.LAB_tf.TabIndex = 94
        Me.LAB_tf.Text = "in"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 20)
        Me.Label3.TabIndex = 95
        Me.Label3.Text = "Bf"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Bf
        '
        Me.TXT_Bf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Bf.Location = New System.Drawing.Point(40, 4)
        Me.TXT_Bf.Name = "TXT_Bf"
        Me.TXT_Bf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bf.TabIndex = 96
        Me.TXT_Bf.Text = "0"
        '
        'LAB_Beff
        '
        Me.LAB_Beff.Location = New System.Drawing.Point(89, 8)
        Me.LAB_Beff.Name = "LAB_Beff"
        Me.LAB_Beff.Size = New System.Drawing.Size(24, 16)
        Me.LAB_Beff.TabIndex = 97
        Me.LAB_Beff.Text = "in"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(86, 214)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(32, 16)
        Me.Label71.TabIndex = 88
        Me.Label71.Text = "in^4"
        Me.Label71.Visible = False
        '
        'Panel_Rect
        '
        Me.Panel_Rect.Controls.Add(Me.TXT_Bw)
        Me.Panel_Rect.Controls.Add(Me.Label76)
        Me.Panel_Rect.Controls.Add(Me.TXT_D)
        Me.Panel_Rect.Controls.Add(Me.LAB_H)
        Me.Panel_Rect.Controls.Add(Me.Label70)
        Me.Panel_Rect.Controls.Add(Me.LAB_B)
        Me.Panel_Rect.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Rect.Location = New System.Drawing.Point(0, 26)
        Me.Panel_Rect.Name = "Panel_Rect"
        Me.Panel_Rect.Size = New System.Drawing.Size(167, 50)
        Me.Panel_Rect.TabIndex = 102
        '
        'TXT_Bw
        '
        Me.TXT_Bw.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Bw.Location = New System.Drawing.Point(39, 27)
        Me.TXT_Bw.Name = "TXT_Bw"
        Me.TXT_Bw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bw.TabIndex = 90
        Me.TXT_Bw.Text = "0"
        '
        'Label76
        '
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(12, 5)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(24, 16)
        Me.Label76.TabIndex = 80
        Me.Label76.Text = "H"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_D
        '
        Me.TXT_D.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_D.Location = New System.Drawing.Point(39, 1)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D.TabIndex = 81
        Me.TXT_D.Text = "0"
        '
        'LAB_H
        '
        Me.LAB_H.Location = New System.Drawing.Point(87, 3)
        Me.LAB_H.Name = "LAB_H"
        Me.LAB_H.Size = New System.Drawing.Size(24, 16)
        Me.LAB_H.TabIndex = 82
        Me.LAB_H.Text = "in"
        '
        'Label70
        '
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(13, 31)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(24, 16)
        Me.Label70.TabIndex = 89
        Me.Label70.Text = "Bw"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_B
        '
        Me.LAB_B.Location = New System.Drawing.Point(87, 27)
        Me.LAB_B.Name = "LAB_B"
        Me.LAB_B.Size = New System.Drawing.Size(24, 16)
        Me.LAB_B.TabIndex = 91
        Me.LAB_B.Text = "in"
        '
        'TXT_Ixx
        '
        Me.TXT_Ixx.Location = New System.Drawing.Point(38, 214)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 87
        Me.TXT_Ixx.Text = "0"
        Me.TXT_Ixx.Visible = False
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(14, 214)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(24, 16)
        Me.Label72.TabIndex = 86
        Me.Label72.Text = "Ixx"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label72.Visible = False
        '
        'Panel_Circ
        '
        Me.Panel_Circ.Controls.Add(Me.TXT_R)
        Me.Panel_Circ.Controls.Add(Me.Label4)
        Me.Panel_Circ.Controls.Add(Me.LAB_R)
        Me.Panel_Circ.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Circ.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Circ.Name = "Panel_Circ"
        Me.Panel_Circ.Size = New System.Drawing.Size(167, 26)
        Me.Panel_Circ.TabIndex = 104
        '
        'TXT_R
        '
        Me.TXT_R.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_R.Location = New System.Drawing.Point(38, 3)
        Me.TXT_R.Name = "TXT_R"
        Me.TXT_R.Size = New System.Drawing.Size(48, 20)
        Me.TXT_R.TabIndex = 99
        Me.TXT_R.Text = "0"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(13, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 98
        Me.Label4.Text = "D"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_R
        '
        Me.LAB_R.Location = New System.Drawing.Point(86, 5)
        Me.LAB_R.Name = "LAB_R"
        Me.LAB_R.Size = New System.Drawing.Size(24, 16)
        Me.LAB_R.TabIndex = 100
        Me.LAB_R.Text = "in"
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(86, 188)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A2.TabIndex = 85
        Me.LAB_A2.Text = "in^2"
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(22, 188)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(16, 16)
        Me.Label74.TabIndex = 83
        Me.Label74.Text = "A"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Afix
        '
        Me.TXT_Afix.Enabled = False
        Me.TXT_Afix.Location = New System.Drawing.Point(38, 188)
        Me.TXT_Afix.Name = "TXT_Afix"
        Me.TXT_Afix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Afix.TabIndex = 84
        Me.TXT_Afix.Text = "0"
        '
        'PBX_Sections
        '
        Me.PBX_Sections.Location = New System.Drawing.Point(421, 53)
        Me.PBX_Sections.Name = "PBX_Sections"
        Me.PBX_Sections.Size = New System.Drawing.Size(204, 190)
        Me.PBX_Sections.TabIndex = 101
        Me.PBX_Sections.TabStop = False
        '
        'TabReinforcement
        '
        Me.TabReinforcement.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabReinforcement.Controls.Add(Me.GRB_User)
        Me.TabReinforcement.Location = New System.Drawing.Point(4, 22)
        Me.TabReinforcement.Name = "TabReinforcement"
        Me.TabReinforcement.Padding = New System.Windows.Forms.Padding(3)
        Me.TabReinforcement.Size = New System.Drawing.Size(404, 288)
        Me.TabReinforcement.TabIndex = 1
        Me.TabReinforcement.Text = "Reinforcement"
        '
        'GRB_User
        '
        Me.GRB_User.Controls.Add(Me.BTN_)
        Me.GRB_User.Controls.Add(Me.BTN_ResetUserBars)
        Me.GRB_User.Controls.Add(Me.DGV_User)
        Me.GRB_User.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_User.Location = New System.Drawing.Point(3, 3)
        Me.GRB_User.Name = "GRB_User"
        Me.GRB_User.Size = New System.Drawing.Size(398, 282)
        Me.GRB_User.TabIndex = 170
        Me.GRB_User.TabStop = False
        Me.GRB_User.Text = "User reinforcement"
        Me.GRB_User.Visible = False
        '
        'BTN_
        '
        Me.BTN_.Id = "6cb1770c-71d9-4ba9-a34c-81c731becb54"
        Me.BTN_.Location = New System.Drawing.Point(254, 73)
        Me.BTN_.Name = "BTN_"
        Me.BTN_.Size = New System.Drawing.Size(140, 46)
        Me.BTN_.TabIndex = 171
        Me.BTN_.Text = "Erase all user bars"
        Me.BTN_.WordWrap = True
        '
        'BTN_ResetUserBars
        '
        Me.BTN_ResetUserBars.Id = "fed89f95-4d83-4eb7-bedd-8af93ee117f9"
        Me.BTN_ResetUserBars.Location = New System.Drawing.Point(254, 16)
        Me.BTN_ResetUserBars.Name = "BTN_ResetUserBars"
        Me.BTN_ResetUserBars.Size = New System.Drawing.Size(140, 46)
        Me.BTN_ResetUserBars.TabIndex = 170
        Me.BTN_ResetUserBars.Text = "Reset user bars from regular reinforcement"
        Me.BTN_ResetUserBars.WordWrap = True
        '
        'DGV_User
        '
        Me.DGV_User.AllowUserToAddRows = False
        Me.DGV_User.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_User.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Name, Me.COL_Edit})
        Me.DGV_User.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_User.Location = New System.Drawing.Point(3, 16)
        Me.DGV_User.Name = "DGV_User"
        Me.DGV_User.Size = New System.Drawing.Size(248, 263)
        Me.DGV_User.TabIndex = 169
        '
        'COL_Name
        '
        Me.COL_Name.HeaderText = "Name"
        Me.COL_Name.Name = "COL_Name"
        Me.COL_Name.ReadOnly = True
        '
        'COL_Edit
        '
        Me.COL_Edit.HeaderText = "Edit"
        Me.COL_Edit.Name = "COL_Edit"
        '
        'TabSteelSectionsConc
        '
        Me.TabSteelSectionsConc.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabSteelSectionsConc.Controls.Add(Me.GroupBox5)
        Me.TabSteelSectionsConc.Location = New System.Drawing.Point(4, 22)
        Me.TabSteelSectionsConc.Name = "TabSteelSectionsConc"
        Me.TabSteelSectionsConc.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSteelSectionsConc.Size = New System.Drawing.Size(404, 288)
        Me.TabSteelSectionsConc.TabIndex = 2
        Me.TabSteelSectionsConc.Text = "Steel sections - Hollow bars"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.BTN_AddHollowBar)
        Me.GroupBox5.Controls.Add(Me.CHK_HasSteelSections)
        Me.GroupBox5.Controls.Add(Me.BTN_AddSteelSection)
        Me.GroupBox5.Controls.Add(Me.BTN_EraseAllSteelSections)
        Me.GroupBox5.Controls.Add(Me.DGR_SteelBeams)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(398, 282)
        Me.GroupBox5.TabIndex = 171
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Positioned bars"
        '
        'BTN_AddHollowBar
        '
        Me.BTN_AddHollowBar.Id = "769163db-c988-45bb-8c91-01a47da564c6"
        Me.BTN_AddHollowBar.Location = New System.Drawing.Point(258, 130)
        Me.BTN_AddHollowBar.Name = "BTN_AddHollowBar"
        Me.BTN_AddHollowBar.Size = New System.Drawing.Size(140, 46)
        Me.BTN_AddHollowBar.TabIndex = 174
        Me.BTN_AddHollowBar.Text = "Add hollow bar"
        Me.BTN_AddHollowBar.WordWrap = True
        '
        'CHK_HasSteelSections
        '
        Me.CHK_HasSteelSections.Location = New System.Drawing.Point(257, 188)
        Me.CHK_HasSteelSections.Name = "CHK_HasSteelSections"
        Me.CHK_HasSteelSections.Size = New System.Drawing.Size(116, 54)
        Me.CHK_HasSteelSections.TabIndex = 173
        Me.CHK_HasSteelSections.Text = "Section has steel sections"
        Me.CHK_HasSteelSections.UseVisualStyleBackColor = True
        '
        'BTN_AddSteelSection
        '
        Me.BTN_AddSteelSection.Id = "d1352201-1eec-47e9-91f0-df48f437d292"
        Me.BTN_AddSteelSection.Location = New System.Drawing.Point(258, 76)
        Me.BTN_AddSteelSection.Name = "BTN_AddSteelSection"
        Me.BTN_AddSteelSection.Size = New System.Drawing.Size(140, 46)
        Me.BTN_AddSteelSection.TabIndex = 172
        Me.BTN_AddSteelSection.Text = "Add steel section"
        Me.BTN_AddSteelSection.WordWrap = True
        '
        'BTN_EraseAllSteelSections
        '
        Me.BTN_EraseAllSteelSections.Id = "af31a17b-55a9-41f4-9bfc-08de83127180"
        Me.BTN_EraseAllSteelSections.Location = New System.Drawing.Point(258, 16)
        Me.BTN_EraseAllSteelSections.Name = "BTN_EraseAllSteelSections"
        Me.BTN_EraseAllSteelSections.Size = New System.Drawing.Size(140, 46)
        Me.BTN_EraseAllSteelSections.TabIndex = 171
        Me.BTN_EraseAllSteelSections.Text = "Erase all steel sections"
        Me.BTN_EraseAllSteelSections.WordWrap = True
        '
        'DGR_SteelBeams
        '
        Me.DGR_SteelBeams.AllowUserToAddRows = False
        Me.DGR_SteelBeams.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_SteelBeams.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewButtonColumn1})
        Me.DGR_SteelBeams.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGR_SteelBeams.Location = New System.Drawing.Point(3, 16)
        Me.DGR_SteelBeams.Name = "DGR_SteelBeams"
        Me.DGR_SteelBeams.Size = New System.Drawing.Size(248, 263)
        Me.DGR_SteelBeams.TabIndex = 169
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.HeaderText = "Edit"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        '
        'TabSteelSection
        '
        Me.TabSteelSection.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabSteelSection.Controls.Add(Me.GroupBox6)
        Me.TabSteelSection.Location = New System.Drawing.Point(4, 22)
        Me.TabSteelSection.Name = "TabSteelSection"
        Me.TabSteelSection.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSteelSection.Size = New System.Drawing.Size(404, 288)
        Me.TabSteelSection.TabIndex = 3
        Me.TabSteelSection.Text = "Steel Section - Hollow bar"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TXT_Rotation)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Label19)
        Me.GroupBox6.Controls.Add(Me.TXT_SteelSectionName)
        Me.GroupBox6.Controls.Add(Me.GroupBox7)
        Me.GroupBox6.Controls.Add(Me.CHK_SteelSecHasConc)
        Me.GroupBox6.Controls.Add(Me.Button2)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(398, 176)
        Me.GroupBox6.TabIndex = 175
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Section Properties"
        '
        'TXT_Rotation
        '
        Me.TXT_Rotation.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Rotation.Location = New System.Drawing.Point(202, 73)
        Me.TXT_Rotation.Name = "TXT_Rotation"
        Me.TXT_Rotation.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Rotation.TabIndex = 175
        Me.TXT_Rotation.Text = "0"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(75, 74)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(83, 19)
        Me.Label18.TabIndex = 174
        Me.Label18.Text = "Rotation"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(268, 75)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(46, 18)
        Me.Label19.TabIndex = 176
        Me.Label19.Text = "deg"
        '
        'TXT_SteelSectionName
        '
        Me.TXT_SteelSectionName.Enabled = False
        Me.TXT_SteelSectionName.Location = New System.Drawing.Point(177, 40)
        Me.TXT_SteelSectionName.Name = "TXT_SteelSectionName"
        Me.TXT_SteelSectionName.Size = New System.Drawing.Size(138, 20)
        Me.TXT_SteelSectionName.TabIndex = 9
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.TXT_GroutDiameter)
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox7.Location = New System.Drawing.Point(3, 129)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(392, 44)
        Me.GroupBox7.TabIndex = 173
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "External Grout Diameter"
        Me.GroupBox7.Visible = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(3, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(148, 15)
        Me.Label15.TabIndex = 83
        Me.Label15.Text = "External Grout Diameter"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_GroutDiameter
        '
        Me.TXT_GroutDiameter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_GroutDiameter.Location = New System.Drawing.Point(157, 18)
        Me.TXT_GroutDiameter.Name = "TXT_GroutDiameter"
        Me.TXT_GroutDiameter.Size = New System.Drawing.Size(101, 20)
        Me.TXT_GroutDiameter.TabIndex = 84
        Me.TXT_GroutDiameter.Text = "0"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(264, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 16)
        Me.Label17.TabIndex = 85
        Me.Label17.Text = "in"
        '
        'CHK_SteelSecHasConc
        '
        Me.CHK_SteelSecHasConc.AutoSize = True
        Me.CHK_SteelSecHasConc.Location = New System.Drawing.Point(6, 106)
        Me.CHK_SteelSecHasConc.Name = "CHK_SteelSecHasConc"
        Me.CHK_SteelSecHasConc.Size = New System.Drawing.Size(250, 17)
        Me.CHK_SteelSecHasConc.TabIndex = 172
        Me.CHK_SteelSecHasConc.Text = "Has concrete Grout (used only for compression)"
        Me.CHK_SteelSecHasConc.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Id = "51cc1d14-8286-483e-8c23-102f56aa8bd7"
        Me.Button2.Location = New System.Drawing.Point(22, 37)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(138, 26)
        Me.Button2.TabIndex = 171
        Me.Button2.Text = "Edit Steel Section"
        Me.Button2.WordWrap = True
        '
        'TabTimber
        '
        Me.TabTimber.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabTimber.Controls.Add(Me.GroupBox8)
        Me.TabTimber.Location = New System.Drawing.Point(4, 22)
        Me.TabTimber.Name = "TabTimber"
        Me.TabTimber.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTimber.Size = New System.Drawing.Size(404, 288)
        Me.TabTimber.TabIndex = 4
        Me.TabTimber.Text = "Timber Section Properties"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.GroupBox8.Controls.Add(Me.Label21)
        Me.GroupBox8.Controls.Add(Me.ComboBox1)
        Me.GroupBox8.Controls.Add(Me.Label20)
        Me.GroupBox8.Controls.Add(Me.Label23)
        Me.GroupBox8.Controls.Add(Me.TXT_Dtimber)
        Me.GroupBox8.Controls.Add(Me.CBX_TimberMat)
        Me.GroupBox8.Controls.Add(Me.Label24)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(398, 95)
        Me.GroupBox8.TabIndex = 176
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Section Properties"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(19, 31)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(81, 16)
        Me.Label22.TabIndex = 108
        Me.Label22.Text = "Timber mat."
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(116, 62)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 16)
        Me.Label21.TabIndex = 103
        Me.Label21.Text = "in"
        '
        'ComboBox1
        '
        Me.ComboBox1.Enabled = False
        Me.ComboBox1.Items.AddRange(New Object() {"3", "4", "5", "6"})
        Me.ComboBox1.Location = New System.Drawing.Point(239, 28)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(65, 21)
        Me.ComboBox1.TabIndex = 106
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(43, 61)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 16)
        Me.Label20.TabIndex = 101
        Me.Label20.Text = "D"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(310, 32)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 16)
        Me.Label23.TabIndex = 105
        Me.Label23.Text = "ksi"
        '
        'TXT_Dtimber
        '
        Me.TXT_Dtimber.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Dtimber.Location = New System.Drawing.Point(68, 60)
        Me.TXT_Dtimber.Name = "TXT_Dtimber"
        Me.TXT_Dtimber.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dtimber.TabIndex = 102
        Me.TXT_Dtimber.Text = "0"
        '
        'CBX_TimberMat
        '
        Me.CBX_TimberMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TimberMat.FormattingEnabled = True
        Me.CBX_TimberMat.Location = New System.Drawing.Point(102, 28)
        Me.CBX_TimberMat.Name = "CBX_TimberMat"
        Me.CBX_TimberMat.Size = New System.Drawing.Size(93, 21)
        Me.CBX_TimberMat.TabIndex = 107
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(211, 30)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 16)
        Me.Label24.TabIndex = 104
        Me.Label24.Text = "fc'"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TAB_PRESTRESSED
        '
        Me.TAB_PRESTRESSED.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_PRESTRESSED.Controls.Add(Me.GRB_PrestressBars)
        Me.TAB_PRESTRESSED.Controls.Add(Me.GRB_PRESTRESS_DIM)
        Me.TAB_PRESTRESSED.Controls.Add(Me.Panel5)
        Me.TAB_PRESTRESSED.Location = New System.Drawing.Point(4, 22)
        Me.TAB_PRESTRESSED.Name = "TAB_PRESTRESSED"
        Me.TAB_PRESTRESSED.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_PRESTRESSED.Size = New System.Drawing.Size(404, 288)
        Me.TAB_PRESTRESSED.TabIndex = 5
        Me.TAB_PRESTRESSED.Text = "Prestressed Reinforcement"
        '
        'GRB_PrestressBars
        '
        Me.GRB_PrestressBars.Controls.Add(Me.BTN_PrestressErase)
        Me.GRB_PrestressBars.Controls.Add(Me.BTN_PrestressReset)
        Me.GRB_PrestressBars.Controls.Add(Me.DGV_PrestressedBars)
        Me.GRB_PrestressBars.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_PrestressBars.Location = New System.Drawing.Point(3, 125)
        Me.GRB_PrestressBars.Name = "GRB_PrestressBars"
        Me.GRB_PrestressBars.Size = New System.Drawing.Size(398, 160)
        Me.GRB_PrestressBars.TabIndex = 171
        Me.GRB_PrestressBars.TabStop = False
        Me.GRB_PrestressBars.Text = "User defined strands"
        Me.GRB_PrestressBars.Visible = False
        '
        'BTN_PrestressErase
        '
        Me.BTN_PrestressErase.Id = "4e751ec8-3edc-4326-bb0b-ec5b4589aa64"
        Me.BTN_PrestressErase.Location = New System.Drawing.Point(254, 73)
        Me.BTN_PrestressErase.Name = "BTN_PrestressErase"
        Me.BTN_PrestressErase.Size = New System.Drawing.Size(140, 46)
        Me.BTN_PrestressErase.TabIndex = 171
        Me.BTN_PrestressErase.Text = "Erase all strands"
        Me.BTN_PrestressErase.WordWrap = True
        '
        'BTN_PrestressReset
        '
        Me.BTN_PrestressReset.Id = "b30ddd0a-7e71-48ed-b3f8-0cccaf629d48"
        Me.BTN_PrestressReset.Location = New System.Drawing.Point(254, 16)
        Me.BTN_PrestressReset.Name = "BTN_PrestressReset"
        Me.BTN_PrestressReset.Size = New System.Drawing.Size(140, 46)
        Me.BTN_PrestressReset.TabIndex = 170
        Me.BTN_PrestressReset.Text = "Add user specified prestressed strand/group"
        Me.BTN_PrestressReset.WordWrap = True
        '
        'DGV_PrestressedBars
        '
        Me.DGV_PrestressedBars.AllowUserToAddRows = False
        Me.DGV_PrestressedBars.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PrestressedBars.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewButtonColumn2})
        Me.DGV_PrestressedBars.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_PrestressedBars.Location = New System.Drawing.Point(3, 16)
        Me.DGV_PrestressedBars.Name = "DGV_PrestressedBars"
        Me.DGV_PrestressedBars.Size = New System.Drawing.Size(248, 141)
        Me.DGV_PrestressedBars.TabIndex = 169
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewButtonColumn2
        '
        Me.DataGridViewButtonColumn2.HeaderText = "Edit"
        Me.DataGridViewButtonColumn2.Name = "DataGridViewButtonColumn2"
        '
        'GRB_PRESTRESS_DIM
        '
        Me.GRB_PRESTRESS_DIM.Controls.Add(Me.PAN_PRESTRESS_DIM_B)
        Me.GRB_PRESTRESS_DIM.Controls.Add(Me.PAN_PRESTRESS_DIM_D)
        Me.GRB_PRESTRESS_DIM.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PRESTRESS_DIM.Location = New System.Drawing.Point(3, 48)
        Me.GRB_PRESTRESS_DIM.Name = "GRB_PRESTRESS_DIM"
        Me.GRB_PRESTRESS_DIM.Size = New System.Drawing.Size(398, 77)
        Me.GRB_PRESTRESS_DIM.TabIndex = 81
        Me.GRB_PRESTRESS_DIM.TabStop = False
        Me.GRB_PRESTRESS_DIM.Text = "Bar Layout Dimensions to center of outer strands"
        '
        'PAN_PRESTRESS_DIM_B
        '
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.Label29)
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.TXT_Prestress_Ny)
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.TXT_PrestressB)
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.Label27)
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.LAB_DX31)
        Me.PAN_PRESTRESS_DIM_B.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PRESTRESS_DIM_B.Location = New System.Drawing.Point(3, 42)
        Me.PAN_PRESTRESS_DIM_B.Name = "PAN_PRESTRESS_DIM_B"
        Me.PAN_PRESTRESS_DIM_B.Size = New System.Drawing.Size(392, 26)
        Me.PAN_PRESTRESS_DIM_B.TabIndex = 106
        Me.PAN_PRESTRESS_DIM_B.Visible = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(118, 4)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(169, 16)
        Me.Label29.TabIndex = 104
        Me.Label29.Text = "Number of strands"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Prestress_Ny
        '
        Me.TXT_Prestress_Ny.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress_Ny.Location = New System.Drawing.Point(290, 3)
        Me.TXT_Prestress_Ny.Name = "TXT_Prestress_Ny"
        Me.TXT_Prestress_Ny.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Prestress_Ny.TabIndex = 103
        Me.TXT_Prestress_Ny.Text = "0"
        '
        'TXT_PrestressB
        '
        Me.TXT_PrestressB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PrestressB.Location = New System.Drawing.Point(37, 3)
        Me.TXT_PrestressB.Name = "TXT_PrestressB"
        Me.TXT_PrestressB.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PrestressB.TabIndex = 99
        Me.TXT_PrestressB.Text = "0"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(12, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(24, 16)
        Me.Label27.TabIndex = 98
        Me.Label27.Text = "B"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX31
        '
        Me.LAB_DX31.Location = New System.Drawing.Point(86, 5)
        Me.LAB_DX31.Name = "LAB_DX31"
        Me.LAB_DX31.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX31.TabIndex = 100
        Me.LAB_DX31.Text = "in"
        '
        'PAN_PRESTRESS_DIM_D
        '
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.Label28)
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.TXT_Prestress_Nx)
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.TXT_Prestress_Dx)
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.Label25)
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.LAB_DX30)
        Me.PAN_PRESTRESS_DIM_D.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PRESTRESS_DIM_D.Location = New System.Drawing.Point(3, 16)
        Me.PAN_PRESTRESS_DIM_D.Name = "PAN_PRESTRESS_DIM_D"
        Me.PAN_PRESTRESS_DIM_D.Size = New System.Drawing.Size(392, 26)
        Me.PAN_PRESTRESS_DIM_D.TabIndex = 105
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(118, 4)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(169, 16)
        Me.Label28.TabIndex = 102
        Me.Label28.Text = "Number of strands"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Prestress_Nx
        '
        Me.TXT_Prestress_Nx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress_Nx.Location = New System.Drawing.Point(290, 3)
        Me.TXT_Prestress_Nx.Name = "TXT_Prestress_Nx"
        Me.TXT_Prestress_Nx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Prestress_Nx.TabIndex = 101
        Me.TXT_Prestress_Nx.Text = "0"
        '
        'TXT_Prestress_Dx
        '
        Me.TXT_Prestress_Dx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress_Dx.Location = New System.Drawing.Point(38, 3)
        Me.TXT_Prestress_Dx.Name = "TXT_Prestress_Dx"
        Me.TXT_Prestress_Dx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Prestress_Dx.TabIndex = 99
        Me.TXT_Prestress_Dx.Text = "0"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(13, 4)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(24, 16)
        Me.Label25.TabIndex = 98
        Me.Label25.Text = "D"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX30
        '
        Me.LAB_DX30.Location = New System.Drawing.Point(86, 5)
        Me.LAB_DX30.Name = "LAB_DX30"
        Me.LAB_DX30.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX30.TabIndex = 100
        Me.LAB_DX30.Text = "in"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.GroupBox10)
        Me.Panel5.Controls.Add(Me.GroupBox9)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(398, 45)
        Me.Panel5.TabIndex = 80
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.CBX_PrestressLayout)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox10.Location = New System.Drawing.Point(213, 0)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(185, 45)
        Me.GroupBox10.TabIndex = 79
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Prestress bar layout"
        '
        'CBX_PrestressLayout
        '
        Me.CBX_PrestressLayout.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_PrestressLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PrestressLayout.FormattingEnabled = True
        Me.CBX_PrestressLayout.Items.AddRange(New Object() {"Circular", "Square", "Rectangular", "User defined"})
        Me.CBX_PrestressLayout.Location = New System.Drawing.Point(3, 16)
        Me.CBX_PrestressLayout.Name = "CBX_PrestressLayout"
        Me.CBX_PrestressLayout.Size = New System.Drawing.Size(179, 21)
        Me.CBX_PrestressLayout.TabIndex = 71
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.CBX_MAT_TYPE_PRESTRESS)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(213, 45)
        Me.GroupBox9.TabIndex = 78
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Prestress bar/strand material type"
        '
        'CBX_MAT_TYPE_PRESTRESS
        '
        Me.CBX_MAT_TYPE_PRESTRESS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_MAT_TYPE_PRESTRESS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MAT_TYPE_PRESTRESS.FormattingEnabled = True
        Me.CBX_MAT_TYPE_PRESTRESS.Location = New System.Drawing.Point(3, 16)
        Me.CBX_MAT_TYPE_PRESTRESS.Name = "CBX_MAT_TYPE_PRESTRESS"
        Me.CBX_MAT_TYPE_PRESTRESS.Size = New System.Drawing.Size(207, 21)
        Me.CBX_MAT_TYPE_PRESTRESS.TabIndex = 71
        '
        'TAB_PRESTRESS_ADV
        '
        Me.TAB_PRESTRESS_ADV.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.PAN_PRS_JACK_MAX)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.CHK_PRS_JackLimit)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label38)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label37)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.TXT_PRS_H)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label36)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.TXT_PRS_CE)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label34)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.TXT_PRS_tf)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label35)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label32)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.TXT_PRS_td)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label33)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label30)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.TXT_PRS_ti)
        Me.TAB_PRESTRESS_ADV.Controls.Add(Me.Label31)
        Me.TAB_PRESTRESS_ADV.Location = New System.Drawing.Point(4, 22)
        Me.TAB_PRESTRESS_ADV.Name = "TAB_PRESTRESS_ADV"
        Me.TAB_PRESTRESS_ADV.Size = New System.Drawing.Size(404, 288)
        Me.TAB_PRESTRESS_ADV.TabIndex = 6
        Me.TAB_PRESTRESS_ADV.Text = "Advanced Prestress Options"
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(318, 109)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(54, 16)
        Me.Label38.TabIndex = 162
        Me.Label38.Text = "%"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(11, 109)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(237, 16)
        Me.Label37.TabIndex = 160
        Me.Label37.Text = "Ambient relative humidity"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_H
        '
        Me.TXT_PRS_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_H.Location = New System.Drawing.Point(252, 107)
        Me.TXT_PRS_H.Name = "TXT_PRS_H"
        Me.TXT_PRS_H.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PRS_H.TabIndex = 161
        Me.TXT_PRS_H.Text = "3"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(11, 83)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(237, 16)
        Me.Label36.TabIndex = 158
        Me.Label36.Text = "Environmental factor CE"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_CE
        '
        Me.TXT_PRS_CE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_CE.Location = New System.Drawing.Point(252, 81)
        Me.TXT_PRS_CE.Name = "TXT_PRS_CE"
        Me.TXT_PRS_CE.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PRS_CE.TabIndex = 159
        Me.TXT_PRS_CE.Text = "3"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(11, 57)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(237, 16)
        Me.Label34.TabIndex = 155
        Me.Label34.Text = "Final time (design life)"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_tf
        '
        Me.TXT_PRS_tf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_tf.Location = New System.Drawing.Point(252, 55)
        Me.TXT_PRS_tf.Name = "TXT_PRS_tf"
        Me.TXT_PRS_tf.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PRS_tf.TabIndex = 156
        Me.TXT_PRS_tf.Text = "3"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(319, 57)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(54, 16)
        Me.Label35.TabIndex = 157
        Me.Label35.Text = "days"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(11, 31)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(237, 16)
        Me.Label32.TabIndex = 152
        Me.Label32.Text = "Time of installation"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_td
        '
        Me.TXT_PRS_td.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_td.Location = New System.Drawing.Point(252, 29)
        Me.TXT_PRS_td.Name = "TXT_PRS_td"
        Me.TXT_PRS_td.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PRS_td.TabIndex = 153
        Me.TXT_PRS_td.Text = "3"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(319, 31)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(54, 16)
        Me.Label33.TabIndex = 154
        Me.Label33.Text = "days"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(11, 5)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(237, 16)
        Me.Label30.TabIndex = 149
        Me.Label30.Text = "Equivalent age at transfer"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_ti
        '
        Me.TXT_PRS_ti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_ti.Location = New System.Drawing.Point(252, 3)
        Me.TXT_PRS_ti.Name = "TXT_PRS_ti"
        Me.TXT_PRS_ti.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PRS_ti.TabIndex = 150
        Me.TXT_PRS_ti.Text = "3"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(319, 5)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(54, 16)
        Me.Label31.TabIndex = 151
        Me.Label31.Text = "days"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.GRB_CONC)
        Me.Panel1.Controls.Add(Me.GRB_Type)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(142, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(412, 524)
        Me.Panel1.TabIndex = 84
        '
        'GRB_CONC
        '
        Me.GRB_CONC.Controls.Add(Me.PAN_REBAR_MAT)
        Me.GRB_CONC.Controls.Add(Me.Label41)
        Me.GRB_CONC.Controls.Add(Me.CBX_Fc)
        Me.GRB_CONC.Controls.Add(Me.LAB_Fc1)
        Me.GRB_CONC.Controls.Add(Me.CBX_ConcMat)
        Me.GRB_CONC.Controls.Add(Me.Label16)
        Me.GRB_CONC.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_CONC.Location = New System.Drawing.Point(0, 113)
        Me.GRB_CONC.Name = "GRB_CONC"
        Me.GRB_CONC.Size = New System.Drawing.Size(412, 97)
        Me.GRB_CONC.TabIndex = 78
        Me.GRB_CONC.TabStop = False
        Me.GRB_CONC.Text = "Structural materials"
        '
        'PAN_REBAR_MAT
        '
        Me.PAN_REBAR_MAT.Controls.Add(Me.PAN_RebarSteel)
        Me.PAN_REBAR_MAT.Controls.Add(Me.CHK_UseGFRP)
        Me.PAN_REBAR_MAT.Controls.Add(Me.PAN_GFRP)
        Me.PAN_REBAR_MAT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_REBAR_MAT.Location = New System.Drawing.Point(3, 32)
        Me.PAN_REBAR_MAT.Name = "PAN_REBAR_MAT"
        Me.PAN_REBAR_MAT.Size = New System.Drawing.Size(406, 62)
        Me.PAN_REBAR_MAT.TabIndex = 78
        '
        'PAN_RebarSteel
        '
        Me.PAN_RebarSteel.Controls.Add(Me.Label44)
        Me.PAN_RebarSteel.Controls.Add(Me.CBX_fyRebar)
        Me.PAN_RebarSteel.Controls.Add(Me.CBX_RebarMat)
        Me.PAN_RebarSteel.Controls.Add(Me.LAB_Fc2)
        Me.PAN_RebarSteel.Controls.Add(Me.Label7)
        Me.PAN_RebarSteel.Location = New System.Drawing.Point(7, 2)
        Me.PAN_RebarSteel.Name = "PAN_RebarSteel"
        Me.PAN_RebarSteel.Size = New System.Drawing.Size(366, 25)
        Me.PAN_RebarSteel.TabIndex = 77
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(16, 2)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(87, 18)
        Me.Label44.TabIndex = 70
        Me.Label44.Text = "Rebar steel mat."
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_fyRebar
        '
        Me.CBX_fyRebar.Enabled = False
        Me.CBX_fyRebar.Items.AddRange(New Object() {"45", "60", "80"})
        Me.CBX_fyRebar.Location = New System.Drawing.Point(246, 2)
        Me.CBX_fyRebar.Name = "CBX_fyRebar"
        Me.CBX_fyRebar.Size = New System.Drawing.Size(65, 21)
        Me.CBX_fyRebar.TabIndex = 18
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RebarMat.FormattingEnabled = True
        Me.CBX_RebarMat.Location = New System.Drawing.Point(105, 2)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New System.Drawing.Size(93, 21)
        Me.CBX_RebarMat.TabIndex = 68
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(312, 6)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fc2.TabIndex = 10
        Me.LAB_Fc2.Text = "ksi"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(216, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "fy"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseGFRP
        '
        Me.CHK_UseGFRP.AutoSize = True
        Me.CHK_UseGFRP.Location = New System.Drawing.Point(256, 35)
        Me.CHK_UseGFRP.Name = "CHK_UseGFRP"
        Me.CHK_UseGFRP.Size = New System.Drawing.Size(109, 17)
        Me.CHK_UseGFRP.TabIndex = 76
        Me.CHK_UseGFRP.Text = "Use GFRP rebars"
        Me.CHK_UseGFRP.UseVisualStyleBackColor = True
        '
        'PAN_GFRP
        '
        Me.PAN_GFRP.Controls.Add(Me.GFRP_MAT)
        Me.PAN_GFRP.Controls.Add(Me.CBX_GFRP)
        Me.PAN_GFRP.Location = New System.Drawing.Point(3, 29)
        Me.PAN_GFRP.Name = "PAN_GFRP"
        Me.PAN_GFRP.Size = New System.Drawing.Size(231, 28)
        Me.PAN_GFRP.TabIndex = 75
        '
        'GFRP_MAT
        '
        Me.GFRP_MAT.Location = New System.Drawing.Point(20, 4)
        Me.GFRP_MAT.Name = "GFRP_MAT"
        Me.GFRP_MAT.Size = New System.Drawing.Size(87, 18)
        Me.GFRP_MAT.TabIndex = 72
        Me.GFRP_MAT.Text = "GFRP Material"
        Me.GFRP_MAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_GFRP
        '
        Me.CBX_GFRP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_GFRP.FormattingEnabled = True
        Me.CBX_GFRP.Location = New System.Drawing.Point(109, 2)
        Me.CBX_GFRP.Name = "CBX_GFRP"
        Me.CBX_GFRP.Size = New System.Drawing.Size(93, 21)
        Me.CBX_GFRP.TabIndex = 71
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(32, 14)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 16)
        Me.Label41.TabIndex = 69
        Me.Label41.Text = "Concrete mat."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Fc
        '
        Me.CBX_Fc.Enabled = False
        Me.CBX_Fc.Items.AddRange(New Object() {"3", "4", "5", "6"})
        Me.CBX_Fc.Location = New System.Drawing.Point(256, 15)
        Me.CBX_Fc.Name = "CBX_Fc"
        Me.CBX_Fc.Size = New System.Drawing.Size(65, 21)
        Me.CBX_Fc.TabIndex = 17
        '
        'LAB_Fc1
        '
        Me.LAB_Fc1.Location = New System.Drawing.Point(323, 17)
        Me.LAB_Fc1.Name = "LAB_Fc1"
        Me.LAB_Fc1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fc1.TabIndex = 13
        Me.LAB_Fc1.Text = "ksi"
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcMat.FormattingEnabled = True
        Me.CBX_ConcMat.Location = New System.Drawing.Point(115, 14)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(93, 21)
        Me.CBX_ConcMat.TabIndex = 67
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(228, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 16)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "fc'"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Type
        '
        Me.GRB_Type.Controls.Add(Me.PAN_PRESTRESS_TYPE)
        Me.GRB_Type.Controls.Add(Me.Label2)
        Me.GRB_Type.Controls.Add(Me.TXT_Name)
        Me.GRB_Type.Controls.Add(Me.DRP_Type)
        Me.GRB_Type.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Type.Location = New System.Drawing.Point(0, 0)
        Me.GRB_Type.Name = "GRB_Type"
        Me.GRB_Type.Size = New System.Drawing.Size(412, 113)
        Me.GRB_Type.TabIndex = 79
        Me.GRB_Type.TabStop = False
        Me.GRB_Type.Text = "Section name and type"
        '
        'PAN_PRESTRESS_TYPE
        '
        Me.PAN_PRESTRESS_TYPE.Controls.Add(Me.CBX_ConcSectionSubType)
        Me.PAN_PRESTRESS_TYPE.Location = New System.Drawing.Point(3, 69)
        Me.PAN_PRESTRESS_TYPE.Name = "PAN_PRESTRESS_TYPE"
        Me.PAN_PRESTRESS_TYPE.Size = New System.Drawing.Size(405, 32)
        Me.PAN_PRESTRESS_TYPE.TabIndex = 69
        '
        'CBX_ConcSectionSubType
        '
        Me.CBX_ConcSectionSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcSectionSubType.FormattingEnabled = True
        Me.CBX_ConcSectionSubType.Items.AddRange(New Object() {"Non-prestressed section", "Prestressed section only", "Mixed prestressed and non-represtressed"})
        Me.CBX_ConcSectionSubType.Location = New System.Drawing.Point(206, 3)
        Me.CBX_ConcSectionSubType.Name = "CBX_ConcSectionSubType"
        Me.CBX_ConcSectionSubType.Size = New System.Drawing.Size(195, 21)
        Me.CBX_ConcSectionSubType.TabIndex = 68
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Section name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(10, 35)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 7
        '
        'DRP_Type
        '
        Me.DRP_Type.Id = "e4315d81-bd65-471e-9fd6-34c6b37da32a"
        Me.DRP_Type.Location = New System.Drawing.Point(209, 16)
        Me.DRP_Type.Name = "DRP_Type"
        Me.DRP_Type.Popup = Me.PopupMenu1
        Me.DRP_Type.Size = New System.Drawing.Size(195, 52)
        Me.DRP_Type.TabIndex = 6
        Me.DRP_Type.Tag = "0"
        Me.DRP_Type.Text = "Section type"
        Me.DRP_Type.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DRP_Type.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_Type_Rect, Me.BTN_Type_T_section, Me.BTN_Type_ReverseT, Me.BTN_Type_Gamma, Me.BTN_Type_Circular, Me.BTN_CircularHollow, Me.BTN_Octagon, Me.BTN_Steel, Me.BTN_Timber})
        Me.PopupMenu1.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu1.PlacementMode = CType(3, Elegant.Ui.PopupPlacementMode)
        Me.PopupMenu1.Size = New System.Drawing.Size(100, 100)
        '
        'BTN_Type_Rect
        '
        Me.BTN_Type_Rect.Id = "1914ebeb-c96a-4c19-937a-d9a336ffc0c5"
        Me.BTN_Type_Rect.Location = New System.Drawing.Point(2, 2)
        Me.BTN_Type_Rect.Name = "BTN_Type_Rect"
        Me.BTN_Type_Rect.Size = New System.Drawing.Size(168, 35)
        Me.BTN_Type_Rect.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Type_Rect.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Type_Rect.TabIndex = 3
        Me.BTN_Type_Rect.Tag = "0"
        Me.BTN_Type_Rect.Text = "Rectangular"
        '
        'BTN_Type_T_section
        '
        Me.BTN_Type_T_section.Id = "b5c961ac-cd27-4f28-bf3e-fc66df026403"
        Me.BTN_Type_T_section.Location = New System.Drawing.Point(2, 37)
        Me.BTN_Type_T_section.Name = "BTN_Type_T_section"
        Me.BTN_Type_T_section.Size = New System.Drawing.Size(168, 35)
        Me.BTN_Type_T_section.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Type_T_section.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Type_T_section.TabIndex = 4
        Me.BTN_Type_T_section.Tag = "1"
        Me.BTN_Type_T_section.Text = "T-Section"
        '
        'BTN_Type_ReverseT
        '
        Me.BTN_Type_ReverseT.Id = "bc363f28-0e11-4b49-a434-7ba01d8ea808"
        Me.BTN_Type_ReverseT.Location = New System.Drawing.Point(2, 72)
        Me.BTN_Type_ReverseT.Name = "BTN_Type_ReverseT"
        Me.BTN_Type_ReverseT.Size = New System.Drawing.Size(168, 35)
        Me.BTN_Type_ReverseT.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Type_ReverseT.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Type_ReverseT.TabIndex = 5
        Me.BTN_Type_ReverseT.Tag = "2"
        Me.BTN_Type_ReverseT.Text = "Reverse T"
        '
        'BTN_Type_Gamma
        '
        Me.BTN_Type_Gamma.Id = "69269beb-2196-46ba-903a-2ea6744e694a"
        Me.BTN_Type_Gamma.Location = New System.Drawing.Point(2, 107)
        Me.BTN_Type_Gamma.Name = "BTN_Type_Gamma"
        Me.BTN_Type_Gamma.Size = New System.Drawing.Size(168, 35)
        Me.BTN_Type_Gamma.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Type_Gamma.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Type_Gamma.TabIndex = 6
        Me.BTN_Type_Gamma.Tag = "3"
        Me.BTN_Type_Gamma.Text = "Gamma"
        '
        'BTN_Type_Circular
        '
        Me.BTN_Type_Circular.Id = "7fc9841c-ce9e-410f-abaf-2043aa73993d"
        Me.BTN_Type_Circular.Location = New System.Drawing.Point(2, 142)
        Me.BTN_Type_Circular.Name = "BTN_Type_Circular"
        Me.BTN_Type_Circular.Size = New System.Drawing.Size(168, 35)
        Me.BTN_Type_Circular.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Type_Circular.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Type_Circular.TabIndex = 7
        Me.BTN_Type_Circular.Tag = "4"
        Me.BTN_Type_Circular.Text = "Circular"
        '
        'BTN_CircularHollow
        '
        Me.BTN_CircularHollow.Id = "8b97899f-4a81-4855-b833-b5d954d4f2d3"
        Me.BTN_CircularHollow.Location = New System.Drawing.Point(2, 177)
        Me.BTN_CircularHollow.Name = "BTN_CircularHollow"
        Me.BTN_CircularHollow.Size = New System.Drawing.Size(168, 35)
        Me.BTN_CircularHollow.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_CircularHollow.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_CircularHollow.TabIndex = 8
        Me.BTN_CircularHollow.Tag = "7"
        Me.BTN_CircularHollow.Text = "Circular Hollow"
        '
        'BTN_Octagon
        '
        Me.BTN_Octagon.Id = "a5832820-a97d-498c-9210-dbddee4ea993"
        Me.BTN_Octagon.Location = New System.Drawing.Point(2, 212)
        Me.BTN_Octagon.Name = "BTN_Octagon"
        Me.BTN_Octagon.Size = New System.Drawing.Size(168, 35)
        Me.BTN_Octagon.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Octagon.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Octagon.TabIndex = 9
        Me.BTN_Octagon.Tag = "8"
        Me.BTN_Octagon.Text = "Octagon"
        '
        'BTN_Steel
        '
        Me.BTN_Steel.Id = "8c729721-97be-4dbb-acac-419c6685e583"
        Me.BTN_Steel.Location = New System.Drawing.Point(2, 247)
        Me.BTN_Steel.Name = "BTN_Steel"
        Me.BTN_Steel.Size = New System.Drawing.Size(168, 35)
        Me.BTN_Steel.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Steel.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Steel.TabIndex = 10
        Me.BTN_Steel.Tag = "9"
        Me.BTN_Steel.Text = "Steel (H, or pipes)"
        '
        'BTN_Timber
        '
        Me.BTN_Timber.Id = "b00cc2af-a9ce-4e1f-bf50-6e7192baa37c"
        Me.BTN_Timber.Location = New System.Drawing.Point(2, 282)
        Me.BTN_Timber.Name = "BTN_Timber"
        Me.BTN_Timber.Size = New System.Drawing.Size(168, 35)
        Me.BTN_Timber.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_Timber.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_Timber.TabIndex = 11
        Me.BTN_Timber.Tag = "10"
        Me.BTN_Timber.Text = "Timber pile"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Rectangular_Section.bmp")
        Me.ImageList1.Images.SetKeyName(1, "T_Beam_Section.bmp")
        Me.ImageList1.Images.SetKeyName(2, "Reversed_T_Beam_Section.bmp")
        Me.ImageList1.Images.SetKeyName(3, "G_Beam_Section.bmp")
        Me.ImageList1.Images.SetKeyName(4, "Circular_Section.bmp")
        Me.ImageList1.Images.SetKeyName(5, "MAT_Steel.png")
        Me.ImageList1.Images.SetKeyName(6, "TimberSection.png")
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CHK_PRS_JackLimit
        '
        Me.CHK_PRS_JackLimit.Location = New System.Drawing.Point(14, 133)
        Me.CHK_PRS_JackLimit.Name = "CHK_PRS_JackLimit"
        Me.CHK_PRS_JackLimit.Size = New System.Drawing.Size(359, 31)
        Me.CHK_PRS_JackLimit.TabIndex = 163
        Me.CHK_PRS_JackLimit.Text = "Limit max prestress force as a percentage of yield strength"
        Me.CHK_PRS_JackLimit.UseVisualStyleBackColor = True
        '
        'PAN_PRS_JACK_MAX
        '
        Me.PAN_PRS_JACK_MAX.Controls.Add(Me.Label39)
        Me.PAN_PRS_JACK_MAX.Controls.Add(Me.Label40)
        Me.PAN_PRS_JACK_MAX.Controls.Add(Me.TXT_PRS_JACK_MAX_P)
        Me.PAN_PRS_JACK_MAX.Location = New System.Drawing.Point(6, 166)
        Me.PAN_PRS_JACK_MAX.Name = "PAN_PRS_JACK_MAX"
        Me.PAN_PRS_JACK_MAX.Size = New System.Drawing.Size(393, 37)
        Me.PAN_PRS_JACK_MAX.TabIndex = 164
        Me.PAN_PRS_JACK_MAX.Visible = False
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(312, 6)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(54, 16)
        Me.Label39.TabIndex = 165
        Me.Label39.Text = "% fy"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(5, 6)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(237, 16)
        Me.Label40.TabIndex = 163
        Me.Label40.Text = "Max. jacking force percent"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_JACK_MAX_P
        '
        Me.TXT_PRS_JACK_MAX_P.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_JACK_MAX_P.Location = New System.Drawing.Point(246, 4)
        Me.TXT_PRS_JACK_MAX_P.Name = "TXT_PRS_JACK_MAX_P"
        Me.TXT_PRS_JACK_MAX_P.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PRS_JACK_MAX_P.TabIndex = 164
        Me.TXT_PRS_JACK_MAX_P.Text = "3"
        '
        'FRM_ConcreteSectionsNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(909, 558)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ConcreteSectionsNew"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit pile sections"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_UserRebars.ResumeLayout(False)
        Me.GRB_UserRebars.PerformLayout()
        Me.PAN_UserRebars.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabProperties.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel_shear_reinf_properties.ResumeLayout(False)
        Me.Panel_shear_reinf_properties.PerformLayout()
        Me.PAN_SHEAR_SH.ResumeLayout(False)
        Me.PAN_SHEAR_SH.PerformLayout()
        Me.Panel_Rebars_Bot.ResumeLayout(False)
        Me.Panel_Long_Reinf_PropertiesBot.ResumeLayout(False)
        Me.Panel_Long_Reinf_PropertiesBot.PerformLayout()
        Me.Panel_Rebars_Top.ResumeLayout(False)
        Me.Panel_Long_Reinf_Properties.ResumeLayout(False)
        Me.Panel_Long_Reinf_Properties.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.PAN_Dinner.ResumeLayout(False)
        Me.PAN_Dinner.PerformLayout()
        Me.Panel_Clearance.ResumeLayout(False)
        Me.Panel_Clearance.PerformLayout()
        Me.Panel_T.ResumeLayout(False)
        Me.Panel_T.PerformLayout()
        Me.Panel_Rect.ResumeLayout(False)
        Me.Panel_Rect.PerformLayout()
        Me.Panel_Circ.ResumeLayout(False)
        Me.Panel_Circ.PerformLayout()
        CType(Me.PBX_Sections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabReinforcement.ResumeLayout(False)
        Me.GRB_User.ResumeLayout(False)
        CType(Me.DGV_User, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSteelSectionsConc.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.DGR_SteelBeams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSteelSection.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabTimber.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TAB_PRESTRESSED.ResumeLayout(False)
        Me.GRB_PrestressBars.ResumeLayout(False)
        CType(Me.DGV_PrestressedBars, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_PRESTRESS_DIM.ResumeLayout(False)
        Me.PAN_PRESTRESS_DIM_B.ResumeLayout(False)
        Me.PAN_PRESTRESS_DIM_B.PerformLayout()
        Me.PAN_PRESTRESS_DIM_D.ResumeLayout(False)
        Me.PAN_PRESTRESS_DIM_D.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.TAB_PRESTRESS_ADV.ResumeLayout(False)
        Me.TAB_PRESTRESS_ADV.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GRB_CONC.ResumeLayout(False)
        Me.PAN_REBAR_MAT.ResumeLayout(False)
        Me.PAN_REBAR_MAT.PerformLayout()
        Me.PAN_RebarSteel.ResumeLayout(False)
        Me.PAN_GFRP.ResumeLayout(False)
        Me.GRB_Type.ResumeLayout(False)
        Me.GRB_Type.PerformLayout()
        Me.PAN_PRESTRESS_TYPE.ResumeLayout(False)
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_PRS_JACK_MAX.ResumeLayout(False)
        Me.PAN_PRS_JACK_MAX.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
