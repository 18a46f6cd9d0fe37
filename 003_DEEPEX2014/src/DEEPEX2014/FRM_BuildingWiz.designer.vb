Namespace DEEPEX2014
Partial Class FRM_BuildingWiz
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_BuildingWiz))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TXT_nCOLy = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_nCOLx = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.TXT_Hb = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_H = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_nFLbase = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_nFL = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TXT_Theta = New System.Windows.Forms.TextBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Ywidth = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Xwidth = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_GradeEL = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Yo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Xo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.CBX_BuildingType = New System.Windows.Forms.ComboBox()
        Me.CHK_ShowName = New System.Windows.Forms.CheckBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.LAB_G1 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.LAB_L13 = New System.Windows.Forms.Label()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.TXT_FLB_DENS = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.CBX_FLB_MAT = New System.Windows.Forms.ComboBox()
        Me.CHK_FLB_Use = New System.Windows.Forms.CheckBox()
        Me.TXT_FLB_A = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TXT_FLB_By = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TXT_FLB_Bx = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.LAB_S4 = New System.Windows.Forms.Label()
        Me.LAB_S3 = New System.Windows.Forms.Label()
        Me.TXT_BaseSlabT = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_FloorTbas = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_DLbas = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_LLbas = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CBX_FloorType = New System.Windows.Forms.ComboBox()
        Me.TXT_FloorT = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_DLsup = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_LLsup = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.PAN_PILES = New System.Windows.Forms.Panel()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.CBX_PILESECTION = New System.Windows.Forms.ComboBox()
        Me.LAB_L20 = New System.Windows.Forms.Label()
        Me.TXT_PileLength = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.TXT_nyPiles = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.TXT_nXPILES = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.CHK_UsePiles = New System.Windows.Forms.CheckBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.CHK_UseMatFoundation = New System.Windows.Forms.CheckBox()
        Me.GRB_8 = New System.Windows.Forms.GroupBox()
        Me.LAB_A3 = New System.Windows.Forms.Label()
        Me.LAB_L18 = New System.Windows.Forms.Label()
        Me.LAB_L17 = New System.Windows.Forms.Label()
        Me.TXT_GRB_A = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_GRB_By = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TXT_GRB_Bx = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PAN_FOOTDIM = New System.Windows.Forms.Panel()
        Me.LAB_L14 = New System.Windows.Forms.Label()
        Me.CHK_UseGradeBeams = New System.Windows.Forms.CheckBox()
        Me.LAB_L15 = New System.Windows.Forms.Label()
        Me.TXT_FootBy = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TXT_FootBx = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LAB_L16 = New System.Windows.Forms.Label()
        Me.TXT_FootT = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.LAB_G5 = New System.Windows.Forms.Label()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.LAB_20 = New System.Windows.Forms.Label()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.TXT_COL_DENS = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.CBX_COL_MAT = New System.Windows.Forms.ComboBox()
        Me.TXT_ColSec_A = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CHK_Col_Circ = New System.Windows.Forms.CheckBox()
        Me.TXT_ColSec_R = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_ColSec_By = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_ColSec_Bx = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.GRB_InteriorCrit = New System.Windows.Forms.GroupBox()
        Me.BTN_InteriorCrit = New System.Windows.Forms.Button()
        Me.LAB_G4 = New System.Windows.Forms.Label()
        Me.LAB_L24 = New System.Windows.Forms.Label()
        Me.BTN_WI_Color = New System.Windows.Forms.Button()
        Me.TXT_WI_PerOpen = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TXT_WI_Dens = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TXT_Twall_INT = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CHK_Walls_Interior = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.GRB_ExteriorCrit = New System.Windows.Forms.GroupBox()
        Me.BTN_ExtCrit_Select = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.CBX_ExtWall_LoadBearingType = New System.Windows.Forms.ComboBox()
        Me.LAB_EXTWALL_MAT = New System.Windows.Forms.Label()
        Me.BTN_MAT_ExtWalls = New System.Windows.Forms.Button()
        Me.CHK_ExtWall_UseMat = New System.Windows.Forms.CheckBox()
        Me.LAB_G3 = New System.Windows.Forms.Label()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.BTN_WS_Color = New System.Windows.Forms.Button()
        Me.TXT_WS_PerOpen = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TXT_WS_Dens = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TXT_Twall_SUP = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.CHK_Walls_ExteriorSup = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.GRB_basementCrit = New System.Windows.Forms.GroupBox()
        Me.BTN_BaseCrit_Select = New System.Windows.Forms.Button()
        Me.LAB_G2 = New System.Windows.Forms.Label()
        Me.LAB_L19 = New System.Windows.Forms.Label()
        Me.BTN_WB_Color = New System.Windows.Forms.Button()
        Me.TXT_WB_Dens = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TXT_Twall_BAS = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.CHK_Walls_Basement = New System.Windows.Forms.CheckBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.CHK_ReliefLoad = New System.Windows.Forms.CheckBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.TOG_EXT_BOT = New Elegant.Ui.ToggleButton()
        Me.TOG_EXT_TOP = New Elegant.Ui.ToggleButton()
        Me.TOG_EXT_R = New Elegant.Ui.ToggleButton()
        Me.TOG_EXT_LEFT = New Elegant.Ui.ToggleButton()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.CBX_DamageMode = New System.Windows.Forms.ComboBox()
        Me.CBX_DSindex = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.PAN_PILES.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GRB_8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.PAN_FOOTDIM.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GRB_InteriorCrit.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GRB_ExteriorCrit.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GRB_basementCrit.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_Act.SuspendLayout()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox15.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(166, 1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(553, 355)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox12)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(545, 329)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Basic"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXT_nCOLy)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.TXT_nCOLx)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 228)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(539, 98)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "4. Number of Columns "
        '
        'TXT_nCOLy
        '
        Me.TXT_nCOLy.Location = New System.Drawing.Point(163, 39)
        Me.TXT_nCOLy.Name = "TXT_nCOLy"
        Me.TXT_nCOLy.Size = New System.Drawing.Size(65, 20)
        Me.TXT_nCOLy.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(23, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(140, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Number of columns in Y axis"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nCOLx
        '
        Me.TXT_nCOLx.Location = New System.Drawing.Point(163, 13)
        Me.TXT_nCOLx.Name = "TXT_nCOLx"
        Me.TXT_nCOLx.Size = New System.Drawing.Size(65, 20)
        Me.TXT_nCOLx.TabIndex = 21
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(140, 13)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Number of columns in X axis"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LAB_L6)
        Me.GroupBox2.Controls.Add(Me.LAB_L7)
        Me.GroupBox2.Controls.Add(Me.TXT_Hb)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TXT_H)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.TXT_nFLbase)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TXT_nFL)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 161)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(539, 67)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "3. Number of Floors"
        '
        'LAB_L6
        '
        Me.LAB_L6.AutoSize = True
        Me.LAB_L6.Location = New System.Drawing.Point(344, 22)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L6.TabIndex = 41
        Me.LAB_L6.Text = "ft"
        '
        'LAB_L7
        '
        Me.LAB_L7.AutoSize = True
        Me.LAB_L7.Location = New System.Drawing.Point(344, 48)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L7.TabIndex = 40
        Me.LAB_L7.Text = "ft"
        '
        'TXT_Hb
        '
        Me.TXT_Hb.Location = New System.Drawing.Point(277, 45)
        Me.TXT_Hb.Name = "TXT_Hb"
        Me.TXT_Hb.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Hb.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(176, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Basement depth Hb"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H
        '
        Me.TXT_H.Location = New System.Drawing.Point(277, 19)
        Me.TXT_H.Name = "TXT_H"
        Me.TXT_H.Size = New System.Drawing.Size(65, 20)
        Me.TXT_H.TabIndex = 17
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(186, 22)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(89, 13)
        Me.Label25.TabIndex = 16
        Me.Label25.Text = "Building Height H"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nFLbase
        '
        Me.TXT_nFLbase.Location = New System.Drawing.Point(132, 45)
        Me.TXT_nFLbase.Name = "TXT_nFLbase"
        Me.TXT_nFLbase.Size = New System.Drawing.Size(33, 20)
        Me.TXT_nFLbase.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(28, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Basement floors nFb"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nFL
        '
        Me.TXT_nFL.Location = New System.Drawing.Point(132, 19)
        Me.TXT_nFL.Name = "TXT_nFL"
        Me.TXT_nFL.Size = New System.Drawing.Size(33, 20)
        Me.TXT_nFL.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Superstructure floors nFs"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label53)
        Me.GroupBox1.Controls.Add(Me.Label52)
        Me.GroupBox1.Controls.Add(Me.TXT_Theta)
        Me.GroupBox1.Controls.Add(Me.LAB_L5)
        Me.GroupBox1.Controls.Add(Me.LAB_L4)
        Me.GroupBox1.Controls.Add(Me.LAB_L3)
        Me.GroupBox1.Controls.Add(Me.LAB_L2)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Controls.Add(Me.TXT_Ywidth)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TXT_Xwidth)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TXT_GradeEL)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_Yo)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TXT_Xo)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 73)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(539, 88)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2. Coordinates and Dimensions"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label53.Location = New System.Drawing.Point(262, 42)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(14, 13)
        Me.Label53.TabIndex = 42
        Me.Label53.Text = "Q"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(344, 42)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(25, 13)
        Me.Label52.TabIndex = 41
        Me.Label52.Text = "deg"
        '
        'TXT_Theta
        '
        Me.TXT_Theta.Location = New System.Drawing.Point(278, 39)
        Me.TXT_Theta.Name = "TXT_Theta"
        Me.TXT_Theta.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Theta.TabIndex = 40
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(345, 68)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L5.TabIndex = 39
        Me.LAB_L5.Text = "ft"
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(345, 16)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L4.TabIndex = 38
        Me.LAB_L4.Text = "ft"
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(168, 68)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L3.TabIndex = 37
        Me.LAB_L3.Text = "ft"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(169, 42)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L2.TabIndex = 36
        Me.LAB_L2.Text = "ft"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(169, 17)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L1.TabIndex = 35
        Me.LAB_L1.Text = "ft"
        '
        'TXT_Ywidth
        '
        Me.TXT_Ywidth.Location = New System.Drawing.Point(278, 65)
        Me.TXT_Ywidth.Name = "TXT_Ywidth"
        Me.TXT_Ywidth.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Ywidth.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(181, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Width along Y axis"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Xwidth
        '
        Me.TXT_Xwidth.Location = New System.Drawing.Point(101, 65)
        Me.TXT_Xwidth.Name = "TXT_Xwidth"
        Me.TXT_Xwidth.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Xwidth.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Width along X axis"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_GradeEL
        '
        Me.TXT_GradeEL.Location = New System.Drawing.Point(278, 13)
        Me.TXT_GradeEL.Name = "TXT_GradeEL"
        Me.TXT_GradeEL.Size = New System.Drawing.Size(65, 20)
        Me.TXT_GradeEL.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(198, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Grade Elevation"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Yo
        '
        Me.TXT_Yo.Location = New System.Drawing.Point(101, 39)
        Me.TXT_Yo.Name = "TXT_Yo"
        Me.TXT_Yo.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Yo.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Start  Yo (3D)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Xo
        '
        Me.TXT_Xo.Location = New System.Drawing.Point(101, 13)
        Me.TXT_Xo.Name = "TXT_Xo"
        Me.TXT_Xo.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Xo.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(44, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Right Xo"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label54)
        Me.GroupBox12.Controls.Add(Me.CBX_BuildingType)
        Me.GroupBox12.Controls.Add(Me.CHK_ShowName)
        Me.GroupBox12.Controls.Add(Me.TXT_Name)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox12.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(539, 70)
        Me.GroupBox12.TabIndex = 15
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "1. Building Name"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(10, 46)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(104, 13)
        Me.Label54.TabIndex = 24
        Me.Label54.Text = "Building type"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_BuildingType
        '
        Me.CBX_BuildingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BuildingType.FormattingEnabled = True
        Me.CBX_BuildingType.Items.AddRange(New Object() {"Concrete frame building", "Steel frame building", "Timber construction"})
        Me.CBX_BuildingType.Location = New System.Drawing.Point(120, 43)
        Me.CBX_BuildingType.Name = "CBX_BuildingType"
        Me.CBX_BuildingType.Size = New System.Drawing.Size(222, 21)
        Me.CBX_BuildingType.TabIndex = 23
        '
        'CHK_ShowName
        '
        Me.CHK_ShowName.AutoSize = True
        Me.CHK_ShowName.Location = New System.Drawing.Point(236, 21)
        Me.CHK_ShowName.Name = "CHK_ShowName"
        Me.CHK_ShowName.Size = New System.Drawing.Size(82, 17)
        Me.CHK_ShowName.TabIndex = 22
        Me.CHK_ShowName.Text = "Show name"
        Me.CHK_ShowName.UseVisualStyleBackColor = True
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(223, 20)
        Me.TXT_Name.TabIndex = 21
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(545, 329)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Floors"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.LAB_G1)
        Me.GroupBox8.Controls.Add(Me.LAB_A1)
        Me.GroupBox8.Controls.Add(Me.LAB_L13)
        Me.GroupBox8.Controls.Add(Me.LAB_L10)
        Me.GroupBox8.Controls.Add(Me.TXT_FLB_DENS)
        Me.GroupBox8.Controls.Add(Me.Label43)
        Me.GroupBox8.Controls.Add(Me.Label42)
        Me.GroupBox8.Controls.Add(Me.CBX_FLB_MAT)
        Me.GroupBox8.Controls.Add(Me.CHK_FLB_Use)
        Me.GroupBox8.Controls.Add(Me.TXT_FLB_A)
        Me.GroupBox8.Controls.Add(Me.Label34)
        Me.GroupBox8.Controls.Add(Me.TXT_FLB_By)
        Me.GroupBox8.Controls.Add(Me.Label37)
        Me.GroupBox8.Controls.Add(Me.TXT_FLB_Bx)
        Me.GroupBox8.Controls.Add(Me.Label38)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox8.Location = New System.Drawing.Point(3, 159)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(539, 167)
        Me.GroupBox8.TabIndex = 19
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "3. Floor Beam Dimensions and Options"
        '
        'LAB_G1
        '
        Me.LAB_G1.AutoSize = True
        Me.LAB_G1.Location = New System.Drawing.Point(327, 73)
        Me.LAB_G1.Name = "LAB_G1"
        Me.LAB_G1.Size = New System.Drawing.Size(22, 13)
        Me.LAB_G1.TabIndex = 35
        Me.LAB_G1.Text = "kcf"
        '
        'LAB_A1
        '
        Me.LAB_A1.AutoSize = True
        Me.LAB_A1.Location = New System.Drawing.Point(327, 42)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(25, 13)
        Me.LAB_A1.TabIndex = 28
        Me.LAB_A1.Text = "ft^2"
        '
        'LAB_L13
        '
        Me.LAB_L13.AutoSize = True
        Me.LAB_L13.Location = New System.Drawing.Point(168, 42)
        Me.LAB_L13.Name = "LAB_L13"
        Me.LAB_L13.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L13.TabIndex = 27
        Me.LAB_L13.Text = "ft"
        '
        'LAB_L10
        '
        Me.LAB_L10.AutoSize = True
        Me.LAB_L10.Location = New System.Drawing.Point(168, 16)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L10.TabIndex = 26
        Me.LAB_L10.Text = "ft"
        '
        'TXT_FLB_DENS
        '
        Me.TXT_FLB_DENS.Location = New System.Drawing.Point(261, 68)
        Me.TXT_FLB_DENS.Name = "TXT_FLB_DENS"
        Me.TXT_FLB_DENS.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FLB_DENS.TabIndex = 25
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(207, 71)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(42, 13)
        Me.Label43.TabIndex = 24
        Me.Label43.Text = "Density"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(44, 68)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(44, 13)
        Me.Label42.TabIndex = 23
        Me.Label42.Text = "Material"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FLB_MAT
        '
        Me.CBX_FLB_MAT.FormattingEnabled = True
        Me.CBX_FLB_MAT.Items.AddRange(New Object() {"Concrete", "Steel beams & deck", "Timber"})
        Me.CBX_FLB_MAT.Location = New System.Drawing.Point(101, 65)
        Me.CBX_FLB_MAT.Name = "CBX_FLB_MAT"
        Me.CBX_FLB_MAT.Size = New System.Drawing.Size(80, 21)
        Me.CBX_FLB_MAT.TabIndex = 22
        '
        'CHK_FLB_Use
        '
        Me.CHK_FLB_Use.AutoSize = True
        Me.CHK_FLB_Use.Location = New System.Drawing.Point(229, 15)
        Me.CHK_FLB_Use.Name = "CHK_FLB_Use"
        Me.CHK_FLB_Use.Size = New System.Drawing.Size(102, 17)
        Me.CHK_FLB_Use.TabIndex = 21
        Me.CHK_FLB_Use.Text = "Use floor beams"
        Me.CHK_FLB_Use.UseVisualStyleBackColor = True
        '
        'TXT_FLB_A
        '
        Me.TXT_FLB_A.Location = New System.Drawing.Point(260, 39)
        Me.TXT_FLB_A.Name = "TXT_FLB_A"
        Me.TXT_FLB_A.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FLB_A.TabIndex = 20
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(190, 42)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(68, 13)
        Me.Label34.TabIndex = 19
        Me.Label34.Text = "Section Area"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FLB_By
        '
        Me.TXT_FLB_By.Location = New System.Drawing.Point(101, 39)
        Me.TXT_FLB_By.Name = "TXT_FLB_By"
        Me.TXT_FLB_By.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FLB_By.TabIndex = 11
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(1, 42)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(89, 13)
        Me.Label37.TabIndex = 10
        Me.Label37.Text = "Width along Y By"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FLB_Bx
        '
        Me.TXT_FLB_Bx.Location = New System.Drawing.Point(101, 13)
        Me.TXT_FLB_Bx.Name = "TXT_FLB_Bx"
        Me.TXT_FLB_Bx.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FLB_Bx.TabIndex = 9
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(1, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(89, 13)
        Me.Label38.TabIndex = 8
        Me.Label38.Text = "Width along X Bx"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LAB_L12)
        Me.GroupBox5.Controls.Add(Me.LAB_L9)
        Me.GroupBox5.Controls.Add(Me.LAB_S4)
        Me.GroupBox5.Controls.Add(Me.LAB_S3)
        Me.GroupBox5.Controls.Add(Me.TXT_BaseSlabT)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.TXT_FloorTbas)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.TXT_DLbas)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.TXT_LLbas)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 81)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(539, 78)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "2. Basement floors - Loads"
        '
        'LAB_L12
        '
        Me.LAB_L12.AutoSize = True
        Me.LAB_L12.Location = New System.Drawing.Point(331, 48)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L12.TabIndex = 24
        Me.LAB_L12.Text = "ft"
        '
        'LAB_L9
        '
        Me.LAB_L9.AutoSize = True
        Me.LAB_L9.Location = New System.Drawing.Point(330, 23)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L9.TabIndex = 23
        Me.LAB_L9.Text = "ft"
        '
        'LAB_S4
        '
        Me.LAB_S4.AutoSize = True
        Me.LAB_S4.Location = New System.Drawing.Point(149, 48)
        Me.LAB_S4.Name = "LAB_S4"
        Me.LAB_S4.Size = New System.Drawing.Size(21, 13)
        Me.LAB_S4.TabIndex = 22
        Me.LAB_S4.Text = "ksf"
        '
        'LAB_S3
        '
        Me.LAB_S3.AutoSize = True
        Me.LAB_S3.Location = New System.Drawing.Point(149, 22)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(21, 13)
        Me.LAB_S3.TabIndex = 21
        Me.LAB_S3.Text = "ksf"
        '
        'TXT_BaseSlabT
        '
        Me.TXT_BaseSlabT.Location = New System.Drawing.Point(263, 45)
        Me.TXT_BaseSlabT.Name = "TXT_BaseSlabT"
        Me.TXT_BaseSlabT.Size = New System.Drawing.Size(65, 20)
        Me.TXT_BaseSlabT.TabIndex = 19
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(176, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 13)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Base Slab Thick."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FloorTbas
        '
        Me.TXT_FloorTbas.Location = New System.Drawing.Point(263, 19)
        Me.TXT_FloorTbas.Name = "TXT_FloorTbas"
        Me.TXT_FloorTbas.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FloorTbas.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(204, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Thickness"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DLbas
        '
        Me.TXT_DLbas.Location = New System.Drawing.Point(81, 45)
        Me.TXT_DLbas.Name = "TXT_DLbas"
        Me.TXT_DLbas.Size = New System.Drawing.Size(65, 20)
        Me.TXT_DLbas.TabIndex = 15
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 48)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 13)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "Dead Load"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LLbas
        '
        Me.TXT_LLbas.Location = New System.Drawing.Point(81, 19)
        Me.TXT_LLbas.Name = "TXT_LLbas"
        Me.TXT_LLbas.Size = New System.Drawing.Size(65, 20)
        Me.TXT_LLbas.TabIndex = 13
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 23)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(54, 13)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "Live Load"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LAB_L8)
        Me.GroupBox4.Controls.Add(Me.LAB_S2)
        Me.GroupBox4.Controls.Add(Me.LAB_S1)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.CBX_FloorType)
        Me.GroupBox4.Controls.Add(Me.TXT_FloorT)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.TXT_DLsup)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.TXT_LLsup)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(539, 78)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "1. Superstructure floor loads"
        '
        'LAB_L8
        '
        Me.LAB_L8.AutoSize = True
        Me.LAB_L8.Location = New System.Drawing.Point(331, 23)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L8.TabIndex = 22
        Me.LAB_L8.Text = "ft"
        '
        'LAB_S2
        '
        Me.LAB_S2.AutoSize = True
        Me.LAB_S2.Location = New System.Drawing.Point(148, 48)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(21, 13)
        Me.LAB_S2.TabIndex = 21
        Me.LAB_S2.Text = "ksf"
        '
        'LAB_S1
        '
        Me.LAB_S1.AutoSize = True
        Me.LAB_S1.Location = New System.Drawing.Point(148, 23)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(21, 13)
        Me.LAB_S1.TabIndex = 20
        Me.LAB_S1.Text = "ksf"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(211, 51)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 13)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "Material"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FloorType
        '
        Me.CBX_FloorType.FormattingEnabled = True
        Me.CBX_FloorType.Items.AddRange(New Object() {"Concrete", "Steel beams & deck", "Timber"})
        Me.CBX_FloorType.Location = New System.Drawing.Point(263, 48)
        Me.CBX_FloorType.Name = "CBX_FloorType"
        Me.CBX_FloorType.Size = New System.Drawing.Size(80, 21)
        Me.CBX_FloorType.TabIndex = 18
        '
        'TXT_FloorT
        '
        Me.TXT_FloorT.Location = New System.Drawing.Point(263, 19)
        Me.TXT_FloorT.Name = "TXT_FloorT"
        Me.TXT_FloorT.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FloorT.TabIndex = 17
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(205, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 13)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Thickness"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DLsup
        '
        Me.TXT_DLsup.Location = New System.Drawing.Point(81, 45)
        Me.TXT_DLsup.Name = "TXT_DLsup"
        Me.TXT_DLsup.Size = New System.Drawing.Size(65, 20)
        Me.TXT_DLsup.TabIndex = 15
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(4, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Dead Load"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LLsup
        '
        Me.TXT_LLsup.Location = New System.Drawing.Point(81, 19)
        Me.TXT_LLsup.Name = "TXT_LLsup"
        Me.TXT_LLsup.Size = New System.Drawing.Size(65, 20)
        Me.TXT_LLsup.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Live Load"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox16)
        Me.TabPage3.Controls.Add(Me.GroupBox14)
        Me.TabPage3.Controls.Add(Me.GRB_8)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(545, 329)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "3. Footings"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.PAN_PILES)
        Me.GroupBox16.Controls.Add(Me.CHK_UsePiles)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox16.Location = New System.Drawing.Point(0, 214)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(545, 115)
        Me.GroupBox16.TabIndex = 18
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Foundation Piles"
        '
        'PAN_PILES
        '
        Me.PAN_PILES.Controls.Add(Me.Label59)
        Me.PAN_PILES.Controls.Add(Me.CBX_PILESECTION)
        Me.PAN_PILES.Controls.Add(Me.LAB_L20)
        Me.PAN_PILES.Controls.Add(Me.TXT_PileLength)
        Me.PAN_PILES.Controls.Add(Me.Label60)
        Me.PAN_PILES.Controls.Add(Me.TXT_nyPiles)
        Me.PAN_PILES.Controls.Add(Me.Label57)
        Me.PAN_PILES.Controls.Add(Me.TXT_nXPILES)
        Me.PAN_PILES.Controls.Add(Me.Label58)
        Me.PAN_PILES.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_PILES.Location = New System.Drawing.Point(123, 16)
        Me.PAN_PILES.Name = "PAN_PILES"
        Me.PAN_PILES.Size = New System.Drawing.Size(419, 96)
        Me.PAN_PILES.TabIndex = 24
        Me.PAN_PILES.Visible = False
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(27, 7)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(74, 13)
        Me.Label59.TabIndex = 74
        Me.Label59.Text = "Pile section"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_PILESECTION
        '
        Me.CBX_PILESECTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PILESECTION.FormattingEnabled = True
        Me.CBX_PILESECTION.Location = New System.Drawing.Point(102, 2)
        Me.CBX_PILESECTION.Name = "CBX_PILESECTION"
        Me.CBX_PILESECTION.Size = New System.Drawing.Size(225, 21)
        Me.CBX_PILESECTION.TabIndex = 73
        '
        'LAB_L20
        '
        Me.LAB_L20.AutoSize = True
        Me.LAB_L20.Location = New System.Drawing.Point(329, 31)
        Me.LAB_L20.Name = "LAB_L20"
        Me.LAB_L20.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L20.TabIndex = 27
        Me.LAB_L20.Text = "ft"
        '
        'TXT_PileLength
        '
        Me.TXT_PileLength.Location = New System.Drawing.Point(262, 28)
        Me.TXT_PileLength.Name = "TXT_PileLength"
        Me.TXT_PileLength.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PileLength.TabIndex = 26
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(184, 31)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(74, 13)
        Me.Label60.TabIndex = 25
        Me.Label60.Text = "Pile Length"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nyPiles
        '
        Me.TXT_nyPiles.Location = New System.Drawing.Point(103, 50)
        Me.TXT_nyPiles.Name = "TXT_nyPiles"
        Me.TXT_nyPiles.Size = New System.Drawing.Size(65, 20)
        Me.TXT_nyPiles.TabIndex = 23
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(29, 53)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(74, 13)
        Me.Label57.TabIndex = 22
        Me.Label57.Text = "Piles along Y"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nXPILES
        '
        Me.TXT_nXPILES.Location = New System.Drawing.Point(103, 27)
        Me.TXT_nXPILES.Name = "TXT_nXPILES"
        Me.TXT_nXPILES.Size = New System.Drawing.Size(65, 20)
        Me.TXT_nXPILES.TabIndex = 21
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(29, 31)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(74, 13)
        Me.Label58.TabIndex = 20
        Me.Label58.Text = "Piles along X"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UsePiles
        '
        Me.CHK_UsePiles.Location = New System.Drawing.Point(12, 18)
        Me.CHK_UsePiles.Name = "CHK_UsePiles"
        Me.CHK_UsePiles.Size = New System.Drawing.Size(105, 24)
        Me.CHK_UsePiles.TabIndex = 19
        Me.CHK_UsePiles.Text = "Use piles"
        Me.CHK_UsePiles.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.CHK_UseMatFoundation)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox14.Location = New System.Drawing.Point(0, 166)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(545, 48)
        Me.GroupBox14.TabIndex = 17
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "3. Use mat foundation for building"
        '
        'CHK_UseMatFoundation
        '
        Me.CHK_UseMatFoundation.Checked = True
        Me.CHK_UseMatFoundation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_UseMatFoundation.Location = New System.Drawing.Point(12, 14)
        Me.CHK_UseMatFoundation.Name = "CHK_UseMatFoundation"
        Me.CHK_UseMatFoundation.Size = New System.Drawing.Size(313, 29)
        Me.CHK_UseMatFoundation.TabIndex = 18
        Me.CHK_UseMatFoundation.Text = "Use mat foundation for building."
        Me.CHK_UseMatFoundation.UseVisualStyleBackColor = True
        '
        'GRB_8
        '
        Me.GRB_8.Controls.Add(Me.LAB_A3)
        Me.GRB_8.Controls.Add(Me.LAB_L18)
        Me.GRB_8.Controls.Add(Me.LAB_L17)
        Me.GRB_8.Controls.Add(Me.TXT_GRB_A)
        Me.GRB_8.Controls.Add(Me.Label33)
        Me.GRB_8.Controls.Add(Me.TXT_GRB_By)
        Me.GRB_8.Controls.Add(Me.Label35)
        Me.GRB_8.Controls.Add(Me.TXT_GRB_Bx)
        Me.GRB_8.Controls.Add(Me.Label36)
        Me.GRB_8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_8.Location = New System.Drawing.Point(0, 94)
        Me.GRB_8.Name = "GRB_8"
        Me.GRB_8.Size = New System.Drawing.Size(545, 72)
        Me.GRB_8.TabIndex = 16
        Me.GRB_8.TabStop = False
        Me.GRB_8.Text = "2. Grade Beam Dimensions and Options"
        '
        'LAB_A3
        '
        Me.LAB_A3.AutoSize = True
        Me.LAB_A3.Location = New System.Drawing.Point(341, 16)
        Me.LAB_A3.Name = "LAB_A3"
        Me.LAB_A3.Size = New System.Drawing.Size(25, 13)
        Me.LAB_A3.TabIndex = 25
        Me.LAB_A3.Text = "ft^2"
        '
        'LAB_L18
        '
        Me.LAB_L18.AutoSize = True
        Me.LAB_L18.Location = New System.Drawing.Point(168, 43)
        Me.LAB_L18.Name = "LAB_L18"
        Me.LAB_L18.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L18.TabIndex = 24
        Me.LAB_L18.Text = "ft"
        '
        'LAB_L17
        '
        Me.LAB_L17.AutoSize = True
        Me.LAB_L17.Location = New System.Drawing.Point(169, 18)
        Me.LAB_L17.Name = "LAB_L17"
        Me.LAB_L17.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L17.TabIndex = 23
        Me.LAB_L17.Text = "ft"
        '
        'TXT_GRB_A
        '
        Me.TXT_GRB_A.Location = New System.Drawing.Point(274, 13)
        Me.TXT_GRB_A.Name = "TXT_GRB_A"
        Me.TXT_GRB_A.Size = New System.Drawing.Size(65, 20)
        Me.TXT_GRB_A.TabIndex = 20
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(197, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(68, 13)
        Me.Label33.TabIndex = 19
        Me.Label33.Text = "Section Area"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_GRB_By
        '
        Me.TXT_GRB_By.Location = New System.Drawing.Point(101, 39)
        Me.TXT_GRB_By.Name = "TXT_GRB_By"
        Me.TXT_GRB_By.Size = New System.Drawing.Size(65, 20)
        Me.TXT_GRB_By.TabIndex = 11
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(7, 42)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(89, 13)
        Me.Label35.TabIndex = 10
        Me.Label35.Text = "Width along Y By"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_GRB_Bx
        '
        Me.TXT_GRB_Bx.Location = New System.Drawing.Point(101, 13)
        Me.TXT_GRB_Bx.Name = "TXT_GRB_Bx"
        Me.TXT_GRB_Bx.Size = New System.Drawing.Size(65, 20)
        Me.TXT_GRB_Bx.TabIndex = 9
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(7, 17)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(89, 13)
        Me.Label36.TabIndex = 8
        Me.Label36.Text = "Width along X Bx"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PAN_FOOTDIM)
        Me.GroupBox6.Controls.Add(Me.LAB_L16)
        Me.GroupBox6.Controls.Add(Me.TXT_FootT)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(545, 94)
        Me.GroupBox6.TabIndex = 13
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "1. Footing Dimensions"
        '
        'PAN_FOOTDIM
        '
        Me.PAN_FOOTDIM.Controls.Add(Me.LAB_L14)
        Me.PAN_FOOTDIM.Controls.Add(Me.CHK_UseGradeBeams)
        Me.PAN_FOOTDIM.Controls.Add(Me.LAB_L15)
        Me.PAN_FOOTDIM.Controls.Add(Me.TXT_FootBy)
        Me.PAN_FOOTDIM.Controls.Add(Me.Label29)
        Me.PAN_FOOTDIM.Controls.Add(Me.TXT_FootBx)
        Me.PAN_FOOTDIM.Controls.Add(Me.Label30)
        Me.PAN_FOOTDIM.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FOOTDIM.Location = New System.Drawing.Point(3, 16)
        Me.PAN_FOOTDIM.Name = "PAN_FOOTDIM"
        Me.PAN_FOOTDIM.Size = New System.Drawing.Size(539, 47)
        Me.PAN_FOOTDIM.TabIndex = 26
        '
        'LAB_L14
        '
        Me.LAB_L14.AutoSize = True
        Me.LAB_L14.Location = New System.Drawing.Point(165, 4)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L14.TabIndex = 24
        Me.LAB_L14.Text = "ft"
        '
        'CHK_UseGradeBeams
        '
        Me.CHK_UseGradeBeams.Checked = True
        Me.CHK_UseGradeBeams.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_UseGradeBeams.Location = New System.Drawing.Point(222, 2)
        Me.CHK_UseGradeBeams.Name = "CHK_UseGradeBeams"
        Me.CHK_UseGradeBeams.Size = New System.Drawing.Size(189, 43)
        Me.CHK_UseGradeBeams.TabIndex = 18
        Me.CHK_UseGradeBeams.Text = "Use grade beams to connect footings"
        Me.CHK_UseGradeBeams.UseVisualStyleBackColor = True
        '
        'LAB_L15
        '
        Me.LAB_L15.AutoSize = True
        Me.LAB_L15.Location = New System.Drawing.Point(165, 30)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L15.TabIndex = 23
        Me.LAB_L15.Text = "ft"
        '
        'TXT_FootBy
        '
        Me.TXT_FootBy.Location = New System.Drawing.Point(98, 27)
        Me.TXT_FootBy.Name = "TXT_FootBy"
        Me.TXT_FootBy.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FootBy.TabIndex = 11
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(20, 30)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(74, 13)
        Me.Label29.TabIndex = 10
        Me.Label29.Text = "Width along Y"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FootBx
        '
        Me.TXT_FootBx.Location = New System.Drawing.Point(98, 1)
        Me.TXT_FootBx.Name = "TXT_FootBx"
        Me.TXT_FootBx.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FootBx.TabIndex = 9
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(20, 5)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(74, 13)
        Me.Label30.TabIndex = 8
        Me.Label30.Text = "Width along X"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L16
        '
        Me.LAB_L16.AutoSize = True
        Me.LAB_L16.Location = New System.Drawing.Point(168, 72)
        Me.LAB_L16.Name = "LAB_L16"
        Me.LAB_L16.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L16.TabIndex = 25
        Me.LAB_L16.Text = "ft"
        '
        'TXT_FootT
        '
        Me.TXT_FootT.Location = New System.Drawing.Point(101, 69)
        Me.TXT_FootT.Name = "TXT_FootT"
        Me.TXT_FootT.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FootT.TabIndex = 17
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(40, 72)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(56, 13)
        Me.Label26.TabIndex = 16
        Me.Label26.Text = "Thickness"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(545, 329)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "4. Columns"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.LAB_G5)
        Me.GroupBox7.Controls.Add(Me.LAB_A2)
        Me.GroupBox7.Controls.Add(Me.LAB_20)
        Me.GroupBox7.Controls.Add(Me.LAB_L21)
        Me.GroupBox7.Controls.Add(Me.LAB_L22)
        Me.GroupBox7.Controls.Add(Me.TXT_COL_DENS)
        Me.GroupBox7.Controls.Add(Me.Label44)
        Me.GroupBox7.Controls.Add(Me.Label45)
        Me.GroupBox7.Controls.Add(Me.CBX_COL_MAT)
        Me.GroupBox7.Controls.Add(Me.TXT_ColSec_A)
        Me.GroupBox7.Controls.Add(Me.Label32)
        Me.GroupBox7.Controls.Add(Me.CHK_Col_Circ)
        Me.GroupBox7.Controls.Add(Me.TXT_ColSec_R)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.TXT_ColSec_By)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.TXT_ColSec_Bx)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(545, 329)
        Me.GroupBox7.TabIndex = 14
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "1. Column Dimensions"
        '
        'LAB_G5
        '
        Me.LAB_G5.AutoSize = True
        Me.LAB_G5.Location = New System.Drawing.Point(168, 151)
        Me.LAB_G5.Name = "LAB_G5"
        Me.LAB_G5.Size = New System.Drawing.Size(22, 13)
        Me.LAB_G5.TabIndex = 34
        Me.LAB_G5.Text = "kcf"
        '
        'LAB_A2
        '
        Me.LAB_A2.AutoSize = True
        Me.LAB_A2.Location = New System.Drawing.Point(168, 98)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(25, 13)
        Me.LAB_A2.TabIndex = 33
        Me.LAB_A2.Text = "ft^2"
        '
        'LAB_20
        '
        Me.LAB_20.AutoSize = True
        Me.LAB_20.Location = New System.Drawing.Point(168, 18)
        Me.LAB_20.Name = "LAB_20"
        Me.LAB_20.Size = New System.Drawing.Size(13, 13)
        Me.LAB_20.TabIndex = 32
        Me.LAB_20.Text = "ft"
        '
        'LAB_L21
        '
        Me.LAB_L21.AutoSize = True
        Me.LAB_L21.Location = New System.Drawing.Point(168, 42)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L21.TabIndex = 31
        Me.LAB_L21.Text = "ft"
        '
        'LAB_L22
        '
        Me.LAB_L22.AutoSize = True
        Me.LAB_L22.Location = New System.Drawing.Point(168, 73)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L22.TabIndex = 30
        Me.LAB_L22.Text = "ft"
        '
        'TXT_COL_DENS
        '
        Me.TXT_COL_DENS.Location = New System.Drawing.Point(101, 148)
        Me.TXT_COL_DENS.Name = "TXT_COL_DENS"
        Me.TXT_COL_DENS.Size = New System.Drawing.Size(65, 20)
        Me.TXT_COL_DENS.TabIndex = 29
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(51, 152)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(42, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Density"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(47, 124)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(44, 13)
        Me.Label45.TabIndex = 27
        Me.Label45.Text = "Material"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_COL_MAT
        '
        Me.CBX_COL_MAT.FormattingEnabled = True
        Me.CBX_COL_MAT.Items.AddRange(New Object() {"Concrete", "Steel beams & deck", "Timber"})
        Me.CBX_COL_MAT.Location = New System.Drawing.Point(101, 121)
        Me.CBX_COL_MAT.Name = "CBX_COL_MAT"
        Me.CBX_COL_MAT.Size = New System.Drawing.Size(80, 21)
        Me.CBX_COL_MAT.TabIndex = 26
        '
        'TXT_ColSec_A
        '
        Me.TXT_ColSec_A.Location = New System.Drawing.Point(101, 95)
        Me.TXT_ColSec_A.Name = "TXT_ColSec_A"
        Me.TXT_ColSec_A.Size = New System.Drawing.Size(65, 20)
        Me.TXT_ColSec_A.TabIndex = 20
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(23, 98)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(68, 13)
        Me.Label32.TabIndex = 19
        Me.Label32.Text = "Section Area"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Col_Circ
        '
        Me.CHK_Col_Circ.AutoSize = True
        Me.CHK_Col_Circ.Location = New System.Drawing.Point(199, 73)
        Me.CHK_Col_Circ.Name = "CHK_Col_Circ"
        Me.CHK_Col_Circ.Size = New System.Drawing.Size(121, 17)
        Me.CHK_Col_Circ.TabIndex = 18
        Me.CHK_Col_Circ.Text = "Columns are circular"
        Me.CHK_Col_Circ.UseVisualStyleBackColor = True
        '
        'TXT_ColSec_R
        '
        Me.TXT_ColSec_R.Location = New System.Drawing.Point(101, 69)
        Me.TXT_ColSec_R.Name = "TXT_ColSec_R"
        Me.TXT_ColSec_R.Size = New System.Drawing.Size(65, 20)
        Me.TXT_ColSec_R.TabIndex = 17
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(53, 72)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 13)
        Me.Label27.TabIndex = 16
        Me.Label27.Text = "Radius"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ColSec_By
        '
        Me.TXT_ColSec_By.Location = New System.Drawing.Point(101, 39)
        Me.TXT_ColSec_By.Name = "TXT_ColSec_By"
        Me.TXT_ColSec_By.Size = New System.Drawing.Size(65, 20)
        Me.TXT_ColSec_By.TabIndex = 11
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 42)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(89, 13)
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "Width along Y By"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ColSec_Bx
        '
        Me.TXT_ColSec_Bx.Location = New System.Drawing.Point(101, 13)
        Me.TXT_ColSec_Bx.Name = "TXT_ColSec_Bx"
        Me.TXT_ColSec_Bx.Size = New System.Drawing.Size(65, 20)
        Me.TXT_ColSec_Bx.TabIndex = 9
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 17)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(89, 13)
        Me.Label31.TabIndex = 8
        Me.Label31.Text = "Width along X Bx"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.GroupBox11)
        Me.TabPage5.Controls.Add(Me.GroupBox10)
        Me.TabPage5.Controls.Add(Me.GroupBox9)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(545, 329)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "5. Walls"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.GRB_InteriorCrit)
        Me.GroupBox11.Controls.Add(Me.LAB_G4)
        Me.GroupBox11.Controls.Add(Me.LAB_L24)
        Me.GroupBox11.Controls.Add(Me.BTN_WI_Color)
        Me.GroupBox11.Controls.Add(Me.TXT_WI_PerOpen)
        Me.GroupBox11.Controls.Add(Me.Label49)
        Me.GroupBox11.Controls.Add(Me.TXT_WI_Dens)
        Me.GroupBox11.Controls.Add(Me.Label50)
        Me.GroupBox11.Controls.Add(Me.TXT_Twall_INT)
        Me.GroupBox11.Controls.Add(Me.Label41)
        Me.GroupBox11.Controls.Add(Me.CHK_Walls_Interior)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox11.Location = New System.Drawing.Point(0, 206)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(545, 123)
        Me.GroupBox11.TabIndex = 2
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "3. Interior Walls/Partitions"
        '
        'GRB_InteriorCrit
        '
        Me.GRB_InteriorCrit.Controls.Add(Me.BTN_InteriorCrit)
        Me.GRB_InteriorCrit.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_InteriorCrit.Location = New System.Drawing.Point(378, 16)
        Me.GRB_InteriorCrit.Name = "GRB_InteriorCrit"
        Me.GRB_InteriorCrit.Size = New System.Drawing.Size(164, 104)
        Me.GRB_InteriorCrit.TabIndex = 43
        Me.GRB_InteriorCrit.TabStop = False
        Me.GRB_InteriorCrit.Text = "Critical strains and type"
        Me.GRB_InteriorCrit.Visible = False
        '
        'BTN_InteriorCrit
        '
        Me.BTN_InteriorCrit.Location = New System.Drawing.Point(6, 19)
        Me.BTN_InteriorCrit.Name = "BTN_InteriorCrit"
        Me.BTN_InteriorCrit.Size = New System.Drawing.Size(155, 28)
        Me.BTN_InteriorCrit.TabIndex = 39
        Me.BTN_InteriorCrit.Text = "Select"
        Me.BTN_InteriorCrit.UseVisualStyleBackColor = True
        '
        'LAB_G4
        '
        Me.LAB_G4.AutoSize = True
        Me.LAB_G4.Location = New System.Drawing.Point(338, 44)
        Me.LAB_G4.Name = "LAB_G4"
        Me.LAB_G4.Size = New System.Drawing.Size(22, 13)
        Me.LAB_G4.TabIndex = 42
        Me.LAB_G4.Text = "kcf"
        '
        'LAB_L24
        '
        Me.LAB_L24.AutoSize = True
        Me.LAB_L24.Location = New System.Drawing.Point(203, 44)
        Me.LAB_L24.Name = "LAB_L24"
        Me.LAB_L24.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L24.TabIndex = 41
        Me.LAB_L24.Text = "ft"
        '
        'BTN_WI_Color
        '
        Me.BTN_WI_Color.Location = New System.Drawing.Point(271, 14)
        Me.BTN_WI_Color.Name = "BTN_WI_Color"
        Me.BTN_WI_Color.Size = New System.Drawing.Size(64, 20)
        Me.BTN_WI_Color.TabIndex = 38
        Me.BTN_WI_Color.Text = "Color"
        Me.BTN_WI_Color.UseVisualStyleBackColor = True
        '
        'TXT_WI_PerOpen
        '
        Me.TXT_WI_PerOpen.Location = New System.Drawing.Point(136, 66)
        Me.TXT_WI_PerOpen.Name = "TXT_WI_PerOpen"
        Me.TXT_WI_PerOpen.Size = New System.Drawing.Size(65, 20)
        Me.TXT_WI_PerOpen.TabIndex = 37
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(13, 69)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(117, 13)
        Me.Label49.TabIndex = 36
        Me.Label49.Text = "Percent Open Space"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WI_Dens
        '
        Me.TXT_WI_Dens.Location = New System.Drawing.Point(271, 40)
        Me.TXT_WI_Dens.Name = "TXT_WI_Dens"
        Me.TXT_WI_Dens.Size = New System.Drawing.Size(65, 20)
        Me.TXT_WI_Dens.TabIndex = 35
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(225, 43)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(42, 13)
        Me.Label50.TabIndex = 34
        Me.Label50.Text = "Density"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Twall_INT
        '
        Me.TXT_Twall_INT.Location = New System.Drawing.Point(136, 40)
        Me.TXT_Twall_INT.Name = "TXT_Twall_INT"
        Me.TXT_Twall_INT.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Twall_INT.TabIndex = 15
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(26, 43)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(101, 13)
        Me.Label41.TabIndex = 14
        Me.Label41.Text = "Wall thickness T"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Walls_Interior
        '
        Me.CHK_Walls_Interior.AutoSize = True
        Me.CHK_Walls_Interior.Location = New System.Drawing.Point(13, 17)
        Me.CHK_Walls_Interior.Name = "CHK_Walls_Interior"
        Me.CHK_Walls_Interior.Size = New System.Drawing.Size(190, 17)
        Me.CHK_Walls_Interior.TabIndex = 0
        Me.CHK_Walls_Interior.Text = "Building has interior walls/partitions"
        Me.CHK_Walls_Interior.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.GRB_ExteriorCrit)
        Me.GroupBox10.Controls.Add(Me.Label55)
        Me.GroupBox10.Controls.Add(Me.CBX_ExtWall_LoadBearingType)
        Me.GroupBox10.Controls.Add(Me.LAB_EXTWALL_MAT)
        Me.GroupBox10.Controls.Add(Me.BTN_MAT_ExtWalls)
        Me.GroupBox10.Controls.Add(Me.CHK_ExtWall_UseMat)
        Me.GroupBox10.Controls.Add(Me.LAB_G3)
        Me.GroupBox10.Controls.Add(Me.LAB_L23)
        Me.GroupBox10.Controls.Add(Me.BTN_WS_Color)
        Me.GroupBox10.Controls.Add(Me.TXT_WS_PerOpen)
        Me.GroupBox10.Controls.Add(Me.Label48)
        Me.GroupBox10.Controls.Add(Me.TXT_WS_Dens)
        Me.GroupBox10.Controls.Add(Me.Label47)
        Me.GroupBox10.Controls.Add(Me.TXT_Twall_SUP)
        Me.GroupBox10.Controls.Add(Me.Label40)
        Me.GroupBox10.Controls.Add(Me.CHK_Walls_ExteriorSup)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.Location = New System.Drawing.Point(0, 69)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(545, 137)
        Me.GroupBox10.TabIndex = 1
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "2. Exterior Superstrucure walls"
        '
        'GRB_ExteriorCrit
        '
        Me.GRB_ExteriorCrit.Controls.Add(Me.BTN_ExtCrit_Select)
        Me.GRB_ExteriorCrit.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_ExteriorCrit.Location = New System.Drawing.Point(378, 16)
        Me.GRB_ExteriorCrit.Name = "GRB_ExteriorCrit"
        Me.GRB_ExteriorCrit.Size = New System.Drawing.Size(164, 118)
        Me.GRB_ExteriorCrit.TabIndex = 41
        Me.GRB_ExteriorCrit.TabStop = False
        Me.GRB_ExteriorCrit.Text = "Critical strains and type"
        Me.GRB_ExteriorCrit.Visible = False
        '
        'BTN_ExtCrit_Select
        '
        Me.BTN_ExtCrit_Select.Location = New System.Drawing.Point(6, 19)
        Me.BTN_ExtCrit_Select.Name = "BTN_ExtCrit_Select"
        Me.BTN_ExtCrit_Select.Size = New System.Drawing.Size(155, 28)
        Me.BTN_ExtCrit_Select.TabIndex = 39
        Me.BTN_ExtCrit_Select.Text = "Select"
        Me.BTN_ExtCrit_Select.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(13, 40)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(114, 13)
        Me.Label55.TabIndex = 40
        Me.Label55.Text = "Wall function"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ExtWall_LoadBearingType
        '
        Me.CBX_ExtWall_LoadBearingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ExtWall_LoadBearingType.FormattingEnabled = True
        Me.CBX_ExtWall_LoadBearingType.Items.AddRange(New Object() {"Not defined", "Load bearing wall", "Infill wall"})
        Me.CBX_ExtWall_LoadBearingType.Location = New System.Drawing.Point(139, 37)
        Me.CBX_ExtWall_LoadBearingType.Name = "CBX_ExtWall_LoadBearingType"
        Me.CBX_ExtWall_LoadBearingType.Size = New System.Drawing.Size(199, 21)
        Me.CBX_ExtWall_LoadBearingType.TabIndex = 39
        '
        'LAB_EXTWALL_MAT
        '
        Me.LAB_EXTWALL_MAT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_EXTWALL_MAT.Location = New System.Drawing.Point(207, 110)
        Me.LAB_EXTWALL_MAT.Name = "LAB_EXTWALL_MAT"
        Me.LAB_EXTWALL_MAT.Size = New System.Drawing.Size(154, 19)
        Me.LAB_EXTWALL_MAT.TabIndex = 38
        Me.LAB_EXTWALL_MAT.Text = "None"
        Me.LAB_EXTWALL_MAT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_MAT_ExtWalls
        '
        Me.BTN_MAT_ExtWalls.Location = New System.Drawing.Point(137, 110)
        Me.BTN_MAT_ExtWalls.Name = "BTN_MAT_ExtWalls"
        Me.BTN_MAT_ExtWalls.Size = New System.Drawing.Size(64, 20)
        Me.BTN_MAT_ExtWalls.TabIndex = 37
        Me.BTN_MAT_ExtWalls.Text = "Select"
        Me.BTN_MAT_ExtWalls.UseVisualStyleBackColor = True
        '
        'CHK_ExtWall_UseMat
        '
        Me.CHK_ExtWall_UseMat.AutoSize = True
        Me.CHK_ExtWall_UseMat.Location = New System.Drawing.Point(34, 112)
        Me.CHK_ExtWall_UseMat.Name = "CHK_ExtWall_UseMat"
        Me.CHK_ExtWall_UseMat.Size = New System.Drawing.Size(84, 17)
        Me.CHK_ExtWall_UseMat.TabIndex = 36
        Me.CHK_ExtWall_UseMat.Text = "Use material"
        Me.CHK_ExtWall_UseMat.UseVisualStyleBackColor = True
        '
        'LAB_G3
        '
        Me.LAB_G3.AutoSize = True
        Me.LAB_G3.Location = New System.Drawing.Point(340, 66)
        Me.LAB_G3.Name = "LAB_G3"
        Me.LAB_G3.Size = New System.Drawing.Size(22, 13)
        Me.LAB_G3.TabIndex = 36
        Me.LAB_G3.Text = "kcf"
        '
        'LAB_L23
        '
        Me.LAB_L23.AutoSize = True
        Me.LAB_L23.Location = New System.Drawing.Point(205, 64)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L23.TabIndex = 35
        Me.LAB_L23.Text = "ft"
        '
        'BTN_WS_Color
        '
        Me.BTN_WS_Color.Location = New System.Drawing.Point(271, 14)
        Me.BTN_WS_Color.Name = "BTN_WS_Color"
        Me.BTN_WS_Color.Size = New System.Drawing.Size(64, 20)
        Me.BTN_WS_Color.TabIndex = 34
        Me.BTN_WS_Color.Text = "Color"
        Me.BTN_WS_Color.UseVisualStyleBackColor = True
        '
        'TXT_WS_PerOpen
        '
        Me.TXT_WS_PerOpen.Location = New System.Drawing.Point(138, 88)
        Me.TXT_WS_PerOpen.Name = "TXT_WS_PerOpen"
        Me.TXT_WS_PerOpen.Size = New System.Drawing.Size(65, 20)
        Me.TXT_WS_PerOpen.TabIndex = 33
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(23, 91)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(107, 13)
        Me.Label48.TabIndex = 32
        Me.Label48.Text = "Percent Open Space"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WS_Dens
        '
        Me.TXT_WS_Dens.Location = New System.Drawing.Point(273, 62)
        Me.TXT_WS_Dens.Name = "TXT_WS_Dens"
        Me.TXT_WS_Dens.Size = New System.Drawing.Size(65, 20)
        Me.TXT_WS_Dens.TabIndex = 31
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(227, 64)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(42, 13)
        Me.Label47.TabIndex = 30
        Me.Label47.Text = "Density"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Twall_SUP
        '
        Me.TXT_Twall_SUP.Location = New System.Drawing.Point(138, 62)
        Me.TXT_Twall_SUP.Name = "TXT_Twall_SUP"
        Me.TXT_Twall_SUP.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Twall_SUP.TabIndex = 15
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(26, 65)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(103, 13)
        Me.Label40.TabIndex = 14
        Me.Label40.Text = "Wall thickness T"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Walls_ExteriorSup
        '
        Me.CHK_Walls_ExteriorSup.AutoSize = True
        Me.CHK_Walls_ExteriorSup.Location = New System.Drawing.Point(13, 17)
        Me.CHK_Walls_ExteriorSup.Name = "CHK_Walls_ExteriorSup"
        Me.CHK_Walls_ExteriorSup.Size = New System.Drawing.Size(215, 17)
        Me.CHK_Walls_ExteriorSup.TabIndex = 0
        Me.CHK_Walls_ExteriorSup.Text = "Building has exterior walls above ground"
        Me.CHK_Walls_ExteriorSup.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.GRB_basementCrit)
        Me.GroupBox9.Controls.Add(Me.LAB_G2)
        Me.GroupBox9.Controls.Add(Me.LAB_L19)
        Me.GroupBox9.Controls.Add(Me.BTN_WB_Color)
        Me.GroupBox9.Controls.Add(Me.TXT_WB_Dens)
        Me.GroupBox9.Controls.Add(Me.Label46)
        Me.GroupBox9.Controls.Add(Me.TXT_Twall_BAS)
        Me.GroupBox9.Controls.Add(Me.Label39)
        Me.GroupBox9.Controls.Add(Me.CHK_Walls_Basement)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(545, 69)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "1. Exterior Basement walls"
        '
        'GRB_basementCrit
        '
        Me.GRB_basementCrit.Controls.Add(Me.BTN_BaseCrit_Select)
        Me.GRB_basementCrit.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_basementCrit.Location = New System.Drawing.Point(378, 16)
        Me.GRB_basementCrit.Name = "GRB_basementCrit"
        Me.GRB_basementCrit.Size = New System.Drawing.Size(164, 50)
        Me.GRB_basementCrit.TabIndex = 36
        Me.GRB_basementCrit.TabStop = False
        Me.GRB_basementCrit.Text = "Critical strains and type"
        Me.GRB_basementCrit.Visible = False
        '
        'BTN_BaseCrit_Select
        '
        Me.BTN_BaseCrit_Select.Location = New System.Drawing.Point(6, 19)
        Me.BTN_BaseCrit_Select.Name = "BTN_BaseCrit_Select"
        Me.BTN_BaseCrit_Select.Size = New System.Drawing.Size(155, 28)
        Me.BTN_BaseCrit_Select.TabIndex = 39
        Me.BTN_BaseCrit_Select.Text = "Select"
        Me.BTN_BaseCrit_Select.UseVisualStyleBackColor = True
        '
        'LAB_G2
        '
        Me.LAB_G2.AutoSize = True
        Me.LAB_G2.Location = New System.Drawing.Point(339, 44)
        Me.LAB_G2.Name = "LAB_G2"
        Me.LAB_G2.Size = New System.Drawing.Size(22, 13)
        Me.LAB_G2.TabIndex = 35
        Me.LAB_G2.Text = "kcf"
        '
        'LAB_L19
        '
        Me.LAB_L19.AutoSize = True
        Me.LAB_L19.Location = New System.Drawing.Point(203, 43)
        Me.LAB_L19.Name = "LAB_L19"
        Me.LAB_L19.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L19.TabIndex = 31
        Me.LAB_L19.Text = "ft"
        '
        'BTN_WB_Color
        '
        Me.BTN_WB_Color.Location = New System.Drawing.Point(272, 17)
        Me.BTN_WB_Color.Name = "BTN_WB_Color"
        Me.BTN_WB_Color.Size = New System.Drawing.Size(64, 20)
        Me.BTN_WB_Color.TabIndex = 28
        Me.BTN_WB_Color.Text = "Color"
        Me.BTN_WB_Color.UseVisualStyleBackColor = True
        '
        'TXT_WB_Dens
        '
        Me.TXT_WB_Dens.Location = New System.Drawing.Point(272, 41)
        Me.TXT_WB_Dens.Name = "TXT_WB_Dens"
        Me.TXT_WB_Dens.Size = New System.Drawing.Size(65, 20)
        Me.TXT_WB_Dens.TabIndex = 27
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(226, 44)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(42, 13)
        Me.Label46.TabIndex = 26
        Me.Label46.Text = "Density"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Twall_BAS
        '
        Me.TXT_Twall_BAS.Location = New System.Drawing.Point(136, 40)
        Me.TXT_Twall_BAS.Name = "TXT_Twall_BAS"
        Me.TXT_Twall_BAS.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Twall_BAS.TabIndex = 15
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(29, 43)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(99, 13)
        Me.Label39.TabIndex = 14
        Me.Label39.Text = "Wall thickness T"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Walls_Basement
        '
        Me.CHK_Walls_Basement.AutoSize = True
        Me.CHK_Walls_Basement.Location = New System.Drawing.Point(13, 17)
        Me.CHK_Walls_Basement.Name = "CHK_Walls_Basement"
        Me.CHK_Walls_Basement.Size = New System.Drawing.Size(195, 17)
        Me.CHK_Walls_Basement.TabIndex = 0
        Me.CHK_Walls_Basement.Text = "Building has exterior basement walls"
        Me.CHK_Walls_Basement.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.GroupBox13)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(545, 329)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "6. Advanced"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label51)
        Me.GroupBox13.Controls.Add(Me.CHK_ReliefLoad)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox13.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(545, 329)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Relief load Options"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(6, 44)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(359, 41)
        Me.Label51.TabIndex = 1
        Me.Label51.Text = "When this option is selected, DEEP will remove from the calculated surcharge the " &
            "effect of the removed soil from the building's basement."
        '
        'CHK_ReliefLoad
        '
        Me.CHK_ReliefLoad.AutoSize = True
        Me.CHK_ReliefLoad.Location = New System.Drawing.Point(6, 19)
        Me.CHK_ReliefLoad.Name = "CHK_ReliefLoad"
        Me.CHK_ReliefLoad.Size = New System.Drawing.Size(168, 17)
        Me.CHK_ReliefLoad.TabIndex = 0
        Me.CHK_ReliefLoad.Text = "Include relief load calculations"
        Me.CHK_ReliefLoad.UseVisualStyleBackColor = True
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(278, 69)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(65, 20)
        Me.TextBox18.TabIndex = 19
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(183, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(95, 13)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Width along Y axis"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(101, 69)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(65, 20)
        Me.TextBox19.TabIndex = 17
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 72)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(95, 13)
        Me.Label20.TabIndex = 16
        Me.Label20.Text = "Width along X axis"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(278, 39)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(65, 20)
        Me.TextBox20.TabIndex = 15
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(203, 42)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(78, 13)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Base Elevation"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(278, 13)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(65, 20)
        Me.TextBox21.TabIndex = 13
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(198, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(83, 13)
        Me.Label22.TabIndex = 12
        Me.Label22.Text = "Grade Elevation"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(101, 39)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(65, 20)
        Me.TextBox22.TabIndex = 11
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(36, 42)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(65, 13)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Start  Y (3D)"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(101, 13)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(65, 20)
        Me.TextBox23.TabIndex = 9
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(29, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 13)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Right X coord"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(164, 274)
        Me.Panel1.TabIndex = 24
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(161, 268)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GRB_Act
        '
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_Act.Location = New System.Drawing.Point(734, 0)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(129, 363)
        Me.GRB_Act.TabIndex = 47
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate"
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToAddRows = False
        Me.DGR_ACT.AllowUserToDeleteRows = False
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT})
        Me.DGR_ACT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_ACT.Location = New System.Drawing.Point(3, 16)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.RowHeadersWidth = 50
        Me.DGR_ACT.Size = New System.Drawing.Size(123, 344)
        Me.DGR_ACT.TabIndex = 48
        '
        'COL_ACT
        '
        Me.COL_ACT.FalseValue = "0"
        Me.COL_ACT.HeaderText = "Stage"
        Me.COL_ACT.IndeterminateValue = "-1"
        Me.COL_ACT.Name = "COL_ACT"
        Me.COL_ACT.TrueValue = "1"
        Me.COL_ACT.Width = 60
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "cc7ef212-b379-4308-9e6e-7801f881c58a"
        Me.BTNCancel.Location = New System.Drawing.Point(788, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 52)
        Me.BTNCancel.TabIndex = 70
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "c700ac72-5a67-44c1-b885-31790e9be042"
        Me.BTNOk.Location = New System.Drawing.Point(691, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 52)
        Me.BTNOk.TabIndex = 69
        Me.BTNOk.Text = "OK"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.TOG_EXT_BOT)
        Me.GroupBox15.Controls.Add(Me.TOG_EXT_TOP)
        Me.GroupBox15.Controls.Add(Me.TOG_EXT_R)
        Me.GroupBox15.Controls.Add(Me.TOG_EXT_LEFT)
        Me.GroupBox15.Location = New System.Drawing.Point(6, 276)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(156, 80)
        Me.GroupBox15.TabIndex = 71
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Continuous exterior walls"
        '
        'TOG_EXT_BOT
        '
        Me.TOG_EXT_BOT.BackColor = System.Drawing.Color.Silver
        Me.TOG_EXT_BOT.Id = "9c5c258c-89e1-48af-8efc-984888dd4d6c"
        Me.TOG_EXT_BOT.Location = New System.Drawing.Point(49, 57)
        Me.TOG_EXT_BOT.Name = "TOG_EXT_BOT"
        Me.TOG_EXT_BOT.Size = New System.Drawing.Size(59, 14)
        Me.TOG_EXT_BOT.TabIndex = 3
        '
        'TOG_EXT_TOP
        '
        Me.TOG_EXT_TOP.BackColor = System.Drawing.Color.Silver
        Me.TOG_EXT_TOP.Id = "6eda58c2-7153-4255-a04f-b0896dbebb1e"
        Me.TOG_EXT_TOP.Location = New System.Drawing.Point(49, 16)
        Me.TOG_EXT_TOP.Name = "TOG_EXT_TOP"
        Me.TOG_EXT_TOP.Size = New System.Drawing.Size(59, 14)
        Me.TOG_EXT_TOP.TabIndex = 2
        '
        'TOG_EXT_R
        '
        Me.TOG_EXT_R.BackColor = System.Drawing.Color.Silver
        Me.TOG_EXT_R.Id = "7eb28e52-58d3-4bb7-a5a9-9cfe3ba945c3"
        Me.TOG_EXT_R.Location = New System.Drawing.Point(108, 16)
        Me.TOG_EXT_R.Name = "TOG_EXT_R"
        Me.TOG_EXT_R.Size = New System.Drawing.Size(12, 55)
        Me.TOG_EXT_R.TabIndex = 1
        '
        'TOG_EXT_LEFT
        '
        Me.TOG_EXT_LEFT.BackColor = System.Drawing.Color.Silver
        Me.TOG_EXT_LEFT.Id = "9e73ee09-8b81-4401-8d60-d7b81c42cd33"
        Me.TOG_EXT_LEFT.Location = New System.Drawing.Point(37, 16)
        Me.TOG_EXT_LEFT.Name = "TOG_EXT_LEFT"
        Me.TOG_EXT_LEFT.Size = New System.Drawing.Size(12, 55)
        Me.TOG_EXT_LEFT.TabIndex = 0
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(164, 6)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(123, 18)
        Me.Label56.TabIndex = 73
        Me.Label56.Text = "Damage Assesment"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DamageMode
        '
        Me.CBX_DamageMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DamageMode.FormattingEnabled = True
        Me.CBX_DamageMode.Items.AddRange(New Object() {"Not performed", "Based on selected design section", "Based on 3D model (plan view)", "Based on FEM3D results"})
        Me.CBX_DamageMode.Location = New System.Drawing.Point(293, 5)
        Me.CBX_DamageMode.Name = "CBX_DamageMode"
        Me.CBX_DamageMode.Size = New System.Drawing.Size(203, 21)
        Me.CBX_DamageMode.TabIndex = 72
        '
        'CBX_DSindex
        '
        Me.CBX_DSindex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DSindex.FormattingEnabled = True
        Me.CBX_DSindex.Location = New System.Drawing.Point(335, 30)
        Me.CBX_DSindex.Name = "CBX_DSindex"
        Me.CBX_DSindex.Size = New System.Drawing.Size(161, 21)
        Me.CBX_DSindex.TabIndex = 74
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Controls.Add(Me.CBX_DSindex)
        Me.Panel2.Controls.Add(Me.Label56)
        Me.Panel2.Controls.Add(Me.CBX_DamageMode)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 363)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(863, 52)
        Me.Panel2.TabIndex = 75
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(766, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(22, 52)
        Me.Panel3.TabIndex = 75
        '
        'FRM_BuildingWiz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(863, 415)
        Me.Controls.Add(Me.GroupBox15)
        Me.Controls.Add(Me.GRB_Act)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel2)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BuildingWiz"
        Me.ShowInTaskbar = False
        Me.Text = "Building Wizard"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.PAN_PILES.ResumeLayout(False)
        Me.PAN_PILES.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GRB_8.ResumeLayout(False)
        Me.GRB_8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.PAN_FOOTDIM.ResumeLayout(False)
        Me.PAN_FOOTDIM.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GRB_InteriorCrit.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GRB_ExteriorCrit.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GRB_basementCrit.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_Act.ResumeLayout(False)
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox15.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
