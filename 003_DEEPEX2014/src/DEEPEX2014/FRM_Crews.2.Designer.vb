Namespace DEEPEX2014
Partial Class FRM_Crews
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1.a Soldier pile wall driven")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1.b Soldier pile wall drilled")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1.c Sheet Pile Wall Left in Place")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1.d Sheet Pile wall salvaged")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1.e Secant pile wall")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1.f Tangent pile wall")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1.g Diaphragm wall - soil")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1.i Diaphragm wall - rock")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("1. Wall", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6, TreeNode7, TreeNode8})
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("2.a Soil")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("2.b Rock")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("2.c Backfill")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("2.d Hauling")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("2. Excavation & Hauling", New System.Windows.Forms.TreeNode() {TreeNode10, TreeNode11, TreeNode12, TreeNode13})
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("3.a Tiebacks in soil")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("3.b Tiebacks in rock")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("3.c Struts & wales")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("3.d Slabs")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("3. Supports", New System.Windows.Forms.TreeNode() {TreeNode15, TreeNode16, TreeNode17, TreeNode18})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Crews))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TAB_1 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TXT_ID = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TXT_DES = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TXT_MAT = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TXT_Prod = New System.Windows.Forms.TextBox
        Me.TXT_INST = New System.Windows.Forms.TextBox
        Me.TXT_Ncrews = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TXT_CrewName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.DGR_1 = New System.Windows.Forms.DataGrid
        Me.TREE_CREWS = New System.Windows.Forms.TreeView
        Me.TAB_EFF = New System.Windows.Forms.TabPage
        Me.GRB_ShiftEFF = New System.Windows.Forms.GroupBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.TXT_EFF_WKND = New System.Windows.Forms.TextBox
        Me.CHK_Use_WKND_SHIFT_EFF = New System.Windows.Forms.CheckBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.TXT_EFF_3RD = New System.Windows.Forms.TextBox
        Me.TXT_EFF_2ND = New System.Windows.Forms.TextBox
        Me.CHK_Use_3RDSHIFT_EFF = New System.Windows.Forms.CheckBox
        Me.CHK_Use_2NDSHIFT_EFF = New System.Windows.Forms.CheckBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.TXT_Over_SUN = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.CHK_Use_Over_SUN = New System.Windows.Forms.CheckBox
        Me.TXT_Over_SAT = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.CHK_Use_OVER_Sat = New System.Windows.Forms.CheckBox
        Me.TXT_Over_Reg = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.CHK_Use_OverTime_Weekday = New System.Windows.Forms.CheckBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.CHK_SUN_WORK = New System.Windows.Forms.CheckBox
        Me.CHK_SAT_WORK = New System.Windows.Forms.CheckBox
        Me.TXT_Shift_SUN = New System.Windows.Forms.TextBox
        Me.TXT_Shift_Sat = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TXT_Shift_Reg = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GRB_Supports = New System.Windows.Forms.GroupBox
        Me.CHK_Charge_TiebackDown = New System.Windows.Forms.CheckBox
        Me.GRB_SLAB = New System.Windows.Forms.GroupBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.TXT_TdelayConc = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.CHK_Use_ConcreteDelay = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.CHK_Use_Exc_downtime = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.TXT_Exc_Toverlap = New System.Windows.Forms.TextBox
        Me.CHK_Use_Exc_Overlap = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.CHK_Use_WallDelayALL = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TXT_Wall_Tdelay = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.CHK_Wall_ConcreteDelay = New System.Windows.Forms.CheckBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TXT_SUP_E1 = New System.Windows.Forms.TextBox
        Me.TXT_SUP_E0 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.CHK_Use_SUP_EFF = New System.Windows.Forms.CheckBox
        Me.CHK_Use_EXC_EFF = New System.Windows.Forms.CheckBox
        Me.CHK_Use_Wall_EFF = New System.Windows.Forms.CheckBox
        Me.TXT_EX_E1 = New System.Windows.Forms.TextBox
        Me.TXT_EX_E0 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.LAB_A2 = New System.Windows.Forms.Label
        Me.LAB_A1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TXT_W_E1 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TXT_W_E0 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TAB_NOTES = New System.Windows.Forms.TabPage
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.LAB_U = New System.Windows.Forms.Label
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BTN_ADD_CREW = New System.Windows.Forms.Button
        Me.BTN_REMOVE_CREW = New System.Windows.Forms.Button
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner
        Me.BTNOk = New Elegant.Ui.Button
        Me.BTNCancel2 = New Elegant.Ui.Button
        Me.BTN_PASS_ALL_CREWS2 = New Elegant.Ui.Button
        Me.BTN_UPDATE2 = New Elegant.Ui.Button
        Me.TabControl1.SuspendLayout()
        Me.TAB_1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGR_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_EFF.SuspendLayout()
        Me.GRB_ShiftEFF.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GRB_Supports.SuspendLayout()
        Me.GRB_SLAB.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_NOTES.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TAB_1)
        Me.TabControl1.Controls.Add(Me.TAB_EFF)
        Me.TabControl1.Controls.Add(Me.TAB_NOTES)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(784, 440)
        Me.TabControl1.TabIndex = 0
        '
        'TAB_1
        '
        Me.TAB_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TAB_1.Controls.Add(Me.GroupBox1)
        Me.TAB_1.Controls.Add(Me.TREE_CREWS)
        Me.TAB_1.Location = New System.Drawing.Point(4, 22)
        Me.TAB_1.Name = "TAB_1"
        Me.TAB_1.Size = New System.Drawing.Size(776, 414)
        Me.TAB_1.TabIndex = 0
        Me.TAB_1.Text = "Selection of Construction Crews"
        Me.TAB_1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.TXT_ID)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TXT_DES)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TXT_MAT)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_Prod)
        Me.GroupBox1.Controls.Add(Me.TXT_INST)
        Me.GroupBox1.Controls.Add(Me.TXT_Ncrews)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TXT_CrewName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DGR_1)
        Me.GroupBox1.Location = New System.Drawing.Point(200, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 416)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'TXT_ID
        '
        Me.TXT_ID.Location = New System.Drawing.Point(8, 32)
        Me.TXT_ID.Name = "TXT_ID"
        Me.TXT_ID.Size = New System.Drawing.Size(72, 20)
        Me.TXT_ID.TabIndex = 32
        Me.TXT_ID.Text = "0"
        Me.TXT_ID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "Crew ID"
        '
        'TXT_DES
        '
        Me.TXT_DES.Location = New System.Drawing.Point(344, 32)
        Me.TXT_DES.Name = "TXT_DES"
        Me.TXT_DES.Size = New System.Drawing.Size(56, 20)
        Me.TXT_DES.TabIndex = 30
        Me.TXT_DES.Text = "0"
        Me.TXT_DES.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(352, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "DES"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(392, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 24)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Material Cost"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TXT_MAT
        '
        Me.TXT_MAT.Location = New System.Drawing.Point(400, 32)
        Me.TXT_MAT.Name = "TXT_MAT"
        Me.TXT_MAT.Size = New System.Drawing.Size(56, 20)
        Me.TXT_MAT.TabIndex = 27
        Me.TXT_MAT.Text = "0"
        Me.TXT_MAT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(448, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 24)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Installation Cost"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(504, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 24)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Production(/day)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TXT_Prod
        '
        Me.TXT_Prod.Location = New System.Drawing.Point(512, 32)
        Me.TXT_Prod.Name = "TXT_Prod"
        Me.TXT_Prod.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Prod.TabIndex = 25
        Me.TXT_Prod.Text = "0"
        Me.TXT_Prod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TXT_INST
        '
        Me.TXT_INST.Location = New System.Drawing.Point(456, 32)
        Me.TXT_INST.Name = "TXT_INST"
        Me.TXT_INST.Size = New System.Drawing.Size(56, 20)
        Me.TXT_INST.TabIndex = 23
        Me.TXT_INST.Text = "0"
        Me.TXT_INST.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TXT_Ncrews
        '
        Me.TXT_Ncrews.Location = New System.Drawing.Point(288, 32)
        Me.TXT_Ncrews.Name = "TXT_Ncrews"
        Me.TXT_Ncrews.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Ncrews.TabIndex = 22
        Me.TXT_Ncrews.Text = "0"
        Me.TXT_Ncrews.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(296, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 24)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "No. of Crews"
        '
        'TXT_CrewName
        '
        Me.TXT_CrewName.Location = New System.Drawing.Point(80, 32)
        Me.TXT_CrewName.Name = "TXT_CrewName"
        Me.TXT_CrewName.Size = New System.Drawing.Size(208, 20)
        Me.TXT_CrewName.TabIndex = 20
        Me.TXT_CrewName.Text = "Crew Name"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(80, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Crew Name/Decription"
        '
        'DGR_1
        '
        Me.DGR_1.CaptionText = "Crew & Cost Database (Press the Update Crew button to load data)"
        Me.DGR_1.DataMember = ""
        Me.DGR_1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR_1.Location = New System.Drawing.Point(8, 56)
        Me.DGR_1.Name = "DGR_1"
        Me.DGR_1.Size = New System.Drawing.Size(560, 352)
        Me.DGR_1.TabIndex = 18
        '
        'TREE_CREWS
        '
        Me.TREE_CREWS.HideSelection = False
        Me.TREE_CREWS.Location = New System.Drawing.Point(8, 8)
        Me.TREE_CREWS.Name = "TREE_CREWS"
        TreeNode1.Name = ""
        TreeNode1.Text = "1.a Soldier pile wall driven"
        TreeNode2.Name = ""
        TreeNode2.Text = "1.b Soldier pile wall drilled"
        TreeNode3.Name = ""
        TreeNode3.Text = "1.c Sheet Pile Wall Left in Place"
        TreeNode4.Name = ""
        TreeNode4.Text = "1.d Sheet Pile wall salvaged"
        TreeNode5.Name = ""
        TreeNode5.Text = "1.e Secant pile wall"
        TreeNode6.Name = ""
        TreeNode6.Text = "1.f Tangent pile wall"
        TreeNode7.Name = ""
        TreeNode7.Text = "1.g Diaphragm wall - soil"
        TreeNode8.Name = ""
        TreeNode8.Text = "1.i Diaphragm wall - rock"
        TreeNode9.Name = ""
        TreeNode9.Text = "1. Wall"
        TreeNode10.Name = ""
        TreeNode10.Text = "2.a Soil"
        TreeNode11.Name = ""
        TreeNode11.Text = "2.b Rock"
        TreeNode12.Name = ""
        TreeNode12.Text = "2.c Backfill"
        TreeNode13.Name = ""
        TreeNode13.Text = "2.d Hauling"
        TreeNode14.Name = ""
        TreeNode14.Text = "2. Excavation & Hauling"
        TreeNode15.Name = ""
        TreeNode15.Text = "3.a Tiebacks in soil"
        TreeNode16.Name = ""
        TreeNode16.Text = "3.b Tiebacks in rock"
        TreeNode17.Name = ""
        TreeNode17.Text = "3.c Struts & wales"
        TreeNode18.Name = ""
        TreeNode18.Text = "3.d Slabs"
        TreeNode19.Name = ""
        TreeNode19.Text = "3. Supports"
        Me.TREE_CREWS.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode9, TreeNode14, TreeNode19})
        Me.TREE_CREWS.Size = New System.Drawing.Size(192, 400)
        Me.TREE_CREWS.TabIndex = 1
        '
        'TAB_EFF
        '
        Me.TAB_EFF.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TAB_EFF.Controls.Add(Me.GRB_ShiftEFF)
        Me.TAB_EFF.Controls.Add(Me.GroupBox7)
        Me.TAB_EFF.Controls.Add(Me.GroupBox6)
        Me.TAB_EFF.Controls.Add(Me.GroupBox3)
        Me.TAB_EFF.Controls.Add(Me.GroupBox2)
        Me.TAB_EFF.Location = New System.Drawing.Point(4, 22)
        Me.TAB_EFF.Name = "TAB_EFF"
        Me.TAB_EFF.Size = New System.Drawing.Size(776, 414)
        Me.TAB_EFF.TabIndex = 1
        Me.TAB_EFF.Text = "Efficiency & Time Parameters"
        Me.TAB_EFF.UseVisualStyleBackColor = True
        '
        'GRB_ShiftEFF
        '
        Me.GRB_ShiftEFF.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_ShiftEFF.Controls.Add(Me.Label32)
        Me.GRB_ShiftEFF.Controls.Add(Me.TXT_EFF_WKND)
        Me.GRB_ShiftEFF.Controls.Add(Me.CHK_Use_WKND_SHIFT_EFF)
        Me.GRB_ShiftEFF.Controls.Add(Me.Label31)
        Me.GRB_ShiftEFF.Controls.Add(Me.Label30)
        Me.GRB_ShiftEFF.Controls.Add(Me.TXT_EFF_3RD)
        Me.GRB_ShiftEFF.Controls.Add(Me.TXT_EFF_2ND)
        Me.GRB_ShiftEFF.Controls.Add(Me.CHK_Use_3RDSHIFT_EFF)
        Me.GRB_ShiftEFF.Controls.Add(Me.CHK_Use_2NDSHIFT_EFF)
        Me.GRB_ShiftEFF.Location = New System.Drawing.Point(8, 304)
        Me.GRB_ShiftEFF.Name = "GRB_ShiftEFF"
        Me.GRB_ShiftEFF.Size = New System.Drawing.Size(256, 104)
        Me.GRB_ShiftEFF.TabIndex = 4
        Me.GRB_ShiftEFF.TabStop = False
        Me.GRB_ShiftEFF.Text = "Shift Efficiency Factors"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(200, 64)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(40, 24)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "%"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EFF_WKND
        '
        Me.TXT_EFF_WKND.Location = New System.Drawing.Point(160, 64)
        Me.TXT_EFF_WKND.Name = "TXT_EFF_WKND"
        Me.TXT_EFF_WKND.Size = New System.Drawing.Size(40, 20)
        Me.TXT_EFF_WKND.TabIndex = 7
        Me.TXT_EFF_WKND.Text = "0"
        '
        'CHK_Use_WKND_SHIFT_EFF
        '
        Me.CHK_Use_WKND_SHIFT_EFF.Location = New System.Drawing.Point(8, 64)
        Me.CHK_Use_WKND_SHIFT_EFF.Name = "CHK_Use_WKND_SHIFT_EFF"
        Me.CHK_Use_WKND_SHIFT_EFF.Size = New System.Drawing.Size(168, 16)
        Me.CHK_Use_WKND_SHIFT_EFF.TabIndex = 6
        Me.CHK_Use_WKND_SHIFT_EFF.Text = "Use weekend efficiency="
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(200, 40)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(40, 24)
        Me.Label31.TabIndex = 5
        Me.Label31.Text = "%"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(200, 16)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(40, 24)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "%"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EFF_3RD
        '
        Me.TXT_EFF_3RD.Location = New System.Drawing.Point(160, 40)
        Me.TXT_EFF_3RD.Name = "TXT_EFF_3RD"
        Me.TXT_EFF_3RD.Size = New System.Drawing.Size(40, 20)
        Me.TXT_EFF_3RD.TabIndex = 3
        Me.TXT_EFF_3RD.Text = "0"
        '
        'TXT_EFF_2ND
        '
        Me.TXT_EFF_2ND.Location = New System.Drawing.Point(160, 16)
        Me.TXT_EFF_2ND.Name = "TXT_EFF_2ND"
        Me.TXT_EFF_2ND.Size = New System.Drawing.Size(40, 20)
        Me.TXT_EFF_2ND.TabIndex = 2
        Me.TXT_EFF_2ND.Text = "0"
        '
        'CHK_Use_3RDSHIFT_EFF
        '
        Me.CHK_Use_3RDSHIFT_EFF.Location = New System.Drawing.Point(8, 40)
        Me.CHK_Use_3RDSHIFT_EFF.Name = "CHK_Use_3RDSHIFT_EFF"
        Me.CHK_Use_3RDSHIFT_EFF.Size = New System.Drawing.Size(168, 16)
        Me.CHK_Use_3RDSHIFT_EFF.TabIndex = 1
        Me.CHK_Use_3RDSHIFT_EFF.Text = "Use third shift efficiency="
        '
        'CHK_Use_2NDSHIFT_EFF
        '
        Me.CHK_Use_2NDSHIFT_EFF.Location = New System.Drawing.Point(8, 16)
        Me.CHK_Use_2NDSHIFT_EFF.Name = "CHK_Use_2NDSHIFT_EFF"
        Me.CHK_Use_2NDSHIFT_EFF.Size = New System.Drawing.Size(168, 16)
        Me.CHK_Use_2NDSHIFT_EFF.TabIndex = 0
        Me.CHK_Use_2NDSHIFT_EFF.Text = "Use second shift efficiency="
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox7.Controls.Add(Me.TXT_Over_SUN)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.CHK_Use_Over_SUN)
        Me.GroupBox7.Controls.Add(Me.TXT_Over_SAT)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.CHK_Use_OVER_Sat)
        Me.GroupBox7.Controls.Add(Me.TXT_Over_Reg)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.CHK_Use_OverTime_Weekday)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Location = New System.Drawing.Point(600, 200)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(176, 208)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Overtime Costs"
        '
        'TXT_Over_SUN
        '
        Me.TXT_Over_SUN.Location = New System.Drawing.Point(56, 144)
        Me.TXT_Over_SUN.Name = "TXT_Over_SUN"
        Me.TXT_Over_SUN.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Over_SUN.TabIndex = 9
        Me.TXT_Over_SUN.Text = "0"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 144)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(48, 16)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "Factor"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Use_Over_SUN
        '
        Me.CHK_Use_Over_SUN.Location = New System.Drawing.Point(8, 128)
        Me.CHK_Use_Over_SUN.Name = "CHK_Use_Over_SUN"
        Me.CHK_Use_Over_SUN.Size = New System.Drawing.Size(144, 16)
        Me.CHK_Use_Over_SUN.TabIndex = 7
        Me.CHK_Use_Over_SUN.Text = "Use Sunday Overtime"
        '
        'TXT_Over_SAT
        '
        Me.TXT_Over_SAT.Location = New System.Drawing.Point(56, 96)
        Me.TXT_Over_SAT.Name = "TXT_Over_SAT"
        Me.TXT_Over_SAT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Over_SAT.TabIndex = 6
        Me.TXT_Over_SAT.Text = "0"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 96)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(48, 16)
        Me.Label28.TabIndex = 5
        Me.Label28.Text = "Factor"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Use_OVER_Sat
        '
        Me.CHK_Use_OVER_Sat.Location = New System.Drawing.Point(8, 80)
        Me.CHK_Use_OVER_Sat.Name = "CHK_Use_OVER_Sat"
        Me.CHK_Use_OVER_Sat.Size = New System.Drawing.Size(144, 16)
        Me.CHK_Use_OVER_Sat.TabIndex = 4
        Me.CHK_Use_OVER_Sat.Text = "Use Saturday Overtime"
        '
        'TXT_Over_Reg
        '
        Me.TXT_Over_Reg.Location = New System.Drawing.Point(56, 48)
        Me.TXT_Over_Reg.Name = "TXT_Over_Reg"
        Me.TXT_Over_Reg.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Over_Reg.TabIndex = 3
        Me.TXT_Over_Reg.Text = "0"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 48)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(48, 16)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Factor"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Use_OverTime_Weekday
        '
        Me.CHK_Use_OverTime_Weekday.Location = New System.Drawing.Point(8, 32)
        Me.CHK_Use_OverTime_Weekday.Name = "CHK_Use_OverTime_Weekday"
        Me.CHK_Use_OverTime_Weekday.Size = New System.Drawing.Size(144, 16)
        Me.CHK_Use_OverTime_Weekday.TabIndex = 1
        Me.CHK_Use_OverTime_Weekday.Text = "Use Weekday Overtime"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(160, 16)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Define Overtime Multipliers"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.CHK_SUN_WORK)
        Me.GroupBox6.Controls.Add(Me.CHK_SAT_WORK)
        Me.GroupBox6.Controls.Add(Me.TXT_Shift_SUN)
        Me.GroupBox6.Controls.Add(Me.TXT_Shift_Sat)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.TXT_Shift_Reg)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Location = New System.Drawing.Point(600, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(176, 192)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Work Shifts/Day"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 120)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(56, 32)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Sunday Shifts"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 152)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(136, 32)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "Maximum number of shifts is 3 per day"
        '
        'CHK_SUN_WORK
        '
        Me.CHK_SUN_WORK.Location = New System.Drawing.Point(15, 103)
        Me.CHK_SUN_WORK.Name = "CHK_SUN_WORK"
        Me.CHK_SUN_WORK.Size = New System.Drawing.Size(153, 24)
        Me.CHK_SUN_WORK.TabIndex = 7
        Me.CHK_SUN_WORK.Text = "Work done in Sundays"
        '
        'CHK_SAT_WORK
        '
        Me.CHK_SAT_WORK.Location = New System.Drawing.Point(13, 48)
        Me.CHK_SAT_WORK.Name = "CHK_SAT_WORK"
        Me.CHK_SAT_WORK.Size = New System.Drawing.Size(151, 24)
        Me.CHK_SAT_WORK.TabIndex = 6
        Me.CHK_SAT_WORK.Text = "Work done in Saturdays"
        '
        'TXT_Shift_SUN
        '
        Me.TXT_Shift_SUN.Location = New System.Drawing.Point(64, 128)
        Me.TXT_Shift_SUN.Name = "TXT_Shift_SUN"
        Me.TXT_Shift_SUN.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Shift_SUN.TabIndex = 5
        Me.TXT_Shift_SUN.Text = "0"
        '
        'TXT_Shift_Sat
        '
        Me.TXT_Shift_Sat.Location = New System.Drawing.Point(64, 72)
        Me.TXT_Shift_Sat.Name = "TXT_Shift_Sat"
        Me.TXT_Shift_Sat.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Shift_Sat.TabIndex = 3
        Me.TXT_Shift_Sat.Text = "0"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 72)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 29)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Saturday Shifts"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Shift_Reg
        '
        Me.TXT_Shift_Reg.Location = New System.Drawing.Point(64, 16)
        Me.TXT_Shift_Reg.Name = "TXT_Shift_Reg"
        Me.TXT_Shift_Reg.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Shift_Reg.TabIndex = 1
        Me.TXT_Shift_Reg.Text = "1"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 24)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Weekday Shifts"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox3.Controls.Add(Me.GRB_Supports)
        Me.GroupBox3.Controls.Add(Me.GRB_SLAB)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Location = New System.Drawing.Point(264, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(336, 408)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Time Options"
        '
        'GRB_Supports
        '
        Me.GRB_Supports.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GRB_Supports.Controls.Add(Me.CHK_Charge_TiebackDown)
        Me.GRB_Supports.Location = New System.Drawing.Point(0, 352)
        Me.GRB_Supports.Name = "GRB_Supports"
        Me.GRB_Supports.Size = New System.Drawing.Size(328, 48)
        Me.GRB_Supports.TabIndex = 6
        Me.GRB_Supports.TabStop = False
        Me.GRB_Supports.Text = "Supports"
        '
        'CHK_Charge_TiebackDown
        '
        Me.CHK_Charge_TiebackDown.Location = New System.Drawing.Point(8, 24)
        Me.CHK_Charge_TiebackDown.Name = "CHK_Charge_TiebackDown"
        Me.CHK_Charge_TiebackDown.Size = New System.Drawing.Size(304, 16)
        Me.CHK_Charge_TiebackDown.TabIndex = 0
        Me.CHK_Charge_TiebackDown.Text = "Charge downtime for tieback crews"
        '
        'GRB_SLAB
        '
        Me.GRB_SLAB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GRB_SLAB.Controls.Add(Me.Label20)
        Me.GRB_SLAB.Controls.Add(Me.TXT_TdelayConc)
        Me.GRB_SLAB.Controls.Add(Me.Label21)
        Me.GRB_SLAB.Controls.Add(Me.CHK_Use_ConcreteDelay)
        Me.GRB_SLAB.Location = New System.Drawing.Point(0, 288)
        Me.GRB_SLAB.Name = "GRB_SLAB"
        Me.GRB_SLAB.Size = New System.Drawing.Size(328, 64)
        Me.GRB_SLAB.TabIndex = 5
        Me.GRB_SLAB.TabStop = False
        Me.GRB_SLAB.Text = "Slab Construction Time Options"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(128, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 16)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "days"
        '
        'TXT_TdelayConc
        '
        Me.TXT_TdelayConc.Location = New System.Drawing.Point(80, 40)
        Me.TXT_TdelayConc.Name = "TXT_TdelayConc"
        Me.TXT_TdelayConc.Size = New System.Drawing.Size(48, 20)
        Me.TXT_TdelayConc.TabIndex = 8
        Me.TXT_TdelayConc.Text = "0"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(64, 16)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "Time delay"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Use_ConcreteDelay
        '
        Me.CHK_Use_ConcreteDelay.Location = New System.Drawing.Point(8, 16)
        Me.CHK_Use_ConcreteDelay.Name = "CHK_Use_ConcreteDelay"
        Me.CHK_Use_ConcreteDelay.Size = New System.Drawing.Size(312, 24)
        Me.CHK_Use_ConcreteDelay.TabIndex = 0
        Me.CHK_Use_ConcreteDelay.Text = "Use time delay for concrete curing of slabs before next stage action starts"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.CHK_Use_Exc_downtime)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.TXT_Exc_Toverlap)
        Me.GroupBox5.Controls.Add(Me.CHK_Use_Exc_Overlap)
        Me.GroupBox5.Location = New System.Drawing.Point(0, 144)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(328, 144)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Excavation and Backfilling Time Options"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(312, 40)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "(When supports and excavation is performed in the same stage, this option starts t" & _
            "he excavation that many days before the supports for the stage are completed)"
        '
        'CHK_Use_Exc_downtime
        '
        Me.CHK_Use_Exc_downtime.Location = New System.Drawing.Point(8, 112)
        Me.CHK_Use_Exc_downtime.Name = "CHK_Use_Exc_downtime"
        Me.CHK_Use_Exc_downtime.Size = New System.Drawing.Size(288, 32)
        Me.CHK_Use_Exc_downtime.TabIndex = 11
        Me.CHK_Use_Exc_downtime.Text = "Charge downtime for hauling or excavation crews if one of the two has downtime"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(312, 16)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "(option creates an excavation overlap for the following stage)"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(200, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 32)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "before the supports are completed."
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(168, 24)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(32, 16)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "days"
        '
        'TXT_Exc_Toverlap
        '
        Me.TXT_Exc_Toverlap.Location = New System.Drawing.Point(120, 24)
        Me.TXT_Exc_Toverlap.Name = "TXT_Exc_Toverlap"
        Me.TXT_Exc_Toverlap.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Exc_Toverlap.TabIndex = 7
        Me.TXT_Exc_Toverlap.Text = "0"
        '
        'CHK_Use_Exc_Overlap
        '
        Me.CHK_Use_Exc_Overlap.Location = New System.Drawing.Point(8, 16)
        Me.CHK_Use_Exc_Overlap.Name = "CHK_Use_Exc_Overlap"
        Me.CHK_Use_Exc_Overlap.Size = New System.Drawing.Size(120, 32)
        Me.CHK_Use_Exc_Overlap.TabIndex = 0
        Me.CHK_Use_Exc_Overlap.Text = "Start excavation for the next stage"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupBox4.Controls.Add(Me.CHK_Use_WallDelayALL)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.TXT_Wall_Tdelay)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.CHK_Wall_ConcreteDelay)
        Me.GroupBox4.Location = New System.Drawing.Point(0, 56)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(328, 88)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Wall Time Options"
        '
        'CHK_Use_WallDelayALL
        '
        Me.CHK_Use_WallDelayALL.Location = New System.Drawing.Point(152, 64)
        Me.CHK_Use_WallDelayALL.Name = "CHK_Use_WallDelayALL"
        Me.CHK_Use_WallDelayALL.Size = New System.Drawing.Size(168, 16)
        Me.CHK_Use_WallDelayALL.TabIndex = 7
        Me.CHK_Use_WallDelayALL.Text = "Use time offset (for stage 1)"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(120, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "days"
        '
        'TXT_Wall_Tdelay
        '
        Me.TXT_Wall_Tdelay.Location = New System.Drawing.Point(72, 64)
        Me.TXT_Wall_Tdelay.Name = "TXT_Wall_Tdelay"
        Me.TXT_Wall_Tdelay.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Wall_Tdelay.TabIndex = 5
        Me.TXT_Wall_Tdelay.Text = "0"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Time Offset"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Wall_ConcreteDelay
        '
        Me.CHK_Wall_ConcreteDelay.Location = New System.Drawing.Point(8, 16)
        Me.CHK_Wall_ConcreteDelay.Name = "CHK_Wall_ConcreteDelay"
        Me.CHK_Wall_ConcreteDelay.Size = New System.Drawing.Size(312, 40)
        Me.CHK_Wall_ConcreteDelay.TabIndex = 3
        Me.CHK_Wall_ConcreteDelay.Text = "If concrete is used in wall construction, then apply a time delay until excavatio" & _
            "n can proceed, to allow for concrete curing."
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(248, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(40, 32)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(288, 40)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Parameters in this section are used when the AUTOMATIC TIME ESTIMATION OPTION IS S" & _
            "ELECTED from the Stage Times Menu"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.TXT_SUP_E1)
        Me.GroupBox2.Controls.Add(Me.TXT_SUP_E0)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.CHK_Use_SUP_EFF)
        Me.GroupBox2.Controls.Add(Me.CHK_Use_EXC_EFF)
        Me.GroupBox2.Controls.Add(Me.CHK_Use_Wall_EFF)
        Me.GroupBox2.Controls.Add(Me.TXT_EX_E1)
        Me.GroupBox2.Controls.Add(Me.TXT_EX_E0)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.LAB_A2)
        Me.GroupBox2.Controls.Add(Me.LAB_A1)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.TXT_W_E1)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.TXT_W_E0)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 296)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Efficiency Options"
        '
        'TXT_SUP_E1
        '
        Me.TXT_SUP_E1.Location = New System.Drawing.Point(128, 264)
        Me.TXT_SUP_E1.Name = "TXT_SUP_E1"
        Me.TXT_SUP_E1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_SUP_E1.TabIndex = 17
        Me.TXT_SUP_E1.Text = "0"
        '
        'TXT_SUP_E0
        '
        Me.TXT_SUP_E0.Location = New System.Drawing.Point(80, 264)
        Me.TXT_SUP_E0.Name = "TXT_SUP_E0"
        Me.TXT_SUP_E0.Size = New System.Drawing.Size(48, 20)
        Me.TXT_SUP_E0.TabIndex = 16
        Me.TXT_SUP_E0.Text = "0"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 264)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 24)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Supports"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Use_SUP_EFF
        '
        Me.CHK_Use_SUP_EFF.Location = New System.Drawing.Point(184, 264)
        Me.CHK_Use_SUP_EFF.Name = "CHK_Use_SUP_EFF"
        Me.CHK_Use_SUP_EFF.Size = New System.Drawing.Size(56, 16)
        Me.CHK_Use_SUP_EFF.TabIndex = 14
        Me.CHK_Use_SUP_EFF.Text = "Use"
        '
        'CHK_Use_EXC_EFF
        '
        Me.CHK_Use_EXC_EFF.Location = New System.Drawing.Point(184, 240)
        Me.CHK_Use_EXC_EFF.Name = "CHK_Use_EXC_EFF"
        Me.CHK_Use_EXC_EFF.Size = New System.Drawing.Size(64, 16)
        Me.CHK_Use_EXC_EFF.TabIndex = 13
        Me.CHK_Use_EXC_EFF.Text = "Use"
        '
        'CHK_Use_Wall_EFF
        '
        Me.CHK_Use_Wall_EFF.Location = New System.Drawing.Point(184, 216)
        Me.CHK_Use_Wall_EFF.Name = "CHK_Use_Wall_EFF"
        Me.CHK_Use_Wall_EFF.Size = New System.Drawing.Size(64, 16)
        Me.CHK_Use_Wall_EFF.TabIndex = 12
        Me.CHK_Use_Wall_EFF.Text = "Use"
        '
        'TXT_EX_E1
        '
        Me.TXT_EX_E1.Location = New System.Drawing.Point(128, 240)
        Me.TXT_EX_E1.Name = "TXT_EX_E1"
        Me.TXT_EX_E1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_EX_E1.TabIndex = 11
        Me.TXT_EX_E1.Text = "0"
        '
        'TXT_EX_E0
        '
        Me.TXT_EX_E0.Location = New System.Drawing.Point(80, 240)
        Me.TXT_EX_E0.Name = "TXT_EX_E0"
        Me.TXT_EX_E0.Size = New System.Drawing.Size(48, 20)
        Me.TXT_EX_E0.TabIndex = 10
        Me.TXT_EX_E0.Text = "0"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 240)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 24)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Excavation"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(152, 200)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_A2.TabIndex = 8
        Me.LAB_A2.Text = "ft^2"
        Me.LAB_A2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(104, 200)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_A1.TabIndex = 6
        Me.LAB_A1.Text = "ft^2"
        Me.LAB_A1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(128, 200)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 16)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "e1"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TXT_W_E1
        '
        Me.TXT_W_E1.Location = New System.Drawing.Point(128, 216)
        Me.TXT_W_E1.Name = "TXT_W_E1"
        Me.TXT_W_E1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_W_E1.TabIndex = 4
        Me.TXT_W_E1.Text = "0"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(80, 200)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 16)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "e0"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TXT_W_E0
        '
        Me.TXT_W_E0.Location = New System.Drawing.Point(80, 216)
        Me.TXT_W_E0.Name = "TXT_W_E0"
        Me.TXT_W_E0.Size = New System.Drawing.Size(48, 20)
        Me.TXT_W_E0.TabIndex = 2
        Me.TXT_W_E0.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 216)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 24)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Wall Construction"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(232, 168)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'TAB_NOTES
        '
        Me.TAB_NOTES.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_NOTES.Controls.Add(Me.Label37)
        Me.TAB_NOTES.Controls.Add(Me.Label36)
        Me.TAB_NOTES.Controls.Add(Me.PictureBox4)
        Me.TAB_NOTES.Controls.Add(Me.PictureBox3)
        Me.TAB_NOTES.Controls.Add(Me.Label33)
        Me.TAB_NOTES.Controls.Add(Me.Label34)
        Me.TAB_NOTES.Controls.Add(Me.Label35)
        Me.TAB_NOTES.Location = New System.Drawing.Point(4, 22)
        Me.TAB_NOTES.Name = "TAB_NOTES"
        Me.TAB_NOTES.Size = New System.Drawing.Size(776, 414)
        Me.TAB_NOTES.TabIndex = 2
        Me.TAB_NOTES.Text = "Important Notes"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 184)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(368, 120)
        Me.Label37.TabIndex = 7
        Me.Label37.Text = resources.GetString("Label37.Text")
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(408, 112)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(192, 40)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "BASIC COST ICON (SELECT TO LAUNCH SHEET FROM MAIN  PROJECT FORM)."
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(608, 112)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(40, 32)
        Me.PictureBox4.TabIndex = 5
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(608, 16)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(48, 40)
        Me.PictureBox3.TabIndex = 3
        Me.PictureBox3.TabStop = False
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 104)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(368, 72)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = resources.GetString("Label33.Text")
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 8)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(376, 80)
        Me.Label34.TabIndex = 1
        Me.Label34.Text = resources.GetString("Label34.Text")
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(416, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(232, 32)
        Me.Label35.TabIndex = 4
        Me.Label35.Text = "AUTOSCHEDULING & COST BUTTON (MUST SELECT FOR EACH STAGE)"
        '
        'LAB_U
        '
        Me.LAB_U.Location = New System.Drawing.Point(516, 447)
        Me.LAB_U.Name = "LAB_U"
        Me.LAB_U.Size = New System.Drawing.Size(32, 24)
        Me.LAB_U.TabIndex = 30
        Me.LAB_U.Text = "Label5"
        Me.LAB_U.Visible = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTN_ADD_CREW
        '
        Me.BTN_ADD_CREW.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTN_ADD_CREW.Location = New System.Drawing.Point(8, 440)
        Me.BTN_ADD_CREW.Name = "BTN_ADD_CREW"
        Me.BTN_ADD_CREW.Size = New System.Drawing.Size(88, 38)
        Me.BTN_ADD_CREW.TabIndex = 32
        Me.BTN_ADD_CREW.Text = "ADD CREW"
        Me.BTN_ADD_CREW.UseVisualStyleBackColor = False
        Me.BTN_ADD_CREW.Visible = False
        '
        'BTN_REMOVE_CREW
        '
        Me.BTN_REMOVE_CREW.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTN_REMOVE_CREW.Location = New System.Drawing.Point(112, 441)
        Me.BTN_REMOVE_CREW.Name = "BTN_REMOVE_CREW"
        Me.BTN_REMOVE_CREW.Size = New System.Drawing.Size(88, 37)
        Me.BTN_REMOVE_CREW.TabIndex = 33
        Me.BTN_REMOVE_CREW.Text = "REMOVE CREW"
        Me.BTN_REMOVE_CREW.UseVisualStyleBackColor = False
        Me.BTN_REMOVE_CREW.Visible = False
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'BTNOk
        '
        Me.BTNOk.Id = "5a572cd7-5143-4d67-94db-4efc2fafcf72"
        Me.BTNOk.Location = New System.Drawing.Point(387, 443)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(51, 28)
        Me.BTNOk.TabIndex = 35
        Me.BTNOk.Text = "OK"
        Me.BTNOk.Visible = False
        '
        'BTNCancel2
        '
        Me.BTNCancel2.Id = "d9e18bf7-11e9-4be3-854a-76797b15c95c"
        Me.BTNCancel2.Location = New System.Drawing.Point(451, 442)
        Me.BTNCancel2.Name = "BTNCancel2"
        Me.BTNCancel2.Size = New System.Drawing.Size(52, 30)
        Me.BTNCancel2.TabIndex = 36
        Me.BTNCancel2.Text = "Cancel"
        Me.BTNCancel2.Visible = False
        '
        'BTN_PASS_ALL_CREWS2
        '
        Me.BTN_PASS_ALL_CREWS2.Id = "af6c56b4-fe75-40f6-bbb4-f1db776a54c5"
        Me.BTN_PASS_ALL_CREWS2.Location = New System.Drawing.Point(559, 439)
        Me.BTN_PASS_ALL_CREWS2.Name = "BTN_PASS_ALL_CREWS2"
        Me.BTN_PASS_ALL_CREWS2.Size = New System.Drawing.Size(212, 35)
        Me.BTN_PASS_ALL_CREWS2.TabIndex = 37
        Me.BTN_PASS_ALL_CREWS2.Text = "Pass crew data to basic cost form"
        Me.BTN_PASS_ALL_CREWS2.WordWrap = True
        '
        'BTN_UPDATE2
        '
        Me.BTN_UPDATE2.Id = "95e2e3ec-3247-44d9-bfd0-cfd6f26697db"
        Me.BTN_UPDATE2.Location = New System.Drawing.Point(212, 440)
        Me.BTN_UPDATE2.Name = "BTN_UPDATE2"
        Me.BTN_UPDATE2.Size = New System.Drawing.Size(159, 35)
        Me.BTN_UPDATE2.TabIndex = 38
        Me.BTN_UPDATE2.Text = "Update crew from database"
        Me.BTN_UPDATE2.WordWrap = True
        '
        'FRM_Crews
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(780, 476)
        Me.Controls.Add(Me.BTN_UPDATE2)
        Me.Controls.Add(Me.BTN_PASS_ALL_CREWS2)
        Me.Controls.Add(Me.BTNCancel2)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.BTN_REMOVE_CREW)
        Me.Controls.Add(Me.BTN_ADD_CREW)
        Me.Controls.Add(Me.LAB_U)
        Me.Controls.Add(Me.TabControl1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Crews"
        Me.ShowInTaskbar = False
        Me.Text = "Construction Team & Crew Data"
        Me.TabControl1.ResumeLayout(False)
        Me.TAB_1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DGR_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_EFF.ResumeLayout(False)
        Me.GRB_ShiftEFF.ResumeLayout(False)
        Me.GRB_ShiftEFF.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GRB_Supports.ResumeLayout(False)
        Me.GRB_SLAB.ResumeLayout(False)
        Me.GRB_SLAB.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_NOTES.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
