Namespace DEEPEX2014
Partial Class FRM_3dWallSegment
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_3dWallSegment))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNWallItems = New System.Windows.Forms.Button()
        Me.CBX_WI = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_DS = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PAN_WALL_SECTION = New System.Windows.Forms.Panel()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_L2 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_L1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CBX_WallSectionIndex = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PAN_DS = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CHK_RefreshWallLengths = New System.Windows.Forms.CheckBox()
        Me.CHK_APPLYALL = New System.Windows.Forms.CheckBox()
        Me.CHK_LOADWORST = New System.Windows.Forms.CheckBox()
        Me.CHK_UseCustomDS = New System.Windows.Forms.CheckBox()
        Me.CHK_DoNotLinkWallSection = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.PIC_WALL = New System.Windows.Forms.PictureBox()
        Me.TBC_GEN = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BTN_GenMultAnchors = New Elegant.Ui.Button()
        Me.BTN_AddGroundAnchorRow = New Elegant.Ui.Button()
        Me.BTN_AddGroundAnchor = New Elegant.Ui.Button()
        Me.BTN_AddWaler = New Elegant.Ui.Button()
        Me.BTN_GEN_FROM_DS = New Elegant.Ui.Button()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.DGVB = New System.Windows.Forms.DataGridView()
        Me.COL_NO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.PAN_ArchCenter = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_ArchCenter = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PAN_ArchCorner = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_ArchCorner = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PAN_Arch_UserAh = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Arch_aLbyH = New System.Windows.Forms.TextBox()
        Me.Label_ASD = New System.Windows.Forms.Label()
        Me.PAN_ARCH_WHERE = New System.Windows.Forms.Panel()
        Me.CHK_ApplyToAllWallSegs = New System.Windows.Forms.CheckBox()
        Me.CHK_ArchEnd = New System.Windows.Forms.CheckBox()
        Me.CHK_ArchStart = New System.Windows.Forms.CheckBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CBX_Arching_Mode = New System.Windows.Forms.ComboBox()
        Me.Label_A = New System.Windows.Forms.Label()
        Me.Label_LL = New System.Windows.Forms.Label()
        Me.TAB_Elevations = New System.Windows.Forms.TabPage()
        Me.GRB_ELEV = New System.Windows.Forms.GroupBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_EndEL = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_StartEL = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CHK_UseUserElevations = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_TopoElevations = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CHK_Connect_ApplyToALL = New System.Windows.Forms.CheckBox()
        Me.BTN_FEM3D_ConnectEnd = New Elegant.Ui.Button()
        Me.BTN_FEM3D_ConnectStart = New Elegant.Ui.Button()
        Me.CHK_FEM_APPROACH_TO_ALL = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CBX_FEM_MODEL_APPROACH = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CBX_CON_EndFIX = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CBX_CON_StartFIX = New System.Windows.Forms.ComboBox()
        Me.PAN_INTERFACER = New System.Windows.Forms.Panel()
        Me.TXT_Rinter = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CHK_UserInterface = New System.Windows.Forms.CheckBox()
        Me.TabPage_WALL_ELEM = New System.Windows.Forms.TabPage()
        Me.DGV_ELEM = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TOP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_BOT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_WALLSEC = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_OPTS = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_PREFER_H = New System.Windows.Forms.TextBox()
        Me.BTN_ADD_WALL_ELEM_TOP = New Elegant.Ui.Button()
        Me.BTN_ADD_WALL_ELEM_BOTTOM = New Elegant.Ui.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TAB_LOADS = New System.Windows.Forms.TabPage()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.DGV_AreaLoads = New System.Windows.Forms.DataGridView()
        Me.COL_ALOAD_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT_ALOAD = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_ADD_AREALOAD = New Elegant.Ui.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.BTN_LOADS_FROM_CUTS = New Elegant.Ui.Button()
        Me.BTN_CUT_GEN_TUNNEL = New Elegant.Ui.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.DGV_CUTS = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_CUT_Active = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_ADD_CUT = New Elegant.Ui.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_IsActive = New System.Windows.Forms.CheckBox()
        Me.CHK_IgnoreLagging = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_WALL_SECTION.SuspendLayout()
        Me.PAN_DS.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PIC_WALL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBC_GEN.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGVB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.PAN_ArchCenter.SuspendLayout()
        Me.PAN_ArchCorner.SuspendLayout()
        Me.PAN_Arch_UserAh.SuspendLayout()
        Me.PAN_ARCH_WHERE.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TAB_Elevations.SuspendLayout()
        Me.GRB_ELEV.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.PAN_INTERFACER.SuspendLayout()
        Me.TabPage_WALL_ELEM.SuspendLayout()
        CType(Me.DGV_ELEM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.TAB_LOADS.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.DGV_AreaLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.DGV_CUTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNWallItems)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 581)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(585, 28)
        Me.Panel1.TabIndex = 3
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "08c653b6-348a-48ca-880c-afdcbede0730"
        Me.BTNOk.Location = New System.Drawing.Point(449, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(499, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 28)
        Me.Panel2.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "d44c5cfa-328e-45be-adf3-c2bb17427ae2"
        Me.BTNCancel.Location = New System.Drawing.Point(535, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNWallItems
        '
        Me.BTNWallItems.Location = New System.Drawing.Point(3, 2)
        Me.BTNWallItems.Name = "BTNWallItems"
        Me.BTNWallItems.Size = New System.Drawing.Size(295, 23)
        Me.BTNWallItems.TabIndex = 26
        Me.BTNWallItems.Text = "Edit wall items"
        Me.BTNWallItems.UseVisualStyleBackColor = True
        '
        'CBX_WI
        '
        Me.CBX_WI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WI.FormattingEnabled = True
        Me.CBX_WI.Location = New System.Drawing.Point(134, 38)
        Me.CBX_WI.Name = "CBX_WI"
        Me.CBX_WI.Size = New System.Drawing.Size(161, 21)
        Me.CBX_WI.TabIndex = 22
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(77, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 18)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Wall"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DS
        '
        Me.CBX_DS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS.FormattingEnabled = True
        Me.CBX_DS.Location = New System.Drawing.Point(134, 11)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(280, 21)
        Me.CBX_DS.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(36, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 18)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Design Section"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PAN_WALL_SECTION)
        Me.GroupBox1.Controls.Add(Me.PAN_DS)
        Me.GroupBox1.Controls.Add(Me.CHK_DoNotLinkWallSection)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 84)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(585, 252)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select design section and wall"
        '
        'PAN_WALL_SECTION
        '
        Me.PAN_WALL_SECTION.Controls.Add(Me.LAB_L5)
        Me.PAN_WALL_SECTION.Controls.Add(Me.TXT_L2)
        Me.PAN_WALL_SECTION.Controls.Add(Me.Label16)
        Me.PAN_WALL_SECTION.Controls.Add(Me.LAB_L4)
        Me.PAN_WALL_SECTION.Controls.Add(Me.TXT_L1)
        Me.PAN_WALL_SECTION.Controls.Add(Me.Label15)
        Me.PAN_WALL_SECTION.Controls.Add(Me.CBX_WallSectionIndex)
        Me.PAN_WALL_SECTION.Controls.Add(Me.Label11)
        Me.PAN_WALL_SECTION.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_WALL_SECTION.Location = New System.Drawing.Point(3, 152)
        Me.PAN_WALL_SECTION.Name = "PAN_WALL_SECTION"
        Me.PAN_WALL_SECTION.Size = New System.Drawing.Size(579, 97)
        Me.PAN_WALL_SECTION.TabIndex = 27
        Me.PAN_WALL_SECTION.Visible = False
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(199, 49)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(134, 19)
        Me.LAB_L5.TabIndex = 33
        Me.LAB_L5.Text = "% of full pressure"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_L2
        '
        Me.TXT_L2.Location = New System.Drawing.Point(135, 48)
        Me.TXT_L2.Name = "TXT_L2"
        Me.TXT_L2.Size = New System.Drawing.Size(65, 20)
        Me.TXT_L2.TabIndex = 32
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(47, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(82, 20)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Wall Length L2"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(199, 27)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(134, 19)
        Me.LAB_L4.TabIndex = 30
        Me.LAB_L4.Text = "% of full pressure"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_L1
        '
        Me.TXT_L1.Location = New System.Drawing.Point(135, 26)
        Me.TXT_L1.Name = "TXT_L1"
        Me.TXT_L1.Size = New System.Drawing.Size(65, 20)
        Me.TXT_L1.TabIndex = 29
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(48, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 20)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Wall Length L1"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallSectionIndex
        '
        Me.CBX_WallSectionIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSectionIndex.FormattingEnabled = True
        Me.CBX_WallSectionIndex.Location = New System.Drawing.Point(134, 3)
        Me.CBX_WallSectionIndex.Name = "CBX_WallSectionIndex"
        Me.CBX_WallSectionIndex.Size = New System.Drawing.Size(161, 21)
        Me.CBX_WallSectionIndex.TabIndex = 24
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(77, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 18)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Wall"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_DS
        '
        Me.PAN_DS.Controls.Add(Me.Panel3)
        Me.PAN_DS.Controls.Add(Me.CHK_UseCustomDS)
        Me.PAN_DS.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_DS.Location = New System.Drawing.Point(3, 33)
        Me.PAN_DS.Name = "PAN_DS"
        Me.PAN_DS.Size = New System.Drawing.Size(579, 119)
        Me.PAN_DS.TabIndex = 25
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CHK_RefreshWallLengths)
        Me.Panel3.Controls.Add(Me.CHK_APPLYALL)
        Me.Panel3.Controls.Add(Me.CHK_LOADWORST)
        Me.Panel3.Controls.Add(Me.CBX_WI)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.CBX_DS)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 22)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(579, 97)
        Me.Panel3.TabIndex = 23
        '
        'CHK_RefreshWallLengths
        '
        Me.CHK_RefreshWallLengths.AutoSize = True
        Me.CHK_RefreshWallLengths.Location = New System.Drawing.Point(312, 41)
        Me.CHK_RefreshWallLengths.Name = "CHK_RefreshWallLengths"
        Me.CHK_RefreshWallLengths.Size = New System.Drawing.Size(228, 17)
        Me.CHK_RefreshWallLengths.TabIndex = 29
        Me.CHK_RefreshWallLengths.Text = "Update wall depths from 2D design section"
        Me.CHK_RefreshWallLengths.UseVisualStyleBackColor = True
        '
        'CHK_APPLYALL
        '
        Me.CHK_APPLYALL.AutoSize = True
        Me.CHK_APPLYALL.Checked = True
        Me.CHK_APPLYALL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_APPLYALL.Location = New System.Drawing.Point(312, 68)
        Me.CHK_APPLYALL.Name = "CHK_APPLYALL"
        Me.CHK_APPLYALL.Size = New System.Drawing.Size(125, 17)
        Me.CHK_APPLYALL.TabIndex = 28
        Me.CHK_APPLYALL.Text = "Apply to all segments"
        Me.CHK_APPLYALL.UseVisualStyleBackColor = True
        '
        'CHK_LOADWORST
        '
        Me.CHK_LOADWORST.AutoSize = True
        Me.CHK_LOADWORST.Location = New System.Drawing.Point(10, 67)
        Me.CHK_LOADWORST.Name = "CHK_LOADWORST"
        Me.CHK_LOADWORST.Size = New System.Drawing.Size(253, 17)
        Me.CHK_LOADWORST.TabIndex = 27
        Me.CHK_LOADWORST.Text = "Use worst loading from all linked design sections"
        Me.CHK_LOADWORST.UseVisualStyleBackColor = True
        '
        'CHK_UseCustomDS
        '
        Me.CHK_UseCustomDS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseCustomDS.Location = New System.Drawing.Point(0, 0)
        Me.CHK_UseCustomDS.Name = "CHK_UseCustomDS"
        Me.CHK_UseCustomDS.Size = New System.Drawing.Size(579, 22)
        Me.CHK_UseCustomDS.TabIndex = 24
        Me.CHK_UseCustomDS.Text = "Use a different design section and wall from the wall perimeter"
        Me.CHK_UseCustomDS.UseVisualStyleBackColor = True
        '
        'CHK_DoNotLinkWallSection
        '
        Me.CHK_DoNotLinkWallSection.AutoSize = True
        Me.CHK_DoNotLinkWallSection.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_DoNotLinkWallSection.Location = New System.Drawing.Point(3, 16)
        Me.CHK_DoNotLinkWallSection.Name = "CHK_DoNotLinkWallSection"
        Me.CHK_DoNotLinkWallSection.Size = New System.Drawing.Size(579, 17)
        Me.CHK_DoNotLinkWallSection.TabIndex = 26
        Me.CHK_DoNotLinkWallSection.Text = "Don't link wall segment to 2D design section"
        Me.CHK_DoNotLinkWallSection.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(585, 45)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(579, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'PIC_WALL
        '
        Me.PIC_WALL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_WALL.Location = New System.Drawing.Point(3, 3)
        Me.PIC_WALL.Name = "PIC_WALL"
        Me.PIC_WALL.Size = New System.Drawing.Size(571, 213)
        Me.PIC_WALL.TabIndex = 25
        Me.PIC_WALL.TabStop = False
        '
        'TBC_GEN
        '
        Me.TBC_GEN.Controls.Add(Me.TabPage1)
        Me.TBC_GEN.Controls.Add(Me.TabPage2)
        Me.TBC_GEN.Controls.Add(Me.TabPage3)
        Me.TBC_GEN.Controls.Add(Me.TAB_Elevations)
        Me.TBC_GEN.Controls.Add(Me.TabPage4)
        Me.TBC_GEN.Controls.Add(Me.TabPage_WALL_ELEM)
        Me.TBC_GEN.Controls.Add(Me.TAB_LOADS)
        Me.TBC_GEN.Controls.Add(Me.TabPage5)
        Me.TBC_GEN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBC_GEN.Location = New System.Drawing.Point(0, 336)
        Me.TBC_GEN.Name = "TBC_GEN"
        Me.TBC_GEN.SelectedIndex = 0
        Me.TBC_GEN.Size = New System.Drawing.Size(585, 245)
        Me.TBC_GEN.TabIndex = 27
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.PIC_WALL)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(577, 219)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Wall section"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.BTN_GenMultAnchors)
        Me.TabPage2.Controls.Add(Me.BTN_AddGroundAnchorRow)
        Me.TabPage2.Controls.Add(Me.BTN_AddGroundAnchor)
        Me.TabPage2.Controls.Add(Me.BTN_AddWaler)
        Me.TabPage2.Controls.Add(Me.BTN_GEN_FROM_DS)
        Me.TabPage2.Controls.Add(Me.BTN_ADD)
        Me.TabPage2.Controls.Add(Me.DGVB)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(577, 219)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Bracing levels"
        '
        'BTN_GenMultAnchors
        '
        Me.BTN_GenMultAnchors.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_GenMultAnchors.Id = "8b8ff292-8456-4570-97a3-0c2f62d5e9c0"
        Me.BTN_GenMultAnchors.Location = New System.Drawing.Point(281, 183)
        Me.BTN_GenMultAnchors.Name = "BTN_GenMultAnchors"
        Me.BTN_GenMultAnchors.Size = New System.Drawing.Size(293, 32)
        Me.BTN_GenMultAnchors.TabIndex = 7
        Me.BTN_GenMultAnchors.Text = "Generate multiple anchors on bracing line"
        Me.BTN_GenMultAnchors.WordWrap = True
        '
        'BTN_AddGroundAnchorRow
        '
        Me.BTN_AddGroundAnchorRow.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_AddGroundAnchorRow.Id = "3450a948-c30d-48f8-ab26-35c5978493c6"
        Me.BTN_AddGroundAnchorRow.Location = New System.Drawing.Point(281, 151)
        Me.BTN_AddGroundAnchorRow.Name = "BTN_AddGroundAnchorRow"
        Me.BTN_AddGroundAnchorRow.Size = New System.Drawing.Size(293, 32)
        Me.BTN_AddGroundAnchorRow.TabIndex = 6
        Me.BTN_AddGroundAnchorRow.Text = "Generate anchors at each wall item (i.e. pile)"
        Me.BTN_AddGroundAnchorRow.WordWrap = True
        '
        'BTN_AddGroundAnchor
        '
        Me.BTN_AddGroundAnchor.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_AddGroundAnchor.Id = "8dd52c03-be66-43f2-b7f8-179d103ef0b3"
        Me.BTN_AddGroundAnchor.Location = New System.Drawing.Point(281, 119)
        Me.BTN_AddGroundAnchor.Name = "BTN_AddGroundAnchor"
        Me.BTN_AddGroundAnchor.Size = New System.Drawing.Size(293, 32)
        Me.BTN_AddGroundAnchor.TabIndex = 5
        Me.BTN_AddGroundAnchor.Text = "Add ground anchor to bracing level"
        Me.BTN_AddGroundAnchor.WordWrap = True
        '
        'BTN_AddWaler
        '
        Me.BTN_AddWaler.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_AddWaler.Id = "a41cdef8-987a-4b41-9f48-2befcbc4e994"
        Me.BTN_AddWaler.Location = New System.Drawing.Point(281, 87)
        Me.BTN_AddWaler.Name = "BTN_AddWaler"
        Me.BTN_AddWaler.Size = New System.Drawing.Size(293, 32)
        Me.BTN_AddWaler.TabIndex = 4
        Me.BTN_AddWaler.Text = "Add waler to selected bracing level"
        Me.BTN_AddWaler.WordWrap = True
        '
        'BTN_GEN_FROM_DS
        '
        Me.BTN_GEN_FROM_DS.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_GEN_FROM_DS.Id = "9ac7662b-5f2f-4e28-a320-34b33ddc9592"
        Me.BTN_GEN_FROM_DS.Location = New System.Drawing.Point(281, 54)
        Me.BTN_GEN_FROM_DS.Name = "BTN_GEN_FROM_DS"
        Me.BTN_GEN_FROM_DS.Size = New System.Drawing.Size(293, 33)
        Me.BTN_GEN_FROM_DS.TabIndex = 3
        Me.BTN_GEN_FROM_DS.Text = "Generate from current design section"
        Me.BTN_GEN_FROM_DS.WordWrap = True
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_ADD.Id = "5aae2958-bbff-4d41-8459-2b9d5d2a3c1e"
        Me.BTN_ADD.Location = New System.Drawing.Point(281, 33)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(293, 21)
        Me.BTN_ADD.TabIndex = 2
        Me.BTN_ADD.Text = "Add"
        '
        'DGVB
        '
        Me.DGVB.AllowUserToAddRows = False
        Me.DGVB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVB.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NO, Me.COL_EDIT})
        Me.DGVB.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGVB.Location = New System.Drawing.Point(3, 33)
        Me.DGVB.Name = "DGVB"
        Me.DGVB.Size = New System.Drawing.Size(278, 183)
        Me.DGVB.TabIndex = 1
        '
        'COL_NO
        '
        Me.COL_NO.HeaderText = "Name"
        Me.COL_NO.Name = "COL_NO"
        Me.COL_NO.ReadOnly = True
        Me.COL_NO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EDIT
        '
        Me.COL_EDIT.HeaderText = "Edit"
        Me.COL_EDIT.Name = "COL_EDIT"
        Me.COL_EDIT.ReadOnly = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(571, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "You can use bracing levels to attach walers, ground anchors (tiebacks), struts, a" &
    "nd other elements."
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.PAN_ArchCenter)
        Me.TabPage3.Controls.Add(Me.PAN_ArchCorner)
        Me.TabPage3.Controls.Add(Me.PAN_Arch_UserAh)
        Me.TabPage3.Controls.Add(Me.PAN_ARCH_WHERE)
        Me.TabPage3.Controls.Add(Me.Panel4)
        Me.TabPage3.Controls.Add(Me.Label_LL)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(577, 219)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Arching effects"
        '
        'PAN_ArchCenter
        '
        Me.PAN_ArchCenter.Controls.Add(Me.Label7)
        Me.PAN_ArchCenter.Controls.Add(Me.TXT_ArchCenter)
        Me.PAN_ArchCenter.Controls.Add(Me.Label8)
        Me.PAN_ArchCenter.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ArchCenter.Location = New System.Drawing.Point(3, 189)
        Me.PAN_ArchCenter.Name = "PAN_ArchCenter"
        Me.PAN_ArchCenter.Size = New System.Drawing.Size(571, 25)
        Me.PAN_ArchCenter.TabIndex = 28
        Me.PAN_ArchCenter.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(249, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(134, 19)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "% of full pressure"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ArchCenter
        '
        Me.TXT_ArchCenter.Location = New System.Drawing.Point(185, 4)
        Me.TXT_ArchCenter.Name = "TXT_ArchCenter"
        Me.TXT_ArchCenter.Size = New System.Drawing.Size(58, 20)
        Me.TXT_ArchCenter.TabIndex = 23
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(179, 20)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Pressure at center"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_ArchCorner
        '
        Me.PAN_ArchCorner.Controls.Add(Me.Label5)
        Me.PAN_ArchCorner.Controls.Add(Me.TXT_ArchCorner)
        Me.PAN_ArchCorner.Controls.Add(Me.Label6)
        Me.PAN_ArchCorner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ArchCorner.Location = New System.Drawing.Point(3, 164)
        Me.PAN_ArchCorner.Name = "PAN_ArchCorner"
        Me.PAN_ArchCorner.Size = New System.Drawing.Size(571, 25)
        Me.PAN_ArchCorner.TabIndex = 27
        Me.PAN_ArchCorner.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(249, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 19)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "% of full pressure"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ArchCorner
        '
        Me.TXT_ArchCorner.Location = New System.Drawing.Point(185, 4)
        Me.TXT_ArchCorner.Name = "TXT_ArchCorner"
        Me.TXT_ArchCorner.Size = New System.Drawing.Size(58, 20)
        Me.TXT_ArchCorner.TabIndex = 23
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(179, 20)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Pressure at corner "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_Arch_UserAh
        '
        Me.PAN_Arch_UserAh.Controls.Add(Me.Label2)
        Me.PAN_Arch_UserAh.Controls.Add(Me.TXT_Arch_aLbyH)
        Me.PAN_Arch_UserAh.Controls.Add(Me.Label_ASD)
        Me.PAN_Arch_UserAh.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Arch_UserAh.Location = New System.Drawing.Point(3, 120)
        Me.PAN_Arch_UserAh.Name = "PAN_Arch_UserAh"
        Me.PAN_Arch_UserAh.Size = New System.Drawing.Size(571, 44)
        Me.PAN_Arch_UserAh.TabIndex = 26
        Me.PAN_Arch_UserAh.Visible = False
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label2.Location = New System.Drawing.Point(420, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 44)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Ratio of length where arching is applied to excavation depth"
        '
        'TXT_Arch_aLbyH
        '
        Me.TXT_Arch_aLbyH.Location = New System.Drawing.Point(185, 4)
        Me.TXT_Arch_aLbyH.Name = "TXT_Arch_aLbyH"
        Me.TXT_Arch_aLbyH.Size = New System.Drawing.Size(58, 20)
        Me.TXT_Arch_aLbyH.TabIndex = 23
        '
        'Label_ASD
        '
        Me.Label_ASD.Location = New System.Drawing.Point(6, 4)
        Me.Label_ASD.Name = "Label_ASD"
        Me.Label_ASD.Size = New System.Drawing.Size(179, 20)
        Me.Label_ASD.TabIndex = 22
        Me.Label_ASD.Text = "aL/Hexc for reducing stresses "
        Me.Label_ASD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_ARCH_WHERE
        '
        Me.PAN_ARCH_WHERE.Controls.Add(Me.CHK_ApplyToAllWallSegs)
        Me.PAN_ARCH_WHERE.Controls.Add(Me.CHK_ArchEnd)
        Me.PAN_ARCH_WHERE.Controls.Add(Me.CHK_ArchStart)
        Me.PAN_ARCH_WHERE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ARCH_WHERE.Location = New System.Drawing.Point(3, 72)
        Me.PAN_ARCH_WHERE.Name = "PAN_ARCH_WHERE"
        Me.PAN_ARCH_WHERE.Size = New System.Drawing.Size(571, 48)
        Me.PAN_ARCH_WHERE.TabIndex = 24
        Me.PAN_ARCH_WHERE.Visible = False
        '
        'CHK_ApplyToAllWallSegs
        '
        Me.CHK_ApplyToAllWallSegs.Location = New System.Drawing.Point(267, 3)
        Me.CHK_ApplyToAllWallSegs.Name = "CHK_ApplyToAllWallSegs"
        Me.CHK_ApplyToAllWallSegs.Size = New System.Drawing.Size(143, 42)
        Me.CHK_ApplyToAllWallSegs.TabIndex = 2
        Me.CHK_ApplyToAllWallSegs.Text = "Apply to all wall segments on perimeter"
        Me.CHK_ApplyToAllWallSegs.UseVisualStyleBackColor = True
        '
        'CHK_ArchEnd
        '
        Me.CHK_ArchEnd.AutoSize = True
        Me.CHK_ArchEnd.Location = New System.Drawing.Point(3, 24)
        Me.CHK_ArchEnd.Name = "CHK_ArchEnd"
        Me.CHK_ArchEnd.Size = New System.Drawing.Size(214, 17)
        Me.CHK_ArchEnd.TabIndex = 1
        Me.CHK_ArchEnd.Text = "Consider arching at end of wall segment"
        Me.CHK_ArchEnd.UseVisualStyleBackColor = True
        '
        'CHK_ArchStart
        '
        Me.CHK_ArchStart.AutoSize = True
        Me.CHK_ArchStart.Location = New System.Drawing.Point(3, 3)
        Me.CHK_ArchStart.Name = "CHK_ArchStart"
        Me.CHK_ArchStart.Size = New System.Drawing.Size(216, 17)
        Me.CHK_ArchStart.TabIndex = 0
        Me.CHK_ArchStart.Text = "Consider arching at start of wall segment"
        Me.CHK_ArchStart.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.CBX_Arching_Mode)
        Me.Panel4.Controls.Add(Me.Label_A)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 35)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(571, 37)
        Me.Panel4.TabIndex = 25
        '
        'CBX_Arching_Mode
        '
        Me.CBX_Arching_Mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Arching_Mode.FormattingEnabled = True
        Me.CBX_Arching_Mode.Items.AddRange(New Object() {"Ignore arching effects", "EAB flexible corners - reduce loads at corners", "EAB rigid corners - reduce loads at center", "User specified reductions at corners", "User specified reductions at center"})
        Me.CBX_Arching_Mode.Location = New System.Drawing.Point(100, 8)
        Me.CBX_Arching_Mode.Name = "CBX_Arching_Mode"
        Me.CBX_Arching_Mode.Size = New System.Drawing.Size(305, 21)
        Me.CBX_Arching_Mode.TabIndex = 22
        '
        'Label_A
        '
        Me.Label_A.Location = New System.Drawing.Point(3, 3)
        Me.Label_A.Name = "Label_A"
        Me.Label_A.Size = New System.Drawing.Size(94, 32)
        Me.Label_A.TabIndex = 21
        Me.Label_A.Text = "Arching analysis mode"
        Me.Label_A.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_LL
        '
        Me.Label_LL.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label_LL.Location = New System.Drawing.Point(3, 3)
        Me.Label_LL.Name = "Label_LL"
        Me.Label_LL.Size = New System.Drawing.Size(571, 32)
        Me.Label_LL.TabIndex = 23
        Me.Label_LL.Text = "These options allow the loads on walers or bracing lines to be reduced to account " &
    "for arching. Should be used by experienced users."
        '
        'TAB_Elevations
        '
        Me.TAB_Elevations.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TAB_Elevations.Controls.Add(Me.GRB_ELEV)
        Me.TAB_Elevations.Controls.Add(Me.CHK_UseUserElevations)
        Me.TAB_Elevations.Controls.Add(Me.Label10)
        Me.TAB_Elevations.Controls.Add(Me.CBX_TopoElevations)
        Me.TAB_Elevations.Controls.Add(Me.Label9)
        Me.TAB_Elevations.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Elevations.Name = "TAB_Elevations"
        Me.TAB_Elevations.Size = New System.Drawing.Size(577, 219)
        Me.TAB_Elevations.TabIndex = 3
        Me.TAB_Elevations.Text = "Elevations"
        '
        'GRB_ELEV
        '
        Me.GRB_ELEV.Controls.Add(Me.LAB_L2)
        Me.GRB_ELEV.Controls.Add(Me.TXT_EndEL)
        Me.GRB_ELEV.Controls.Add(Me.Label14)
        Me.GRB_ELEV.Controls.Add(Me.LAB_L1)
        Me.GRB_ELEV.Controls.Add(Me.TXT_StartEL)
        Me.GRB_ELEV.Controls.Add(Me.Label13)
        Me.GRB_ELEV.Location = New System.Drawing.Point(135, 92)
        Me.GRB_ELEV.Name = "GRB_ELEV"
        Me.GRB_ELEV.Size = New System.Drawing.Size(278, 67)
        Me.GRB_ELEV.TabIndex = 25
        Me.GRB_ELEV.TabStop = False
        Me.GRB_ELEV.Text = "Start-End Elevations"
        Me.GRB_ELEV.Visible = False
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(158, 44)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(134, 19)
        Me.LAB_L2.TabIndex = 30
        Me.LAB_L2.Text = "% of full pressure"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EndEL
        '
        Me.TXT_EndEL.Location = New System.Drawing.Point(95, 43)
        Me.TXT_EndEL.Name = "TXT_EndEL"
        Me.TXT_EndEL.Size = New System.Drawing.Size(65, 20)
        Me.TXT_EndEL.TabIndex = 29
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(7, 43)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(82, 20)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "End EL."
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(157, 20)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(134, 19)
        Me.LAB_L1.TabIndex = 27
        Me.LAB_L1.Text = "% of full pressure"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_StartEL
        '
        Me.TXT_StartEL.Location = New System.Drawing.Point(94, 19)
        Me.TXT_StartEL.Name = "TXT_StartEL"
        Me.TXT_StartEL.Size = New System.Drawing.Size(65, 20)
        Me.TXT_StartEL.TabIndex = 26
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 20)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Start EL."
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseUserElevations
        '
        Me.CHK_UseUserElevations.Location = New System.Drawing.Point(13, 92)
        Me.CHK_UseUserElevations.Name = "CHK_UseUserElevations"
        Me.CHK_UseUserElevations.Size = New System.Drawing.Size(116, 41)
        Me.CHK_UseUserElevations.TabIndex = 24
        Me.CHK_UseUserElevations.Text = "Specify start-end elevations"
        Me.CHK_UseUserElevations.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(577, 45)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = resources.GetString("Label10.Text")
        '
        'CBX_TopoElevations
        '
        Me.CBX_TopoElevations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TopoElevations.FormattingEnabled = True
        Me.CBX_TopoElevations.Items.AddRange(New Object() {"Don't change elevations", "Change elevations only for the current wall segment", "Change elevations for the whole wall perimeter"})
        Me.CBX_TopoElevations.Location = New System.Drawing.Point(133, 65)
        Me.CBX_TopoElevations.Name = "CBX_TopoElevations"
        Me.CBX_TopoElevations.Size = New System.Drawing.Size(280, 21)
        Me.CBX_TopoElevations.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(35, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(94, 18)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Reset elevations"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.CHK_IgnoreLagging)
        Me.TabPage4.Controls.Add(Me.CHK_Connect_ApplyToALL)
        Me.TabPage4.Controls.Add(Me.BTN_FEM3D_ConnectEnd)
        Me.TabPage4.Controls.Add(Me.BTN_FEM3D_ConnectStart)
        Me.TabPage4.Controls.Add(Me.CHK_FEM_APPROACH_TO_ALL)
        Me.TabPage4.Controls.Add(Me.Label21)
        Me.TabPage4.Controls.Add(Me.CBX_FEM_MODEL_APPROACH)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.CBX_CON_EndFIX)
        Me.TabPage4.Controls.Add(Me.Label17)
        Me.TabPage4.Controls.Add(Me.CBX_CON_StartFIX)
        Me.TabPage4.Controls.Add(Me.PAN_INTERFACER)
        Me.TabPage4.Controls.Add(Me.CHK_UserInterface)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(577, 219)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Interfaces-FEM3D"
        '
        'CHK_Connect_ApplyToALL
        '
        Me.CHK_Connect_ApplyToALL.Location = New System.Drawing.Point(489, 81)
        Me.CHK_Connect_ApplyToALL.Name = "CHK_Connect_ApplyToALL"
        Me.CHK_Connect_ApplyToALL.Size = New System.Drawing.Size(82, 58)
        Me.CHK_Connect_ApplyToALL.TabIndex = 39
        Me.CHK_Connect_ApplyToALL.Text = "Apply to all segments in perimeter"
        Me.CHK_Connect_ApplyToALL.UseVisualStyleBackColor = True
        '
        'BTN_FEM3D_ConnectEnd
        '
        Me.BTN_FEM3D_ConnectEnd.Id = "ab360ad9-836f-47c4-aa10-078e4157dc17"
        Me.BTN_FEM3D_ConnectEnd.Location = New System.Drawing.Point(421, 116)
        Me.BTN_FEM3D_ConnectEnd.Name = "BTN_FEM3D_ConnectEnd"
        Me.BTN_FEM3D_ConnectEnd.Size = New System.Drawing.Size(65, 23)
        Me.BTN_FEM3D_ConnectEnd.TabIndex = 38
        Me.BTN_FEM3D_ConnectEnd.Text = "Edit"
        '
        'BTN_FEM3D_ConnectStart
        '
        Me.BTN_FEM3D_ConnectStart.Id = "9217c961-db9c-44d0-8c86-487da85d1534"
        Me.BTN_FEM3D_ConnectStart.Location = New System.Drawing.Point(421, 79)
        Me.BTN_FEM3D_ConnectStart.Name = "BTN_FEM3D_ConnectStart"
        Me.BTN_FEM3D_ConnectStart.Size = New System.Drawing.Size(65, 23)
        Me.BTN_FEM3D_ConnectStart.TabIndex = 37
        Me.BTN_FEM3D_ConnectStart.Text = "Edit"
        '
        'CHK_FEM_APPROACH_TO_ALL
        '
        Me.CHK_FEM_APPROACH_TO_ALL.Location = New System.Drawing.Point(421, 156)
        Me.CHK_FEM_APPROACH_TO_ALL.Name = "CHK_FEM_APPROACH_TO_ALL"
        Me.CHK_FEM_APPROACH_TO_ALL.Size = New System.Drawing.Size(147, 31)
        Me.CHK_FEM_APPROACH_TO_ALL.TabIndex = 36
        Me.CHK_FEM_APPROACH_TO_ALL.Text = "Apply to all wall segments in perimeter"
        Me.CHK_FEM_APPROACH_TO_ALL.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(20, 154)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(109, 31)
        Me.Label21.TabIndex = 35
        Me.Label21.Text = "Model approach in FEM3D"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FEM_MODEL_APPROACH
        '
        Me.CBX_FEM_MODEL_APPROACH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FEM_MODEL_APPROACH.FormattingEnabled = True
        Me.CBX_FEM_MODEL_APPROACH.Items.AddRange(New Object() {"Model as continuous plate/shell element", "Model with individual piles/lagging when wall type permits"})
        Me.CBX_FEM_MODEL_APPROACH.Location = New System.Drawing.Point(133, 159)
        Me.CBX_FEM_MODEL_APPROACH.Name = "CBX_FEM_MODEL_APPROACH"
        Me.CBX_FEM_MODEL_APPROACH.Size = New System.Drawing.Size(280, 21)
        Me.CBX_FEM_MODEL_APPROACH.TabIndex = 34
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(9, 113)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 31)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Connection to next wall segment"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CON_EndFIX
        '
        Me.CBX_CON_EndFIX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CON_EndFIX.FormattingEnabled = True
        Me.CBX_CON_EndFIX.Items.AddRange(New Object() {"Automatically determined", "Fixed rotation connection (rigid)", "Free to rotate connection", "User defined"})
        Me.CBX_CON_EndFIX.Location = New System.Drawing.Point(133, 118)
        Me.CBX_CON_EndFIX.Name = "CBX_CON_EndFIX"
        Me.CBX_CON_EndFIX.Size = New System.Drawing.Size(280, 21)
        Me.CBX_CON_EndFIX.TabIndex = 32
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(123, 31)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Connection to previous wall segment"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CON_StartFIX
        '
        Me.CBX_CON_StartFIX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CON_StartFIX.FormattingEnabled = True
        Me.CBX_CON_StartFIX.Items.AddRange(New Object() {"Automatically determined", "Fixed rotation connection (rigid)", "Free to rotate connection", "User defined"})
        Me.CBX_CON_StartFIX.Location = New System.Drawing.Point(133, 81)
        Me.CBX_CON_StartFIX.Name = "CBX_CON_StartFIX"
        Me.CBX_CON_StartFIX.Size = New System.Drawing.Size(280, 21)
        Me.CBX_CON_StartFIX.TabIndex = 21
        '
        'PAN_INTERFACER
        '
        Me.PAN_INTERFACER.Controls.Add(Me.TXT_Rinter)
        Me.PAN_INTERFACER.Controls.Add(Me.Label12)
        Me.PAN_INTERFACER.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_INTERFACER.Location = New System.Drawing.Point(3, 38)
        Me.PAN_INTERFACER.Name = "PAN_INTERFACER"
        Me.PAN_INTERFACER.Size = New System.Drawing.Size(571, 31)
        Me.PAN_INTERFACER.TabIndex = 1
        Me.PAN_INTERFACER.Visible = False
        '
        'TXT_Rinter
        '
        Me.TXT_Rinter.Location = New System.Drawing.Point(131, 3)
        Me.TXT_Rinter.Name = "TXT_Rinter"
        Me.TXT_Rinter.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Rinter.TabIndex = 31
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(44, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 20)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "Rinter"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UserInterface
        '
        Me.CHK_UserInterface.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UserInterface.Location = New System.Drawing.Point(3, 3)
        Me.CHK_UserInterface.Name = "CHK_UserInterface"
        Me.CHK_UserInterface.Size = New System.Drawing.Size(571, 35)
        Me.CHK_UserInterface.TabIndex = 0
        Me.CHK_UserInterface.Text = "User defined interface value (otherwise software automatically selected based on " &
    "wall section)"
        Me.CHK_UserInterface.UseVisualStyleBackColor = True
        '
        'TabPage_WALL_ELEM
        '
        Me.TabPage_WALL_ELEM.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage_WALL_ELEM.Controls.Add(Me.DGV_ELEM)
        Me.TabPage_WALL_ELEM.Controls.Add(Me.Panel5)
        Me.TabPage_WALL_ELEM.Controls.Add(Me.Label19)
        Me.TabPage_WALL_ELEM.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_WALL_ELEM.Name = "TabPage_WALL_ELEM"
        Me.TabPage_WALL_ELEM.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_WALL_ELEM.Size = New System.Drawing.Size(577, 219)
        Me.TabPage_WALL_ELEM.TabIndex = 5
        Me.TabPage_WALL_ELEM.Text = "Elements"
        '
        'DGV_ELEM
        '
        Me.DGV_ELEM.AllowUserToAddRows = False
        Me.DGV_ELEM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ELEM.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_TOP, Me.COL_BOT, Me.COL_WALLSEC, Me.COL_OPTS})
        Me.DGV_ELEM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ELEM.Location = New System.Drawing.Point(3, 39)
        Me.DGV_ELEM.Name = "DGV_ELEM"
        Me.DGV_ELEM.Size = New System.Drawing.Size(571, 142)
        Me.DGV_ELEM.TabIndex = 26
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_NAME.Width = 60
        '
        'COL_TOP
        '
        Me.COL_TOP.HeaderText = "Top. EL"
        Me.COL_TOP.Name = "COL_TOP"
        Me.COL_TOP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_TOP.Width = 60
        '
        'COL_BOT
        '
        Me.COL_BOT.HeaderText = "Bottom EL."
        Me.COL_BOT.Name = "COL_BOT"
        Me.COL_BOT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_BOT.Width = 60
        '
        'COL_WALLSEC
        '
        Me.COL_WALLSEC.HeaderText = "Wall section"
        Me.COL_WALLSEC.Name = "COL_WALLSEC"
        '
        'COL_OPTS
        '
        Me.COL_OPTS.HeaderText = "Options"
        Me.COL_OPTS.Name = "COL_OPTS"
        Me.COL_OPTS.Width = 60
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label20)
        Me.Panel5.Controls.Add(Me.TXT_PREFER_H)
        Me.Panel5.Controls.Add(Me.BTN_ADD_WALL_ELEM_TOP)
        Me.Panel5.Controls.Add(Me.BTN_ADD_WALL_ELEM_BOTTOM)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(3, 181)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(571, 35)
        Me.Panel5.TabIndex = 25
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(286, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(53, 18)
        Me.Label20.TabIndex = 34
        Me.Label20.Text = "Height"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PREFER_H
        '
        Me.TXT_PREFER_H.Location = New System.Drawing.Point(345, 6)
        Me.TXT_PREFER_H.Name = "TXT_PREFER_H"
        Me.TXT_PREFER_H.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PREFER_H.TabIndex = 33
        Me.TXT_PREFER_H.Text = "10"
        '
        'BTN_ADD_WALL_ELEM_TOP
        '
        Me.BTN_ADD_WALL_ELEM_TOP.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ADD_WALL_ELEM_TOP.Id = "5d7cf71e-ad25-481f-8744-28d0cd5408fe"
        Me.BTN_ADD_WALL_ELEM_TOP.Location = New System.Drawing.Point(113, 0)
        Me.BTN_ADD_WALL_ELEM_TOP.Name = "BTN_ADD_WALL_ELEM_TOP"
        Me.BTN_ADD_WALL_ELEM_TOP.Size = New System.Drawing.Size(113, 35)
        Me.BTN_ADD_WALL_ELEM_TOP.TabIndex = 23
        Me.BTN_ADD_WALL_ELEM_TOP.Text = "Add wall element at top"
        Me.BTN_ADD_WALL_ELEM_TOP.WordWrap = True
        '
        'BTN_ADD_WALL_ELEM_BOTTOM
        '
        Me.BTN_ADD_WALL_ELEM_BOTTOM.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ADD_WALL_ELEM_BOTTOM.Id = "7776d55b-b905-4da3-bfee-60c7a8bb95a5"
        Me.BTN_ADD_WALL_ELEM_BOTTOM.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ADD_WALL_ELEM_BOTTOM.Name = "BTN_ADD_WALL_ELEM_BOTTOM"
        Me.BTN_ADD_WALL_ELEM_BOTTOM.Size = New System.Drawing.Size(113, 35)
        Me.BTN_ADD_WALL_ELEM_BOTTOM.TabIndex = 22
        Me.BTN_ADD_WALL_ELEM_BOTTOM.Text = "Add wall element at bottom"
        Me.BTN_ADD_WALL_ELEM_BOTTOM.WordWrap = True
        '
        'Label19
        '
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label19.Location = New System.Drawing.Point(3, 3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(571, 36)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "These options allow you to add additional wall elements that can be activated or " &
    "deactivated at different stages."
        '
        'TAB_LOADS
        '
        Me.TAB_LOADS.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TAB_LOADS.Controls.Add(Me.Panel6)
        Me.TAB_LOADS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_LOADS.Name = "TAB_LOADS"
        Me.TAB_LOADS.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_LOADS.Size = New System.Drawing.Size(577, 219)
        Me.TAB_LOADS.TabIndex = 6
        Me.TAB_LOADS.Text = "Loads"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.DGV_AreaLoads)
        Me.Panel6.Controls.Add(Me.BTN_ADD_AREALOAD)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(3, 3)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(316, 213)
        Me.Panel6.TabIndex = 8
        '
        'DGV_AreaLoads
        '
        Me.DGV_AreaLoads.AllowUserToAddRows = False
        Me.DGV_AreaLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_AreaLoads.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ALOAD_NAME, Me.COL_EDIT_ALOAD})
        Me.DGV_AreaLoads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_AreaLoads.Location = New System.Drawing.Point(0, 0)
        Me.DGV_AreaLoads.Name = "DGV_AreaLoads"
        Me.DGV_AreaLoads.Size = New System.Drawing.Size(316, 190)
        Me.DGV_AreaLoads.TabIndex = 7
        '
        'COL_ALOAD_NAME
        '
        Me.COL_ALOAD_NAME.HeaderText = "Area load name"
        Me.COL_ALOAD_NAME.Name = "COL_ALOAD_NAME"
        Me.COL_ALOAD_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ALOAD_NAME.Width = 120
        '
        'COL_EDIT_ALOAD
        '
        Me.COL_EDIT_ALOAD.HeaderText = "Edit Load"
        Me.COL_EDIT_ALOAD.Name = "COL_EDIT_ALOAD"
        Me.COL_EDIT_ALOAD.Text = "Edit"
        Me.COL_EDIT_ALOAD.Width = 120
        '
        'BTN_ADD_AREALOAD
        '
        Me.BTN_ADD_AREALOAD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_AREALOAD.Id = "b07fc6bc-4415-4bf1-8ad1-d19e941d7124"
        Me.BTN_ADD_AREALOAD.Location = New System.Drawing.Point(0, 190)
        Me.BTN_ADD_AREALOAD.Name = "BTN_ADD_AREALOAD"
        Me.BTN_ADD_AREALOAD.Size = New System.Drawing.Size(316, 23)
        Me.BTN_ADD_AREALOAD.TabIndex = 41
        Me.BTN_ADD_AREALOAD.Text = "Add area load"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.BTN_LOADS_FROM_CUTS)
        Me.TabPage5.Controls.Add(Me.BTN_CUT_GEN_TUNNEL)
        Me.TabPage5.Controls.Add(Me.Panel7)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(577, 219)
        Me.TabPage5.TabIndex = 7
        Me.TabPage5.Text = "Cuts"
        '
        'BTN_LOADS_FROM_CUTS
        '
        Me.BTN_LOADS_FROM_CUTS.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_LOADS_FROM_CUTS.Id = "44cff52e-fd03-4f98-9698-8ffb3739620a"
        Me.BTN_LOADS_FROM_CUTS.Location = New System.Drawing.Point(374, 31)
        Me.BTN_LOADS_FROM_CUTS.Name = "BTN_LOADS_FROM_CUTS"
        Me.BTN_LOADS_FROM_CUTS.Size = New System.Drawing.Size(200, 51)
        Me.BTN_LOADS_FROM_CUTS.TabIndex = 11
        Me.BTN_LOADS_FROM_CUTS.Text = "Generate TBM Thrust on cuts (add area loads)"
        Me.BTN_LOADS_FROM_CUTS.WordWrap = True
        '
        'BTN_CUT_GEN_TUNNEL
        '
        Me.BTN_CUT_GEN_TUNNEL.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_CUT_GEN_TUNNEL.Id = "ab4e09f3-c1a3-4690-b7ae-7f50828b4220"
        Me.BTN_CUT_GEN_TUNNEL.Location = New System.Drawing.Point(374, 3)
        Me.BTN_CUT_GEN_TUNNEL.Name = "BTN_CUT_GEN_TUNNEL"
        Me.BTN_CUT_GEN_TUNNEL.Size = New System.Drawing.Size(200, 28)
        Me.BTN_CUT_GEN_TUNNEL.TabIndex = 10
        Me.BTN_CUT_GEN_TUNNEL.Text = "Generate cuts from tunnel"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.DGV_CUTS)
        Me.Panel7.Controls.Add(Me.BTN_ADD_CUT)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(3, 3)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(371, 213)
        Me.Panel7.TabIndex = 9
        '
        'DGV_CUTS
        '
        Me.DGV_CUTS.AllowUserToAddRows = False
        Me.DGV_CUTS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_CUTS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.CHK_CUT_Active, Me.DataGridViewButtonColumn1})
        Me.DGV_CUTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_CUTS.Location = New System.Drawing.Point(0, 0)
        Me.DGV_CUTS.Name = "DGV_CUTS"
        Me.DGV_CUTS.Size = New System.Drawing.Size(371, 190)
        Me.DGV_CUTS.TabIndex = 7
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Cut name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 120
        '
        'CHK_CUT_Active
        '
        Me.CHK_CUT_Active.FalseValue = "0"
        Me.CHK_CUT_Active.HeaderText = "Active"
        Me.CHK_CUT_Active.IndeterminateValue = "-1"
        Me.CHK_CUT_Active.Name = "CHK_CUT_Active"
        Me.CHK_CUT_Active.TrueValue = "1"
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.HeaderText = "Edit"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.Text = "Edit"
        Me.DataGridViewButtonColumn1.Width = 80
        '
        'BTN_ADD_CUT
        '
        Me.BTN_ADD_CUT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_CUT.Id = "28d70588-67d3-4c2d-b649-914bcdcd67c7"
        Me.BTN_ADD_CUT.Location = New System.Drawing.Point(0, 190)
        Me.BTN_ADD_CUT.Name = "BTN_ADD_CUT"
        Me.BTN_ADD_CUT.Size = New System.Drawing.Size(371, 23)
        Me.BTN_ADD_CUT.TabIndex = 41
        Me.BTN_ADD_CUT.Text = "Add cut on wall segment"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CHK_IsActive)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 45)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(585, 39)
        Me.GroupBox3.TabIndex = 28
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Active-Inactive"
        '
        'CHK_IsActive
        '
        Me.CHK_IsActive.AutoSize = True
        Me.CHK_IsActive.Location = New System.Drawing.Point(7, 19)
        Me.CHK_IsActive.Name = "CHK_IsActive"
        Me.CHK_IsActive.Size = New System.Drawing.Size(212, 17)
        Me.CHK_IsActive.TabIndex = 0
        Me.CHK_IsActive.Text = "Wall segment is active for current stage"
        Me.CHK_IsActive.UseVisualStyleBackColor = True
        '
        'CHK_IgnoreLagging
        '
        Me.CHK_IgnoreLagging.BackColor = System.Drawing.Color.Transparent
        Me.CHK_IgnoreLagging.Location = New System.Drawing.Point(133, 186)
        Me.CHK_IgnoreLagging.Name = "CHK_IgnoreLagging"
        Me.CHK_IgnoreLagging.Size = New System.Drawing.Size(230, 23)
        Me.CHK_IgnoreLagging.TabIndex = 40
        Me.CHK_IgnoreLagging.Text = "Ignore lagging for soldier pile walls"
        Me.CHK_IgnoreLagging.UseVisualStyleBackColor = False
        Me.CHK_IgnoreLagging.Visible = False
        '
        'FRM_3dWallSegment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(585, 609)
        Me.Controls.Add(Me.TBC_GEN)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3dWallSegment"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit wall segment"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_WALL_SECTION.ResumeLayout(False)
        Me.PAN_WALL_SECTION.PerformLayout()
        Me.PAN_DS.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PIC_WALL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBC_GEN.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGVB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.PAN_ArchCenter.ResumeLayout(False)
        Me.PAN_ArchCenter.PerformLayout()
        Me.PAN_ArchCorner.ResumeLayout(False)
        Me.PAN_ArchCorner.PerformLayout()
        Me.PAN_Arch_UserAh.ResumeLayout(False)
        Me.PAN_Arch_UserAh.PerformLayout()
        Me.PAN_ARCH_WHERE.ResumeLayout(False)
        Me.PAN_ARCH_WHERE.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.TAB_Elevations.ResumeLayout(False)
        Me.GRB_ELEV.ResumeLayout(False)
        Me.GRB_ELEV.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.PAN_INTERFACER.ResumeLayout(False)
        Me.PAN_INTERFACER.PerformLayout()
        Me.TabPage_WALL_ELEM.ResumeLayout(False)
        CType(Me.DGV_ELEM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.TAB_LOADS.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        CType(Me.DGV_AreaLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        CType(Me.DGV_CUTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
