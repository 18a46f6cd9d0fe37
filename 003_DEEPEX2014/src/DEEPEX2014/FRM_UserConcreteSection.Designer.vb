Namespace DEEPEX2014
Partial Class FRM_UserConcreteSection
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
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
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_D23 = New System.Windows.Forms.Label()
        Me.TXT_RV_sH = New System.Windows.Forms.TextBox()
        Me.TXT_RV_sV = New System.Windows.Forms.TextBox()
        Me.LAB_D22 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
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
        Me.Button1 = New Elegant.Ui.Button()
        Me.BTN_ = New Elegant.Ui.Button()
        Me.BTN_ResetUserBars = New Elegant.Ui.Button()
        Me.DGV_User = New System.Windows.Forms.DataGridView()
        Me.COL_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Edit = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BTN_AddHollowBar = New Elegant.Ui.Button()
        Me.CHK_HasSteelSections = New System.Windows.Forms.CheckBox()
        Me.BTN_AddSteelSection = New Elegant.Ui.Button()
        Me.BTN_EraseAllSteelSections = New Elegant.Ui.Button()
        Me.DGR_SteelBeams = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_UserRebars.SuspendLayout()
        Me.PAN_UserRebars.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabProperties.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel_shear_reinf_properties.SuspendLayout()
        Me.Panel_Rebars_Bot.SuspendLayout()
        Me.Panel_Long_Reinf_PropertiesBot.SuspendLayout()
        Me.Panel_Rebars_Top.SuspendLayout()
        Me.Panel_Long_Reinf_Properties.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel_Clearance.SuspendLayout()
        Me.Panel_T.SuspendLayout()
        Me.Panel_Rect.SuspendLayout()
        Me.Panel_Circ.SuspendLayout()
        CType(Me.PBX_Sections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabReinforcement.SuspendLayout()
        Me.GRB_User.SuspendLayout()
        CType(Me.DGV_User, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DGR_SteelBeams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(420, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(523, 609)
        Me.TabControl2.TabIndex = 83
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.PIC_Draw1)
        Me.TabPage4.Controls.Add(Me.GRB_UserRebars)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(515, 583)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Concrete Section Drawing "
        '
        'PIC_Draw1
        '
        Me.PIC_Draw1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PIC_Draw1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_Draw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw1.InitialImage = Nothing
        Me.PIC_Draw1.Location = New System.Drawing.Point(3, 3)
        Me.PIC_Draw1.Name = "PIC_Draw1"
        Me.PIC_Draw1.Size = New System.Drawing.Size(509, 471)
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
        Me.GRB_UserRebars.Location = New System.Drawing.Point(3, 474)
        Me.GRB_UserRebars.Name = "GRB_UserRebars"
        Me.GRB_UserRebars.Size = New System.Drawing.Size(509, 106)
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
        Me.PAN_UserRebars.Size = New System.Drawing.Size(503, 24)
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
        Me.TOG_Add_Single.Id = "5782c717-d395-4d11-b143-2689a2402260"
        Me.TOG_Add_Single.Location = New System.Drawing.Point(250, 3)
        Me.TOG_Add_Single.Name = "TOG_Add_Single"
        Me.TOG_Add_Single.Size = New System.Drawing.Size(29, 18)
        Me.TOG_Add_Single.TabIndex = 3
        Me.TOG_Add_Single.Text = "S"
        '
        'TOG_Add_Line
        '
        Me.TOG_Add_Line.Id = "9fb708f3-e44a-4ffd-afaf-3d841f40eecd"
        Me.TOG_Add_Line.Location = New System.Drawing.Point(173, 3)
        Me.TOG_Add_Line.Name = "TOG_Add_Line"
        Me.TOG_Add_Line.Size = New System.Drawing.Size(73, 18)
        Me.TOG_Add_Line.TabIndex = 4
        Me.TOG_Add_Line.Text = "Line"
        '
        'TOG_Add_Circular
        '
        Me.TOG_Add_Circular.Id = "d86fa3fb-ead2-4020-b18a-5bd5dcaef4e3"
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
        Me.CBX_ShowReinforcement.Size = New System.Drawing.Size(503, 21)
        Me.CBX_ShowReinforcement.TabIndex = 68
        '
        'TXT_Detect
        '
        Me.TXT_Detect.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TXT_Detect.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_Detect.Enabled = False
        Me.TXT_Detect.Location = New System.Drawing.Point(3, 83)
        Me.TXT_Detect.Name = "TXT_Detect"
        Me.TXT_Detect.Size = New System.Drawing.Size(503, 20)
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
        Me.Panel3.Location = New System.Drawing.Point(0, 609)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(943, 34)
        Me.Panel3.TabIndex = 84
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
        Me.BTNOk.Id = "58922216-8ccb-437e-a40c-91cd4c9e819f"
        Me.BTNOk.Location = New System.Drawing.Point(774, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(849, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "064d68cc-f8a3-4673-9af8-9ca914a95600"
        Me.BTNCancel.Location = New System.Drawing.Point(868, 0)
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabProperties)
        Me.TabControl1.Controls.Add(Me.TabReinforcement)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(420, 609)
        Me.TabControl1.TabIndex = 85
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
        Me.TabProperties.Size = New System.Drawing.Size(412, 583)
        Me.TabProperties.TabIndex = 0
        Me.TabProperties.Text = "Section Properties"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.Panel_Rebars_Bot)
        Me.GroupBox3.Controls.Add(Me.Panel_Rebars_Top)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(178, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(227, 577)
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
        Me.GroupBox4.Size = New System.Drawing.Size(221, 460)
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
        Me.Panel_shear_reinf_properties.Controls.Add(Me.Label8)
        Me.Panel_shear_reinf_properties.Controls.Add(Me.LAB_D23)
        Me.Panel_shear_reinf_properties.Controls.Add(Me.TXT_RV_sH)
        Me.Panel_shear_reinf_properties.Controls.Add(Me.TXT_RV_sV)
        Me.Panel_shear_reinf_properties.Controls.Add(Me.LAB_D22)
        Me.Panel_shear_reinf_properties.Controls.Add(Me.Label26)
        Me.Panel_shear_reinf_properties.Location = New System.Drawing.Point(3, 64)
        Me.Panel_shear_reinf_properties.Name = "Panel_shear_reinf_properties"
        Me.Panel_shear_reinf_properties.Size = New System.Drawing.Size(220, 29)
        Me.Panel_shear_reinf_properties.TabIndex = 163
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
        'LAB_D23
        '
        Me.LAB_D23.Location = New System.Drawing.Point(188, 10)
        Me.LAB_D23.Name = "LAB_D23"
        Me.LAB_D23.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D23.TabIndex = 161
        Me.LAB_D23.Text = "in"
        '
        'TXT_RV_sH
        '
        Me.TXT_RV_sH.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RV_sH.Location = New System.Drawing.Point(150, 7)
        Me.TXT_RV_sH.Name = "TXT_RV_sH"
        Me.TXT_RV_sH.Size = New System.Drawing.Size(38, 20)
        Me.TXT_RV_sH.TabIndex = 160
        Me.TXT_RV_sH.Text = "12"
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
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(113, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(32, 16)
        Me.Label26.TabIndex = 159
        Me.Label26.Text = "sH"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.Panel_Rebars_Bot.Size = New System.Drawing.Size(221, 53)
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
        Me.Panel_Rebars_Top.Size = New System.Drawing.Size(221, 45)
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
        Me.GroupBox2.Size = New System.Drawing.Size(175, 577)
        Me.GroupBox2.TabIndex = 107
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Dimensions"
        '
        'Panel2
        '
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
        Me.Panel2.Size = New System.Drawing.Size(167, 558)
        Me.Panel2.TabIndex = 106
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
        Me.BTN_EST_Beff.Size = New System.Drawing.Size(28, 28)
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
        Me.Label3.Text = "Beff"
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
        Me.Label71.Location = New System.Drawing.Point(88, 194)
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
        Me.TXT_Ixx.Location = New System.Drawing.Point(40, 194)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 87
        Me.TXT_Ixx.Text = "0"
        Me.TXT_Ixx.Visible = False
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(16, 194)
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
        Me.LAB_A2.Location = New System.Drawing.Point(88, 168)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A2.TabIndex = 85
        Me.LAB_A2.Text = "in^2"
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(24, 168)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(16, 16)
        Me.Label74.TabIndex = 83
        Me.Label74.Text = "A"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Afix
        '
        Me.TXT_Afix.Enabled = False
        Me.TXT_Afix.Location = New System.Drawing.Point(40, 168)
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
        Me.TabReinforcement.Size = New System.Drawing.Size(412, 583)
        Me.TabReinforcement.TabIndex = 1
        Me.TabReinforcement.Text = "Reinforcement"
        '
        'GRB_User
        '
        Me.GRB_User.Controls.Add(Me.Button1)
        Me.GRB_User.Controls.Add(Me.BTN_)
        Me.GRB_User.Controls.Add(Me.BTN_ResetUserBars)
        Me.GRB_User.Controls.Add(Me.DGV_User)
        Me.GRB_User.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_User.Location = New System.Drawing.Point(3, 3)
        Me.GRB_User.Name = "GRB_User"
        Me.GRB_User.Size = New System.Drawing.Size(406, 577)
        Me.GRB_User.TabIndex = 170
        Me.GRB_User.TabStop = False
        Me.GRB_User.Text = "User reinforcement"
        Me.GRB_User.Visible = False
        '
        'Button1
        '
        Me.Button1.Id = "ff69a018-84dd-411a-80c5-2555c14e9e57"
        Me.Button1.Location = New System.Drawing.Point(254, 128)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 46)
        Me.Button1.TabIndex = 172
        Me.Button1.Text = "Exlode all bars and create single bars at each location"
        Me.Button1.WordWrap = True
        '
        'BTN_
        '
        Me.BTN_.Id = "2d809c0d-6796-47f7-ace8-023816c2af63"
        Me.BTN_.Location = New System.Drawing.Point(254, 73)
        Me.BTN_.Name = "BTN_"
        Me.BTN_.Size = New System.Drawing.Size(140, 46)
        Me.BTN_.TabIndex = 171
        Me.BTN_.Text = "Erase all user bars"
        Me.BTN_.WordWrap = True
        '
        'BTN_ResetUserBars
        '
        Me.BTN_ResetUserBars.Id = "c7d795df-2f81-49b5-9278-3d106daf6d34"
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
        Me.DGV_User.Size = New System.Drawing.Size(248, 558)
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
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(412, 583)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Steel Beams"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox5.Controls.Add(Me.BTN_AddHollowBar)
        Me.GroupBox5.Controls.Add(Me.CHK_HasSteelSections)
        Me.GroupBox5.Controls.Add(Me.BTN_AddSteelSection)
        Me.GroupBox5.Controls.Add(Me.BTN_EraseAllSteelSections)
        Me.GroupBox5.Controls.Add(Me.DGR_SteelBeams)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(406, 577)
        Me.GroupBox5.TabIndex = 172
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
        Me.DGR_SteelBeams.Size = New System.Drawing.Size(248, 558)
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
        'FRM_UserConcreteSection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(943, 643)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_UserConcreteSection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit Concrete Section Reinforcement"
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_UserRebars.ResumeLayout(False)
        Me.GRB_UserRebars.PerformLayout()
        Me.PAN_UserRebars.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabProperties.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel_shear_reinf_properties.ResumeLayout(False)
        Me.Panel_shear_reinf_properties.PerformLayout()
        Me.Panel_Rebars_Bot.ResumeLayout(False)
        Me.Panel_Long_Reinf_PropertiesBot.ResumeLayout(False)
        Me.Panel_Long_Reinf_PropertiesBot.PerformLayout()
        Me.Panel_Rebars_Top.ResumeLayout(False)
        Me.Panel_Long_Reinf_Properties.ResumeLayout(False)
        Me.Panel_Long_Reinf_Properties.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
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
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.DGR_SteelBeams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
