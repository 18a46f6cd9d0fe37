Namespace DEEPEX2014
Partial Class FRM_BreakwaterWizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_BreakwaterWizard))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_EMBANKMENT = New System.Windows.Forms.GroupBox()
        Me.CHK_ExtendCoreRight = New System.Windows.Forms.CheckBox()
        Me.CHK_ToeRight = New System.Windows.Forms.CheckBox()
        Me.PAN_FILTER = New System.Windows.Forms.Panel()
        Me.LAB_L18 = New System.Windows.Forms.Label()
        Me.TXT_FilterT = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CBX_FilterSoil = New System.Windows.Forms.ComboBox()
        Me.CHK_IsRevetment = New System.Windows.Forms.CheckBox()
        Me.CHK_UseWall = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PAN_SUBGRADE = New System.Windows.Forms.Panel()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.TXT_Subgrade = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CBX_SubgradeMode = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PAN_HR_User = New System.Windows.Forms.Panel()
        Me.LAB_L20 = New System.Windows.Forms.Label()
        Me.TXT_HarborSide_SurfaceEL = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PAN_HR_offset = New System.Windows.Forms.Panel()
        Me.LAB_L17 = New System.Windows.Forms.Label()
        Me.TXT_HarborSide_DepthBelowRoadway = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CBX_HarborSide_SurfaceMode = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PAN_R_EL = New System.Windows.Forms.Panel()
        Me.LAB_L16 = New System.Windows.Forms.Label()
        Me.TXT_ROCK_EL = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.PAN_R_yDIFF = New System.Windows.Forms.Panel()
        Me.LAB_L15 = New System.Windows.Forms.Label()
        Me.TXT_ROCK_OFFSET = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CBX_TOP_EL_ARMOR = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.DGV_ARMORS = New System.Windows.Forms.DataGridView()
        Me.COL_T = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Extends = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_MAT = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_GEN_DEF = New Elegant.Ui.Button()
        Me.BTN_ADD_ARMOR = New Elegant.Ui.Button()
        Me.TBC = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GRB_CROWN_WALL = New System.Windows.Forms.GroupBox()
        Me.PAN_RT_DIM = New System.Windows.Forms.Panel()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.TXT_RT_BaseT = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.TXT_RT_stem = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.TXT_RT_BaseWidth = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.TXT_RT_Wall_H = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_RT_Wall = New System.Windows.Forms.ComboBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_WallTopEL = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GRB_ToeExtension = New System.Windows.Forms.GroupBox()
        Me.LAB_L14 = New System.Windows.Forms.Label()
        Me.LAB_L13 = New System.Windows.Forms.Label()
        Me.TXT_EXT_H = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TXT_EXT_L = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TXT_TOE_BERM_SLOPE = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.CBX_ToeBermMaterial = New System.Windows.Forms.ComboBox()
        Me.TXT_TOE_H = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_TOE_B = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GRB_FRONT_SLOPE = New System.Windows.Forms.GroupBox()
        Me.TXT_FrontSlopeHV = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GRB_FLAT_BERM = New System.Windows.Forms.GroupBox()
        Me.LAB_L19 = New System.Windows.Forms.Label()
        Me.TXT_FlatBermEL = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_FlatBermWidth = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_SLOPE_L_H = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_SLOPE_L_V = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_SLOPE_R_H = New System.Windows.Forms.TextBox()
        Me.TXT_SLOPE_R_V = New System.Windows.Forms.TextBox()
        Me.CHK_UseFilterLayer = New System.Windows.Forms.CheckBox()
        Me.CBX_BreakwaterType = New System.Windows.Forms.ComboBox()
        Me.PAN_SURCHARGE = New System.Windows.Forms.Panel()
        Me.PAN_SUR2 = New System.Windows.Forms.Panel()
        Me.PAN_SUR4 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_Tracks = New System.Windows.Forms.TextBox()
        Me.PAN_SUR3 = New System.Windows.Forms.Panel()
        Me.TXT_QSUR = New System.Windows.Forms.TextBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.CBX_SURCHARGE = New System.Windows.Forms.ComboBox()
        Me.PAN_NAME = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.PAN_WALL3 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BTN_EDIT_WALL = New Elegant.Ui.Button()
        Me.CBX_WallSection = New System.Windows.Forms.ComboBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_EmbedBelow = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_SOIL_TYPE = New System.Windows.Forms.ComboBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_EL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GRB_TOE_RIGHT = New System.Windows.Forms.GroupBox()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.TXT_CORE_R_H = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TXT_CORE_R_L = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.PAN_CORE_RIGHT = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.GRB_EMBANKMENT.SuspendLayout()
        Me.PAN_FILTER.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.PAN_SUBGRADE.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.PAN_HR_User.SuspendLayout()
        Me.PAN_HR_offset.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.PAN_R_EL.SuspendLayout()
        Me.PAN_R_yDIFF.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DGV_ARMORS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.TBC.SuspendLayout()
        Me.GRB_CROWN_WALL.SuspendLayout()
        Me.PAN_RT_DIM.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GRB_ToeExtension.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GRB_FRONT_SLOPE.SuspendLayout()
        Me.GRB_FLAT_BERM.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_SURCHARGE.SuspendLayout()
        Me.PAN_SUR2.SuspendLayout()
        Me.PAN_SUR4.SuspendLayout()
        Me.PAN_SUR3.SuspendLayout()
        Me.PAN_NAME.SuspendLayout()
        Me.PAN_WALL3.SuspendLayout()
        Me.GRB_TOE_RIGHT.SuspendLayout()
        Me.PAN_CORE_RIGHT.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 535)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1098, 22)
        Me.Panel1.TabIndex = 5
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "70c4011b-6f02-4fbb-bb54-e98d1c08b5da"
        Me.BTNOk.Location = New System.Drawing.Point(925, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 22)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1000, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 22)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "31b6ec41-8b6e-4d3a-8594-84c4eb9c4ce7"
        Me.BTNCancel.Location = New System.Drawing.Point(1023, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 22)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_EMBANKMENT
        '
        Me.GRB_EMBANKMENT.Controls.Add(Me.GRB_TOE_RIGHT)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_FILTER)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CHK_IsRevetment)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CHK_UseWall)
        Me.GRB_EMBANKMENT.Controls.Add(Me.GroupBox8)
        Me.GRB_EMBANKMENT.Controls.Add(Me.GroupBox7)
        Me.GRB_EMBANKMENT.Controls.Add(Me.GroupBox6)
        Me.GRB_EMBANKMENT.Controls.Add(Me.GroupBox5)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TBC)
        Me.GRB_EMBANKMENT.Controls.Add(Me.GRB_CROWN_WALL)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Panel3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.GroupBox2)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CHK_UseFilterLayer)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CBX_BreakwaterType)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_SURCHARGE)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_NAME)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_WALL3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label8)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CBX_SOIL_TYPE)
        Me.GRB_EMBANKMENT.Controls.Add(Me.LAB_L3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_Width)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label7)
        Me.GRB_EMBANKMENT.Controls.Add(Me.LAB_L2)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_EL)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label2)
        Me.GRB_EMBANKMENT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_EMBANKMENT.Location = New System.Drawing.Point(0, 0)
        Me.GRB_EMBANKMENT.Name = "GRB_EMBANKMENT"
        Me.GRB_EMBANKMENT.Size = New System.Drawing.Size(1098, 535)
        Me.GRB_EMBANKMENT.TabIndex = 50
        Me.GRB_EMBANKMENT.TabStop = False
        Me.GRB_EMBANKMENT.Text = "Breakwater Template Information"
        '
        'CHK_ExtendCoreRight
        '
        Me.CHK_ExtendCoreRight.AutoSize = True
        Me.CHK_ExtendCoreRight.Location = New System.Drawing.Point(3, 30)
        Me.CHK_ExtendCoreRight.Name = "CHK_ExtendCoreRight"
        Me.CHK_ExtendCoreRight.Size = New System.Drawing.Size(121, 17)
        Me.CHK_ExtendCoreRight.TabIndex = 60
        Me.CHK_ExtendCoreRight.Text = "Extend core on right"
        Me.CHK_ExtendCoreRight.UseVisualStyleBackColor = True
        '
        'CHK_ToeRight
        '
        Me.CHK_ToeRight.AutoSize = True
        Me.CHK_ToeRight.Location = New System.Drawing.Point(3, 13)
        Me.CHK_ToeRight.Name = "CHK_ToeRight"
        Me.CHK_ToeRight.Size = New System.Drawing.Size(123, 17)
        Me.CHK_ToeRight.TabIndex = 59
        Me.CHK_ToeRight.Text = "Use toe on right side"
        Me.CHK_ToeRight.UseVisualStyleBackColor = True
        '
        'PAN_FILTER
        '
        Me.PAN_FILTER.Controls.Add(Me.LAB_L18)
        Me.PAN_FILTER.Controls.Add(Me.TXT_FilterT)
        Me.PAN_FILTER.Controls.Add(Me.Label32)
        Me.PAN_FILTER.Controls.Add(Me.CBX_FilterSoil)
        Me.PAN_FILTER.Location = New System.Drawing.Point(131, 131)
        Me.PAN_FILTER.Name = "PAN_FILTER"
        Me.PAN_FILTER.Size = New System.Drawing.Size(227, 57)
        Me.PAN_FILTER.TabIndex = 58
        Me.PAN_FILTER.Visible = False
        '
        'LAB_L18
        '
        Me.LAB_L18.Location = New System.Drawing.Point(186, 32)
        Me.LAB_L18.Name = "LAB_L18"
        Me.LAB_L18.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L18.TabIndex = 52
        Me.LAB_L18.Text = "ksf"
        Me.LAB_L18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_FilterT
        '
        Me.TXT_FilterT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FilterT.Location = New System.Drawing.Point(122, 31)
        Me.TXT_FilterT.Name = "TXT_FilterT"
        Me.TXT_FilterT.Size = New System.Drawing.Size(62, 20)
        Me.TXT_FilterT.TabIndex = 51
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(3, 32)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(116, 16)
        Me.Label32.TabIndex = 50
        Me.Label32.Text = "Filter thickness"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FilterSoil
        '
        Me.CBX_FilterSoil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FilterSoil.FormattingEnabled = True
        Me.CBX_FilterSoil.Location = New System.Drawing.Point(11, 4)
        Me.CBX_FilterSoil.Name = "CBX_FilterSoil"
        Me.CBX_FilterSoil.Size = New System.Drawing.Size(183, 21)
        Me.CBX_FilterSoil.TabIndex = 49
        Me.CBX_FilterSoil.Visible = False
        '
        'CHK_IsRevetment
        '
        Me.CHK_IsRevetment.AutoSize = True
        Me.CHK_IsRevetment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_IsRevetment.Location = New System.Drawing.Point(367, 54)
        Me.CHK_IsRevetment.Name = "CHK_IsRevetment"
        Me.CHK_IsRevetment.Size = New System.Drawing.Size(137, 17)
        Me.CHK_IsRevetment.TabIndex = 57
        Me.CHK_IsRevetment.Text = "Model as revetment"
        Me.CHK_IsRevetment.UseVisualStyleBackColor = True
        '
        'CHK_UseWall
        '
        Me.CHK_UseWall.AutoSize = True
        Me.CHK_UseWall.Checked = True
        Me.CHK_UseWall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_UseWall.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_UseWall.Location = New System.Drawing.Point(367, 34)
        Me.CHK_UseWall.Name = "CHK_UseWall"
        Me.CHK_UseWall.Size = New System.Drawing.Size(112, 17)
        Me.CHK_UseWall.TabIndex = 56
        Me.CHK_UseWall.Text = "Use crown wall"
        Me.CHK_UseWall.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.PAN_SUBGRADE)
        Me.GroupBox8.Controls.Add(Me.CBX_SubgradeMode)
        Me.GroupBox8.Location = New System.Drawing.Point(632, 439)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(230, 78)
        Me.GroupBox8.TabIndex = 55
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Subgrade elevation (sea floor)"
        '
        'PAN_SUBGRADE
        '
        Me.PAN_SUBGRADE.Controls.Add(Me.LAB_L21)
        Me.PAN_SUBGRADE.Controls.Add(Me.TXT_Subgrade)
        Me.PAN_SUBGRADE.Controls.Add(Me.Label30)
        Me.PAN_SUBGRADE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SUBGRADE.Location = New System.Drawing.Point(3, 37)
        Me.PAN_SUBGRADE.Name = "PAN_SUBGRADE"
        Me.PAN_SUBGRADE.Size = New System.Drawing.Size(224, 29)
        Me.PAN_SUBGRADE.TabIndex = 6
        Me.PAN_SUBGRADE.Visible = False
        '
        'LAB_L21
        '
        Me.LAB_L21.Location = New System.Drawing.Point(180, 4)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L21.TabIndex = 22
        Me.LAB_L21.Text = "ksf"
        Me.LAB_L21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Subgrade
        '
        Me.TXT_Subgrade.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Subgrade.Location = New System.Drawing.Point(116, 3)
        Me.TXT_Subgrade.Name = "TXT_Subgrade"
        Me.TXT_Subgrade.Size = New System.Drawing.Size(62, 20)
        Me.TXT_Subgrade.TabIndex = 21
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(3, 4)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(110, 16)
        Me.Label30.TabIndex = 20
        Me.Label30.Text = "Seafloor EL."
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label30.Visible = False
        '
        'CBX_SubgradeMode
        '
        Me.CBX_SubgradeMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SubgradeMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SubgradeMode.FormattingEnabled = True
        Me.CBX_SubgradeMode.Items.AddRange(New Object() {"Initial stage elevations (stage 0)", "Specified grade elevation"})
        Me.CBX_SubgradeMode.Location = New System.Drawing.Point(3, 16)
        Me.CBX_SubgradeMode.Name = "CBX_SubgradeMode"
        Me.CBX_SubgradeMode.Size = New System.Drawing.Size(224, 21)
        Me.CBX_SubgradeMode.TabIndex = 3
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PAN_HR_User)
        Me.GroupBox7.Controls.Add(Me.PAN_HR_offset)
        Me.GroupBox7.Controls.Add(Me.CBX_HarborSide_SurfaceMode)
        Me.GroupBox7.Location = New System.Drawing.Point(629, 319)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(237, 95)
        Me.GroupBox7.TabIndex = 54
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Harborside elevation"
        '
        'PAN_HR_User
        '
        Me.PAN_HR_User.Controls.Add(Me.LAB_L20)
        Me.PAN_HR_User.Controls.Add(Me.TXT_HarborSide_SurfaceEL)
        Me.PAN_HR_User.Controls.Add(Me.Label27)
        Me.PAN_HR_User.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_HR_User.Location = New System.Drawing.Point(3, 66)
        Me.PAN_HR_User.Name = "PAN_HR_User"
        Me.PAN_HR_User.Size = New System.Drawing.Size(231, 29)
        Me.PAN_HR_User.TabIndex = 5
        Me.PAN_HR_User.Visible = False
        '
        'LAB_L20
        '
        Me.LAB_L20.Location = New System.Drawing.Point(180, 4)
        Me.LAB_L20.Name = "LAB_L20"
        Me.LAB_L20.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L20.TabIndex = 22
        Me.LAB_L20.Text = "ksf"
        Me.LAB_L20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_HarborSide_SurfaceEL
        '
        Me.TXT_HarborSide_SurfaceEL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_HarborSide_SurfaceEL.Location = New System.Drawing.Point(116, 3)
        Me.TXT_HarborSide_SurfaceEL.Name = "TXT_HarborSide_SurfaceEL"
        Me.TXT_HarborSide_SurfaceEL.Size = New System.Drawing.Size(62, 20)
        Me.TXT_HarborSide_SurfaceEL.TabIndex = 21
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(0, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(113, 16)
        Me.Label27.TabIndex = 20
        Me.Label27.Text = "Harbor top armor El."
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_HR_offset
        '
        Me.PAN_HR_offset.Controls.Add(Me.LAB_L17)
        Me.PAN_HR_offset.Controls.Add(Me.TXT_HarborSide_DepthBelowRoadway)
        Me.PAN_HR_offset.Controls.Add(Me.Label29)
        Me.PAN_HR_offset.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_HR_offset.Location = New System.Drawing.Point(3, 37)
        Me.PAN_HR_offset.Name = "PAN_HR_offset"
        Me.PAN_HR_offset.Size = New System.Drawing.Size(231, 29)
        Me.PAN_HR_offset.TabIndex = 4
        Me.PAN_HR_offset.Visible = False
        '
        'LAB_L17
        '
        Me.LAB_L17.Location = New System.Drawing.Point(180, 4)
        Me.LAB_L17.Name = "LAB_L17"
        Me.LAB_L17.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L17.TabIndex = 22
        Me.LAB_L17.Text = "ksf"
        Me.LAB_L17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_HarborSide_DepthBelowRoadway
        '
        Me.TXT_HarborSide_DepthBelowRoadway.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_HarborSide_DepthBelowRoadway.Location = New System.Drawing.Point(116, 3)
        Me.TXT_HarborSide_DepthBelowRoadway.Name = "TXT_HarborSide_DepthBelowRoadway"
        Me.TXT_HarborSide_DepthBelowRoadway.Size = New System.Drawing.Size(62, 20)
        Me.TXT_HarborSide_DepthBelowRoadway.TabIndex = 21
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(40, 4)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(73, 16)
        Me.Label29.TabIndex = 20
        Me.Label29.Text = "- depth"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HarborSide_SurfaceMode
        '
        Me.CBX_HarborSide_SurfaceMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_HarborSide_SurfaceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HarborSide_SurfaceMode.FormattingEnabled = True
        Me.CBX_HarborSide_SurfaceMode.Items.AddRange(New Object() {"Same as main elevation", "User defined elevation", "Depth below harborside wall top el."})
        Me.CBX_HarborSide_SurfaceMode.Location = New System.Drawing.Point(3, 16)
        Me.CBX_HarborSide_SurfaceMode.Name = "CBX_HarborSide_SurfaceMode"
        Me.CBX_HarborSide_SurfaceMode.Size = New System.Drawing.Size(231, 21)
        Me.CBX_HarborSide_SurfaceMode.TabIndex = 2
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PAN_R_EL)
        Me.GroupBox6.Controls.Add(Me.PAN_R_yDIFF)
        Me.GroupBox6.Controls.Add(Me.CBX_TOP_EL_ARMOR)
        Me.GroupBox6.Location = New System.Drawing.Point(361, 74)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(259, 99)
        Me.GroupBox6.TabIndex = 53
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Seaside breakwater armor top"
        '
        'PAN_R_EL
        '
        Me.PAN_R_EL.Controls.Add(Me.LAB_L16)
        Me.PAN_R_EL.Controls.Add(Me.TXT_ROCK_EL)
        Me.PAN_R_EL.Controls.Add(Me.Label26)
        Me.PAN_R_EL.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_R_EL.Location = New System.Drawing.Point(3, 66)
        Me.PAN_R_EL.Name = "PAN_R_EL"
        Me.PAN_R_EL.Size = New System.Drawing.Size(253, 29)
        Me.PAN_R_EL.TabIndex = 3
        Me.PAN_R_EL.Visible = False
        '
        'LAB_L16
        '
        Me.LAB_L16.Location = New System.Drawing.Point(180, 4)
        Me.LAB_L16.Name = "LAB_L16"
        Me.LAB_L16.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L16.TabIndex = 22
        Me.LAB_L16.Text = "ksf"
        Me.LAB_L16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ROCK_EL
        '
        Me.TXT_ROCK_EL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_ROCK_EL.Location = New System.Drawing.Point(116, 3)
        Me.TXT_ROCK_EL.Name = "TXT_ROCK_EL"
        Me.TXT_ROCK_EL.Size = New System.Drawing.Size(62, 20)
        Me.TXT_ROCK_EL.TabIndex = 21
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(0, 4)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(113, 16)
        Me.Label26.TabIndex = 20
        Me.Label26.Text = "Seaside top armor El."
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_R_yDIFF
        '
        Me.PAN_R_yDIFF.Controls.Add(Me.LAB_L15)
        Me.PAN_R_yDIFF.Controls.Add(Me.TXT_ROCK_OFFSET)
        Me.PAN_R_yDIFF.Controls.Add(Me.Label25)
        Me.PAN_R_yDIFF.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_R_yDIFF.Location = New System.Drawing.Point(3, 37)
        Me.PAN_R_yDIFF.Name = "PAN_R_yDIFF"
        Me.PAN_R_yDIFF.Size = New System.Drawing.Size(253, 29)
        Me.PAN_R_yDIFF.TabIndex = 2
        '
        'LAB_L15
        '
        Me.LAB_L15.Location = New System.Drawing.Point(180, 4)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L15.TabIndex = 22
        Me.LAB_L15.Text = "ksf"
        Me.LAB_L15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ROCK_OFFSET
        '
        Me.TXT_ROCK_OFFSET.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_ROCK_OFFSET.Location = New System.Drawing.Point(116, 3)
        Me.TXT_ROCK_OFFSET.Name = "TXT_ROCK_OFFSET"
        Me.TXT_ROCK_OFFSET.Size = New System.Drawing.Size(62, 20)
        Me.TXT_ROCK_OFFSET.TabIndex = 21
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(40, 4)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 16)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "- depth"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TOP_EL_ARMOR
        '
        Me.CBX_TOP_EL_ARMOR.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_TOP_EL_ARMOR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TOP_EL_ARMOR.FormattingEnabled = True
        Me.CBX_TOP_EL_ARMOR.Items.AddRange(New Object() {"Top of wall minus depth", "Specified elevation"})
        Me.CBX_TOP_EL_ARMOR.Location = New System.Drawing.Point(3, 16)
        Me.CBX_TOP_EL_ARMOR.Name = "CBX_TOP_EL_ARMOR"
        Me.CBX_TOP_EL_ARMOR.Size = New System.Drawing.Size(253, 21)
        Me.CBX_TOP_EL_ARMOR.TabIndex = 1
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.DGV_ARMORS)
        Me.GroupBox5.Controls.Add(Me.Panel4)
        Me.GroupBox5.Location = New System.Drawing.Point(629, 11)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(469, 301)
        Me.GroupBox5.TabIndex = 52
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Armor layers"
        '
        'DGV_ARMORS
        '
        Me.DGV_ARMORS.AllowUserToAddRows = False
        Me.DGV_ARMORS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ARMORS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_T, Me.COL_Extends, Me.COL_MAT, Me.COL_EDIT})
        Me.DGV_ARMORS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ARMORS.Location = New System.Drawing.Point(3, 16)
        Me.DGV_ARMORS.Name = "DGV_ARMORS"
        Me.DGV_ARMORS.Size = New System.Drawing.Size(463, 252)
        Me.DGV_ARMORS.TabIndex = 1
        '
        'COL_T
        '
        Me.COL_T.HeaderText = "Thickness"
        Me.COL_T.Name = "COL_T"
        Me.COL_T.Width = 70
        '
        'COL_Extends
        '
        Me.COL_Extends.HeaderText = "Extends"
        Me.COL_Extends.Items.AddRange(New Object() {"Seaside only", "Seaside and harborside", "Harborside only", "Full extent"})
        Me.COL_Extends.Name = "COL_Extends"
        Me.COL_Extends.Width = 120
        '
        'COL_MAT
        '
        Me.COL_MAT.HeaderText = "Material"
        Me.COL_MAT.Name = "COL_MAT"
        Me.COL_MAT.Width = 130
        '
        'COL_EDIT
        '
        Me.COL_EDIT.HeaderText = "Advanced"
        Me.COL_EDIT.Name = "COL_EDIT"
        Me.COL_EDIT.Text = "Edit"
        Me.COL_EDIT.Width = 80
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTN_GEN_DEF)
        Me.Panel4.Controls.Add(Me.BTN_ADD_ARMOR)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(3, 268)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(463, 30)
        Me.Panel4.TabIndex = 0
        '
        'BTN_GEN_DEF
        '
        Me.BTN_GEN_DEF.Id = "b9884edb-e195-43f3-a831-6fb0eb618b34"
        Me.BTN_GEN_DEF.Location = New System.Drawing.Point(69, 3)
        Me.BTN_GEN_DEF.Name = "BTN_GEN_DEF"
        Me.BTN_GEN_DEF.Size = New System.Drawing.Size(99, 22)
        Me.BTN_GEN_DEF.TabIndex = 44
        Me.BTN_GEN_DEF.Text = "Generate default"
        '
        'BTN_ADD_ARMOR
        '
        Me.BTN_ADD_ARMOR.Id = "01ffb496-ff8a-4888-9894-a97fe867c362"
        Me.BTN_ADD_ARMOR.Location = New System.Drawing.Point(3, 3)
        Me.BTN_ADD_ARMOR.Name = "BTN_ADD_ARMOR"
        Me.BTN_ADD_ARMOR.Size = New System.Drawing.Size(64, 22)
        Me.BTN_ADD_ARMOR.TabIndex = 43
        Me.BTN_ADD_ARMOR.Text = "Add"
        '
        'TBC
        '
        Me.TBC.Controls.Add(Me.TabPage1)
        Me.TBC.Controls.Add(Me.TabPage2)
        Me.TBC.Controls.Add(Me.TabPage3)
        Me.TBC.Controls.Add(Me.TabPage4)
        Me.TBC.Controls.Add(Me.TabPage5)
        Me.TBC.Controls.Add(Me.TabPage6)
        Me.TBC.Location = New System.Drawing.Point(220, 325)
        Me.TBC.Name = "TBC"
        Me.TBC.SelectedIndex = 0
        Me.TBC.Size = New System.Drawing.Size(403, 198)
        Me.TBC.TabIndex = 51
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.BackgroundImage = CType(resources.GetObject("TabPage1.BackgroundImage"), System.Drawing.Image)
        Me.TabPage1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(395, 172)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Single slope breakwater"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.BackgroundImage = CType(resources.GetObject("TabPage2.BackgroundImage"), System.Drawing.Image)
        Me.TabPage2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(395, 172)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Breakwater 2 slopes flat segment"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.BackgroundImage = CType(resources.GetObject("TabPage3.BackgroundImage"), System.Drawing.Image)
        Me.TabPage3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(395, 172)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Breakwater two slopes "
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.BackgroundImage = CType(resources.GetObject("TabPage4.BackgroundImage"), System.Drawing.Image)
        Me.TabPage4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(395, 172)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Revetnment single slope"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage5.BackgroundImage = CType(resources.GetObject("TabPage5.BackgroundImage"), System.Drawing.Image)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(395, 172)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Revetnment 2 slopes flat segment"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage6.BackgroundImage = CType(resources.GetObject("TabPage6.BackgroundImage"), System.Drawing.Image)
        Me.TabPage6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(395, 172)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Revetment with two slopes"
        '
        'GRB_CROWN_WALL
        '
        Me.GRB_CROWN_WALL.Controls.Add(Me.PAN_RT_DIM)
        Me.GRB_CROWN_WALL.Controls.Add(Me.Label16)
        Me.GRB_CROWN_WALL.Controls.Add(Me.CBX_RT_Wall)
        Me.GRB_CROWN_WALL.Controls.Add(Me.LAB_L6)
        Me.GRB_CROWN_WALL.Controls.Add(Me.TXT_WallTopEL)
        Me.GRB_CROWN_WALL.Controls.Add(Me.Label17)
        Me.GRB_CROWN_WALL.Location = New System.Drawing.Point(220, 197)
        Me.GRB_CROWN_WALL.Name = "GRB_CROWN_WALL"
        Me.GRB_CROWN_WALL.Size = New System.Drawing.Size(403, 122)
        Me.GRB_CROWN_WALL.TabIndex = 50
        Me.GRB_CROWN_WALL.TabStop = False
        Me.GRB_CROWN_WALL.Text = "Crown wall dimensions"
        '
        'PAN_RT_DIM
        '
        Me.PAN_RT_DIM.Controls.Add(Me.LAB_L10)
        Me.PAN_RT_DIM.Controls.Add(Me.TXT_RT_BaseT)
        Me.PAN_RT_DIM.Controls.Add(Me.Label22)
        Me.PAN_RT_DIM.Controls.Add(Me.LAB_L9)
        Me.PAN_RT_DIM.Controls.Add(Me.TXT_RT_stem)
        Me.PAN_RT_DIM.Controls.Add(Me.Label21)
        Me.PAN_RT_DIM.Controls.Add(Me.LAB_L8)
        Me.PAN_RT_DIM.Controls.Add(Me.TXT_RT_BaseWidth)
        Me.PAN_RT_DIM.Controls.Add(Me.Label20)
        Me.PAN_RT_DIM.Controls.Add(Me.LAB_L7)
        Me.PAN_RT_DIM.Controls.Add(Me.TXT_RT_Wall_H)
        Me.PAN_RT_DIM.Controls.Add(Me.Label18)
        Me.PAN_RT_DIM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_RT_DIM.Location = New System.Drawing.Point(3, 59)
        Me.PAN_RT_DIM.Name = "PAN_RT_DIM"
        Me.PAN_RT_DIM.Size = New System.Drawing.Size(397, 60)
        Me.PAN_RT_DIM.TabIndex = 45
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(325, 27)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L10.TabIndex = 28
        Me.LAB_L10.Text = "ksf"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RT_BaseT
        '
        Me.TXT_RT_BaseT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RT_BaseT.Location = New System.Drawing.Point(260, 26)
        Me.TXT_RT_BaseT.Name = "TXT_RT_BaseT"
        Me.TXT_RT_BaseT.Size = New System.Drawing.Size(62, 20)
        Me.TXT_RT_BaseT.TabIndex = 27
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(192, 27)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(65, 16)
        Me.Label22.TabIndex = 26
        Me.Label22.Text = "Base thick."
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(325, 5)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L9.TabIndex = 25
        Me.LAB_L9.Text = "ksf"
        Me.LAB_L9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RT_stem
        '
        Me.TXT_RT_stem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RT_stem.Location = New System.Drawing.Point(260, 4)
        Me.TXT_RT_stem.Name = "TXT_RT_stem"
        Me.TXT_RT_stem.Size = New System.Drawing.Size(62, 20)
        Me.TXT_RT_stem.TabIndex = 24
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(199, 5)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(58, 16)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Thickness"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(160, 30)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L8.TabIndex = 22
        Me.LAB_L8.Text = "ksf"
        Me.LAB_L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RT_BaseWidth
        '
        Me.TXT_RT_BaseWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RT_BaseWidth.Location = New System.Drawing.Point(96, 29)
        Me.TXT_RT_BaseWidth.Name = "TXT_RT_BaseWidth"
        Me.TXT_RT_BaseWidth.Size = New System.Drawing.Size(62, 20)
        Me.TXT_RT_BaseWidth.TabIndex = 21
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(20, 30)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(73, 16)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "Base width"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(160, 4)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L7.TabIndex = 19
        Me.LAB_L7.Text = "ksf"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RT_Wall_H
        '
        Me.TXT_RT_Wall_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RT_Wall_H.Location = New System.Drawing.Point(96, 3)
        Me.TXT_RT_Wall_H.Name = "TXT_RT_Wall_H"
        Me.TXT_RT_Wall_H.Size = New System.Drawing.Size(62, 20)
        Me.TXT_RT_Wall_H.TabIndex = 18
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(20, 4)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(73, 16)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "Height"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(73, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(103, 16)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "Crown wall section"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RT_Wall
        '
        Me.CBX_RT_Wall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RT_Wall.FormattingEnabled = True
        Me.CBX_RT_Wall.Location = New System.Drawing.Point(182, 37)
        Me.CBX_RT_Wall.Name = "CBX_RT_Wall"
        Me.CBX_RT_Wall.Size = New System.Drawing.Size(181, 21)
        Me.CBX_RT_Wall.TabIndex = 10
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(260, 14)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L6.TabIndex = 9
        Me.LAB_L6.Text = "ksf"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_WallTopEL
        '
        Me.TXT_WallTopEL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_WallTopEL.Location = New System.Drawing.Point(182, 13)
        Me.TXT_WallTopEL.Name = "TXT_WallTopEL"
        Me.TXT_WallTopEL.Size = New System.Drawing.Size(72, 20)
        Me.TXT_WallTopEL.TabIndex = 7
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(7, 15)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(175, 16)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Crown wall top elevation"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GRB_ToeExtension)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.GRB_FRONT_SLOPE)
        Me.Panel3.Controls.Add(Me.GRB_FLAT_BERM)
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Location = New System.Drawing.Point(6, 197)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(208, 329)
        Me.Panel3.TabIndex = 48
        '
        'GRB_ToeExtension
        '
        Me.GRB_ToeExtension.Controls.Add(Me.LAB_L14)
        Me.GRB_ToeExtension.Controls.Add(Me.LAB_L13)
        Me.GRB_ToeExtension.Controls.Add(Me.TXT_EXT_H)
        Me.GRB_ToeExtension.Controls.Add(Me.Label23)
        Me.GRB_ToeExtension.Controls.Add(Me.TXT_EXT_L)
        Me.GRB_ToeExtension.Controls.Add(Me.Label24)
        Me.GRB_ToeExtension.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ToeExtension.Location = New System.Drawing.Point(0, 259)
        Me.GRB_ToeExtension.Name = "GRB_ToeExtension"
        Me.GRB_ToeExtension.Size = New System.Drawing.Size(208, 66)
        Me.GRB_ToeExtension.TabIndex = 50
        Me.GRB_ToeExtension.TabStop = False
        Me.GRB_ToeExtension.Text = "Core extension at toe"
        '
        'LAB_L14
        '
        Me.LAB_L14.Location = New System.Drawing.Point(169, 40)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L14.TabIndex = 30
        Me.LAB_L14.Text = "ksf"
        Me.LAB_L14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L13
        '
        Me.LAB_L13.Location = New System.Drawing.Point(169, 19)
        Me.LAB_L13.Name = "LAB_L13"
        Me.LAB_L13.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L13.TabIndex = 29
        Me.LAB_L13.Text = "ksf"
        Me.LAB_L13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EXT_H
        '
        Me.TXT_EXT_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_EXT_H.Location = New System.Drawing.Point(104, 17)
        Me.TXT_EXT_H.Name = "TXT_EXT_H"
        Me.TXT_EXT_H.Size = New System.Drawing.Size(62, 20)
        Me.TXT_EXT_H.TabIndex = 16
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(28, 18)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(73, 16)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Height"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EXT_L
        '
        Me.TXT_EXT_L.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_EXT_L.Location = New System.Drawing.Point(105, 40)
        Me.TXT_EXT_L.Name = "TXT_EXT_L"
        Me.TXT_EXT_L.Size = New System.Drawing.Size(61, 20)
        Me.TXT_EXT_L.TabIndex = 7
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(6, 41)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(95, 16)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Extension length"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXT_TOE_BERM_SLOPE)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.LAB_L12)
        Me.GroupBox3.Controls.Add(Me.LAB_L11)
        Me.GroupBox3.Controls.Add(Me.CBX_ToeBermMaterial)
        Me.GroupBox3.Controls.Add(Me.TXT_TOE_H)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.TXT_TOE_B)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 160)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(208, 99)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Toe berm"
        '
        'TXT_TOE_BERM_SLOPE
        '
        Me.TXT_TOE_BERM_SLOPE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TOE_BERM_SLOPE.Location = New System.Drawing.Point(105, 56)
        Me.TXT_TOE_BERM_SLOPE.Name = "TXT_TOE_BERM_SLOPE"
        Me.TXT_TOE_BERM_SLOPE.Size = New System.Drawing.Size(61, 20)
        Me.TXT_TOE_BERM_SLOPE.TabIndex = 53
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(14, 57)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(87, 16)
        Me.Label19.TabIndex = 54
        Me.Label19.Text = "Slope"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L12
        '
        Me.LAB_L12.Location = New System.Drawing.Point(169, 35)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L12.TabIndex = 52
        Me.LAB_L12.Text = "ksf"
        Me.LAB_L12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L11
        '
        Me.LAB_L11.Location = New System.Drawing.Point(169, 14)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L11.TabIndex = 51
        Me.LAB_L11.Text = "ksf"
        Me.LAB_L11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_ToeBermMaterial
        '
        Me.CBX_ToeBermMaterial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ToeBermMaterial.FormattingEnabled = True
        Me.CBX_ToeBermMaterial.Location = New System.Drawing.Point(9, 78)
        Me.CBX_ToeBermMaterial.Name = "CBX_ToeBermMaterial"
        Me.CBX_ToeBermMaterial.Size = New System.Drawing.Size(183, 21)
        Me.CBX_ToeBermMaterial.TabIndex = 50
        Me.CBX_ToeBermMaterial.Visible = False
        '
        'TXT_TOE_H
        '
        Me.TXT_TOE_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TOE_H.Location = New System.Drawing.Point(104, 12)
        Me.TXT_TOE_H.Name = "TXT_TOE_H"
        Me.TXT_TOE_H.Size = New System.Drawing.Size(62, 20)
        Me.TXT_TOE_H.TabIndex = 16
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(28, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(73, 16)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Height"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TOE_B
        '
        Me.TXT_TOE_B.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TOE_B.Location = New System.Drawing.Point(105, 34)
        Me.TXT_TOE_B.Name = "TXT_TOE_B"
        Me.TXT_TOE_B.Size = New System.Drawing.Size(61, 20)
        Me.TXT_TOE_B.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(14, 35)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(87, 16)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Width"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_FRONT_SLOPE
        '
        Me.GRB_FRONT_SLOPE.Controls.Add(Me.TXT_FrontSlopeHV)
        Me.GRB_FRONT_SLOPE.Controls.Add(Me.Label12)
        Me.GRB_FRONT_SLOPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_FRONT_SLOPE.Location = New System.Drawing.Point(0, 125)
        Me.GRB_FRONT_SLOPE.Name = "GRB_FRONT_SLOPE"
        Me.GRB_FRONT_SLOPE.Size = New System.Drawing.Size(208, 35)
        Me.GRB_FRONT_SLOPE.TabIndex = 48
        Me.GRB_FRONT_SLOPE.TabStop = False
        Me.GRB_FRONT_SLOPE.Text = "Seaside front slope"
        Me.GRB_FRONT_SLOPE.Visible = False
        '
        'TXT_FrontSlopeHV
        '
        Me.TXT_FrontSlopeHV.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FrontSlopeHV.Location = New System.Drawing.Point(104, 14)
        Me.TXT_FrontSlopeHV.Name = "TXT_FrontSlopeHV"
        Me.TXT_FrontSlopeHV.Size = New System.Drawing.Size(62, 20)
        Me.TXT_FrontSlopeHV.TabIndex = 16
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(17, 15)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 16)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Front slope H:V"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_FLAT_BERM
        '
        Me.GRB_FLAT_BERM.Controls.Add(Me.LAB_L19)
        Me.GRB_FLAT_BERM.Controls.Add(Me.TXT_FlatBermEL)
        Me.GRB_FLAT_BERM.Controls.Add(Me.Label28)
        Me.GRB_FLAT_BERM.Controls.Add(Me.LAB_L5)
        Me.GRB_FLAT_BERM.Controls.Add(Me.TXT_FlatBermWidth)
        Me.GRB_FLAT_BERM.Controls.Add(Me.Label11)
        Me.GRB_FLAT_BERM.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_FLAT_BERM.Location = New System.Drawing.Point(0, 60)
        Me.GRB_FLAT_BERM.Name = "GRB_FLAT_BERM"
        Me.GRB_FLAT_BERM.Size = New System.Drawing.Size(208, 65)
        Me.GRB_FLAT_BERM.TabIndex = 47
        Me.GRB_FLAT_BERM.TabStop = False
        Me.GRB_FLAT_BERM.Text = "Flat berm dimension"
        Me.GRB_FLAT_BERM.Visible = False
        '
        'LAB_L19
        '
        Me.LAB_L19.Location = New System.Drawing.Point(169, 40)
        Me.LAB_L19.Name = "LAB_L19"
        Me.LAB_L19.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L19.TabIndex = 20
        Me.LAB_L19.Text = "ksf"
        Me.LAB_L19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_FlatBermEL
        '
        Me.TXT_FlatBermEL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FlatBermEL.Location = New System.Drawing.Point(104, 39)
        Me.TXT_FlatBermEL.Name = "TXT_FlatBermEL"
        Me.TXT_FlatBermEL.Size = New System.Drawing.Size(62, 20)
        Me.TXT_FlatBermEL.TabIndex = 19
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(28, 40)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(73, 16)
        Me.Label28.TabIndex = 18
        Me.Label28.Text = "Elevation"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(169, 16)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L5.TabIndex = 17
        Me.LAB_L5.Text = "ksf"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_FlatBermWidth
        '
        Me.TXT_FlatBermWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FlatBermWidth.Location = New System.Drawing.Point(104, 15)
        Me.TXT_FlatBermWidth.Name = "TXT_FlatBermWidth"
        Me.TXT_FlatBermWidth.Size = New System.Drawing.Size(62, 20)
        Me.TXT_FlatBermWidth.TabIndex = 16
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(28, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 16)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Berm width"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_SLOPE_L_H)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_SLOPE_L_V)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 60)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Seaside main slope"
        '
        'TXT_SLOPE_L_H
        '
        Me.TXT_SLOPE_L_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SLOPE_L_H.Location = New System.Drawing.Point(106, 13)
        Me.TXT_SLOPE_L_H.Name = "TXT_SLOPE_L_H"
        Me.TXT_SLOPE_L_H.Size = New System.Drawing.Size(62, 20)
        Me.TXT_SLOPE_L_H.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(28, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Horizontal"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SLOPE_L_V
        '
        Me.TXT_SLOPE_L_V.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SLOPE_L_V.Location = New System.Drawing.Point(105, 37)
        Me.TXT_SLOPE_L_V.Name = "TXT_SLOPE_L_V"
        Me.TXT_SLOPE_L_V.Size = New System.Drawing.Size(61, 20)
        Me.TXT_SLOPE_L_V.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(14, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Vertical"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TXT_SLOPE_R_H)
        Me.GroupBox2.Controls.Add(Me.TXT_SLOPE_R_V)
        Me.GroupBox2.Location = New System.Drawing.Point(872, 318)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(145, 96)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Harbor side slope"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(88, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Vertical"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(88, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 16)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Horizontal"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SLOPE_R_H
        '
        Me.TXT_SLOPE_R_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SLOPE_R_H.Location = New System.Drawing.Point(11, 18)
        Me.TXT_SLOPE_R_H.Name = "TXT_SLOPE_R_H"
        Me.TXT_SLOPE_R_H.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SLOPE_R_H.TabIndex = 18
        '
        'TXT_SLOPE_R_V
        '
        Me.TXT_SLOPE_R_V.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SLOPE_R_V.Location = New System.Drawing.Point(10, 43)
        Me.TXT_SLOPE_R_V.Name = "TXT_SLOPE_R_V"
        Me.TXT_SLOPE_R_V.Size = New System.Drawing.Size(76, 20)
        Me.TXT_SLOPE_R_V.TabIndex = 17
        '
        'CHK_UseFilterLayer
        '
        Me.CHK_UseFilterLayer.AutoSize = True
        Me.CHK_UseFilterLayer.Location = New System.Drawing.Point(26, 135)
        Me.CHK_UseFilterLayer.Name = "CHK_UseFilterLayer"
        Me.CHK_UseFilterLayer.Size = New System.Drawing.Size(92, 17)
        Me.CHK_UseFilterLayer.TabIndex = 45
        Me.CHK_UseFilterLayer.Text = "Use filter layer"
        Me.CHK_UseFilterLayer.UseVisualStyleBackColor = True
        '
        'CBX_BreakwaterType
        '
        Me.CBX_BreakwaterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BreakwaterType.FormattingEnabled = True
        Me.CBX_BreakwaterType.Items.AddRange(New Object() {"Breakwater with single slope", "Breakwater with two slopes", "Breakwater with two slopes and flat segment"})
        Me.CBX_BreakwaterType.Location = New System.Drawing.Point(15, 82)
        Me.CBX_BreakwaterType.Name = "CBX_BreakwaterType"
        Me.CBX_BreakwaterType.Size = New System.Drawing.Size(310, 21)
        Me.CBX_BreakwaterType.TabIndex = 44
        '
        'PAN_SURCHARGE
        '
        Me.PAN_SURCHARGE.Controls.Add(Me.PAN_SUR2)
        Me.PAN_SURCHARGE.Controls.Add(Me.CBX_SURCHARGE)
        Me.PAN_SURCHARGE.Location = New System.Drawing.Point(1065, 445)
        Me.PAN_SURCHARGE.Name = "PAN_SURCHARGE"
        Me.PAN_SURCHARGE.Size = New System.Drawing.Size(384, 45)
        Me.PAN_SURCHARGE.TabIndex = 43
        Me.PAN_SURCHARGE.Visible = False
        '
        'PAN_SUR2
        '
        Me.PAN_SUR2.Controls.Add(Me.PAN_SUR4)
        Me.PAN_SUR2.Controls.Add(Me.PAN_SUR3)
        Me.PAN_SUR2.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_SUR2.Location = New System.Drawing.Point(246, 0)
        Me.PAN_SUR2.Name = "PAN_SUR2"
        Me.PAN_SUR2.Size = New System.Drawing.Size(138, 45)
        Me.PAN_SUR2.TabIndex = 1
        '
        'PAN_SUR4
        '
        Me.PAN_SUR4.Controls.Add(Me.Label14)
        Me.PAN_SUR4.Controls.Add(Me.TXT_Tracks)
        Me.PAN_SUR4.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SUR4.Location = New System.Drawing.Point(0, 24)
        Me.PAN_SUR4.Name = "PAN_SUR4"
        Me.PAN_SUR4.Size = New System.Drawing.Size(138, 21)
        Me.PAN_SUR4.TabIndex = 19
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(79, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 16)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Tracks"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Tracks
        '
        Me.TXT_Tracks.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Tracks.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT_Tracks.Location = New System.Drawing.Point(0, 0)
        Me.TXT_Tracks.Name = "TXT_Tracks"
        Me.TXT_Tracks.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Tracks.TabIndex = 19
        '
        'PAN_SUR3
        '
        Me.PAN_SUR3.Controls.Add(Me.TXT_QSUR)
        Me.PAN_SUR3.Controls.Add(Me.LAB_S1)
        Me.PAN_SUR3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SUR3.Location = New System.Drawing.Point(0, 0)
        Me.PAN_SUR3.Name = "PAN_SUR3"
        Me.PAN_SUR3.Size = New System.Drawing.Size(138, 24)
        Me.PAN_SUR3.TabIndex = 18
        '
        'TXT_QSUR
        '
        Me.TXT_QSUR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_QSUR.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT_QSUR.Location = New System.Drawing.Point(0, 0)
        Me.TXT_QSUR.Name = "TXT_QSUR"
        Me.TXT_QSUR.Size = New System.Drawing.Size(72, 20)
        Me.TXT_QSUR.TabIndex = 16
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(79, 3)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(47, 16)
        Me.LAB_S1.TabIndex = 17
        Me.LAB_S1.Text = "ksf"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_SURCHARGE
        '
        Me.CBX_SURCHARGE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SURCHARGE.FormattingEnabled = True
        Me.CBX_SURCHARGE.Items.AddRange(New Object() {"No surcharge", "Strip load", "Train tracks"})
        Me.CBX_SURCHARGE.Location = New System.Drawing.Point(4, 3)
        Me.CBX_SURCHARGE.Name = "CBX_SURCHARGE"
        Me.CBX_SURCHARGE.Size = New System.Drawing.Size(213, 21)
        Me.CBX_SURCHARGE.TabIndex = 0
        '
        'PAN_NAME
        '
        Me.PAN_NAME.Controls.Add(Me.Label6)
        Me.PAN_NAME.Controls.Add(Me.TXT_Name)
        Me.PAN_NAME.Location = New System.Drawing.Point(88, 11)
        Me.PAN_NAME.Name = "PAN_NAME"
        Me.PAN_NAME.Size = New System.Drawing.Size(468, 20)
        Me.PAN_NAME.TabIndex = 42
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(-9, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(175, 16)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Template Name"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Name.Location = New System.Drawing.Point(166, 1)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(274, 20)
        Me.TXT_Name.TabIndex = 21
        '
        'PAN_WALL3
        '
        Me.PAN_WALL3.BackColor = System.Drawing.Color.Transparent
        Me.PAN_WALL3.Controls.Add(Me.Label10)
        Me.PAN_WALL3.Controls.Add(Me.BTN_EDIT_WALL)
        Me.PAN_WALL3.Controls.Add(Me.CBX_WallSection)
        Me.PAN_WALL3.Controls.Add(Me.LAB_L4)
        Me.PAN_WALL3.Controls.Add(Me.Label9)
        Me.PAN_WALL3.Controls.Add(Me.TXT_EmbedBelow)
        Me.PAN_WALL3.Location = New System.Drawing.Point(1065, 385)
        Me.PAN_WALL3.Name = "PAN_WALL3"
        Me.PAN_WALL3.Size = New System.Drawing.Size(346, 54)
        Me.PAN_WALL3.TabIndex = 28
        Me.PAN_WALL3.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(3, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 16)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "Wall section"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_EDIT_WALL
        '
        Me.BTN_EDIT_WALL.Id = "536ffdcf-08c0-43f0-8c8c-b64d4e671aec"
        Me.BTN_EDIT_WALL.Location = New System.Drawing.Point(251, 2)
        Me.BTN_EDIT_WALL.Name = "BTN_EDIT_WALL"
        Me.BTN_EDIT_WALL.Size = New System.Drawing.Size(64, 22)
        Me.BTN_EDIT_WALL.TabIndex = 42
        Me.BTN_EDIT_WALL.Text = "Edit/Add"
        '
        'CBX_WallSection
        '
        Me.CBX_WallSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSection.FormattingEnabled = True
        Me.CBX_WallSection.Location = New System.Drawing.Point(107, 3)
        Me.CBX_WallSection.Name = "CBX_WallSection"
        Me.CBX_WallSection.Size = New System.Drawing.Size(141, 21)
        Me.CBX_WallSection.TabIndex = 24
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(253, 33)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L4.TabIndex = 21
        Me.LAB_L4.Text = "ksf"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(32, 31)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(146, 16)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Wall Embedment Below Base"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EmbedBelow
        '
        Me.TXT_EmbedBelow.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_EmbedBelow.Location = New System.Drawing.Point(181, 30)
        Me.TXT_EmbedBelow.Name = "TXT_EmbedBelow"
        Me.TXT_EmbedBelow.Size = New System.Drawing.Size(68, 20)
        Me.TXT_EmbedBelow.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(12, 109)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(124, 16)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Core material"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SOIL_TYPE
        '
        Me.CBX_SOIL_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SOIL_TYPE.FormattingEnabled = True
        Me.CBX_SOIL_TYPE.Location = New System.Drawing.Point(142, 108)
        Me.CBX_SOIL_TYPE.Name = "CBX_SOIL_TYPE"
        Me.CBX_SOIL_TYPE.Size = New System.Drawing.Size(183, 21)
        Me.CBX_SOIL_TYPE.TabIndex = 23
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(331, 59)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L3.TabIndex = 15
        Me.LAB_L3.Text = "ksf"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width
        '
        Me.TXT_Width.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Width.Location = New System.Drawing.Point(253, 57)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Width.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(-3, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(256, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Top  overall width"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(331, 35)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L2.TabIndex = 6
        Me.LAB_L2.Text = "ksf"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EL
        '
        Me.TXT_EL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_EL.Location = New System.Drawing.Point(253, 34)
        Me.TXT_EL.Name = "TXT_EL"
        Me.TXT_EL.Size = New System.Drawing.Size(72, 20)
        Me.TXT_EL.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(78, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(175, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Main breakwater elevation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_TOE_RIGHT
        '
        Me.GRB_TOE_RIGHT.Controls.Add(Me.PAN_CORE_RIGHT)
        Me.GRB_TOE_RIGHT.Controls.Add(Me.CHK_ExtendCoreRight)
        Me.GRB_TOE_RIGHT.Controls.Add(Me.CHK_ToeRight)
        Me.GRB_TOE_RIGHT.Location = New System.Drawing.Point(872, 419)
        Me.GRB_TOE_RIGHT.Name = "GRB_TOE_RIGHT"
        Me.GRB_TOE_RIGHT.Size = New System.Drawing.Size(219, 100)
        Me.GRB_TOE_RIGHT.TabIndex = 61
        Me.GRB_TOE_RIGHT.TabStop = False
        Me.GRB_TOE_RIGHT.Text = "Toe Berm-Extension"
        '
        'LAB_L23
        '
        Me.LAB_L23.Location = New System.Drawing.Point(153, 25)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L23.TabIndex = 66
        Me.LAB_L23.Text = "ksf"
        Me.LAB_L23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L22
        '
        Me.LAB_L22.Location = New System.Drawing.Point(153, 4)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L22.TabIndex = 65
        Me.LAB_L22.Text = "ksf"
        Me.LAB_L22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_CORE_R_H
        '
        Me.TXT_CORE_R_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_CORE_R_H.Location = New System.Drawing.Point(88, 2)
        Me.TXT_CORE_R_H.Name = "TXT_CORE_R_H"
        Me.TXT_CORE_R_H.Size = New System.Drawing.Size(62, 20)
        Me.TXT_CORE_R_H.TabIndex = 64
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(12, 3)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(73, 16)
        Me.Label34.TabIndex = 63
        Me.Label34.Text = "Height"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CORE_R_L
        '
        Me.TXT_CORE_R_L.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_CORE_R_L.Location = New System.Drawing.Point(89, 25)
        Me.TXT_CORE_R_L.Name = "TXT_CORE_R_L"
        Me.TXT_CORE_R_L.Size = New System.Drawing.Size(61, 20)
        Me.TXT_CORE_R_L.TabIndex = 61
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(8, 26)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(77, 16)
        Me.Label35.TabIndex = 62
        Me.Label35.Text = "Extension length"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_CORE_RIGHT
        '
        Me.PAN_CORE_RIGHT.Controls.Add(Me.LAB_L23)
        Me.PAN_CORE_RIGHT.Controls.Add(Me.LAB_L22)
        Me.PAN_CORE_RIGHT.Controls.Add(Me.TXT_CORE_R_H)
        Me.PAN_CORE_RIGHT.Controls.Add(Me.Label34)
        Me.PAN_CORE_RIGHT.Controls.Add(Me.TXT_CORE_R_L)
        Me.PAN_CORE_RIGHT.Controls.Add(Me.Label35)
        Me.PAN_CORE_RIGHT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_CORE_RIGHT.Location = New System.Drawing.Point(3, 47)
        Me.PAN_CORE_RIGHT.Name = "PAN_CORE_RIGHT"
        Me.PAN_CORE_RIGHT.Size = New System.Drawing.Size(213, 50)
        Me.PAN_CORE_RIGHT.TabIndex = 67
        Me.PAN_CORE_RIGHT.Visible = False
        '
        'FRM_BreakwaterWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1098, 557)
        Me.Controls.Add(Me.GRB_EMBANKMENT)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BreakwaterWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Breakwater Wizard"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_EMBANKMENT.ResumeLayout(False)
        Me.GRB_EMBANKMENT.PerformLayout()
        Me.PAN_FILTER.ResumeLayout(False)
        Me.PAN_FILTER.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.PAN_SUBGRADE.ResumeLayout(False)
        Me.PAN_SUBGRADE.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.PAN_HR_User.ResumeLayout(False)
        Me.PAN_HR_User.PerformLayout()
        Me.PAN_HR_offset.ResumeLayout(False)
        Me.PAN_HR_offset.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.PAN_R_EL.ResumeLayout(False)
        Me.PAN_R_EL.PerformLayout()
        Me.PAN_R_yDIFF.ResumeLayout(False)
        Me.PAN_R_yDIFF.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.DGV_ARMORS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.TBC.ResumeLayout(False)
        Me.GRB_CROWN_WALL.ResumeLayout(False)
        Me.GRB_CROWN_WALL.PerformLayout()
        Me.PAN_RT_DIM.ResumeLayout(False)
        Me.PAN_RT_DIM.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GRB_ToeExtension.ResumeLayout(False)
        Me.GRB_ToeExtension.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GRB_FRONT_SLOPE.ResumeLayout(False)
        Me.GRB_FRONT_SLOPE.PerformLayout()
        Me.GRB_FLAT_BERM.ResumeLayout(False)
        Me.GRB_FLAT_BERM.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PAN_SURCHARGE.ResumeLayout(False)
        Me.PAN_SUR2.ResumeLayout(False)
        Me.PAN_SUR4.ResumeLayout(False)
        Me.PAN_SUR4.PerformLayout()
        Me.PAN_SUR3.ResumeLayout(False)
        Me.PAN_SUR3.PerformLayout()
        Me.PAN_NAME.ResumeLayout(False)
        Me.PAN_NAME.PerformLayout()
        Me.PAN_WALL3.ResumeLayout(False)
        Me.PAN_WALL3.PerformLayout()
        Me.GRB_TOE_RIGHT.ResumeLayout(False)
        Me.GRB_TOE_RIGHT.PerformLayout()
        Me.PAN_CORE_RIGHT.ResumeLayout(False)
        Me.PAN_CORE_RIGHT.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
