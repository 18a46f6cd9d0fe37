Imports MODwater
Imports MOD_StageClass
Imports MOD_StageHolders
Imports MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Stages
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaterData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents RB_User As System.Windows.Forms.RadioButton
    Friend WithEvents BTN_UserNew As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseLining As Elegant.Ui.CheckBox
    Friend WithEvents GRB_WALL2 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_ELR As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BTN_2ndWallUser As Elegant.Ui.Button
    Friend WithEvents CHK_CenterEL As Elegant.Ui.CheckBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents TXT_ELC As System.Windows.Forms.TextBox
    Friend WithEvents LAB_W2_ELC As System.Windows.Forms.Label
    Friend WithEvents CHK_UpdateR As Elegant.Ui.CheckBox
    Friend WithEvents CHK_UpdateL As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ConstantHead As Elegant.Ui.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ApplyStage As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ApplyToStages As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_Stage2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Stage1 As System.Windows.Forms.ComboBox
    Friend WithEvents RB_Apply_FromStageToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Apply_ToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ApplyToAll As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_DewaterBothSides As Elegant.Ui.CheckBox
    Friend WithEvents RBwaterBalanced As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6ww As System.Windows.Forms.Label
    Friend WithEvents CBX_FlowLeft As System.Windows.Forms.ComboBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label7ww As System.Windows.Forms.Label
    Friend WithEvents CBX_FlowRight As System.Windows.Forms.ComboBox
    Friend WithEvents Label6wb As System.Windows.Forms.Label
    Friend WithEvents CBX_FlowCenter As System.Windows.Forms.ComboBox

#Region "FORM CONTROLS"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WaterData))
        Me.GRB_L = New System.Windows.Forms.GroupBox()
        Me.Lab_L1 = New System.Windows.Forms.Label()
        Me.TXBhydrostaticWater = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTgw = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_g = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RBwaterBalanced = New System.Windows.Forms.RadioButton()
        Me.CHK_ConstantHead = New Elegant.Ui.CheckBox()
        Me.BTN_UserNew = New Elegant.Ui.Button()
        Me.RB_User = New System.Windows.Forms.RadioButton()
        Me.RBwaterFull = New System.Windows.Forms.RadioButton()
        Me.RBwaterSimple = New System.Windows.Forms.RadioButton()
        Me.RBwaterHydrostatic = New System.Windows.Forms.RadioButton()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TXT_Wexc = New System.Windows.Forms.TextBox()
        Me.TXT_Dewater = New System.Windows.Forms.TextBox()
        Me.CHK_UseLining = New Elegant.Ui.CheckBox()
        Me.TXT_ELR = New System.Windows.Forms.TextBox()
        Me.CHK_CenterEL = New Elegant.Ui.CheckBox()
        Me.TXT_ELC = New System.Windows.Forms.TextBox()
        Me.CHK_UpdateL = New Elegant.Ui.CheckBox()
        Me.CHK_UpdateR = New Elegant.Ui.CheckBox()
        Me.CHK_DewaterBothSides = New Elegant.Ui.CheckBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.GRB_R = New System.Windows.Forms.GroupBox()
        Me.RB_GWTatSubgrade = New System.Windows.Forms.RadioButton()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.RB_Dewater = New System.Windows.Forms.RadioButton()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.RB_GWTgeneral = New System.Windows.Forms.RadioButton()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GRB_WALL2 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LAB_W2_ELC = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.BTN_2ndWallUser = New Elegant.Ui.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CBX_ApplyStage = New System.Windows.Forms.ComboBox()
        Me.PAN_ApplyToStages = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_Stage2 = New System.Windows.Forms.ComboBox()
        Me.CBX_Stage1 = New System.Windows.Forms.ComboBox()
        Me.RB_Apply_FromStageToStage = New System.Windows.Forms.RadioButton()
        Me.RB_Apply_ToStage = New System.Windows.Forms.RadioButton()
        Me.RB_ApplyToAll = New System.Windows.Forms.RadioButton()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CBX_FlowLeft = New System.Windows.Forms.ComboBox()
        Me.Label6ww = New System.Windows.Forms.Label()
        Me.Label7ww = New System.Windows.Forms.Label()
        Me.CBX_FlowRight = New System.Windows.Forms.ComboBox()
        Me.Label6wb = New System.Windows.Forms.Label()
        Me.CBX_FlowCenter = New System.Windows.Forms.ComboBox()
        Me.GRB_L.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_R.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_WALL2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GRB_L
        '
        Me.GRB_L.Controls.Add(Me.Lab_L1)
        Me.GRB_L.Controls.Add(Me.TXBhydrostaticWater)
        Me.GRB_L.Controls.Add(Me.Label1)
        Me.GRB_L.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_L.Location = New System.Drawing.Point(6, 3)
        Me.GRB_L.Name = "GRB_L"
        Me.GRB_L.Size = New System.Drawing.Size(152, 47)
        Me.GRB_L.TabIndex = 0
        Me.GRB_L.TabStop = False
        Me.GRB_L.Text = "Left Side Water"
        '
        'Lab_L1
        '
        Me.Lab_L1.Location = New System.Drawing.Point(107, 18)
        Me.Lab_L1.Name = "Lab_L1"
        Me.Lab_L1.Size = New System.Drawing.Size(16, 24)
        Me.Lab_L1.TabIndex = 2
        Me.Lab_L1.Text = "ft"
        Me.Lab_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXBhydrostaticWater
        '
        Me.TXBhydrostaticWater.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXBhydrostaticWater.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXBhydrostaticWater.Location = New System.Drawing.Point(53, 20)
        Me.TXBhydrostaticWater.Name = "TXBhydrostaticWater"
        Me.TXBhydrostaticWater.Size = New System.Drawing.Size(48, 20)
        Me.TXBhydrostaticWater.TabIndex = 0
        Me.TXBhydrostaticWater.Text = "90"
        Me.ToolTip1.SetToolTip(Me.TXBhydrostaticWater, "Water elevation")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Elev."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXTgw
        '
        Me.TXTgw.Location = New System.Drawing.Point(83, 13)
        Me.TXTgw.Name = "TXTgw"
        Me.TXTgw.Size = New System.Drawing.Size(48, 20)
        Me.TXTgw.TabIndex = 3
        Me.TXTgw.Text = "62.4"
        Me.ToolTip1.SetToolTip(Me.TXTgw, "Fluid unit weight")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(67, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "w"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(56, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "g"
        '
        'LAB_g
        '
        Me.LAB_g.Location = New System.Drawing.Point(131, 13)
        Me.LAB_g.Name = "LAB_g"
        Me.LAB_g.Size = New System.Drawing.Size(40, 24)
        Me.LAB_g.TabIndex = 4
        Me.LAB_g.Text = "pcf"
        Me.LAB_g.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RBwaterBalanced)
        Me.GroupBox2.Controls.Add(Me.CHK_ConstantHead)
        Me.GroupBox2.Controls.Add(Me.BTN_UserNew)
        Me.GroupBox2.Controls.Add(Me.RB_User)
        Me.GroupBox2.Controls.Add(Me.RBwaterFull)
        Me.GroupBox2.Controls.Add(Me.RBwaterSimple)
        Me.GroupBox2.Controls.Add(Me.RBwaterHydrostatic)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 61)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(152, 161)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Groundwater Options"
        '
        'RBwaterBalanced
        '
        Me.RBwaterBalanced.Location = New System.Drawing.Point(8, 136)
        Me.RBwaterBalanced.Name = "RBwaterBalanced"
        Me.RBwaterBalanced.Size = New System.Drawing.Size(136, 16)
        Me.RBwaterBalanced.TabIndex = 46
        Me.RBwaterBalanced.Text = "Balanced method"
        '
        'CHK_ConstantHead
        '
        Me.CHK_ConstantHead.Id = "ba4fdb3c-a23b-403b-9e67-95446b4baee6"
        Me.CHK_ConstantHead.Location = New System.Drawing.Point(25, 69)
        Me.CHK_ConstantHead.Name = "CHK_ConstantHead"
        Me.CHK_ConstantHead.Size = New System.Drawing.Size(116, 26)
        Me.CHK_ConstantHead.TabIndex = 45
        Me.CHK_ConstantHead.Text = "Constant head on lower boundary."
        Me.ToolTip1.SetToolTip(Me.CHK_ConstantHead, "Sets the lower side vertical boundary to constant head.")
        Me.CHK_ConstantHead.Visible = False
        Me.CHK_ConstantHead.WordWrap = True
        '
        'BTN_UserNew
        '
        Me.BTN_UserNew.Enabled = False
        Me.BTN_UserNew.Id = "4c68d2ed-3eae-4b7e-9474-952ad9db260f"
        Me.BTN_UserNew.Location = New System.Drawing.Point(99, 114)
        Me.BTN_UserNew.Name = "BTN_UserNew"
        Me.BTN_UserNew.Size = New System.Drawing.Size(47, 23)
        Me.BTN_UserNew.TabIndex = 44
        Me.BTN_UserNew.Text = "Define"
        '
        'RB_User
        '
        Me.RB_User.Location = New System.Drawing.Point(8, 97)
        Me.RB_User.Name = "RB_User"
        Me.RB_User.Size = New System.Drawing.Size(128, 33)
        Me.RB_User.TabIndex = 4
        Me.RB_User.Text = "User defined water pressures"
        '
        'RBwaterFull
        '
        Me.RBwaterFull.Location = New System.Drawing.Point(8, 48)
        Me.RBwaterFull.Name = "RBwaterFull"
        Me.RBwaterFull.Size = New System.Drawing.Size(128, 16)
        Me.RBwaterFull.TabIndex = 3
        Me.RBwaterFull.Text = "Full flow net analysis"
        '
        'RBwaterSimple
        '
        Me.RBwaterSimple.Location = New System.Drawing.Point(8, 32)
        Me.RBwaterSimple.Name = "RBwaterSimple"
        Me.RBwaterSimple.Size = New System.Drawing.Size(136, 16)
        Me.RBwaterSimple.TabIndex = 2
        Me.RBwaterSimple.Text = "Simplified flow net"
        '
        'RBwaterHydrostatic
        '
        Me.RBwaterHydrostatic.Checked = True
        Me.RBwaterHydrostatic.Location = New System.Drawing.Point(8, 16)
        Me.RBwaterHydrostatic.Name = "RBwaterHydrostatic"
        Me.RBwaterHydrostatic.Size = New System.Drawing.Size(128, 16)
        Me.RBwaterHydrostatic.TabIndex = 0
        Me.RBwaterHydrostatic.TabStop = True
        Me.RBwaterHydrostatic.Text = "Hydrostatic"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'TXT_Wexc
        '
        Me.TXT_Wexc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_Wexc.Enabled = False
        Me.TXT_Wexc.Location = New System.Drawing.Point(109, 22)
        Me.TXT_Wexc.Name = "TXT_Wexc"
        Me.TXT_Wexc.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Wexc.TabIndex = 0
        Me.TXT_Wexc.Text = "90"
        Me.ToolTip1.SetToolTip(Me.TXT_Wexc, "Water elevation")
        '
        'TXT_Dewater
        '
        Me.TXT_Dewater.Enabled = False
        Me.TXT_Dewater.Location = New System.Drawing.Point(110, 80)
        Me.TXT_Dewater.Name = "TXT_Dewater"
        Me.TXT_Dewater.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dewater.TabIndex = 5
        Me.TXT_Dewater.Text = "5"
        Me.ToolTip1.SetToolTip(Me.TXT_Dewater, "Water elevation")
        '
        'CHK_UseLining
        '
        Me.CHK_UseLining.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseLining.Id = "e5b5af06-4c77-4c79-8644-15a28b082831"
        Me.CHK_UseLining.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseLining.Name = "CHK_UseLining"
        Me.CHK_UseLining.Size = New System.Drawing.Size(202, 26)
        Me.CHK_UseLining.TabIndex = 0
        Me.CHK_UseLining.Text = "Create seal at excavation bottom (See Theory Manual)."
        Me.ToolTip1.SetToolTip(Me.CHK_UseLining, "This option seals the excavation bottom. It is used as a ")
        Me.CHK_UseLining.WordWrap = True
        '
        'TXT_ELR
        '
        Me.TXT_ELR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_ELR.Location = New System.Drawing.Point(55, 6)
        Me.TXT_ELR.Name = "TXT_ELR"
        Me.TXT_ELR.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ELR.TabIndex = 0
        Me.TXT_ELR.Text = "90"
        Me.ToolTip1.SetToolTip(Me.TXT_ELR, "Water elevation")
        '
        'CHK_CenterEL
        '
        Me.CHK_CenterEL.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_CenterEL.Id = "0c941422-b793-4236-a052-278014bb3ca6"
        Me.CHK_CenterEL.Location = New System.Drawing.Point(3, 59)
        Me.CHK_CenterEL.Name = "CHK_CenterEL"
        Me.CHK_CenterEL.Size = New System.Drawing.Size(280, 31)
        Me.CHK_CenterEL.TabIndex = 46
        Me.CHK_CenterEL.Text = "Specify different center water elevation for 2nd wall"
        Me.ToolTip1.SetToolTip(Me.CHK_CenterEL, "This option seals the excavation bottom. It is used as a ")
        '
        'TXT_ELC
        '
        Me.TXT_ELC.Location = New System.Drawing.Point(78, 9)
        Me.TXT_ELC.Name = "TXT_ELC"
        Me.TXT_ELC.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ELC.TabIndex = 47
        Me.TXT_ELC.Text = "90"
        Me.ToolTip1.SetToolTip(Me.TXT_ELC, "Water elevation")
        Me.TXT_ELC.Visible = False
        '
        'CHK_UpdateL
        '
        Me.CHK_UpdateL.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UpdateL.Id = "04172e83-2649-4393-b505-e3f6c4955cc1"
        Me.CHK_UpdateL.Location = New System.Drawing.Point(3, 42)
        Me.CHK_UpdateL.Name = "CHK_UpdateL"
        Me.CHK_UpdateL.Size = New System.Drawing.Size(202, 26)
        Me.CHK_UpdateL.TabIndex = 1
        Me.CHK_UpdateL.Text = "Update pressures"
        Me.ToolTip1.SetToolTip(Me.CHK_UpdateL, "Advanced option see theory manual.")
        Me.CHK_UpdateL.WordWrap = True
        '
        'CHK_UpdateR
        '
        Me.CHK_UpdateR.Id = "429051e9-2255-4d62-808e-697fd65bb617"
        Me.CHK_UpdateR.Location = New System.Drawing.Point(7, 122)
        Me.CHK_UpdateR.Name = "CHK_UpdateR"
        Me.CHK_UpdateR.Size = New System.Drawing.Size(159, 21)
        Me.CHK_UpdateR.TabIndex = 50
        Me.CHK_UpdateR.Text = "Update pressures"
        Me.ToolTip1.SetToolTip(Me.CHK_UpdateR, "Advanced see theory manual")
        '
        'CHK_DewaterBothSides
        '
        Me.CHK_DewaterBothSides.Enabled = False
        Me.CHK_DewaterBothSides.Id = "2705916f-6a5a-4ba4-ac01-747285b2c260"
        Me.CHK_DewaterBothSides.Location = New System.Drawing.Point(21, 104)
        Me.CHK_DewaterBothSides.Name = "CHK_DewaterBothSides"
        Me.CHK_DewaterBothSides.Size = New System.Drawing.Size(170, 26)
        Me.CHK_DewaterBothSides.TabIndex = 9
        Me.CHK_DewaterBothSides.Text = "Dewater on both sides"
        Me.ToolTip1.SetToolTip(Me.CHK_DewaterBothSides, "Advanced option see theory manual.")
        Me.CHK_DewaterBothSides.WordWrap = True
        '
        'GRB_R
        '
        Me.GRB_R.Controls.Add(Me.CHK_DewaterBothSides)
        Me.GRB_R.Controls.Add(Me.TXT_Wexc)
        Me.GRB_R.Controls.Add(Me.RB_GWTatSubgrade)
        Me.GRB_R.Controls.Add(Me.LAB_L2)
        Me.GRB_R.Controls.Add(Me.TXT_Dewater)
        Me.GRB_R.Controls.Add(Me.RB_Dewater)
        Me.GRB_R.Controls.Add(Me.LAB_L3)
        Me.GRB_R.Controls.Add(Me.RB_GWTgeneral)
        Me.GRB_R.Location = New System.Drawing.Point(162, 3)
        Me.GRB_R.Name = "GRB_R"
        Me.GRB_R.Size = New System.Drawing.Size(204, 143)
        Me.GRB_R.TabIndex = 8
        Me.GRB_R.TabStop = False
        Me.GRB_R.Text = "Water on Excavated Side"
        '
        'RB_GWTatSubgrade
        '
        Me.RB_GWTatSubgrade.Checked = True
        Me.RB_GWTatSubgrade.Location = New System.Drawing.Point(6, 48)
        Me.RB_GWTatSubgrade.Name = "RB_GWTatSubgrade"
        Me.RB_GWTatSubgrade.Size = New System.Drawing.Size(128, 24)
        Me.RB_GWTatSubgrade.TabIndex = 8
        Me.RB_GWTatSubgrade.TabStop = True
        Me.RB_GWTatSubgrade.Text = "Maintain at subgrade"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(158, 80)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L2.TabIndex = 7
        Me.LAB_L2.Text = "ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RB_Dewater
        '
        Me.RB_Dewater.Location = New System.Drawing.Point(6, 72)
        Me.RB_Dewater.Name = "RB_Dewater"
        Me.RB_Dewater.Size = New System.Drawing.Size(120, 32)
        Me.RB_Dewater.TabIndex = 4
        Me.RB_Dewater.Text = "Dewater below subgrade"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(157, 22)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L3.TabIndex = 2
        Me.LAB_L3.Text = "ft"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RB_GWTgeneral
        '
        Me.RB_GWTgeneral.Location = New System.Drawing.Point(6, 22)
        Me.RB_GWTgeneral.Name = "RB_GWTgeneral"
        Me.RB_GWTgeneral.Size = New System.Drawing.Size(104, 19)
        Me.RB_GWTgeneral.TabIndex = 3
        Me.RB_GWTgeneral.Text = "Use general EL"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "43780f1d-3c6b-46d5-b748-566ed6badcb7"
        Me.BTNCancel.Location = New System.Drawing.Point(603, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 49)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "99c49121-4d90-4276-b004-c105be775b33"
        Me.BTNOk.Location = New System.Drawing.Point(501, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 49)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_UpdateL)
        Me.GroupBox1.Controls.Add(Me.CHK_UseLining)
        Me.GroupBox1.Location = New System.Drawing.Point(162, 158)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 64)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Liner Effect (Advanced)"
        '
        'GRB_WALL2
        '
        Me.GRB_WALL2.Controls.Add(Me.CHK_CenterEL)
        Me.GRB_WALL2.Controls.Add(Me.Panel1)
        Me.GRB_WALL2.Controls.Add(Me.BTN_2ndWallUser)
        Me.GRB_WALL2.Controls.Add(Me.CHK_UpdateR)
        Me.GRB_WALL2.Location = New System.Drawing.Point(369, 3)
        Me.GRB_WALL2.Name = "GRB_WALL2"
        Me.GRB_WALL2.Size = New System.Drawing.Size(286, 195)
        Me.GRB_WALL2.TabIndex = 46
        Me.GRB_WALL2.TabStop = False
        Me.GRB_WALL2.Text = "2nd Wall Right Side Water"
        Me.GRB_WALL2.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(280, 43)
        Me.Panel1.TabIndex = 51
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TXT_ELR)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.LAB_L4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(144, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(136, 43)
        Me.Panel2.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(4, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 17)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Elev."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(107, 4)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L4.TabIndex = 2
        Me.LAB_L4.Text = "ft"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LAB_W2_ELC)
        Me.Panel3.Controls.Add(Me.TXT_ELC)
        Me.Panel3.Controls.Add(Me.LAB_L5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(144, 43)
        Me.Panel3.TabIndex = 1
        Me.Panel3.Visible = False
        '
        'LAB_W2_ELC
        '
        Me.LAB_W2_ELC.Dock = System.Windows.Forms.DockStyle.Left
        Me.LAB_W2_ELC.Location = New System.Drawing.Point(0, 0)
        Me.LAB_W2_ELC.Name = "LAB_W2_ELC"
        Me.LAB_W2_ELC.Size = New System.Drawing.Size(72, 43)
        Me.LAB_W2_ELC.TabIndex = 48
        Me.LAB_W2_ELC.Text = "Center Elevation"
        Me.LAB_W2_ELC.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LAB_W2_ELC.Visible = False
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(127, 7)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(16, 24)
        Me.LAB_L5.TabIndex = 49
        Me.LAB_L5.Text = "ft"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_L5.Visible = False
        '
        'BTN_2ndWallUser
        '
        Me.BTN_2ndWallUser.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_2ndWallUser.Enabled = False
        Me.BTN_2ndWallUser.Id = "15d1e7ba-1d3c-43ab-97d2-85f9ef521483"
        Me.BTN_2ndWallUser.Location = New System.Drawing.Point(3, 158)
        Me.BTN_2ndWallUser.Name = "BTN_2ndWallUser"
        Me.BTN_2ndWallUser.Size = New System.Drawing.Size(280, 34)
        Me.BTN_2ndWallUser.TabIndex = 45
        Me.BTN_2ndWallUser.Text = "Edit user water pressures (2nd Wall)"
        Me.BTN_2ndWallUser.WordWrap = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXTgw)
        Me.GroupBox3.Controls.Add(Me.LAB_g)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(185, 41)
        Me.GroupBox3.TabIndex = 47
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Water density"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTNOk)
        Me.Panel4.Controls.Add(Me.GroupBox3)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.BTNCancel)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 455)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(678, 49)
        Me.Panel4.TabIndex = 48
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(576, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(27, 49)
        Me.Panel5.TabIndex = 45
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox4.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox4.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox4.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox4.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox4.Location = New System.Drawing.Point(0, 321)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(678, 134)
        Me.GroupBox4.TabIndex = 52
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Apply settings to stages"
        '
        'CBX_ApplyStage
        '
        Me.CBX_ApplyStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyStage.FormattingEnabled = True
        Me.CBX_ApplyStage.Location = New System.Drawing.Point(140, 46)
        Me.CBX_ApplyStage.Name = "CBX_ApplyStage"
        Me.CBX_ApplyStage.Size = New System.Drawing.Size(224, 21)
        Me.CBX_ApplyStage.TabIndex = 4
        '
        'PAN_ApplyToStages
        '
        Me.PAN_ApplyToStages.Controls.Add(Me.Label2)
        Me.PAN_ApplyToStages.Controls.Add(Me.Label3)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage2)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage1)
        Me.PAN_ApplyToStages.Enabled = False
        Me.PAN_ApplyToStages.Location = New System.Drawing.Point(121, 74)
        Me.PAN_ApplyToStages.Name = "PAN_ApplyToStages"
        Me.PAN_ApplyToStages.Size = New System.Drawing.Size(243, 58)
        Me.PAN_ApplyToStages.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 19)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "From stage"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stage2
        '
        Me.CBX_Stage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage2.FormattingEnabled = True
        Me.CBX_Stage2.Location = New System.Drawing.Point(89, 30)
        Me.CBX_Stage2.Name = "CBX_Stage2"
        Me.CBX_Stage2.Size = New System.Drawing.Size(154, 21)
        Me.CBX_Stage2.TabIndex = 6
        '
        'CBX_Stage1
        '
        Me.CBX_Stage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage1.FormattingEnabled = True
        Me.CBX_Stage1.Location = New System.Drawing.Point(89, 3)
        Me.CBX_Stage1.Name = "CBX_Stage1"
        Me.CBX_Stage1.Size = New System.Drawing.Size(154, 21)
        Me.CBX_Stage1.TabIndex = 5
        '
        'RB_Apply_FromStageToStage
        '
        Me.RB_Apply_FromStageToStage.Location = New System.Drawing.Point(6, 74)
        Me.RB_Apply_FromStageToStage.Name = "RB_Apply_FromStageToStage"
        Me.RB_Apply_FromStageToStage.Size = New System.Drawing.Size(185, 20)
        Me.RB_Apply_FromStageToStage.TabIndex = 2
        Me.RB_Apply_FromStageToStage.Text = "Apply to stages"
        Me.RB_Apply_FromStageToStage.UseVisualStyleBackColor = True
        '
        'RB_Apply_ToStage
        '
        Me.RB_Apply_ToStage.Checked = True
        Me.RB_Apply_ToStage.Location = New System.Drawing.Point(6, 45)
        Me.RB_Apply_ToStage.Name = "RB_Apply_ToStage"
        Me.RB_Apply_ToStage.Size = New System.Drawing.Size(185, 21)
        Me.RB_Apply_ToStage.TabIndex = 1
        Me.RB_Apply_ToStage.TabStop = True
        Me.RB_Apply_ToStage.Text = "Apply to one stage"
        Me.RB_Apply_ToStage.UseVisualStyleBackColor = True
        '
        'RB_ApplyToAll
        '
        Me.RB_ApplyToAll.AutoSize = True
        Me.RB_ApplyToAll.Location = New System.Drawing.Point(6, 19)
        Me.RB_ApplyToAll.Name = "RB_ApplyToAll"
        Me.RB_ApplyToAll.Size = New System.Drawing.Size(110, 17)
        Me.RB_ApplyToAll.TabIndex = 0
        Me.RB_ApplyToAll.Text = "Apply to all stages"
        Me.RB_ApplyToAll.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.GRB_WALL2)
        Me.Panel6.Controls.Add(Me.GroupBox1)
        Me.Panel6.Controls.Add(Me.GRB_L)
        Me.Panel6.Controls.Add(Me.GRB_R)
        Me.Panel6.Controls.Add(Me.GroupBox2)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(678, 229)
        Me.Panel6.TabIndex = 53
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label6wb)
        Me.GroupBox5.Controls.Add(Me.CBX_FlowCenter)
        Me.GroupBox5.Controls.Add(Me.Label7ww)
        Me.GroupBox5.Controls.Add(Me.CBX_FlowRight)
        Me.GroupBox5.Controls.Add(Me.Label6ww)
        Me.GroupBox5.Controls.Add(Me.CBX_FlowLeft)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(0, 229)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(678, 92)
        Me.GroupBox5.TabIndex = 54
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Water flow boundaries (flownet only and FEM)"
        '
        'CBX_FlowLeft
        '
        Me.CBX_FlowLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FlowLeft.FormattingEnabled = True
        Me.CBX_FlowLeft.Items.AddRange(New Object() {"Automatic", "Closed", "Open "})
        Me.CBX_FlowLeft.Location = New System.Drawing.Point(137, 19)
        Me.CBX_FlowLeft.Name = "CBX_FlowLeft"
        Me.CBX_FlowLeft.Size = New System.Drawing.Size(224, 21)
        Me.CBX_FlowLeft.TabIndex = 5
        '
        'Label6ww
        '
        Me.Label6ww.Location = New System.Drawing.Point(22, 21)
        Me.Label6ww.Name = "Label6ww"
        Me.Label6ww.Size = New System.Drawing.Size(109, 19)
        Me.Label6ww.TabIndex = 8
        Me.Label6ww.Text = "Left boundary"
        Me.Label6ww.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7ww
        '
        Me.Label7ww.Location = New System.Drawing.Point(22, 45)
        Me.Label7ww.Name = "Label7ww"
        Me.Label7ww.Size = New System.Drawing.Size(109, 19)
        Me.Label7ww.TabIndex = 10
        Me.Label7ww.Text = "Right boundary"
        Me.Label7ww.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FlowRight
        '
        Me.CBX_FlowRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FlowRight.FormattingEnabled = True
        Me.CBX_FlowRight.Items.AddRange(New Object() {"Automatic", "Closed", "Open "})
        Me.CBX_FlowRight.Location = New System.Drawing.Point(137, 43)
        Me.CBX_FlowRight.Name = "CBX_FlowRight"
        Me.CBX_FlowRight.Size = New System.Drawing.Size(224, 21)
        Me.CBX_FlowRight.TabIndex = 9
        '
        'Label6wb
        '
        Me.Label6wb.Location = New System.Drawing.Point(22, 70)
        Me.Label6wb.Name = "Label6wb"
        Me.Label6wb.Size = New System.Drawing.Size(109, 19)
        Me.Label6wb.TabIndex = 12
        Me.Label6wb.Text = "Bottom boundary"
        Me.Label6wb.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FlowCenter
        '
        Me.CBX_FlowCenter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FlowCenter.FormattingEnabled = True
        Me.CBX_FlowCenter.Items.AddRange(New Object() {"Automatic", "Closed", "Open "})
        Me.CBX_FlowCenter.Location = New System.Drawing.Point(137, 68)
        Me.CBX_FlowCenter.Name = "CBX_FlowCenter"
        Me.CBX_FlowCenter.Size = New System.Drawing.Size(224, 21)
        Me.CBX_FlowCenter.TabIndex = 11
        '
        'WaterData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(678, 504)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Panel4)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WaterData"
        Me.ShowInTaskbar = False
        Me.Text = "Ground Water Table"
        Me.GRB_L.ResumeLayout(False)
        Me.GRB_L.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_R.ResumeLayout(False)
        Me.GRB_R.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_WALL2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

#Region "Friend WithEvents"
    Friend WithEvents GRB_L As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RBwaterHydrostatic As System.Windows.Forms.RadioButton
    Friend WithEvents TXBhydrostaticWater As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RBwaterSimple As System.Windows.Forms.RadioButton
    Friend WithEvents RBwaterFull As System.Windows.Forms.RadioButton
    Friend WithEvents TXTgw As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents GRB_R As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Wexc As System.Windows.Forms.TextBox
    Friend WithEvents RB_Dewater As System.Windows.Forms.RadioButton
    Friend WithEvents RB_GWTgeneral As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Dewater As System.Windows.Forms.TextBox
    Friend WithEvents RB_GWTatSubgrade As System.Windows.Forms.RadioButton
    Friend WithEvents LAB_g As System.Windows.Forms.Label
    Friend WithEvents Lab_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
#End Region

End Class
End Namespace
