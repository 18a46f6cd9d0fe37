Namespace DEEPEX2014
Partial Class FRM_Slabs
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Slabs))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CBX_Rtop = New System.Windows.Forms.ComboBox()
        Me.TXT_Cbot = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.LAB_A3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_AsBot = New System.Windows.Forms.TextBox()
        Me.TXT_Ctop = New System.Windows.Forms.TextBox()
        Me.TXT_NRtop = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_AsTop = New System.Windows.Forms.TextBox()
        Me.CBX_Rbot = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_NRbot = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_RED_DSslab = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_RED_Dmax = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CHK_RED_IncreaseSlab = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_RED_DS = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_RED_Smax = New System.Windows.Forms.TextBox()
        Me.TXT_RED_Smin = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BTN_FreeColor = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LAB_M1 = New System.Windows.Forms.Label()
        Me.TXT_Mmax = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.TXT_Fall = New System.Windows.Forms.TextBox()
        Me.TXT_Fmax = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CBX_ConcMat = New System.Windows.Forms.ComboBox()
        Me.CBX_fy = New System.Windows.Forms.ComboBox()
        Me.CBX_RebarMat = New System.Windows.Forms.ComboBox()
        Me.CBX_Fc = New System.Windows.Forms.ComboBox()
        Me.LAB_E = New System.Windows.Forms.Label()
        Me.TXT_E = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_Fc1 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_Fc2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RB_IsCustom = New System.Windows.Forms.RadioButton()
        Me.RB_IsTslab = New System.Windows.Forms.RadioButton()
        Me.RB_IsRect = New System.Windows.Forms.RadioButton()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_Bw = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_tf = New System.Windows.Forms.TextBox()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Bf = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LAB_I1 = New System.Windows.Forms.Label()
        Me.TXT_Ixx = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.TXT_Afix = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.LST_Slabs = New System.Windows.Forms.ListBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrorProvider2 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_Recalculate = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.TXT_Wload = New System.Windows.Forms.TextBox()
        Me.LAB_W1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.EfgGroupBox8 = New System.Windows.Forms.GroupBox()
        Me.TXT_RV_sH = New Elegant.Ui.TextBox()
        Me.TXT_RV_sV = New Elegant.Ui.TextBox()
        Me.TXT_RV_As = New Elegant.Ui.TextBox()
        Me.CBX_Rv = New Elegant.Ui.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_D22 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LAB_A6 = New System.Windows.Forms.Label()
        Me.LAB_D23 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PAN_RBOT = New System.Windows.Forms.Panel()
        Me.PAN_BARS = New System.Windows.Forms.Panel()
        Me.PAN_RBOT3 = New System.Windows.Forms.Panel()
        Me.CHK_UseSpacing = New System.Windows.Forms.CheckBox()
        Me.PAN_SPACING = New System.Windows.Forms.Panel()
        Me.PAN_RBOT2 = New System.Windows.Forms.Panel()
        Me.BTN_MESH_BOT = New Elegant.Ui.Button()
        Me.LAB_D26 = New System.Windows.Forms.Label()
        Me.TXT_Sbot = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.BTN_MESH_TOP = New Elegant.Ui.Button()
        Me.TXT_Stop = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.LAB_D25 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_SINGLE_LAYER = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CNTM_MeshTop = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.X6W14ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X6W20xW20ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X6W29xW29ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X6W40xW40ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X6W50xW50ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X6W60xW60ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X4W14xW14ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X4W20xW20ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X4W29xW29ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X4W40xW40ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X4W50xW50ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X4W60xW60ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.PAN_RBOT.SuspendLayout()
        Me.PAN_BARS.SuspendLayout()
        Me.PAN_RBOT3.SuspendLayout()
        Me.PAN_SPACING.SuspendLayout()
        Me.PAN_RBOT2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.CNTM_MeshTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(352, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(169, 184)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(315, 17)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L6.TabIndex = 5
        Me.LAB_L6.Text = "in"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(5, 21)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(24, 16)
        Me.Label33.TabIndex = 58
        Me.Label33.Text = "N"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rtop.Location = New System.Drawing.Point(151, 44)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rtop.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.CBX_Rtop, "#US, D=Metric")
        '
        'TXT_Cbot
        '
        Me.TXT_Cbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Cbot.Location = New System.Drawing.Point(265, 15)
        Me.TXT_Cbot.Name = "TXT_Cbot"
        Me.TXT_Cbot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Cbot.TabIndex = 3
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(240, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(98, 14)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "Cbot"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(5, 3)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(24, 16)
        Me.Label32.TabIndex = 57
        Me.Label32.Text = "N"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(5, 114)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(441, 19)
        Me.Label34.TabIndex = 59
        Me.Label34.Text = "Metric Bars Type D10 in mm, US bars indicated with # sign"
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(409, 42)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L5.TabIndex = 4
        Me.LAB_L5.Text = "in"
        '
        'LAB_A3
        '
        Me.LAB_A3.Location = New System.Drawing.Point(217, 14)
        Me.LAB_A3.Name = "LAB_A3"
        Me.LAB_A3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_A3.TabIndex = 56
        Me.LAB_A3.Text = "in^2"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(18, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 16)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "Top Rebars"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AsBot
        '
        Me.TXT_AsBot.Enabled = False
        Me.TXT_AsBot.Location = New System.Drawing.Point(169, 14)
        Me.TXT_AsBot.Name = "TXT_AsBot"
        Me.TXT_AsBot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_AsBot.TabIndex = 55
        Me.TXT_AsBot.Text = "0"
        '
        'TXT_Ctop
        '
        Me.TXT_Ctop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Ctop.Location = New System.Drawing.Point(361, 42)
        Me.TXT_Ctop.Name = "TXT_Ctop"
        Me.TXT_Ctop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ctop.TabIndex = 2
        '
        'TXT_NRtop
        '
        Me.TXT_NRtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NRtop.Location = New System.Drawing.Point(29, 3)
        Me.TXT_NRtop.Name = "TXT_NRtop"
        Me.TXT_NRtop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_NRtop.TabIndex = 45
        Me.TXT_NRtop.Text = "0"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(331, 25)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(99, 17)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Ctop"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(313, 45)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(40, 19)
        Me.LAB_A2.TabIndex = 54
        Me.LAB_A2.Text = "in^2"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(88, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 29)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Bars #"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AsTop
        '
        Me.TXT_AsTop.Enabled = False
        Me.TXT_AsTop.Location = New System.Drawing.Point(265, 44)
        Me.TXT_AsTop.Name = "TXT_AsTop"
        Me.TXT_AsTop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_AsTop.TabIndex = 53
        Me.TXT_AsTop.Text = "0"
        '
        'CBX_Rbot
        '
        Me.CBX_Rbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rbot.Location = New System.Drawing.Point(55, 14)
        Me.CBX_Rbot.Name = "CBX_Rbot"
        Me.CBX_Rbot.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rbot.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.CBX_Rbot, "#US, D=Metric")
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(112, 9)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(56, 28)
        Me.Label29.TabIndex = 52
        Me.Label29.Text = "= AsBot"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(5, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(77, 18)
        Me.Label27.TabIndex = 48
        Me.Label27.Text = "Bottom Rebars"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(207, 40)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(56, 28)
        Me.Label28.TabIndex = 51
        Me.Label28.Text = "= AsTop"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NRbot
        '
        Me.TXT_NRbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NRbot.Location = New System.Drawing.Point(29, 21)
        Me.TXT_NRbot.Name = "TXT_NRbot"
        Me.TXT_NRbot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_NRbot.TabIndex = 49
        Me.TXT_NRbot.Text = "0"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(-18, 2)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 40)
        Me.Label20.TabIndex = 50
        Me.Label20.Text = "Bars #"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_DSslab)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_Dmax)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.CHK_RED_IncreaseSlab)
        Me.GroupBox5.Location = New System.Drawing.Point(204, 228)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(240, 117)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Slab thickness design"
        Me.GroupBox5.Visible = False
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(144, 88)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 16)
        Me.Label24.TabIndex = 13
        Me.Label24.Text = "in"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RED_DSslab
        '
        Me.TXT_RED_DSslab.Enabled = False
        Me.TXT_RED_DSslab.Location = New System.Drawing.Point(96, 88)
        Me.TXT_RED_DSslab.Name = "TXT_RED_DSslab"
        Me.TXT_RED_DSslab.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DSslab.TabIndex = 12
        Me.TXT_RED_DSslab.Text = "1"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(16, 80)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 32)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = "Thickness Increment DT"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(144, 56)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 16)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "in"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RED_Dmax
        '
        Me.TXT_RED_Dmax.Enabled = False
        Me.TXT_RED_Dmax.Location = New System.Drawing.Point(96, 56)
        Me.TXT_RED_Dmax.Name = "TXT_RED_Dmax"
        Me.TXT_RED_Dmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Dmax.TabIndex = 9
        Me.TXT_RED_Dmax.Text = "24"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(48, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(48, 16)
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "Dmax"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_RED_IncreaseSlab
        '
        Me.CHK_RED_IncreaseSlab.Location = New System.Drawing.Point(8, 16)
        Me.CHK_RED_IncreaseSlab.Name = "CHK_RED_IncreaseSlab"
        Me.CHK_RED_IncreaseSlab.Size = New System.Drawing.Size(272, 40)
        Me.CHK_RED_IncreaseSlab.TabIndex = 1
        Me.CHK_RED_IncreaseSlab.Text = "If solution is not found then increase Slab Thickness"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.TXT_RED_DS)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.TXT_RED_Smax)
        Me.GroupBox6.Controls.Add(Me.TXT_RED_Smin)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Location = New System.Drawing.Point(5, 231)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(192, 136)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Reinforcement"
        Me.GroupBox6.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(144, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 16)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "in"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RED_DS
        '
        Me.TXT_RED_DS.Location = New System.Drawing.Point(96, 64)
        Me.TXT_RED_DS.Name = "TXT_RED_DS"
        Me.TXT_RED_DS.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DS.TabIndex = 8
        Me.TXT_RED_DS.Text = "1"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(144, 95)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 16)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "in"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(144, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "in"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 32)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Spacing Increment DS"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_Smax
        '
        Me.TXT_RED_Smax.Location = New System.Drawing.Point(96, 95)
        Me.TXT_RED_Smax.Name = "TXT_RED_Smax"
        Me.TXT_RED_Smax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Smax.TabIndex = 4
        Me.TXT_RED_Smax.Text = "12"
        '
        'TXT_RED_Smin
        '
        Me.TXT_RED_Smin.Location = New System.Drawing.Point(96, 32)
        Me.TXT_RED_Smin.Name = "TXT_RED_Smin"
        Me.TXT_RED_Smin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Smin.TabIndex = 3
        Me.TXT_RED_Smin.Text = "4"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(48, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Smax"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(48, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Smin"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(248, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Optimizer reinforcement spacing"
        '
        'BTN_FreeColor
        '
        Me.BTN_FreeColor.ForeColor = System.Drawing.Color.Red
        Me.BTN_FreeColor.Location = New System.Drawing.Point(14, 101)
        Me.BTN_FreeColor.Name = "BTN_FreeColor"
        Me.BTN_FreeColor.Size = New System.Drawing.Size(321, 24)
        Me.BTN_FreeColor.TabIndex = 1
        Me.BTN_FreeColor.Text = "Color"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(9, 35)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(453, 31)
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "D Used for Metric Size Bars, Second number is Diameter in milimeters, thus D10 ba" & _
            "r diameter 10mm"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(6, 16)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(456, 21)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "# Used for US Size Bars i.e. #9 has 1 inch diameter"
        '
        'LAB_M1
        '
        Me.LAB_M1.Location = New System.Drawing.Point(268, 16)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M1.TabIndex = 8
        Me.LAB_M1.Text = "k-ft"
        '
        'TXT_Mmax
        '
        Me.TXT_Mmax.Enabled = False
        Me.TXT_Mmax.Location = New System.Drawing.Point(220, 16)
        Me.TXT_Mmax.Name = "TXT_Mmax"
        Me.TXT_Mmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Mmax.TabIndex = 7
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(172, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(48, 16)
        Me.Label39.TabIndex = 6
        Me.Label39.Text = "Mmax="
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F2
        '
        Me.LAB_F2.Location = New System.Drawing.Point(108, 40)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F2.TabIndex = 5
        Me.LAB_F2.Text = "k"
        Me.LAB_F2.Visible = False
        '
        'LAB_F1
        '
        Me.LAB_F1.Location = New System.Drawing.Point(108, 16)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F1.TabIndex = 4
        Me.LAB_F1.Text = "k"
        '
        'TXT_Fall
        '
        Me.TXT_Fall.Enabled = False
        Me.TXT_Fall.Location = New System.Drawing.Point(60, 40)
        Me.TXT_Fall.Name = "TXT_Fall"
        Me.TXT_Fall.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fall.TabIndex = 3
        Me.TXT_Fall.Visible = False
        '
        'TXT_Fmax
        '
        Me.TXT_Fmax.Enabled = False
        Me.TXT_Fmax.Location = New System.Drawing.Point(60, 16)
        Me.TXT_Fmax.Name = "TXT_Fmax"
        Me.TXT_Fmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fmax.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(20, 40)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(40, 16)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Fall="
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label22.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(20, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 16)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Fmax="
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(4, 60)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(79, 23)
        Me.Label44.TabIndex = 32
        Me.Label44.Text = "Rebar"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(4, 20)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 22)
        Me.Label41.TabIndex = 31
        Me.Label41.Text = "Concrete"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcMat.FormattingEnabled = True
        Me.CBX_ConcMat.Location = New System.Drawing.Point(85, 21)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(111, 21)
        Me.CBX_ConcMat.TabIndex = 29
        '
        'CBX_fy
        '
        Me.CBX_fy.Enabled = False
        Me.CBX_fy.Items.AddRange(New Object() {"45", "50", "60", "80"})
        Me.CBX_fy.Location = New System.Drawing.Point(227, 62)
        Me.CBX_fy.Name = "CBX_fy"
        Me.CBX_fy.Size = New System.Drawing.Size(66, 21)
        Me.CBX_fy.TabIndex = 18
        Me.CBX_fy.Text = "60"
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RebarMat.FormattingEnabled = True
        Me.CBX_RebarMat.Location = New System.Drawing.Point(85, 60)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New System.Drawing.Size(111, 21)
        Me.CBX_RebarMat.TabIndex = 30
        '
        'CBX_Fc
        '
        Me.CBX_Fc.Enabled = False
        Me.CBX_Fc.Items.AddRange(New Object() {"3", "4", "5", "6"})
        Me.CBX_Fc.Location = New System.Drawing.Point(227, 21)
        Me.CBX_Fc.Name = "CBX_Fc"
        Me.CBX_Fc.Size = New System.Drawing.Size(66, 21)
        Me.CBX_Fc.TabIndex = 17
        Me.CBX_Fc.Text = "4"
        '
        'LAB_E
        '
        Me.LAB_E.Location = New System.Drawing.Point(293, 44)
        Me.LAB_E.Name = "LAB_E"
        Me.LAB_E.Size = New System.Drawing.Size(32, 16)
        Me.LAB_E.TabIndex = 16
        Me.LAB_E.Text = "ksi"
        '
        'TXT_E
        '
        Me.TXT_E.Enabled = False
        Me.TXT_E.Location = New System.Drawing.Point(227, 42)
        Me.TXT_E.Name = "TXT_E"
        Me.TXT_E.Size = New System.Drawing.Size(66, 20)
        Me.TXT_E.TabIndex = 15
        Me.TXT_E.Text = "3600"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(214, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 16)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "E"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Fc1
        '
        Me.LAB_Fc1.Location = New System.Drawing.Point(293, 23)
        Me.LAB_Fc1.Name = "LAB_Fc1"
        Me.LAB_Fc1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Fc1.TabIndex = 13
        Me.LAB_Fc1.Text = "ksi"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(202, 21)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(25, 18)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "fc'"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(292, 62)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fc2.TabIndex = 10
        Me.LAB_Fc2.Text = "ksi"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(197, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "fy"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_IsCustom
        '
        Me.RB_IsCustom.Enabled = False
        Me.RB_IsCustom.Location = New System.Drawing.Point(197, 20)
        Me.RB_IsCustom.Name = "RB_IsCustom"
        Me.RB_IsCustom.Size = New System.Drawing.Size(136, 16)
        Me.RB_IsCustom.TabIndex = 5
        Me.RB_IsCustom.Text = "Use Custom Section"
        Me.RB_IsCustom.Visible = False
        '
        'RB_IsTslab
        '
        Me.RB_IsTslab.Enabled = False
        Me.RB_IsTslab.Image = CType(resources.GetObject("RB_IsTslab.Image"), System.Drawing.Image)
        Me.RB_IsTslab.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsTslab.Location = New System.Drawing.Point(210, 9)
        Me.RB_IsTslab.Name = "RB_IsTslab"
        Me.RB_IsTslab.Size = New System.Drawing.Size(120, 24)
        Me.RB_IsTslab.TabIndex = 4
        Me.RB_IsTslab.Text = "Use a T-Slab"
        Me.RB_IsTslab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_IsTslab.Visible = False
        '
        'RB_IsRect
        '
        Me.RB_IsRect.Image = CType(resources.GetObject("RB_IsRect.Image"), System.Drawing.Image)
        Me.RB_IsRect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsRect.Location = New System.Drawing.Point(6, 14)
        Me.RB_IsRect.Name = "RB_IsRect"
        Me.RB_IsRect.Size = New System.Drawing.Size(173, 24)
        Me.RB_IsRect.TabIndex = 3
        Me.RB_IsRect.Text = "Rectangular Slab"
        Me.RB_IsRect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(178, 39)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L4.TabIndex = 42
        Me.LAB_L4.Text = "in"
        Me.LAB_L4.Visible = False
        '
        'TXT_Bw
        '
        Me.TXT_Bw.Location = New System.Drawing.Point(130, 39)
        Me.TXT_Bw.Name = "TXT_Bw"
        Me.TXT_Bw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bw.TabIndex = 41
        Me.TXT_Bw.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(106, 39)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 16)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = "Bw"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label18.Visible = False
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(282, 39)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L3.TabIndex = 32
        Me.LAB_L3.Text = "in"
        Me.LAB_L3.Visible = False
        '
        'TXT_tf
        '
        Me.TXT_tf.Location = New System.Drawing.Point(234, 39)
        Me.TXT_tf.Name = "TXT_tf"
        Me.TXT_tf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_tf.TabIndex = 31
        Me.TXT_tf.Visible = False
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(218, 39)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(16, 16)
        Me.TXT_tfLab.TabIndex = 30
        Me.TXT_tfLab.Text = "tf"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_tfLab.Visible = False
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(78, 40)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L2.TabIndex = 29
        Me.LAB_L2.Text = "in"
        '
        'TXT_Bf
        '
        Me.TXT_Bf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Bf.Location = New System.Drawing.Point(30, 40)
        Me.TXT_Bf.Name = "TXT_Bf"
        Me.TXT_Bf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bf.TabIndex = 28
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(6, 40)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(24, 16)
        Me.Label26.TabIndex = 27
        Me.Label26.Text = "B"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New System.Drawing.Point(282, 15)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I1.TabIndex = 17
        Me.LAB_I1.Text = "in^4"
        '
        'TXT_Ixx
        '
        Me.TXT_Ixx.Location = New System.Drawing.Point(234, 15)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 16
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(210, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Ixx"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(178, 15)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A1.TabIndex = 14
        Me.LAB_A1.Text = "in^2"
        '
        'TXT_Afix
        '
        Me.TXT_Afix.Location = New System.Drawing.Point(130, 15)
        Me.TXT_Afix.Name = "TXT_Afix"
        Me.TXT_Afix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Afix.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(114, 15)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "A"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(78, 16)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L1.TabIndex = 4
        Me.LAB_L1.Text = "in"
        '
        'TXT_D
        '
        Me.TXT_D.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_D.Location = New System.Drawing.Point(30, 16)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "D"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 15)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(328, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'LST_Slabs
        '
        Me.LST_Slabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Slabs.Location = New System.Drawing.Point(0, 0)
        Me.LST_Slabs.Name = "LST_Slabs"
        Me.LST_Slabs.Size = New System.Drawing.Size(117, 393)
        Me.LST_Slabs.TabIndex = 0
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'ErrorProvider2
        '
        Me.ErrorProvider2.ContainerControl = Me
        Me.ErrorProvider2.DataMember = ""
        '
        'BTN_Recalculate
        '
        Me.BTN_Recalculate.Location = New System.Drawing.Point(314, 37)
        Me.BTN_Recalculate.Name = "BTN_Recalculate"
        Me.BTN_Recalculate.Size = New System.Drawing.Size(144, 24)
        Me.BTN_Recalculate.TabIndex = 40
        Me.BTN_Recalculate.Text = "Recalculate Properties"
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "92dd689c-6a7a-40b4-acc8-aec4640cb303"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 409)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(117, 32)
        Me.RBTN_New1.TabIndex = 6
        Me.RBTN_New1.Text = "Add New Slab Section"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "62467015-0ea7-42af-b4fa-8cc5b79dfead"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 441)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(117, 32)
        Me.RBTN_Delete1.TabIndex = 7
        Me.RBTN_Delete1.Text = "Delete Selected Slab Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = False
        Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CorrelationValuePicker1.GraphTitle = "Combined Moment-Axial Load Envelope"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(582, 443)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 1
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Moment"
        Me.CorrelationValuePicker1.YAxisTitle = "Axial Load"
        '
        'TXT_Wload
        '
        Me.TXT_Wload.Location = New System.Drawing.Point(361, 15)
        Me.TXT_Wload.Name = "TXT_Wload"
        Me.TXT_Wload.Size = New System.Drawing.Size(49, 20)
        Me.TXT_Wload.TabIndex = 48
        '
        'LAB_W1
        '
        Me.LAB_W1.Location = New System.Drawing.Point(416, 18)
        Me.LAB_W1.Name = "LAB_W1"
        Me.LAB_W1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_W1.TabIndex = 46
        Me.LAB_W1.Text = "in"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(310, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 18)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Load"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(127, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(590, 469)
        Me.TabControl1.TabIndex = 43
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.EfgGroupBox8)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(582, 443)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. Section Properties"
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(369, 15)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(169, 184)
        Me.PictureBox2.TabIndex = 60
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.Controls.Add(Me.TXT_RV_sH)
        Me.EfgGroupBox8.Controls.Add(Me.TXT_RV_sV)
        Me.EfgGroupBox8.Controls.Add(Me.TXT_RV_As)
        Me.EfgGroupBox8.Controls.Add(Me.CBX_Rv)
        Me.EfgGroupBox8.Controls.Add(Me.Label2)
        Me.EfgGroupBox8.Controls.Add(Me.LAB_D22)
        Me.EfgGroupBox8.Controls.Add(Me.Label38)
        Me.EfgGroupBox8.Controls.Add(Me.LAB_A6)
        Me.EfgGroupBox8.Controls.Add(Me.LAB_D23)
        Me.EfgGroupBox8.Controls.Add(Me.Label40)
        Me.EfgGroupBox8.Controls.Add(Me.Label42)
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(3, 394)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(515, 46)
        Me.EfgGroupBox8.TabIndex = 48
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "6. Shear Reinforcement"
        '
        'TXT_RV_sH
        '
        Me.TXT_RV_sH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_sH.Id = "0d24134a-55a4-43df-8eda-d08917da3661"
        Me.TXT_RV_sH.Location = New System.Drawing.Point(366, 17)
        Me.TXT_RV_sH.Name = "TXT_RV_sH"
        Me.TXT_RV_sH.ScreenTip.Caption = "Horizontal Spacing"
        Me.TXT_RV_sH.ScreenTip.Text = "Horizontal shear reinforcement in out of plane direction (Y axis)"
        Me.TXT_RV_sH.Size = New System.Drawing.Size(40, 21)
        Me.TXT_RV_sH.TabIndex = 85
        Me.TXT_RV_sH.Text = "12"
        Me.TXT_RV_sH.TextEditorWidth = 34
        '
        'TXT_RV_sV
        '
        Me.TXT_RV_sV.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_sV.Id = "1a7e6695-6c92-49b7-944e-a28aac1984a9"
        Me.TXT_RV_sV.Location = New System.Drawing.Point(259, 17)
        Me.TXT_RV_sV.Name = "TXT_RV_sV"
        Me.TXT_RV_sV.ScreenTip.Caption = "Longitudinal  Spacing"
        Me.TXT_RV_sV.ScreenTip.Text = "Longitudinal spacing of  shear reinforcement (along x model axis)"
        Me.TXT_RV_sV.Size = New System.Drawing.Size(40, 21)
        Me.TXT_RV_sV.TabIndex = 84
        Me.TXT_RV_sV.Text = "6"
        Me.TXT_RV_sV.TextEditorWidth = 34
        '
        'TXT_RV_As
        '
        Me.TXT_RV_As.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_As.Id = "d7eca1f0-6263-40e9-86bb-636dab5be490"
        Me.TXT_RV_As.Location = New System.Drawing.Point(149, 17)
        Me.TXT_RV_As.Name = "TXT_RV_As"
        Me.TXT_RV_As.Size = New System.Drawing.Size(48, 21)
        Me.TXT_RV_As.TabIndex = 83
        Me.TXT_RV_As.Text = "0"
        Me.TXT_RV_As.TextEditorWidth = 42
        '
        'CBX_Rv
        '
        Me.CBX_Rv.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Rv.FormattingEnabled = False
        Me.CBX_Rv.Id = "2c73b7b1-df29-4e7d-a4c1-fc604d99d16c"
        Me.CBX_Rv.Location = New System.Drawing.Point(63, 17)
        Me.CBX_Rv.Name = "CBX_Rv"
        Me.CBX_Rv.Size = New System.Drawing.Size(51, 21)
        Me.CBX_Rv.TabIndex = 82
        Me.CBX_Rv.TextEditorWidth = 32
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 26)
        Me.Label2.TabIndex = 69
        Me.Label2.Text = "Bar#"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D22
        '
        Me.LAB_D22.Location = New System.Drawing.Point(300, 21)
        Me.LAB_D22.Name = "LAB_D22"
        Me.LAB_D22.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D22.TabIndex = 76
        Me.LAB_D22.Text = "in"
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(335, 21)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(32, 16)
        Me.Label38.TabIndex = 77
        Me.Label38.Text = "sY"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_A6
        '
        Me.LAB_A6.Location = New System.Drawing.Point(197, 21)
        Me.LAB_A6.Name = "LAB_A6"
        Me.LAB_A6.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A6.TabIndex = 72
        Me.LAB_A6.Text = "in^2"
        '
        'LAB_D23
        '
        Me.LAB_D23.Location = New System.Drawing.Point(406, 21)
        Me.LAB_D23.Name = "LAB_D23"
        Me.LAB_D23.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D23.TabIndex = 79
        Me.LAB_D23.Text = "in"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(227, 21)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(32, 16)
        Me.Label40.TabIndex = 74
        Me.Label40.Text = "sX"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(107, 19)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(40, 17)
        Me.Label42.TabIndex = 70
        Me.Label42.Text = "= As"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 39)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PAN_RBOT)
        Me.GroupBox7.Controls.Add(Me.PAN_BARS)
        Me.GroupBox7.Controls.Add(Me.CHK_UseSpacing)
        Me.GroupBox7.Controls.Add(Me.PAN_SPACING)
        Me.GroupBox7.Controls.Add(Me.TXT_AsTop)
        Me.GroupBox7.Controls.Add(Me.Label7)
        Me.GroupBox7.Controls.Add(Me.TXT_Ctop)
        Me.GroupBox7.Controls.Add(Me.Label37)
        Me.GroupBox7.Controls.Add(Me.CBX_Rtop)
        Me.GroupBox7.Controls.Add(Me.LAB_A2)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.LAB_L5)
        Me.GroupBox7.Controls.Add(Me.Label34)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(3, 253)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(573, 135)
        Me.GroupBox7.TabIndex = 47
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "5. Longitudinal Slab Reinforcement"
        '
        'PAN_RBOT
        '
        Me.PAN_RBOT.Controls.Add(Me.TXT_AsBot)
        Me.PAN_RBOT.Controls.Add(Me.TXT_Cbot)
        Me.PAN_RBOT.Controls.Add(Me.LAB_A3)
        Me.PAN_RBOT.Controls.Add(Me.CBX_Rbot)
        Me.PAN_RBOT.Controls.Add(Me.Label29)
        Me.PAN_RBOT.Controls.Add(Me.LAB_L6)
        Me.PAN_RBOT.Controls.Add(Me.Label20)
        Me.PAN_RBOT.Controls.Add(Me.Label36)
        Me.PAN_RBOT.Location = New System.Drawing.Point(97, 71)
        Me.PAN_RBOT.Name = "PAN_RBOT"
        Me.PAN_RBOT.Size = New System.Drawing.Size(337, 43)
        Me.PAN_RBOT.TabIndex = 63
        '
        'PAN_BARS
        '
        Me.PAN_BARS.Controls.Add(Me.PAN_RBOT3)
        Me.PAN_BARS.Controls.Add(Me.TXT_NRtop)
        Me.PAN_BARS.Controls.Add(Me.Label32)
        Me.PAN_BARS.Location = New System.Drawing.Point(5, 41)
        Me.PAN_BARS.Name = "PAN_BARS"
        Me.PAN_BARS.Size = New System.Drawing.Size(85, 67)
        Me.PAN_BARS.TabIndex = 62
        '
        'PAN_RBOT3
        '
        Me.PAN_RBOT3.Controls.Add(Me.Label27)
        Me.PAN_RBOT3.Controls.Add(Me.TXT_NRbot)
        Me.PAN_RBOT3.Controls.Add(Me.Label33)
        Me.PAN_RBOT3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_RBOT3.Location = New System.Drawing.Point(0, 27)
        Me.PAN_RBOT3.Name = "PAN_RBOT3"
        Me.PAN_RBOT3.Size = New System.Drawing.Size(85, 40)
        Me.PAN_RBOT3.TabIndex = 58
        '
        'CHK_UseSpacing
        '
        Me.CHK_UseSpacing.AutoSize = True
        Me.CHK_UseSpacing.Location = New System.Drawing.Point(111, 18)
        Me.CHK_UseSpacing.Name = "CHK_UseSpacing"
        Me.CHK_UseSpacing.Size = New System.Drawing.Size(225, 17)
        Me.CHK_UseSpacing.TabIndex = 61
        Me.CHK_UseSpacing.Text = "Use bar spacing instead of number of bars"
        Me.CHK_UseSpacing.UseVisualStyleBackColor = True
        '
        'PAN_SPACING
        '
        Me.PAN_SPACING.Controls.Add(Me.PAN_RBOT2)
        Me.PAN_SPACING.Controls.Add(Me.BTN_MESH_TOP)
        Me.PAN_SPACING.Controls.Add(Me.TXT_Stop)
        Me.PAN_SPACING.Controls.Add(Me.Label43)
        Me.PAN_SPACING.Controls.Add(Me.LAB_D25)
        Me.PAN_SPACING.Location = New System.Drawing.Point(433, 22)
        Me.PAN_SPACING.Name = "PAN_SPACING"
        Me.PAN_SPACING.Size = New System.Drawing.Size(134, 101)
        Me.PAN_SPACING.TabIndex = 60
        Me.PAN_SPACING.Visible = False
        '
        'PAN_RBOT2
        '
        Me.PAN_RBOT2.Controls.Add(Me.BTN_MESH_BOT)
        Me.PAN_RBOT2.Controls.Add(Me.LAB_D26)
        Me.PAN_RBOT2.Controls.Add(Me.TXT_Sbot)
        Me.PAN_RBOT2.Controls.Add(Me.Label45)
        Me.PAN_RBOT2.Location = New System.Drawing.Point(3, 42)
        Me.PAN_RBOT2.Name = "PAN_RBOT2"
        Me.PAN_RBOT2.Size = New System.Drawing.Size(130, 58)
        Me.PAN_RBOT2.TabIndex = 76
        '
        'BTN_MESH_BOT
        '
        Me.BTN_MESH_BOT.Id = "f11c71e5-e043-4f53-a7d5-493bf4250360"
        Me.BTN_MESH_BOT.Location = New System.Drawing.Point(82, 22)
        Me.BTN_MESH_BOT.Name = "BTN_MESH_BOT"
        Me.BTN_MESH_BOT.Size = New System.Drawing.Size(20, 20)
        Me.BTN_MESH_BOT.TabIndex = 75
        Me.BTN_MESH_BOT.Text = ">"
        '
        'LAB_D26
        '
        Me.LAB_D26.Location = New System.Drawing.Point(59, 24)
        Me.LAB_D26.Name = "LAB_D26"
        Me.LAB_D26.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D26.TabIndex = 11
        Me.LAB_D26.Text = "in"
        '
        'TXT_Sbot
        '
        Me.TXT_Sbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Sbot.Location = New System.Drawing.Point(9, 22)
        Me.TXT_Sbot.Name = "TXT_Sbot"
        Me.TXT_Sbot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sbot.TabIndex = 9
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(6, 1)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(79, 18)
        Me.Label45.TabIndex = 7
        Me.Label45.Text = "Spacing bot"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'BTN_MESH_TOP
        '
        Me.BTN_MESH_TOP.Id = "3b7290fa-c511-4325-a52e-90eb5ac76e2b"
        Me.BTN_MESH_TOP.Location = New System.Drawing.Point(85, 17)
        Me.BTN_MESH_TOP.Name = "BTN_MESH_TOP"
        Me.BTN_MESH_TOP.Size = New System.Drawing.Size(20, 20)
        Me.BTN_MESH_TOP.TabIndex = 74
        Me.BTN_MESH_TOP.Text = ">"
        '
        'TXT_Stop
        '
        Me.TXT_Stop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Stop.Location = New System.Drawing.Point(12, 19)
        Me.TXT_Stop.Name = "TXT_Stop"
        Me.TXT_Stop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Stop.TabIndex = 8
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(2, 1)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(99, 17)
        Me.Label43.TabIndex = 6
        Me.Label43.Text = "Spacing top"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LAB_D25
        '
        Me.LAB_D25.Location = New System.Drawing.Point(62, 20)
        Me.LAB_D25.Name = "LAB_D25"
        Me.LAB_D25.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D25.TabIndex = 10
        Me.LAB_D25.Text = "in"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LAB_I1)
        Me.GroupBox4.Controls.Add(Me.TXT_Wload)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.LAB_W1)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.BTN_Recalculate)
        Me.GroupBox4.Controls.Add(Me.TXT_Ixx)
        Me.GroupBox4.Controls.Add(Me.LAB_L4)
        Me.GroupBox4.Controls.Add(Me.TXT_Bf)
        Me.GroupBox4.Controls.Add(Me.TXT_D)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.TXT_Bw)
        Me.GroupBox4.Controls.Add(Me.LAB_L2)
        Me.GroupBox4.Controls.Add(Me.LAB_A1)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.TXT_tfLab)
        Me.GroupBox4.Controls.Add(Me.LAB_L1)
        Me.GroupBox4.Controls.Add(Me.TXT_Afix)
        Me.GroupBox4.Controls.Add(Me.LAB_L3)
        Me.GroupBox4.Controls.Add(Me.TXT_tf)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 184)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(573, 65)
        Me.GroupBox4.TabIndex = 46
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4. Section Dimensions"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CHK_SINGLE_LAYER)
        Me.GroupBox3.Controls.Add(Me.BTN_FreeColor)
        Me.GroupBox3.Controls.Add(Me.CBX_fy)
        Me.GroupBox3.Controls.Add(Me.Label41)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Controls.Add(Me.LAB_Fc2)
        Me.GroupBox3.Controls.Add(Me.CBX_Fc)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.LAB_E)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.CBX_ConcMat)
        Me.GroupBox3.Controls.Add(Me.LAB_Fc1)
        Me.GroupBox3.Controls.Add(Me.TXT_E)
        Me.GroupBox3.Controls.Add(Me.CBX_RebarMat)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(2, 43)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(344, 135)
        Me.GroupBox3.TabIndex = 45
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Structural Materials"
        '
        'CHK_SINGLE_LAYER
        '
        Me.CHK_SINGLE_LAYER.BackColor = System.Drawing.Color.Transparent
        Me.CHK_SINGLE_LAYER.Location = New System.Drawing.Point(86, 83)
        Me.CHK_SINGLE_LAYER.Name = "CHK_SINGLE_LAYER"
        Me.CHK_SINGLE_LAYER.Size = New System.Drawing.Size(161, 17)
        Me.CHK_SINGLE_LAYER.TabIndex = 62
        Me.CHK_SINGLE_LAYER.Text = "Use single layer reinforcement"
        Me.CHK_SINGLE_LAYER.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB_IsTslab)
        Me.GroupBox2.Controls.Add(Me.RB_IsCustom)
        Me.GroupBox2.Controls.Add(Me.RB_IsRect)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(2, 42)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(344, 39)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Slab Type"
        Me.GroupBox2.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox11)
        Me.TabPage2.Controls.Add(Me.GroupBox10)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(582, 443)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Advanced"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label31)
        Me.GroupBox11.Controls.Add(Me.Label30)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox11.Location = New System.Drawing.Point(3, 113)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(576, 79)
        Me.GroupBox11.TabIndex = 51
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "3. Notes"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.LAB_M1)
        Me.GroupBox10.Controls.Add(Me.Label21)
        Me.GroupBox10.Controls.Add(Me.TXT_Fmax)
        Me.GroupBox10.Controls.Add(Me.LAB_F1)
        Me.GroupBox10.Controls.Add(Me.TXT_Mmax)
        Me.GroupBox10.Controls.Add(Me.TXT_Fall)
        Me.GroupBox10.Controls.Add(Me.LAB_F2)
        Me.GroupBox10.Controls.Add(Me.Label39)
        Me.GroupBox10.Controls.Add(Me.Label22)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox10.Location = New System.Drawing.Point(3, 42)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(576, 71)
        Me.GroupBox10.TabIndex = 50
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "2. Preliminary Structural Capacity"
        '
        'GroupBox8
        '
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(576, 39)
        Me.GroupBox8.TabIndex = 48
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "1. Color Options"
        Me.GroupBox8.Visible = False
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.CorrelationValuePicker1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(582, 443)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "C. Section Envelope"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 488)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(727, 33)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "19a9994e-4e77-47a8-8f78-ce7df9f7b9b4"
        Me.BTNCancel.Location = New System.Drawing.Point(626, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "a48006f6-e101-4627-9f1e-000bdc4d4d2a"
        Me.BTNOk.Location = New System.Drawing.Point(528, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(2, -1)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(123, 476)
        Me.GroupBox9.TabIndex = 49
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Available Slabs"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST_Slabs)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(117, 393)
        Me.Panel2.TabIndex = 8
        '
        'CNTM_MeshTop
        '
        Me.CNTM_MeshTop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.X6W14ToolStripMenuItem, Me.X6W20xW20ToolStripMenuItem, Me.X6W29xW29ToolStripMenuItem, Me.X6W40xW40ToolStripMenuItem, Me.X6W50xW50ToolStripMenuItem, Me.X6W60xW60ToolStripMenuItem, Me.X4W14xW14ToolStripMenuItem, Me.X4W20xW20ToolStripMenuItem, Me.X4W29xW29ToolStripMenuItem, Me.X4W40xW40ToolStripMenuItem, Me.X4W50xW50ToolStripMenuItem, Me.X4W60xW60ToolStripMenuItem})
        Me.CNTM_MeshTop.Name = "CNTM_MeshTop"
        Me.CNTM_MeshTop.Size = New System.Drawing.Size(154, 268)
        '
        'X6W14ToolStripMenuItem
        '
        Me.X6W14ToolStripMenuItem.Name = "X6W14ToolStripMenuItem"
        Me.X6W14ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X6W14ToolStripMenuItem.Text = "6x6 W1.4xW1.4"
        '
        'X6W20xW20ToolStripMenuItem
        '
        Me.X6W20xW20ToolStripMenuItem.Name = "X6W20xW20ToolStripMenuItem"
        Me.X6W20xW20ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X6W20xW20ToolStripMenuItem.Text = "6x6 W2.0xW2.0"
        '
        'X6W29xW29ToolStripMenuItem
        '
        Me.X6W29xW29ToolStripMenuItem.Name = "X6W29xW29ToolStripMenuItem"
        Me.X6W29xW29ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X6W29xW29ToolStripMenuItem.Text = "6x6 W2.9xW2.9"
        '
        'X6W40xW40ToolStripMenuItem
        '
        Me.X6W40xW40ToolStripMenuItem.Name = "X6W40xW40ToolStripMenuItem"
        Me.X6W40xW40ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X6W40xW40ToolStripMenuItem.Text = "6x6 W4.0xW4.0"
        '
        'X6W50xW50ToolStripMenuItem
        '
        Me.X6W50xW50ToolStripMenuItem.Name = "X6W50xW50ToolStripMenuItem"
        Me.X6W50xW50ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X6W50xW50ToolStripMenuItem.Text = "6x6 W5.0xW5.0"
        '
        'X6W60xW60ToolStripMenuItem
        '
        Me.X6W60xW60ToolStripMenuItem.Name = "X6W60xW60ToolStripMenuItem"
        Me.X6W60xW60ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X6W60xW60ToolStripMenuItem.Text = "6x6 W6.0xW6.0"
        '
        'X4W14xW14ToolStripMenuItem
        '
        Me.X4W14xW14ToolStripMenuItem.Name = "X4W14xW14ToolStripMenuItem"
        Me.X4W14xW14ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X4W14xW14ToolStripMenuItem.Text = "4x4 W1.4xW1.4"
        '
        'X4W20xW20ToolStripMenuItem
        '
        Me.X4W20xW20ToolStripMenuItem.Name = "X4W20xW20ToolStripMenuItem"
        Me.X4W20xW20ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X4W20xW20ToolStripMenuItem.Text = "4x4 W2.0xW2.0"
        '
        'X4W29xW29ToolStripMenuItem
        '
        Me.X4W29xW29ToolStripMenuItem.Name = "X4W29xW29ToolStripMenuItem"
        Me.X4W29xW29ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X4W29xW29ToolStripMenuItem.Text = "4x4 W2.9xW2.9"
        '
        'X4W40xW40ToolStripMenuItem
        '
        Me.X4W40xW40ToolStripMenuItem.Name = "X4W40xW40ToolStripMenuItem"
        Me.X4W40xW40ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X4W40xW40ToolStripMenuItem.Text = "4x4 W4.0xW4.0"
        '
        'X4W50xW50ToolStripMenuItem
        '
        Me.X4W50xW50ToolStripMenuItem.Name = "X4W50xW50ToolStripMenuItem"
        Me.X4W50xW50ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X4W50xW50ToolStripMenuItem.Text = "4x4 W5.0xW5.0"
        '
        'X4W60xW60ToolStripMenuItem
        '
        Me.X4W60xW60ToolStripMenuItem.Name = "X4W60xW60ToolStripMenuItem"
        Me.X4W60xW60ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.X4W60xW60ToolStripMenuItem.Text = "4x4 W6.0xW6.0"
        '
        'FRM_Slabs
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(727, 521)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Slabs"
        Me.ShowInTaskbar = False
        Me.Text = "Slab Sections"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.EfgGroupBox8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.PAN_RBOT.ResumeLayout(False)
        Me.PAN_RBOT.PerformLayout()
        Me.PAN_BARS.ResumeLayout(False)
        Me.PAN_BARS.PerformLayout()
        Me.PAN_RBOT3.ResumeLayout(False)
        Me.PAN_RBOT3.PerformLayout()
        Me.PAN_SPACING.ResumeLayout(False)
        Me.PAN_SPACING.PerformLayout()
        Me.PAN_RBOT2.ResumeLayout(False)
        Me.PAN_RBOT2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.CNTM_MeshTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
