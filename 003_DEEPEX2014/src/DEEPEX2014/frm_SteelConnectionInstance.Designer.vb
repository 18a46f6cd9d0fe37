Namespace DEEPEX2014
Partial Class FRM_SteelConnectionInstance
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_STIFF_REQ_ALL = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_WeldStressCheckMax = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_AngHOR = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CHK_MatchChanges = New System.Windows.Forms.CheckBox()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GRB_PLATE_WELDS = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Panel21 = New System.Windows.Forms.Panel()
        Me.GRB_WELDS_CIRC = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GRB_WELDS_HS = New System.Windows.Forms.GroupBox()
        Me.HS_FlangeBot = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.HS_WebLeft = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.HS_FlangeTop = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.HS_WebR = New System.Windows.Forms.Label()
        Me.GRB_WELDS_H_FLAT = New System.Windows.Forms.GroupBox()
        Me.FlangeBL = New System.Windows.Forms.Label()
        Me.FLangeOutL = New System.Windows.Forms.Label()
        Me.FlangeTL = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FlangeInLT = New System.Windows.Forms.Label()
        Me.WebT = New System.Windows.Forms.Label()
        Me.FlangeInLB = New System.Windows.Forms.Label()
        Me.WebB = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FlangeInRT = New System.Windows.Forms.Label()
        Me.FlangeTR = New System.Windows.Forms.Label()
        Me.FlangeBR = New System.Windows.Forms.Label()
        Me.FlangeInRB = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.FlangeOutR = New System.Windows.Forms.Label()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.GRB_STUB = New System.Windows.Forms.GroupBox()
        Me.PAN_STUB_COVER_PL = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CBX_STUB_PLATE = New System.Windows.Forms.ComboBox()
        Me.PAN_STUB_DIM = New System.Windows.Forms.Panel()
        Me.LAB_D7 = New System.Windows.Forms.Label()
        Me.CBX_ConnectorWeld = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_D5 = New System.Windows.Forms.Label()
        Me.TXT_STUB_L = New System.Windows.Forms.TextBox()
        Me.PAN_STUB_CLEAR = New System.Windows.Forms.Panel()
        Me.TXT_STUB_STRUT_CLEAR = New System.Windows.Forms.TextBox()
        Me.LAB_D6 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PAN_STUB_PLATE = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_D4 = New System.Windows.Forms.Label()
        Me.TXT_STUB_T = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_D3 = New System.Windows.Forms.Label()
        Me.TXT_STUB_D = New System.Windows.Forms.TextBox()
        Me.PAN_STUB_SECTION = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_StubSection = New System.Windows.Forms.ComboBox()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CBX_STUB_TYPE = New System.Windows.Forms.ComboBox()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.PAN_BASE_PL_WELD = New System.Windows.Forms.Panel()
        Me.LAB_D8 = New System.Windows.Forms.Label()
        Me.CBX_BASEPLATE_WELD = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.CBX_StrutWeld = New System.Windows.Forms.ComboBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LOCATION = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_T = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_H = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_W = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.BTN_DeleteStiffeners = New Elegant.Ui.Button()
        Me.LAB_D2 = New System.Windows.Forms.Label()
        Me.CBX_StiffenerWeld = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GRB_STUB_RES = New System.Windows.Forms.GroupBox()
        Me.DGV_STUB_RES = New System.Windows.Forms.DataGridView()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_WeldStressCheck = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.DGV_WELDS = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DGV_STIFF = New System.Windows.Forms.DataGridView()
        Me.COL_EQ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_STIFF_RES = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_STIFF_FORCE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_STIFF_F_COMP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_STIFF_REQUIRED = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_StiffenerRT = New System.Windows.Forms.TextBox()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_STIFFENER_CONDITION = New System.Windows.Forms.Label()
        Me.TXT_StiffenerRC = New System.Windows.Forms.TextBox()
        Me.CHK_ConsiderMoment = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_PLATE_WELDS.SuspendLayout()
        Me.GRB_WELDS_CIRC.SuspendLayout()
        Me.GRB_WELDS_HS.SuspendLayout()
        Me.GRB_WELDS_H_FLAT.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.GRB_STUB.SuspendLayout()
        Me.PAN_STUB_COVER_PL.SuspendLayout()
        Me.PAN_STUB_DIM.SuspendLayout()
        Me.PAN_STUB_CLEAR.SuspendLayout()
        Me.PAN_STUB_PLATE.SuspendLayout()
        Me.PAN_STUB_SECTION.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.PAN_BASE_PL_WELD.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel19.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GRB_STUB_RES.SuspendLayout()
        CType(Me.DGV_STUB_RES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel18.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DGV_WELDS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DGV_STIFF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel17.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.CHK_ConsiderMoment)
        Me.GroupBox1.Controls.Add(Me.TXT_STIFF_REQ_ALL)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.TXT_WeldStressCheckMax)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TXT_AngHOR)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(764, 91)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Name and section type"
        '
        'TXT_STIFF_REQ_ALL
        '
        Me.TXT_STIFF_REQ_ALL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_STIFF_REQ_ALL.Location = New System.Drawing.Point(382, 9)
        Me.TXT_STIFF_REQ_ALL.Name = "TXT_STIFF_REQ_ALL"
        Me.TXT_STIFF_REQ_ALL.Size = New System.Drawing.Size(313, 33)
        Me.TXT_STIFF_REQ_ALL.TabIndex = 80
        Me.TXT_STIFF_REQ_ALL.Text = "Stiffener status"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(434, 47)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(180, 18)
        Me.Label21.TabIndex = 79
        Me.Label21.Text = "Max. weld stress check (all stages)"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WeldStressCheckMax
        '
        Me.TXT_WeldStressCheckMax.Enabled = False
        Me.TXT_WeldStressCheckMax.Location = New System.Drawing.Point(620, 45)
        Me.TXT_WeldStressCheckMax.Name = "TXT_WeldStressCheckMax"
        Me.TXT_WeldStressCheckMax.ReadOnly = True
        Me.TXT_WeldStressCheckMax.Size = New System.Drawing.Size(75, 20)
        Me.TXT_WeldStressCheckMax.TabIndex = 78
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(291, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 13)
        Me.Label6.TabIndex = 73
        Me.Label6.Text = "deg"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(84, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 16)
        Me.Label5.TabIndex = 72
        Me.Label5.Text = "Horizontal angle"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AngHOR
        '
        Me.TXT_AngHOR.Enabled = False
        Me.TXT_AngHOR.Location = New System.Drawing.Point(201, 45)
        Me.TXT_AngHOR.Name = "TXT_AngHOR"
        Me.TXT_AngHOR.Size = New System.Drawing.Size(86, 20)
        Me.TXT_AngHOR.TabIndex = 71
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(91, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CHK_MatchChanges)
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 602)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(764, 34)
        Me.Panel3.TabIndex = 85
        '
        'CHK_MatchChanges
        '
        Me.CHK_MatchChanges.AutoSize = True
        Me.CHK_MatchChanges.Location = New System.Drawing.Point(25, 6)
        Me.CHK_MatchChanges.Name = "CHK_MatchChanges"
        Me.CHK_MatchChanges.Size = New System.Drawing.Size(229, 17)
        Me.CHK_MatchChanges.TabIndex = 72
        Me.CHK_MatchChanges.Text = "Match changes to similar steel connections"
        Me.CHK_MatchChanges.UseVisualStyleBackColor = True
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "3a45b307-c44f-44bd-826c-414f6887aefa"
        Me.BTNOk.Location = New System.Drawing.Point(595, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(670, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "313470ed-cb0a-4260-a692-8d07e66db8ac"
        Me.BTNCancel.Location = New System.Drawing.Point(689, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GRB_PLATE_WELDS)
        Me.GroupBox2.Controls.Add(Me.GRB_WELDS_CIRC)
        Me.GroupBox2.Controls.Add(Me.GRB_WELDS_HS)
        Me.GroupBox2.Controls.Add(Me.GRB_WELDS_H_FLAT)
        Me.GroupBox2.Controls.Add(Me.Panel14)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(750, 287)
        Me.GroupBox2.TabIndex = 86
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Connection Options"
        '
        'GRB_PLATE_WELDS
        '
        Me.GRB_PLATE_WELDS.Controls.Add(Me.Label27)
        Me.GRB_PLATE_WELDS.Controls.Add(Me.Label29)
        Me.GRB_PLATE_WELDS.Controls.Add(Me.Panel21)
        Me.GRB_PLATE_WELDS.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_PLATE_WELDS.Location = New System.Drawing.Point(849, 16)
        Me.GRB_PLATE_WELDS.Name = "GRB_PLATE_WELDS"
        Me.GRB_PLATE_WELDS.Size = New System.Drawing.Size(176, 268)
        Me.GRB_PLATE_WELDS.TabIndex = 37
        Me.GRB_PLATE_WELDS.TabStop = False
        Me.GRB_PLATE_WELDS.Text = "Selected Welds"
        Me.GRB_PLATE_WELDS.Visible = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Red
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.Location = New System.Drawing.Point(48, 72)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(72, 8)
        Me.Label27.TabIndex = 37
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Red
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Location = New System.Drawing.Point(48, 88)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(72, 8)
        Me.Label29.TabIndex = 35
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel21.Location = New System.Drawing.Point(48, 80)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(72, 8)
        Me.Panel21.TabIndex = 34
        '
        'GRB_WELDS_CIRC
        '
        Me.GRB_WELDS_CIRC.Controls.Add(Me.Label1)
        Me.GRB_WELDS_CIRC.Controls.Add(Me.Panel10)
        Me.GRB_WELDS_CIRC.Controls.Add(Me.Label2)
        Me.GRB_WELDS_CIRC.Controls.Add(Me.Panel11)
        Me.GRB_WELDS_CIRC.Controls.Add(Me.Label3)
        Me.GRB_WELDS_CIRC.Controls.Add(Me.Panel12)
        Me.GRB_WELDS_CIRC.Controls.Add(Me.Panel13)
        Me.GRB_WELDS_CIRC.Controls.Add(Me.Label4)
        Me.GRB_WELDS_CIRC.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_WELDS_CIRC.Location = New System.Drawing.Point(665, 16)
        Me.GRB_WELDS_CIRC.Name = "GRB_WELDS_CIRC"
        Me.GRB_WELDS_CIRC.Size = New System.Drawing.Size(184, 268)
        Me.GRB_WELDS_CIRC.TabIndex = 35
        Me.GRB_WELDS_CIRC.TabStop = False
        Me.GRB_WELDS_CIRC.Text = "Selected Welds"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(33, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 8)
        Me.Label1.TabIndex = 43
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Location = New System.Drawing.Point(32, 136)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(104, 8)
        Me.Panel10.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Red
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(24, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(8, 104)
        Me.Label2.TabIndex = 41
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Location = New System.Drawing.Point(32, 32)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(16, 104)
        Me.Panel11.TabIndex = 39
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Red
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(33, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 8)
        Me.Label3.TabIndex = 37
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel12.Location = New System.Drawing.Point(32, 24)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(104, 8)
        Me.Panel12.TabIndex = 34
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel13.Location = New System.Drawing.Point(120, 32)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(16, 104)
        Me.Panel13.TabIndex = 29
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(136, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(8, 104)
        Me.Label4.TabIndex = 28
        '
        'GRB_WELDS_HS
        '
        Me.GRB_WELDS_HS.Controls.Add(Me.HS_FlangeBot)
        Me.GRB_WELDS_HS.Controls.Add(Me.Panel9)
        Me.GRB_WELDS_HS.Controls.Add(Me.HS_WebLeft)
        Me.GRB_WELDS_HS.Controls.Add(Me.Panel5)
        Me.GRB_WELDS_HS.Controls.Add(Me.HS_FlangeTop)
        Me.GRB_WELDS_HS.Controls.Add(Me.Panel6)
        Me.GRB_WELDS_HS.Controls.Add(Me.Panel7)
        Me.GRB_WELDS_HS.Controls.Add(Me.HS_WebR)
        Me.GRB_WELDS_HS.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_WELDS_HS.Location = New System.Drawing.Point(481, 16)
        Me.GRB_WELDS_HS.Name = "GRB_WELDS_HS"
        Me.GRB_WELDS_HS.Size = New System.Drawing.Size(184, 268)
        Me.GRB_WELDS_HS.TabIndex = 34
        Me.GRB_WELDS_HS.TabStop = False
        Me.GRB_WELDS_HS.Text = "Selected Welds"
        '
        'HS_FlangeBot
        '
        Me.HS_FlangeBot.BackColor = System.Drawing.Color.Red
        Me.HS_FlangeBot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HS_FlangeBot.Location = New System.Drawing.Point(48, 144)
        Me.HS_FlangeBot.Name = "HS_FlangeBot"
        Me.HS_FlangeBot.Size = New System.Drawing.Size(72, 8)
        Me.HS_FlangeBot.TabIndex = 43
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Location = New System.Drawing.Point(32, 136)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(104, 8)
        Me.Panel9.TabIndex = 42
        '
        'HS_WebLeft
        '
        Me.HS_WebLeft.BackColor = System.Drawing.Color.Red
        Me.HS_WebLeft.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HS_WebLeft.Location = New System.Drawing.Point(24, 32)
        Me.HS_WebLeft.Name = "HS_WebLeft"
        Me.HS_WebLeft.Size = New System.Drawing.Size(8, 104)
        Me.HS_WebLeft.TabIndex = 41
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Location = New System.Drawing.Point(32, 32)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(16, 104)
        Me.Panel5.TabIndex = 39
        '
        'HS_FlangeTop
        '
        Me.HS_FlangeTop.BackColor = System.Drawing.Color.Red
        Me.HS_FlangeTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HS_FlangeTop.Location = New System.Drawing.Point(48, 16)
        Me.HS_FlangeTop.Name = "HS_FlangeTop"
        Me.HS_FlangeTop.Size = New System.Drawing.Size(72, 8)
        Me.HS_FlangeTop.TabIndex = 37
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Location = New System.Drawing.Point(32, 24)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(104, 8)
        Me.Panel6.TabIndex = 34
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Location = New System.Drawing.Point(120, 32)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(16, 104)
        Me.Panel7.TabIndex = 29
        '
        'HS_WebR
        '
        Me.HS_WebR.BackColor = System.Drawing.Color.Red
        Me.HS_WebR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HS_WebR.Location = New System.Drawing.Point(136, 32)
        Me.HS_WebR.Name = "HS_WebR"
        Me.HS_WebR.Size = New System.Drawing.Size(8, 104)
        Me.HS_WebR.TabIndex = 28
        '
        'GRB_WELDS_H_FLAT
        '
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeBL)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FLangeOutL)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeTL)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.Panel1)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeInLT)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.WebT)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeInLB)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.WebB)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.Panel2)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeInRT)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeTR)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeBR)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeInRB)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.Panel4)
        Me.GRB_WELDS_H_FLAT.Controls.Add(Me.FlangeOutR)
        Me.GRB_WELDS_H_FLAT.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_WELDS_H_FLAT.Location = New System.Drawing.Point(305, 16)
        Me.GRB_WELDS_H_FLAT.Name = "GRB_WELDS_H_FLAT"
        Me.GRB_WELDS_H_FLAT.Size = New System.Drawing.Size(176, 268)
        Me.GRB_WELDS_H_FLAT.TabIndex = 31
        Me.GRB_WELDS_H_FLAT.TabStop = False
        Me.GRB_WELDS_H_FLAT.Text = "Selected Welds"
        '
        'FlangeBL
        '
        Me.FlangeBL.BackColor = System.Drawing.Color.LightGray
        Me.FlangeBL.Location = New System.Drawing.Point(24, 136)
        Me.FlangeBL.Name = "FlangeBL"
        Me.FlangeBL.Size = New System.Drawing.Size(32, 8)
        Me.FlangeBL.TabIndex = 42
        '
        'FLangeOutL
        '
        Me.FLangeOutL.BackColor = System.Drawing.Color.LightGray
        Me.FLangeOutL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FLangeOutL.Location = New System.Drawing.Point(24, 32)
        Me.FLangeOutL.Name = "FLangeOutL"
        Me.FLangeOutL.Size = New System.Drawing.Size(8, 104)
        Me.FLangeOutL.TabIndex = 41
        '
        'FlangeTL
        '
        Me.FlangeTL.BackColor = System.Drawing.Color.LightGray
        Me.FlangeTL.Location = New System.Drawing.Point(24, 24)
        Me.FlangeTL.Name = "FlangeTL"
        Me.FlangeTL.Size = New System.Drawing.Size(32, 8)
        Me.FlangeTL.TabIndex = 40
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(32, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(16, 104)
        Me.Panel1.TabIndex = 39
        '
        'FlangeInLT
        '
        Me.FlangeInLT.BackColor = System.Drawing.Color.LightGray
        Me.FlangeInLT.Location = New System.Drawing.Point(48, 32)
        Me.FlangeInLT.Name = "FlangeInLT"
        Me.FlangeInLT.Size = New System.Drawing.Size(8, 40)
        Me.FlangeInLT.TabIndex = 38
        '
        'WebT
        '
        Me.WebT.BackColor = System.Drawing.Color.LightGray
        Me.WebT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WebT.Location = New System.Drawing.Point(48, 72)
        Me.WebT.Name = "WebT"
        Me.WebT.Size = New System.Drawing.Size(72, 8)
        Me.WebT.TabIndex = 37
        '
        'FlangeInLB
        '
        Me.FlangeInLB.BackColor = System.Drawing.Color.LightGray
        Me.FlangeInLB.Location = New System.Drawing.Point(48, 96)
        Me.FlangeInLB.Name = "FlangeInLB"
        Me.FlangeInLB.Size = New System.Drawing.Size(8, 40)
        Me.FlangeInLB.TabIndex = 36
        '
        'WebB
        '
        Me.WebB.BackColor = System.Drawing.Color.LightGray
        Me.WebB.Location = New System.Drawing.Point(48, 88)
        Me.WebB.Name = "WebB"
        Me.WebB.Size = New System.Drawing.Size(72, 8)
        Me.WebB.TabIndex = 35
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(48, 80)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(72, 8)
        Me.Panel2.TabIndex = 34
        '
        'FlangeInRT
        '
        Me.FlangeInRT.BackColor = System.Drawing.Color.LightGray
        Me.FlangeInRT.Location = New System.Drawing.Point(112, 32)
        Me.FlangeInRT.Name = "FlangeInRT"
        Me.FlangeInRT.Size = New System.Drawing.Size(8, 40)
        Me.FlangeInRT.TabIndex = 33
        '
        'FlangeTR
        '
        Me.FlangeTR.BackColor = System.Drawing.Color.LightGray
        Me.FlangeTR.Location = New System.Drawing.Point(112, 24)
        Me.FlangeTR.Name = "FlangeTR"
        Me.FlangeTR.Size = New System.Drawing.Size(32, 8)
        Me.FlangeTR.TabIndex = 32
        '
        'FlangeBR
        '
        Me.FlangeBR.BackColor = System.Drawing.Color.LightGray
        Me.FlangeBR.Location = New System.Drawing.Point(112, 136)
        Me.FlangeBR.Name = "FlangeBR"
        Me.FlangeBR.Size = New System.Drawing.Size(32, 8)
        Me.FlangeBR.TabIndex = 31
        '
        'FlangeInRB
        '
        Me.FlangeInRB.BackColor = System.Drawing.Color.LightGray
        Me.FlangeInRB.Location = New System.Drawing.Point(112, 96)
        Me.FlangeInRB.Name = "FlangeInRB"
        Me.FlangeInRB.Size = New System.Drawing.Size(8, 40)
        Me.FlangeInRB.TabIndex = 30
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Location = New System.Drawing.Point(120, 32)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(16, 104)
        Me.Panel4.TabIndex = 29
        '
        'FlangeOutR
        '
        Me.FlangeOutR.BackColor = System.Drawing.Color.LightGray
        Me.FlangeOutR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlangeOutR.Location = New System.Drawing.Point(136, 32)
        Me.FlangeOutR.Name = "FlangeOutR"
        Me.FlangeOutR.Size = New System.Drawing.Size(8, 104)
        Me.FlangeOutR.TabIndex = 28
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.GRB_STUB)
        Me.Panel14.Controls.Add(Me.Panel15)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel14.Location = New System.Drawing.Point(3, 16)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(302, 268)
        Me.Panel14.TabIndex = 36
        '
        'GRB_STUB
        '
        Me.GRB_STUB.Controls.Add(Me.PAN_STUB_COVER_PL)
        Me.GRB_STUB.Controls.Add(Me.PAN_STUB_DIM)
        Me.GRB_STUB.Controls.Add(Me.PAN_STUB_CLEAR)
        Me.GRB_STUB.Controls.Add(Me.PAN_STUB_PLATE)
        Me.GRB_STUB.Controls.Add(Me.PAN_STUB_SECTION)
        Me.GRB_STUB.Controls.Add(Me.Panel16)
        Me.GRB_STUB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_STUB.Location = New System.Drawing.Point(0, 58)
        Me.GRB_STUB.Name = "GRB_STUB"
        Me.GRB_STUB.Size = New System.Drawing.Size(302, 210)
        Me.GRB_STUB.TabIndex = 75
        Me.GRB_STUB.TabStop = False
        Me.GRB_STUB.Text = "Connection Stub"
        '
        'PAN_STUB_COVER_PL
        '
        Me.PAN_STUB_COVER_PL.Controls.Add(Me.Label22)
        Me.PAN_STUB_COVER_PL.Controls.Add(Me.CBX_STUB_PLATE)
        Me.PAN_STUB_COVER_PL.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_STUB_COVER_PL.Location = New System.Drawing.Point(3, 177)
        Me.PAN_STUB_COVER_PL.Name = "PAN_STUB_COVER_PL"
        Me.PAN_STUB_COVER_PL.Size = New System.Drawing.Size(296, 30)
        Me.PAN_STUB_COVER_PL.TabIndex = 39
        Me.PAN_STUB_COVER_PL.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(7, 8)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(90, 16)
        Me.Label22.TabIndex = 83
        Me.Label22.Text = "Cover plate"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_STUB_PLATE
        '
        Me.CBX_STUB_PLATE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STUB_PLATE.FormattingEnabled = True
        Me.CBX_STUB_PLATE.Items.AddRange(New Object() {"Not selected"})
        Me.CBX_STUB_PLATE.Location = New System.Drawing.Point(103, 6)
        Me.CBX_STUB_PLATE.Name = "CBX_STUB_PLATE"
        Me.CBX_STUB_PLATE.Size = New System.Drawing.Size(171, 21)
        Me.CBX_STUB_PLATE.TabIndex = 1
        '
        'PAN_STUB_DIM
        '
        Me.PAN_STUB_DIM.Controls.Add(Me.LAB_D7)
        Me.PAN_STUB_DIM.Controls.Add(Me.CBX_ConnectorWeld)
        Me.PAN_STUB_DIM.Controls.Add(Me.Label16)
        Me.PAN_STUB_DIM.Controls.Add(Me.Label11)
        Me.PAN_STUB_DIM.Controls.Add(Me.LAB_D5)
        Me.PAN_STUB_DIM.Controls.Add(Me.TXT_STUB_L)
        Me.PAN_STUB_DIM.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_STUB_DIM.Location = New System.Drawing.Point(3, 127)
        Me.PAN_STUB_DIM.Name = "PAN_STUB_DIM"
        Me.PAN_STUB_DIM.Size = New System.Drawing.Size(296, 50)
        Me.PAN_STUB_DIM.TabIndex = 37
        Me.PAN_STUB_DIM.Visible = False
        '
        'LAB_D7
        '
        Me.LAB_D7.AutoSize = True
        Me.LAB_D7.Location = New System.Drawing.Point(266, 27)
        Me.LAB_D7.Name = "LAB_D7"
        Me.LAB_D7.Size = New System.Drawing.Size(25, 13)
        Me.LAB_D7.TabIndex = 85
        Me.LAB_D7.Text = "deg"
        '
        'CBX_ConnectorWeld
        '
        Me.CBX_ConnectorWeld.Items.AddRange(New Object() {"0.1875", "0.3125", "0.3750", "0.4375", "0.5000", "0.5625", "0.6250", "0.6875", "0.7500"})
        Me.CBX_ConnectorWeld.Location = New System.Drawing.Point(199, 25)
        Me.CBX_ConnectorWeld.Name = "CBX_ConnectorWeld"
        Me.CBX_ConnectorWeld.Size = New System.Drawing.Size(64, 21)
        Me.CBX_ConnectorWeld.TabIndex = 84
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(48, 27)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(149, 17)
        Me.Label16.TabIndex = 83
        Me.Label16.Text = "Weld (pipe to connector)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(63, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(136, 16)
        Me.Label11.TabIndex = 79
        Me.Label11.Text = "Min. overlap with strut"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D5
        '
        Me.LAB_D5.AutoSize = True
        Me.LAB_D5.Location = New System.Drawing.Point(266, 6)
        Me.LAB_D5.Name = "LAB_D5"
        Me.LAB_D5.Size = New System.Drawing.Size(25, 13)
        Me.LAB_D5.TabIndex = 78
        Me.LAB_D5.Text = "deg"
        '
        'TXT_STUB_L
        '
        Me.TXT_STUB_L.Location = New System.Drawing.Point(199, 3)
        Me.TXT_STUB_L.Name = "TXT_STUB_L"
        Me.TXT_STUB_L.Size = New System.Drawing.Size(64, 20)
        Me.TXT_STUB_L.TabIndex = 77
        '
        'PAN_STUB_CLEAR
        '
        Me.PAN_STUB_CLEAR.Controls.Add(Me.TXT_STUB_STRUT_CLEAR)
        Me.PAN_STUB_CLEAR.Controls.Add(Me.LAB_D6)
        Me.PAN_STUB_CLEAR.Controls.Add(Me.Label14)
        Me.PAN_STUB_CLEAR.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_STUB_CLEAR.Location = New System.Drawing.Point(3, 106)
        Me.PAN_STUB_CLEAR.Name = "PAN_STUB_CLEAR"
        Me.PAN_STUB_CLEAR.Size = New System.Drawing.Size(296, 21)
        Me.PAN_STUB_CLEAR.TabIndex = 38
        Me.PAN_STUB_CLEAR.Visible = False
        '
        'TXT_STUB_STRUT_CLEAR
        '
        Me.TXT_STUB_STRUT_CLEAR.Location = New System.Drawing.Point(199, 1)
        Me.TXT_STUB_STRUT_CLEAR.Name = "TXT_STUB_STRUT_CLEAR"
        Me.TXT_STUB_STRUT_CLEAR.Size = New System.Drawing.Size(64, 20)
        Me.TXT_STUB_STRUT_CLEAR.TabIndex = 80
        '
        'LAB_D6
        '
        Me.LAB_D6.AutoSize = True
        Me.LAB_D6.Location = New System.Drawing.Point(266, 4)
        Me.LAB_D6.Name = "LAB_D6"
        Me.LAB_D6.Size = New System.Drawing.Size(25, 13)
        Me.LAB_D6.TabIndex = 81
        Me.LAB_D6.Text = "deg"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(26, 2)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(173, 16)
        Me.Label14.TabIndex = 82
        Me.Label14.Text = "Clearance to strut"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_STUB_PLATE
        '
        Me.PAN_STUB_PLATE.Controls.Add(Me.Label13)
        Me.PAN_STUB_PLATE.Controls.Add(Me.LAB_D4)
        Me.PAN_STUB_PLATE.Controls.Add(Me.TXT_STUB_T)
        Me.PAN_STUB_PLATE.Controls.Add(Me.Label12)
        Me.PAN_STUB_PLATE.Controls.Add(Me.LAB_D3)
        Me.PAN_STUB_PLATE.Controls.Add(Me.TXT_STUB_D)
        Me.PAN_STUB_PLATE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_STUB_PLATE.Location = New System.Drawing.Point(3, 76)
        Me.PAN_STUB_PLATE.Name = "PAN_STUB_PLATE"
        Me.PAN_STUB_PLATE.Size = New System.Drawing.Size(296, 30)
        Me.PAN_STUB_PLATE.TabIndex = 36
        Me.PAN_STUB_PLATE.Visible = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(163, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 21)
        Me.Label13.TabIndex = 79
        Me.Label13.Text = "T"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D4
        '
        Me.LAB_D4.AutoSize = True
        Me.LAB_D4.Location = New System.Drawing.Point(266, 10)
        Me.LAB_D4.Name = "LAB_D4"
        Me.LAB_D4.Size = New System.Drawing.Size(25, 13)
        Me.LAB_D4.TabIndex = 78
        Me.LAB_D4.Text = "deg"
        '
        'TXT_STUB_T
        '
        Me.TXT_STUB_T.Location = New System.Drawing.Point(199, 7)
        Me.TXT_STUB_T.Name = "TXT_STUB_T"
        Me.TXT_STUB_T.Size = New System.Drawing.Size(64, 20)
        Me.TXT_STUB_T.TabIndex = 77
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(37, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(36, 21)
        Me.Label12.TabIndex = 76
        Me.Label12.Text = "D"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D3
        '
        Me.LAB_D3.AutoSize = True
        Me.LAB_D3.Location = New System.Drawing.Point(140, 9)
        Me.LAB_D3.Name = "LAB_D3"
        Me.LAB_D3.Size = New System.Drawing.Size(25, 13)
        Me.LAB_D3.TabIndex = 75
        Me.LAB_D3.Text = "deg"
        '
        'TXT_STUB_D
        '
        Me.TXT_STUB_D.Location = New System.Drawing.Point(73, 6)
        Me.TXT_STUB_D.Name = "TXT_STUB_D"
        Me.TXT_STUB_D.Size = New System.Drawing.Size(64, 20)
        Me.TXT_STUB_D.TabIndex = 74
        '
        'PAN_STUB_SECTION
        '
        Me.PAN_STUB_SECTION.Controls.Add(Me.Label10)
        Me.PAN_STUB_SECTION.Controls.Add(Me.CBX_StubSection)
        Me.PAN_STUB_SECTION.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_STUB_SECTION.Location = New System.Drawing.Point(3, 42)
        Me.PAN_STUB_SECTION.Name = "PAN_STUB_SECTION"
        Me.PAN_STUB_SECTION.Size = New System.Drawing.Size(296, 34)
        Me.PAN_STUB_SECTION.TabIndex = 35
        Me.PAN_STUB_SECTION.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(34, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 21)
        Me.Label10.TabIndex = 78
        Me.Label10.Text = "Stub section"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_StubSection
        '
        Me.CBX_StubSection.Location = New System.Drawing.Point(125, 8)
        Me.CBX_StubSection.Name = "CBX_StubSection"
        Me.CBX_StubSection.Size = New System.Drawing.Size(149, 21)
        Me.CBX_StubSection.TabIndex = 77
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.Label7)
        Me.Panel16.Controls.Add(Me.CBX_STUB_TYPE)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel16.Location = New System.Drawing.Point(3, 16)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(296, 26)
        Me.Panel16.TabIndex = 34
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 21)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Type"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_STUB_TYPE
        '
        Me.CBX_STUB_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STUB_TYPE.FormattingEnabled = True
        Me.CBX_STUB_TYPE.Items.AddRange(New Object() {"No stub (member connects directly)", "Use knife plate", "Use H (or W) beam stub", "H beam with cover plate"})
        Me.CBX_STUB_TYPE.Location = New System.Drawing.Point(73, 1)
        Me.CBX_STUB_TYPE.Name = "CBX_STUB_TYPE"
        Me.CBX_STUB_TYPE.Size = New System.Drawing.Size(201, 21)
        Me.CBX_STUB_TYPE.TabIndex = 0
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.PAN_BASE_PL_WELD)
        Me.Panel15.Controls.Add(Me.LAB_D1)
        Me.Panel15.Controls.Add(Me.CBX_StrutWeld)
        Me.Panel15.Controls.Add(Me.Label84)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel15.Location = New System.Drawing.Point(0, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(302, 58)
        Me.Panel15.TabIndex = 76
        '
        'PAN_BASE_PL_WELD
        '
        Me.PAN_BASE_PL_WELD.Controls.Add(Me.LAB_D8)
        Me.PAN_BASE_PL_WELD.Controls.Add(Me.CBX_BASEPLATE_WELD)
        Me.PAN_BASE_PL_WELD.Controls.Add(Me.Label23)
        Me.PAN_BASE_PL_WELD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_BASE_PL_WELD.Location = New System.Drawing.Point(0, 28)
        Me.PAN_BASE_PL_WELD.Name = "PAN_BASE_PL_WELD"
        Me.PAN_BASE_PL_WELD.Size = New System.Drawing.Size(302, 30)
        Me.PAN_BASE_PL_WELD.TabIndex = 75
        '
        'LAB_D8
        '
        Me.LAB_D8.AutoSize = True
        Me.LAB_D8.Location = New System.Drawing.Point(274, 7)
        Me.LAB_D8.Name = "LAB_D8"
        Me.LAB_D8.Size = New System.Drawing.Size(25, 13)
        Me.LAB_D8.TabIndex = 77
        Me.LAB_D8.Text = "deg"
        '
        'CBX_BASEPLATE_WELD
        '
        Me.CBX_BASEPLATE_WELD.Items.AddRange(New Object() {"0.1875", "0.3125", "0.3750", "0.4375", "0.5000", "0.5625", "0.6250", "0.6875", "0.7500"})
        Me.CBX_BASEPLATE_WELD.Location = New System.Drawing.Point(191, 4)
        Me.CBX_BASEPLATE_WELD.Name = "CBX_BASEPLATE_WELD"
        Me.CBX_BASEPLATE_WELD.Size = New System.Drawing.Size(80, 21)
        Me.CBX_BASEPLATE_WELD.TabIndex = 76
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(32, 5)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(159, 17)
        Me.Label23.TabIndex = 75
        Me.Label23.Text = "Weld Size on base plates"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D1
        '
        Me.LAB_D1.AutoSize = True
        Me.LAB_D1.Location = New System.Drawing.Point(274, 6)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(25, 13)
        Me.LAB_D1.TabIndex = 74
        Me.LAB_D1.Text = "deg"
        '
        'CBX_StrutWeld
        '
        Me.CBX_StrutWeld.Items.AddRange(New Object() {"0.1875", "0.3125", "0.3750", "0.4375", "0.5000", "0.5625", "0.6250", "0.6875", "0.7500"})
        Me.CBX_StrutWeld.Location = New System.Drawing.Point(191, 3)
        Me.CBX_StrutWeld.Name = "CBX_StrutWeld"
        Me.CBX_StrutWeld.Size = New System.Drawing.Size(80, 21)
        Me.CBX_StrutWeld.TabIndex = 33
        '
        'Label84
        '
        Me.Label84.Location = New System.Drawing.Point(122, 4)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(69, 17)
        Me.Label84.TabIndex = 32
        Me.Label84.Text = "Weld Size"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGV)
        Me.GroupBox3.Controls.Add(Me.Panel19)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 290)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(750, 190)
        Me.GroupBox3.TabIndex = 87
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Stiffeners"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_LOCATION, Me.COL_T, Me.COL_H, Me.COL_W})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(744, 139)
        Me.DGV.TabIndex = 0
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Stiffener Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_LOCATION
        '
        Me.COL_LOCATION.HeaderText = "Location"
        Me.COL_LOCATION.Name = "COL_LOCATION"
        Me.COL_LOCATION.ReadOnly = True
        Me.COL_LOCATION.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'COL_T
        '
        Me.COL_T.HeaderText = "Thick"
        Me.COL_T.Name = "COL_T"
        Me.COL_T.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_H
        '
        Me.COL_H.HeaderText = "Height"
        Me.COL_H.Name = "COL_H"
        Me.COL_H.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_W
        '
        Me.COL_W.HeaderText = "Width"
        Me.COL_W.Name = "COL_W"
        Me.COL_W.ReadOnly = True
        Me.COL_W.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.BTN_DeleteStiffeners)
        Me.Panel19.Controls.Add(Me.LAB_D2)
        Me.Panel19.Controls.Add(Me.CBX_StiffenerWeld)
        Me.Panel19.Controls.Add(Me.Label9)
        Me.Panel19.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel19.Location = New System.Drawing.Point(3, 155)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(744, 32)
        Me.Panel19.TabIndex = 78
        '
        'BTN_DeleteStiffeners
        '
        Me.BTN_DeleteStiffeners.Id = "c6b6c346-5f99-43ce-a04f-beef141459d5"
        Me.BTN_DeleteStiffeners.Location = New System.Drawing.Point(223, -1)
        Me.BTN_DeleteStiffeners.Name = "BTN_DeleteStiffeners"
        Me.BTN_DeleteStiffeners.Size = New System.Drawing.Size(127, 32)
        Me.BTN_DeleteStiffeners.TabIndex = 78
        Me.BTN_DeleteStiffeners.Text = "Remove stiffeners"
        '
        'LAB_D2
        '
        Me.LAB_D2.AutoSize = True
        Me.LAB_D2.Location = New System.Drawing.Point(164, 8)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New System.Drawing.Size(25, 13)
        Me.LAB_D2.TabIndex = 77
        Me.LAB_D2.Text = "deg"
        '
        'CBX_StiffenerWeld
        '
        Me.CBX_StiffenerWeld.Items.AddRange(New Object() {"0.1875", "0.3125", "0.3750", "0.4375", "0.5000", "0.5625", "0.6250", "0.6875", "0.7500"})
        Me.CBX_StiffenerWeld.Location = New System.Drawing.Point(78, 5)
        Me.CBX_StiffenerWeld.Name = "CBX_StiffenerWeld"
        Me.CBX_StiffenerWeld.Size = New System.Drawing.Size(80, 21)
        Me.CBX_StiffenerWeld.TabIndex = 76
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(2, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 21)
        Me.Label9.TabIndex = 75
        Me.Label9.Text = "Weld Size"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 91)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(764, 511)
        Me.TabControl1.TabIndex = 88
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(756, 485)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Input"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GRB_STUB_RES)
        Me.TabPage2.Controls.Add(Me.Panel18)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(756, 483)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Stage Results"
        '
        'GRB_STUB_RES
        '
        Me.GRB_STUB_RES.Controls.Add(Me.DGV_STUB_RES)
        Me.GRB_STUB_RES.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_STUB_RES.Location = New System.Drawing.Point(362, 239)
        Me.GRB_STUB_RES.Name = "GRB_STUB_RES"
        Me.GRB_STUB_RES.Size = New System.Drawing.Size(391, 129)
        Me.GRB_STUB_RES.TabIndex = 79
        Me.GRB_STUB_RES.TabStop = False
        Me.GRB_STUB_RES.Text = "Stub results"
        '
        'DGV_STUB_RES
        '
        Me.DGV_STUB_RES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_STUB_RES.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV_STUB_RES.Location = New System.Drawing.Point(3, 16)
        Me.DGV_STUB_RES.Name = "DGV_STUB_RES"
        Me.DGV_STUB_RES.Size = New System.Drawing.Size(385, 97)
        Me.DGV_STUB_RES.TabIndex = 0
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.Label18)
        Me.Panel18.Controls.Add(Me.TXT_WeldStressCheck)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel18.Location = New System.Drawing.Point(362, 202)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(391, 37)
        Me.Panel18.TabIndex = 78
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(75, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(142, 16)
        Me.Label18.TabIndex = 77
        Me.Label18.Text = "Weld stress check"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WeldStressCheck
        '
        Me.TXT_WeldStressCheck.Enabled = False
        Me.TXT_WeldStressCheck.Location = New System.Drawing.Point(223, 6)
        Me.TXT_WeldStressCheck.Name = "TXT_WeldStressCheck"
        Me.TXT_WeldStressCheck.ReadOnly = True
        Me.TXT_WeldStressCheck.Size = New System.Drawing.Size(75, 20)
        Me.TXT_WeldStressCheck.TabIndex = 76
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.DGV_WELDS)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(362, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(391, 199)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Strut Weld Results"
        '
        'DGV_WELDS
        '
        Me.DGV_WELDS.AllowUserToAddRows = False
        Me.DGV_WELDS.AllowUserToDeleteRows = False
        Me.DGV_WELDS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_WELDS.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV_WELDS.Location = New System.Drawing.Point(3, 16)
        Me.DGV_WELDS.Name = "DGV_WELDS"
        Me.DGV_WELDS.RowHeadersWidth = 100
        Me.DGV_WELDS.Size = New System.Drawing.Size(385, 177)
        Me.DGV_WELDS.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DGV_STIFF)
        Me.GroupBox4.Controls.Add(Me.Panel17)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(359, 477)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Stiffener Results"
        '
        'DGV_STIFF
        '
        Me.DGV_STIFF.AllowUserToAddRows = False
        Me.DGV_STIFF.AllowUserToDeleteRows = False
        Me.DGV_STIFF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_STIFF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_EQ, Me.COL_STIFF_RES, Me.COL_STIFF_FORCE, Me.COL_STIFF_F_COMP, Me.COL_STIFF_REQUIRED})
        Me.DGV_STIFF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_STIFF.Location = New System.Drawing.Point(3, 16)
        Me.DGV_STIFF.Name = "DGV_STIFF"
        Me.DGV_STIFF.RowHeadersVisible = False
        Me.DGV_STIFF.Size = New System.Drawing.Size(353, 350)
        Me.DGV_STIFF.TabIndex = 0
        '
        'COL_EQ
        '
        Me.COL_EQ.HeaderText = "Equation"
        Me.COL_EQ.Name = "COL_EQ"
        Me.COL_EQ.ReadOnly = True
        Me.COL_EQ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_EQ.Width = 60
        '
        'COL_STIFF_RES
        '
        Me.COL_STIFF_RES.HeaderText = "Provided Resistance"
        Me.COL_STIFF_RES.Name = "COL_STIFF_RES"
        Me.COL_STIFF_RES.ReadOnly = True
        Me.COL_STIFF_RES.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_STIFF_RES.Width = 60
        '
        'COL_STIFF_FORCE
        '
        Me.COL_STIFF_FORCE.HeaderText = "Required Tension Stiffener Force"
        Me.COL_STIFF_FORCE.Name = "COL_STIFF_FORCE"
        Me.COL_STIFF_FORCE.ReadOnly = True
        Me.COL_STIFF_FORCE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_STIFF_FORCE.Width = 60
        '
        'COL_STIFF_F_COMP
        '
        Me.COL_STIFF_F_COMP.HeaderText = "Required Compression Stiffener Force"
        Me.COL_STIFF_F_COMP.Name = "COL_STIFF_F_COMP"
        Me.COL_STIFF_F_COMP.ReadOnly = True
        Me.COL_STIFF_F_COMP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_STIFF_REQUIRED
        '
        Me.COL_STIFF_REQUIRED.HeaderText = "Stiffeners Required"
        Me.COL_STIFF_REQUIRED.Name = "COL_STIFF_REQUIRED"
        Me.COL_STIFF_REQUIRED.ReadOnly = True
        Me.COL_STIFF_REQUIRED.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_STIFF_REQUIRED.Width = 60
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.Label20)
        Me.Panel17.Controls.Add(Me.LAB_F2)
        Me.Panel17.Controls.Add(Me.Label19)
        Me.Panel17.Controls.Add(Me.TXT_StiffenerRT)
        Me.Panel17.Controls.Add(Me.LAB_F1)
        Me.Panel17.Controls.Add(Me.Label15)
        Me.Panel17.Controls.Add(Me.TXT_STIFFENER_CONDITION)
        Me.Panel17.Controls.Add(Me.TXT_StiffenerRC)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel17.Location = New System.Drawing.Point(3, 366)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(353, 108)
        Me.Panel17.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(325, 13)
        Me.Label20.TabIndex = 80
        Me.Label20.Text = "Stiffener strengths reported below for two stiffeners (top and bottom)"
        '
        'LAB_F2
        '
        Me.LAB_F2.AutoSize = True
        Me.LAB_F2.Location = New System.Drawing.Point(281, 44)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(25, 13)
        Me.LAB_F2.TabIndex = 79
        Me.LAB_F2.Text = "deg"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(3, 39)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(182, 20)
        Me.Label19.TabIndex = 78
        Me.Label19.Text = "Tensile Stiffener Strength"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffenerRT
        '
        Me.TXT_StiffenerRT.Enabled = False
        Me.TXT_StiffenerRT.Location = New System.Drawing.Point(191, 39)
        Me.TXT_StiffenerRT.Name = "TXT_StiffenerRT"
        Me.TXT_StiffenerRT.ReadOnly = True
        Me.TXT_StiffenerRT.Size = New System.Drawing.Size(86, 20)
        Me.TXT_StiffenerRT.TabIndex = 77
        '
        'LAB_F1
        '
        Me.LAB_F1.AutoSize = True
        Me.LAB_F1.Location = New System.Drawing.Point(281, 21)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(25, 13)
        Me.LAB_F1.TabIndex = 75
        Me.LAB_F1.Text = "deg"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(3, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(182, 20)
        Me.Label15.TabIndex = 74
        Me.Label15.Text = "Compression Stiffener Strength"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_STIFFENER_CONDITION
        '
        Me.TXT_STIFFENER_CONDITION.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_STIFFENER_CONDITION.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_STIFFENER_CONDITION.Location = New System.Drawing.Point(0, 87)
        Me.TXT_STIFFENER_CONDITION.Name = "TXT_STIFFENER_CONDITION"
        Me.TXT_STIFFENER_CONDITION.Size = New System.Drawing.Size(353, 21)
        Me.TXT_STIFFENER_CONDITION.TabIndex = 76
        Me.TXT_STIFFENER_CONDITION.Text = "Label17"
        '
        'TXT_StiffenerRC
        '
        Me.TXT_StiffenerRC.Enabled = False
        Me.TXT_StiffenerRC.Location = New System.Drawing.Point(191, 16)
        Me.TXT_StiffenerRC.Name = "TXT_StiffenerRC"
        Me.TXT_StiffenerRC.ReadOnly = True
        Me.TXT_StiffenerRC.Size = New System.Drawing.Size(86, 20)
        Me.TXT_StiffenerRC.TabIndex = 73
        '
        'CHK_ConsiderMoment
        '
        Me.CHK_ConsiderMoment.AutoSize = True
        Me.CHK_ConsiderMoment.Location = New System.Drawing.Point(91, 69)
        Me.CHK_ConsiderMoment.Name = "CHK_ConsiderMoment"
        Me.CHK_ConsiderMoment.Size = New System.Drawing.Size(203, 17)
        Me.CHK_ConsiderMoment.TabIndex = 81
        Me.CHK_ConsiderMoment.Text = "Consider moment at connecting waler"
        Me.CHK_ConsiderMoment.UseVisualStyleBackColor = True
        Me.CHK_ConsiderMoment.Visible = False
        '
        'FRM_SteelConnectionInstance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(764, 636)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SteelConnectionInstance"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Steel Connection Data"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB_PLATE_WELDS.ResumeLayout(False)
        Me.GRB_WELDS_CIRC.ResumeLayout(False)
        Me.GRB_WELDS_HS.ResumeLayout(False)
        Me.GRB_WELDS_H_FLAT.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.GRB_STUB.ResumeLayout(False)
        Me.PAN_STUB_COVER_PL.ResumeLayout(False)
        Me.PAN_STUB_DIM.ResumeLayout(False)
        Me.PAN_STUB_DIM.PerformLayout()
        Me.PAN_STUB_CLEAR.ResumeLayout(False)
        Me.PAN_STUB_CLEAR.PerformLayout()
        Me.PAN_STUB_PLATE.ResumeLayout(False)
        Me.PAN_STUB_PLATE.PerformLayout()
        Me.PAN_STUB_SECTION.ResumeLayout(False)
        Me.Panel16.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.PAN_BASE_PL_WELD.ResumeLayout(False)
        Me.PAN_BASE_PL_WELD.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel19.ResumeLayout(False)
        Me.Panel19.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GRB_STUB_RES.ResumeLayout(False)
        CType(Me.DGV_STUB_RES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.DGV_WELDS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DGV_STIFF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
