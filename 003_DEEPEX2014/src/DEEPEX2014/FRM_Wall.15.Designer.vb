Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle48 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wall))
        Me.PAN_VINYLCBX2.SuspendLayout()
        Me.PAN_SHEET2.SuspendLayout()
        Me.TabPageConc.SuspendLayout()
        Me.GroupBox7FB.SuspendLayout()
        Me.PAN_FIBER.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.PAN_ShearPics.SuspendLayout()
        CType(Me.PIC_Shear_ViewTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_Shear_ViewElev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_REINF_GEN.SuspendLayout()
        Me.EfgGroupBox8.SuspendLayout()
        Me.Panel_ShearR.SuspendLayout()
        Me.PAN_Sh.SuspendLayout()
        Me.GRB_TpanelReinf.SuspendLayout()
        Me.PAN_T_ShearBars.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.PAN_T_WebRebars2ndLayer.SuspendLayout()
        Me.PAN_Tflange.SuspendLayout()
        Me.PAN_T_InnerFlangeR.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.PAN_TpanelSkin.SuspendLayout()
        Me.GRB_PRESTRESSED.SuspendLayout()
        Me.GRB_PRESTRESSED1.SuspendLayout()
        Me.PAN_PRS_JACK_MAX.SuspendLayout()
        Me.GRB_PrestressBars.SuspendLayout()
        CType(Me.DGV_PrestressedBars, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel13.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GRB_PRESTRESS_DIM.SuspendLayout()
        Me.PAN_PRESTRESS_DIM_B.SuspendLayout()
        Me.PAN_PRESTRESS_DIM_D.SuspendLayout()
        Me.GroupBox9p.SuspendLayout()
        Me.EfgGroupBox7.SuspendLayout()
        Me.Panel_RightReinforcement.SuspendLayout()
        Me.GRB_Rebar2.SuspendLayout()
        Me.PAN_CONC_EFF2.SuspendLayout()
        Me.PAN_ConcreteRect.SuspendLayout()
        Me.PAN_Tpanel.SuspendLayout()
        Me.GRB_Rebar1.SuspendLayout()
        Me.TabPageMultipleReinforcement.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DGV_MultipleReinforcement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TabPage_Lag.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GRB_LAG_Bending.SuspendLayout()
        Me.GRB_LAG_UserPress.SuspendLayout()
        Me.EFG_Lag_4.SuspendLayout()
        Me.EFG_Lag_3C.SuspendLayout()
        Me.EFG_Lag_3.SuspendLayout()
        Me.EFG_Lag_2.SuspendLayout()
        Me.EFG_Lag_0.SuspendLayout()
        Me.TabPage_Combined.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.PAN_CMB_PileSxx.SuspendLayout()
        CType(Me.PIC_CMB_Pipes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_CMB_Double, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_CMB_Vbeam.SuspendLayout()
        Me.GRB_CMB_V.SuspendLayout()
        CType(Me.PIC_CMB_Single, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.TabPageDraw.SuspendLayout()
        CType(Me.PIC_DRAW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBoxSheetPiles.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TAB_FEM3D.SuspendLayout()
        Me.GRB_USERPLATE.SuspendLayout()
        Me.PAN_FEM_NOTVIS.SuspendLayout()
        Me.GRB_FEMPERCENT.SuspendLayout()
        Me.GRB_FEM3.SuspendLayout()
        Me.CNTM_Spass.SuspendLayout()
        Me.CNTM_Sact.SuspendLayout()
        Me.Panel_temp.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.CNTM_Swater.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'CHK_ThreadPipeRed
        '
        Me.CHK_ThreadPipeRed.Id = "529a8e1e-25a4-4cfb-b34b-3feabbe36c72"
        Me.CHK_ThreadPipeRed.Location = New System.Drawing.Point(7, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CHK_ThreadPipeRed.Name = "CHK_ThreadPipeRed"
        Me.CHK_ThreadPipeRed.Size = New System.Drawing.Size(336, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.CHK_ThreadPipeRed.TabIndex = 0
        Me.CHK_ThreadPipeRed.Text = "Reduce steel pipe capacity due to threads"
        Me.ToolTip1.SetToolTip(Me.CHK_ThreadPipeRed, "Use this option to reduce section modulus and area ")
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Rtop.FormattingEnabled = False
        Me.CBX_Rtop.Id = "238fe612-6d0c-460a-b64c-dc373406bd72"
        Me.CBX_Rtop.Location = New System.Drawing.Point(153, WALL_TYPE_TimberPiles)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(60, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_Rtop.TabIndex = 67
        Me.CBX_Rtop.TextEditorWidth = WALL_TYPE_SP_RECT
        Me.ToolTip1.SetToolTip(Me.CBX_Rtop, "#US, D=Metric")
        '
        'CBX_Rbot
        '
        Me.CBX_Rbot.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Rbot.FormattingEnabled = False
        Me.CBX_Rbot.Id = "6fcc1866-bc32-4e3c-ace1-5a94d8eb79e0"
        Me.CBX_Rbot.Location = New System.Drawing.Point(151, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.CBX_Rbot.Name = "CBX_Rbot"
        Me.CBX_Rbot.Size = New System.Drawing.Size(58, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_Rbot.TabIndex = 68
        Me.CBX_Rbot.TextEditorWidth = WALL_TYPE_SP_RECT
        Me.ToolTip1.SetToolTip(Me.CBX_Rbot, "#US, D=Metric")
        '
        'CBX_T_SkinBar
        '
        Me.CBX_T_SkinBar.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_T_SkinBar.FormattingEnabled = False
        Me.CBX_T_SkinBar.Id = "85051ff8-e5b8-43a5-8436-b942ed6c6e1f"
        Me.CBX_T_SkinBar.Location = New System.Drawing.Point(75, 5)
        Me.CBX_T_SkinBar.Name = "CBX_T_SkinBar"
        Me.CBX_T_SkinBar.Size = New System.Drawing.Size(58, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_T_SkinBar.TabIndex = 70
        Me.CBX_T_SkinBar.TextEditorWidth = WALL_TYPE_SP_RECT
        Me.ToolTip1.SetToolTip(Me.CBX_T_SkinBar, "#US, D=Metric")
        '
        'CBX_T_InnerFlangeBars
        '
        Me.CBX_T_InnerFlangeBars.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_T_InnerFlangeBars.FormattingEnabled = False
        Me.CBX_T_InnerFlangeBars.Id = "f4d8e4b0-6052-4317-9e67-adca32fdc8f8"
        Me.CBX_T_InnerFlangeBars.Location = New System.Drawing.Point(75, 6)
        Me.CBX_T_InnerFlangeBars.Name = "CBX_T_InnerFlangeBars"
        Me.CBX_T_InnerFlangeBars.Size = New System.Drawing.Size(58, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_T_InnerFlangeBars.TabIndex = 70
        Me.CBX_T_InnerFlangeBars.TextEditorWidth = WALL_TYPE_SP_RECT
        Me.ToolTip1.SetToolTip(Me.CBX_T_InnerFlangeBars, "#US, D=Metric")
        '
        'CBX_T_WebRebars2
        '
        Me.CBX_T_WebRebars2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_T_WebRebars2.FormattingEnabled = False
        Me.CBX_T_WebRebars2.Id = "11e0a320-b94d-4a3c-b0f3-4914f553fed1"
        Me.CBX_T_WebRebars2.Location = New System.Drawing.Point(75, 2)
        Me.CBX_T_WebRebars2.Name = "CBX_T_WebRebars2"
        Me.CBX_T_WebRebars2.Size = New System.Drawing.Size(58, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_T_WebRebars2.TabIndex = 70
        Me.CBX_T_WebRebars2.TextEditorWidth = WALL_TYPE_SP_RECT
        Me.ToolTip1.SetToolTip(Me.CBX_T_WebRebars2, "#US, D=Metric")
        '
        'CHK_UseGFRP
        '
        Me.CHK_UseGFRP.Location = New System.Drawing.Point(328, 8)
        Me.CHK_UseGFRP.Name = "CHK_UseGFRP"
        Me.CHK_UseGFRP.Size = New System.Drawing.Size(67, 16)
        Me.CHK_UseGFRP.TabIndex = 59
        Me.CHK_UseGFRP.Text = "GFRP"
        Me.ToolTip1.SetToolTip(Me.CHK_UseGFRP, "Use Glass Fiber Reinforcement instead of steel rebar")
        Me.CHK_UseGFRP.UseVisualStyleBackColor = True
        '
        'CHK_SoldierPileIsDrilled
        '
        Me.CHK_SoldierPileIsDrilled.Location = New System.Drawing.Point(328, 6)
        Me.CHK_SoldierPileIsDrilled.Name = "CHK_SoldierPileIsDrilled"
        Me.CHK_SoldierPileIsDrilled.Size = New System.Drawing.Size(168, WALL_TYPE_SecantPile_HS)
        Me.CHK_SoldierPileIsDrilled.TabIndex = 60
        Me.CHK_SoldierPileIsDrilled.Text = "Pile installed in drilled hole (filled with grout or lean mix)"
        Me.ToolTip1.SetToolTip(Me.CHK_SoldierPileIsDrilled, "This option only controls how the automatic spacing is resized")
        Me.CHK_SoldierPileIsDrilled.UseVisualStyleBackColor = True
        '
        'CHK_HasFillerPile
        '
        Me.CHK_HasFillerPile.Location = New System.Drawing.Point(328, 103)
        Me.CHK_HasFillerPile.Name = "CHK_HasFillerPile"
        Me.CHK_HasFillerPile.Size = New System.Drawing.Size(298, WALL_TYPE_CUSTOM)
        Me.CHK_HasFillerPile.TabIndex = 63
        Me.CHK_HasFillerPile.Text = "Include unreinforced filler pile"
        Me.ToolTip1.SetToolTip(Me.CHK_HasFillerPile, "This option only controls how the automatic spacing is resized")
        Me.CHK_HasFillerPile.UseVisualStyleBackColor = True
        Me.CHK_HasFillerPile.Visible = False
        '
        'CNTM_AddRow
        '
        Me.CNTM_AddRow.ImageScalingSize = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.CNTM_AddRow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddRowToolStripMenuItem})
        Me.CNTM_AddRow.Name = "CNTM_AddRow"
        Me.CNTM_AddRow.Size = New System.Drawing.Size(123, WALL_TYPE_Combined_SingleBeam)
        '
        'AddRowToolStripMenuItem
        '
        Me.AddRowToolStripMenuItem.Name = "AddRowToolStripMenuItem"
        Me.AddRowToolStripMenuItem.Size = New System.Drawing.Size(122, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.AddRowToolStripMenuItem.Text = "Add Row"
        '
        'CHK_AutoDimension
        '
        Me.CHK_AutoDimension.Checked = True
        Me.CHK_AutoDimension.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_AutoDimension.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CHK_AutoDimension.Location = New System.Drawing.Point(4, 2)
        Me.CHK_AutoDimension.Name = "CHK_AutoDimension"
        Me.CHK_AutoDimension.Size = New System.Drawing.Size(267, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.CHK_AutoDimension.TabIndex = 0
        Me.CHK_AutoDimension.Text = "Redimesion wall automatically"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "01_Walls_SoldierPileBeam.JPG")
        Me.ImageList1.Images.SetKeyName(1, "0_Walls_SheetPile1.JPG")
        Me.ImageList1.Images.SetKeyName(2, "01_Walls_SecantPile.JPG")
        Me.ImageList1.Images.SetKeyName(3, "01_Walls_TangentPile.JPG")
        Me.ImageList1.Images.SetKeyName(4, "00_Walls_SlurryWall.JPG")
        Me.ImageList1.Images.SetKeyName(5, "00_Walls_SlurryWallConc1.JPG")
        Me.ImageList1.Images.SetKeyName(6, "07_GravityWall.jpg")
        Me.ImageList1.Images.SetKeyName(7, "Walls_SecantPileR.JPG")
        Me.ImageList1.Images.SetKeyName(8, "Walls_TangentPile_R.JPG")
        Me.ImageList1.Images.SetKeyName(9, "Walls_SoldierPile_R.JPG")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_SecantPile_Steel_Pipes_Filled, "Walls_SoldierPile_Plain.JPG")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_SecantPile_UnreinforcedConcrete, "Walls_SecantPileR_Plain.JPG")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_SecantPile_Steel_DoubleChannels, "Walls_TangentPile_Plain.JPG")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_SecantPile_Steel_SingleChannel, "Walls_SoldierPile_Pipes.jpg")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_TangentPile_ReinforcedConcrete, "Walls_SoldierPile_PipesConc.jpg")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_TangentPile_Steel_Beams_I, "CombinedWall_SingleBeams_Small.jpg")
        Me.ImageList1.Images.SetKeyName(16, "CombinedWall_DoubleBeams_Small.jpg")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_TangentPile_Steel_DoubleChannels, "CombinedWall_PipePiles_Small.jpg")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_TangentPile_UnreinforcedConcrete, "00_Walls_SlurryWall_T.jpg")
        Me.ImageList1.Images.SetKeyName(WALL_TYPE_TangentPile_Steel_SingleChannel, "00_Walls_SlurryWall_T_Reversed.jpg")
        '
        'PictureBox3
        '
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(161, 153)
        Me.PictureBox3.TabIndex = WALL_TYPE_TimberPiles
        Me.PictureBox3.TabStop = False
        '
        'GRB_UserBeams
        '
        Me.GRB_UserBeams.Controls.Add(Me.DGR1)
        Me.GRB_UserBeams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_UserBeams.Location = New System.Drawing.Point(3, 16)
        Me.GRB_UserBeams.Name = "GRB_UserBeams"
        Me.GRB_UserBeams.Size = New System.Drawing.Size(1093, 115)
        Me.GRB_UserBeams.TabIndex = WALL_TYPE_Combined_SingleBeam
        Me.GRB_UserBeams.TabStop = False
        Me.GRB_UserBeams.Visible = False
        '
        'DGR1
        '
        Me.DGR1.AllowUserToAddRows = False
        Me.DGR1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.USER_Ztop, Me.User_Mat, Me.User_I, Me.User_ERC1, Me.User_ERC2, Me.COL_TEQ})
        Me.DGR1.ContextMenuStrip = Me.CNTM_AddRow
        Me.DGR1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR1.Location = New System.Drawing.Point(3, 16)
        Me.DGR1.Name = "DGR1"
        Me.DGR1.RowHeadersWidth = 51
        Me.DGR1.RowTemplate.Height = WALL_TYPE_Combined_PipePile
        Me.DGR1.Size = New System.Drawing.Size(1087, 96)
        Me.DGR1.TabIndex = 0
        '
        'USER_Ztop
        '
        DataGridViewCellStyle46.NullValue = "0"
        Me.USER_Ztop.DefaultCellStyle = DataGridViewCellStyle46
        Me.USER_Ztop.HeaderText = "Top"
        Me.USER_Ztop.MinimumWidth = 6
        Me.USER_Ztop.Name = "USER_Ztop"
        Me.USER_Ztop.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.USER_Ztop.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.USER_Ztop.ToolTipText = "Top elevation of element"
        Me.USER_Ztop.Width = WALL_TYPE_SECANT_BEAM_2ND_REINF
        '
        'User_Mat
        '
        DataGridViewCellStyle47.NullValue = "1"
        Me.User_Mat.DefaultCellStyle = DataGridViewCellStyle47
        Me.User_Mat.HeaderText = "Mat"
        Me.User_Mat.MinimumWidth = 6
        Me.User_Mat.Name = "User_Mat"
        Me.User_Mat.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.User_Mat.ToolTipText = "Modulus of Elasticity units as (ksi or MPa)"
        Me.User_Mat.Width = 70
        '
        'User_I
        '
        DataGridViewCellStyle48.NullValue = "1"
        Me.User_I.DefaultCellStyle = DataGridViewCellStyle48
        Me.User_I.HeaderText = "I"
        Me.User_I.MinimumWidth = 6
        Me.User_I.Name = "User_I"
        Me.User_I.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.User_I.ToolTipText = "Moment of Inertia (in4 or cm4)"
        Me.User_I.Width = 50
        '
        'User_ERC1
        '
        DataGridViewCellStyle49.NullValue = "None"
        Me.User_ERC1.DefaultCellStyle = DataGridViewCellStyle49
        Me.User_ERC1.HeaderText = "Bottom Release"
        Me.User_ERC1.Items.AddRange(New Object() {"None", "Shear", "Moment", "All"})
        Me.User_ERC1.MinimumWidth = 6
        Me.User_ERC1.Name = "User_ERC1"
        Me.User_ERC1.ToolTipText = "Connection mode at top node"
        Me.User_ERC1.Width = 60
        '
        'User_ERC2
        '
        DataGridViewCellStyle50.NullValue = "None"
        Me.User_ERC2.DefaultCellStyle = DataGridViewCellStyle50
        Me.User_ERC2.HeaderText = "Top Release"
        Me.User_ERC2.Items.AddRange(New Object() {"None", "Shear", "Moment", "All"})
        Me.User_ERC2.MinimumWidth = 6
        Me.User_ERC2.Name = "User_ERC2"
        Me.User_ERC2.ToolTipText = "Connection mode at bottom node"
        Me.User_ERC2.Width = 60
        '
        'COL_TEQ
        '
        Me.COL_TEQ.HeaderText = "Thick"
        Me.COL_TEQ.MinimumWidth = 6
        Me.COL_TEQ.Name = "COL_TEQ"
        Me.COL_TEQ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_TEQ.ToolTipText = "Equivalent wall thickness"
        Me.COL_TEQ.Width = 69
        '
        'PAN_SheetPile
        '
        Me.PAN_SheetPile.Controls.Add(Me.PAN_VINYL3)
        Me.PAN_SheetPile.Controls.Add(Me.PAN_SHEET_Q1)
        Me.PAN_SheetPile.Controls.Add(Me.Label50)
        Me.PAN_SheetPile.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SheetPile.Location = New System.Drawing.Point(3, 86)
        Me.PAN_SheetPile.Name = "PAN_SheetPile"
        Me.PAN_SheetPile.Size = New System.Drawing.Size(1093, 45)
        Me.PAN_SheetPile.TabIndex = 50
        '
        'PAN_VINYL3
        '
        Me.PAN_VINYL3.Controls.Add(Me.CBX_VINYL2)
        Me.PAN_VINYL3.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_VINYL3.Location = New System.Drawing.Point(470, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.PAN_VINYL3.Name = "PAN_VINYL3"
        Me.PAN_VINYL3.Size = New System.Drawing.Size(195, WALL_TYPE_BoxSheet_DoubleU)
        Me.PAN_VINYL3.TabIndex = WALL_TYPE_TimberPiles
        Me.PAN_VINYL3.Visible = False
        '
        'CBX_VINYL2
        '
        Me.CBX_VINYL2.FormattingEnabled = True
        Me.CBX_VINYL2.Location = New System.Drawing.Point(6, 7)
        Me.CBX_VINYL2.Name = "CBX_VINYL2"
        Me.CBX_VINYL2.Size = New System.Drawing.Size(147, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_VINYL2.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        '
        'PAN_SHEET_Q1
        '
        Me.PAN_SHEET_Q1.Controls.Add(Me.CBX_SheetPile1A)
        Me.PAN_SHEET_Q1.Controls.Add(Me.CBX_SHEET_COUNTRY)
        Me.PAN_SHEET_Q1.Controls.Add(Me.CBX_SHEET_MAN)
        Me.PAN_SHEET_Q1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_SHEET_Q1.Location = New System.Drawing.Point(0, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.PAN_SHEET_Q1.Name = "PAN_SHEET_Q1"
        Me.PAN_SHEET_Q1.Size = New System.Drawing.Size(470, WALL_TYPE_BoxSheet_DoubleU)
        Me.PAN_SHEET_Q1.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        '
        'CBX_SheetPile1A
        '
        Me.CBX_SheetPile1A.FormattingEnabled = True
        Me.CBX_SheetPile1A.Location = New System.Drawing.Point(2, 8)
        Me.CBX_SheetPile1A.Name = "CBX_SheetPile1A"
        Me.CBX_SheetPile1A.Size = New System.Drawing.Size(135, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SheetPile1A.TabIndex = WALL_TYPE_BoxSheet_Z
        '
        'CBX_SHEET_COUNTRY
        '
        Me.CBX_SHEET_COUNTRY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SHEET_COUNTRY.FormattingEnabled = True
        Me.CBX_SHEET_COUNTRY.Items.AddRange(New Object() {"ALL COUNTRIES"})
        Me.CBX_SHEET_COUNTRY.Location = New System.Drawing.Point(325, 9)
        Me.CBX_SHEET_COUNTRY.Name = "CBX_SHEET_COUNTRY"
        Me.CBX_SHEET_COUNTRY.Size = New System.Drawing.Size(129, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SHEET_COUNTRY.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        '
        'CBX_SHEET_MAN
        '
        Me.CBX_SHEET_MAN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SHEET_MAN.FormattingEnabled = True
        Me.CBX_SHEET_MAN.Items.AddRange(New Object() {"ALL MANUFACTURERS"})
        Me.CBX_SHEET_MAN.Location = New System.Drawing.Point(158, 9)
        Me.CBX_SHEET_MAN.Name = "CBX_SHEET_MAN"
        Me.CBX_SHEET_MAN.Size = New System.Drawing.Size(144, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SHEET_MAN.TabIndex = WALL_TYPE_T_Diaphragm_wall
        '
        'Label50
        '
        Me.Label50.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label50.Location = New System.Drawing.Point(0, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(1093, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label50.TabIndex = 9
        Me.Label50.Text = "Sheet Piles"
        '
        'PAN_BoxSheets
        '
        Me.PAN_BoxSheets.Controls.Add(Me.CBX_BoxSheets1)
        Me.PAN_BoxSheets.Controls.Add(Me.Label135)
        Me.PAN_BoxSheets.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_BoxSheets.Location = New System.Drawing.Point(3, 49)
        Me.PAN_BoxSheets.Name = "PAN_BoxSheets"
        Me.PAN_BoxSheets.Size = New System.Drawing.Size(1093, WALL_TYPE_SecantPile_HS)
        Me.PAN_BoxSheets.TabIndex = 1
        Me.PAN_BoxSheets.Visible = False
        '
        'CBX_BoxSheets1
        '
        Me.CBX_BoxSheets1.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_BoxSheets1.DropDownHeight = 120
        Me.CBX_BoxSheets1.FormattingEnabled = False
        Me.CBX_BoxSheets1.Id = "e8c48daf-7edb-46a2-bd26-ca3e8d63fbee"
        Me.CBX_BoxSheets1.Location = New System.Drawing.Point(114, 8)
        Me.CBX_BoxSheets1.Name = "CBX_BoxSheets1"
        Me.CBX_BoxSheets1.Size = New System.Drawing.Size(168, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_BoxSheets1.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.CBX_BoxSheets1.Text = "Custom"
        Me.CBX_BoxSheets1.TextEditorWidth = 149
        '
        'Label135
        '
        Me.Label135.Location = New System.Drawing.Point(8, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(111, WALL_TYPE_Diaphragm_Wall)
        Me.Label135.TabIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
        Me.Label135.Text = "Box Sheet Piles"
        Me.Label135.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PBX_WallType
        '
        Me.PBX_WallType.Image = CType(resources.GetObject("PBX_WallType.Image"), System.Drawing.Image)
        Me.PBX_WallType.Location = New System.Drawing.Point(267, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.PBX_WallType.Name = "PBX_WallType"
        Me.PBX_WallType.Size = New System.Drawing.Size(151, 88)
        Me.PBX_WallType.TabIndex = 1
        Me.PBX_WallType.TabStop = False
        '
        'LST
        '
        Me.LST.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.LST.Dock = System.Windows.Forms.DockStyle.Top
        Me.LST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(119, 420)
        Me.LST.TabIndex = 0
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(221, 56)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(169, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label35.TabIndex = 81
        Me.Label35.Text = "Metric Rebars D10 for 10mm Diam"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(5, 5)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(55, WALL_TYPE_Combined_SingleBeam)
        Me.Label20.TabIndex = 69
        Me.Label20.Text = "Bar#"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(253, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.Label8.TabIndex = 74
        Me.Label8.Text = "sV"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(108, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(WALL_TYPE_SP_RECT, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label18.TabIndex = 70
        Me.Label18.Text = "= As"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D23
        '
        Me.LAB_D23.Location = New System.Drawing.Point(74, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.LAB_D23.Name = "LAB_D23"
        Me.LAB_D23.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D23.TabIndex = 79
        Me.LAB_D23.Text = "in"
        '
        'LAB_A6
        '
        Me.LAB_A6.Location = New System.Drawing.Point(198, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.LAB_A6.Name = "LAB_A6"
        Me.LAB_A6.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_A6.TabIndex = 72
        Me.LAB_A6.Text = "in^2"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(4, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.Label26.TabIndex = 77
        Me.Label26.Text = "sH"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D22
        '
        Me.LAB_D22.Location = New System.Drawing.Point(335, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.LAB_D22.Name = "LAB_D22"
        Me.LAB_D22.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D22.TabIndex = 76
        Me.LAB_D22.Text = "in"
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(166, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label64.TabIndex = 44
        Me.Label64.Text = "Left Side Bars"
        '
        'Label79
        '
        Me.Label79.Location = New System.Drawing.Point(354, 0)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(135, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label79.TabIndex = 60
        Me.Label79.Text = "Cright"
        Me.Label79.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(4, WALL_TYPE_Combined_SingleBeam)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label46.TabIndex = 58
        Me.Label46.Text = "N"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(8, WALL_TYPE_SecantPile_HS)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label49.TabIndex = 57
        Me.Label49.Text = "N"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_A4
        '
        Me.LAB_A4.Location = New System.Drawing.Point(331, WALL_TYPE_Combined_SingleBeam)
        Me.LAB_A4.Name = "LAB_A4"
        Me.LAB_A4.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_A4.TabIndex = 56
        Me.LAB_A4.Text = "in^2"
        '
        'LAB_D18
        '
        Me.LAB_D18.Location = New System.Drawing.Point(444, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.LAB_D18.Name = "LAB_D18"
        Me.LAB_D18.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D18.TabIndex = 63
        Me.LAB_D18.Text = "in"
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_SingleChannel, 4)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(200, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label62.TabIndex = 48
        Me.Label62.Text = "Right Side Bars"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_D17
        '
        Me.LAB_D17.Location = New System.Drawing.Point(447, WALL_TYPE_SecantPile_HS)
        Me.LAB_D17.Name = "LAB_D17"
        Me.LAB_D17.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D17.TabIndex = 64
        Me.LAB_D17.Text = "in"
        '
        'Label80
        '
        Me.Label80.Location = New System.Drawing.Point(357, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(133, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label80.TabIndex = 59
        Me.Label80.Text = "Cleft"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_A3
        '
        Me.LAB_A3.Location = New System.Drawing.Point(333, WALL_TYPE_SecantPile_HS)
        Me.LAB_A3.Name = "LAB_A3"
        Me.LAB_A3.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, 16)
        Me.LAB_A3.TabIndex = 54
        Me.LAB_A3.Text = "in^2"
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(214, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(69, WALL_TYPE_Diaphragm_Wall)
        Me.Label58.TabIndex = 52
        Me.Label58.Text = "= AsRight"
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(217, WALL_TYPE_SecantPile_HS)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(48, 16)
        Me.Label60.TabIndex = 51
        Me.Label60.Text = "= AsLeft"
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(83, WALL_TYPE_T_Diaphragm_wall_Inverted)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(70, WALL_TYPE_Combined_SingleBeam)
        Me.Label63.TabIndex = 46
        Me.Label63.Text = "Bars #"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(79, WALL_TYPE_Diaphragm_Wall)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(69, WALL_TYPE_Combined_SingleBeam)
        Me.Label61.TabIndex = 50
        Me.Label61.Text = "Bars #"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_rt
        '
        Me.D_rt.Location = New System.Drawing.Point(472, 100)
        Me.D_rt.Name = "D_rt"
        Me.D_rt.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.D_rt.TabIndex = 116
        Me.D_rt.Text = "rT"
        Me.D_rt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'D_D
        '
        Me.D_D.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 7)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_D.TabIndex = 1
        Me.D_D.Text = "D"
        Me.D_D.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D8
        '
        Me.LAB_D8.Location = New System.Drawing.Point(543, 100)
        Me.LAB_D8.Name = "LAB_D8"
        Me.LAB_D8.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_D8.TabIndex = 115
        Me.LAB_D8.Text = "in"
        '
        'LAB_D1
        '
        Me.LAB_D1.Location = New System.Drawing.Point(88, 7)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_D1.TabIndex = 4
        Me.LAB_D1.Text = "in"
        '
        'D_Zyy
        '
        Me.D_Zyy.Location = New System.Drawing.Point(123, 98)
        Me.D_Zyy.Name = "D_Zyy"
        Me.D_Zyy.Size = New System.Drawing.Size(WALL_TYPE_SP_RECT, 16)
        Me.D_Zyy.TabIndex = 114
        Me.D_Zyy.Text = "Zyy"
        Me.D_Zyy.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(147, WALL_TYPE_Diaphragm_Wall)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_Beams_I, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label39.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        Me.Label39.Text = "A"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_SX4
        '
        Me.LAB_SX4.Location = New System.Drawing.Point(212, 98)
        Me.LAB_SX4.Name = "LAB_SX4"
        Me.LAB_SX4.Size = New System.Drawing.Size(WALL_TYPE_SP_RECT, 16)
        Me.LAB_SX4.TabIndex = 113
        Me.LAB_SX4.Text = "in^3"
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(210, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_A1.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.LAB_A1.Text = "in^2"
        '
        'LAB_SX3
        '
        Me.LAB_SX3.Location = New System.Drawing.Point(88, 98)
        Me.LAB_SX3.Name = "LAB_SX3"
        Me.LAB_SX3.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_SX3.TabIndex = 111
        Me.LAB_SX3.Text = "in^3"
        '
        'D_Ixx
        '
        Me.D_Ixx.Location = New System.Drawing.Point(7, 47)
        Me.D_Ixx.Name = "D_Ixx"
        Me.D_Ixx.Size = New System.Drawing.Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_Ixx.TabIndex = WALL_TYPE_TangentPile_Steel_Beams_I
        Me.D_Ixx.Text = "Ixx"
        Me.D_Ixx.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'D_Zxx
        '
        Me.D_Zxx.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_Pipes_Filled, 98)
        Me.D_Zxx.Name = "D_Zxx"
        Me.D_Zxx.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_Zxx.TabIndex = 109
        Me.D_Zxx.Text = "Zxx"
        Me.D_Zxx.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New System.Drawing.Point(88, 47)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_I1.TabIndex = WALL_TYPE_TangentPile_Steel_DoubleChannels
        Me.LAB_I1.Text = "in^4"
        '
        'D_Cw
        '
        Me.D_Cw.Location = New System.Drawing.Point(262, 71)
        Me.D_Cw.Name = "D_Cw"
        Me.D_Cw.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.D_Cw.TabIndex = 108
        Me.D_Cw.Text = "Cw"
        Me.D_Cw.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_Cw
        '
        Me.LAB_Cw.Location = New System.Drawing.Point(333, 71)
        Me.LAB_Cw.Name = "LAB_Cw"
        Me.LAB_Cw.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_Cw.TabIndex = 107
        Me.LAB_Cw.Text = "in^6"
        '
        'LAB_I2
        '
        Me.LAB_I2.Location = New System.Drawing.Point(212, 47)
        Me.LAB_I2.Name = "LAB_I2"
        Me.LAB_I2.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.LAB_I2.TabIndex = WALL_TYPE_TangentPile_Steel_SingleChannel
        Me.LAB_I2.Text = "in^4"
        '
        'D_Iyy
        '
        Me.D_Iyy.Location = New System.Drawing.Point(127, 47)
        Me.D_Iyy.Name = "D_Iyy"
        Me.D_Iyy.Size = New System.Drawing.Size(WALL_TYPE_SoldierPile_HS, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.D_Iyy.TabIndex = WALL_TYPE_Diaphragm_Wall
        Me.D_Iyy.Text = "Iyy"
        Me.D_Iyy.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_I3
        '
        Me.LAB_I3.Location = New System.Drawing.Point(333, 47)
        Me.LAB_I3.Name = "LAB_I3"
        Me.LAB_I3.Size = New System.Drawing.Size(WALL_TYPE_SP_RECT, 16)
        Me.LAB_I3.TabIndex = 105
        Me.LAB_I3.Text = "in^4"
        '
        'D_Sxx
        '
        Me.D_Sxx.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_Pipes_Filled, 71)
        Me.D_Sxx.Name = "D_Sxx"
        Me.D_Sxx.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_Sxx.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.D_Sxx.Text = "Sxx"
        Me.D_Sxx.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'D_J
        '
        Me.D_J.Location = New System.Drawing.Point(262, 47)
        Me.D_J.Name = "D_J"
        Me.D_J.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.D_J.TabIndex = 103
        Me.D_J.Text = "J"
        Me.D_J.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_SX1
        '
        Me.LAB_SX1.Location = New System.Drawing.Point(88, 71)
        Me.LAB_SX1.Name = "LAB_SX1"
        Me.LAB_SX1.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_SX1.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.LAB_SX1.Text = "in^3"
        '
        'LAB_WL1
        '
        Me.LAB_WL1.Location = New System.Drawing.Point(333, 98)
        Me.LAB_WL1.Name = "LAB_WL1"
        Me.LAB_WL1.Size = New System.Drawing.Size(WALL_TYPE_SP_RECT, 16)
        Me.LAB_WL1.TabIndex = 102
        Me.LAB_WL1.Text = "plf"
        '
        'Label98
        '
        Me.Label98.Location = New System.Drawing.Point(268, 98)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label98.TabIndex = 101
        Me.Label98.Text = "W"
        Me.Label98.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_SX2
        '
        Me.LAB_SX2.Location = New System.Drawing.Point(212, 71)
        Me.LAB_SX2.Name = "LAB_SX2"
        Me.LAB_SX2.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.LAB_SX2.TabIndex = WALL_TYPE_CUSTOM
        Me.LAB_SX2.Text = "in^3"
        '
        'D_Syy
        '
        Me.D_Syy.Location = New System.Drawing.Point(130, 71)
        Me.D_Syy.Name = "D_Syy"
        Me.D_Syy.Size = New System.Drawing.Size(WALL_TYPE_TimberPiles, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.D_Syy.TabIndex = WALL_TYPE_Combined_SingleBeam
        Me.D_Syy.Text = "Syy"
        Me.D_Syy.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'D_ry
        '
        Me.D_ry.Location = New System.Drawing.Point(472, 70)
        Me.D_ry.Name = "D_ry"
        Me.D_ry.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.D_ry.TabIndex = 99
        Me.D_ry.Text = "ry"
        Me.D_ry.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'D_bf
        '
        Me.D_bf.Location = New System.Drawing.Point(362, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.D_bf.Name = "D_bf"
        Me.D_bf.Size = New System.Drawing.Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_bf.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.D_bf.Text = "bf"
        Me.D_bf.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D5
        '
        Me.LAB_D5.Location = New System.Drawing.Point(543, 70)
        Me.LAB_D5.Name = "LAB_D5"
        Me.LAB_D5.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_D5.TabIndex = 98
        Me.LAB_D5.Text = "in"
        '
        'LAB_D2
        '
        Me.LAB_D2.Location = New System.Drawing.Point(443, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_D2.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.LAB_D2.Text = "in"
        '
        'LAB_D3
        '
        Me.LAB_D3.Location = New System.Drawing.Point(543, 47)
        Me.LAB_D3.Name = "LAB_D3"
        Me.LAB_D3.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_D3.TabIndex = 96
        Me.LAB_D3.Text = "in"
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(478, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.TXT_tfLab.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.TXT_tfLab.Text = "tf"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'D_rx
        '
        Me.D_rx.Location = New System.Drawing.Point(462, 47)
        Me.D_rx.Name = "D_rx"
        Me.D_rx.Size = New System.Drawing.Size(WALL_TYPE_TimberPiles, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_rx.TabIndex = 94
        Me.D_rx.Text = "rx"
        Me.D_rx.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D4
        '
        Me.LAB_D4.Location = New System.Drawing.Point(543, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_D4.Name = "LAB_D4"
        Me.LAB_D4.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_D4.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        Me.LAB_D4.Text = "in"
        '
        'PICB_Steel_Ibeam
        '
        Me.PICB_Steel_Ibeam.Image = CType(resources.GetObject("PICB_Steel_Ibeam.Image"), System.Drawing.Image)
        Me.PICB_Steel_Ibeam.Location = New System.Drawing.Point(568, WALL_TYPE_SP_RECT)
        Me.PICB_Steel_Ibeam.Name = "PICB_Steel_Ibeam"
        Me.PICB_Steel_Ibeam.Size = New System.Drawing.Size(65, 88)
        Me.PICB_Steel_Ibeam.TabIndex = WALL_TYPE_SP_RECT
        Me.PICB_Steel_Ibeam.TabStop = False
        Me.PICB_Steel_Ibeam.Visible = False
        '
        'LabelTw
        '
        Me.LabelTw.Location = New System.Drawing.Point(8, 8)
        Me.LabelTw.Name = "LabelTw"
        Me.LabelTw.Size = New System.Drawing.Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, 16)
        Me.LabelTw.TabIndex = WALL_TYPE_TimberPiles
        Me.LabelTw.Text = "tw"
        Me.LabelTw.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D7
        '
        Me.LAB_D7.Location = New System.Drawing.Point(332, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_D7.Name = "LAB_D7"
        Me.LAB_D7.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D7.TabIndex = WALL_TYPE_TangentPile_HS
        Me.LAB_D7.Text = "in"
        '
        'LAB_D6
        '
        Me.LAB_D6.Location = New System.Drawing.Point(92, 9)
        Me.LAB_D6.Name = "LAB_D6"
        Me.LAB_D6.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D6.TabIndex = WALL_TYPE_SECANT_BEAM_2ND_REINF
        Me.LAB_D6.Text = "in"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(268, WALL_TYPE_Diaphragm_Wall)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_Beams_I, 16)
        Me.Label30.TabIndex = WALL_TYPE_SoldierPile_HS
        Me.Label30.Text = "k"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_SheetInfo
        '
        Me.TXT_SheetInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_SheetInfo.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_Pipes_Filled, 255)
        Me.TXT_SheetInfo.Name = "TXT_SheetInfo"
        Me.TXT_SheetInfo.Size = New System.Drawing.Size(436, WALL_TYPE_SecantPile_HS)
        Me.TXT_SheetInfo.TabIndex = WALL_TYPE_VinylSheetPile
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_HS, 162)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(151, 88)
        Me.PictureBox2.TabIndex = WALL_TYPE_SP_RECT
        Me.PictureBox2.TabStop = False
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_SingleChannel, WALL_TYPE_Diaphragm_Wall)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label56.TabIndex = 1
        Me.Label56.Text = "h"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D9
        '
        Me.LAB_D9.Location = New System.Drawing.Point(85, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_D9.Name = "LAB_D9"
        Me.LAB_D9.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D9.TabIndex = 4
        Me.LAB_D9.Text = "in"
        '
        'LAB_D12
        '
        Me.LAB_D12.Location = New System.Drawing.Point(203, 68)
        Me.LAB_D12.Name = "LAB_D12"
        Me.LAB_D12.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.LAB_D12.TabIndex = WALL_TYPE_SECANT_BEAM_2ND_REINF
        Me.LAB_D12.Text = "in"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(138, WALL_TYPE_Diaphragm_Wall)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label54.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        Me.Label54.Text = "A"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(138, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label4.TabIndex = WALL_TYPE_TimberPiles
        Me.Label4.Text = "s"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_AL1
        '
        Me.LAB_AL1.Location = New System.Drawing.Point(203, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_AL1.Name = "LAB_AL1"
        Me.LAB_AL1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_AL1.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.LAB_AL1.Text = "in^2/ft"
        '
        'LAB_D11
        '
        Me.LAB_D11.Location = New System.Drawing.Point(203, 44)
        Me.LAB_D11.Name = "LAB_D11"
        Me.LAB_D11.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_D11.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        Me.LAB_D11.Text = "in"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_DoubleChannels, 68)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.Label52.TabIndex = WALL_TYPE_TangentPile_Steel_Beams_I
        Me.Label52.Text = "Ixx"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(138, 44)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label40.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.Label40.Text = "tf"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_IL1
        '
        Me.LAB_IL1.Location = New System.Drawing.Point(85, 68)
        Me.LAB_IL1.Name = "LAB_IL1"
        Me.LAB_IL1.Size = New System.Drawing.Size(WALL_TYPE_SP_RECT, 16)
        Me.LAB_IL1.TabIndex = WALL_TYPE_TangentPile_Steel_DoubleChannels
        Me.LAB_IL1.Text = "in^4/ft"
        '
        'LAB_D10
        '
        Me.LAB_D10.Location = New System.Drawing.Point(85, 44)
        Me.LAB_D10.Name = "LAB_D10"
        Me.LAB_D10.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D10.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.LAB_D10.Text = "in"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(3, 92)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label48.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.Label48.Text = "Sxx"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_DoubleChannels, 44)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.Label42.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label42.Text = "b"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_SXL1
        '
        Me.LAB_SXL1.Location = New System.Drawing.Point(85, 92)
        Me.LAB_SXL1.Name = "LAB_SXL1"
        Me.LAB_SXL1.Size = New System.Drawing.Size(50, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_SXL1.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.LAB_SXL1.Text = "in^3/ft"
        '
        'LAB_D15
        '
        Me.LAB_D15.Location = New System.Drawing.Point(88, 6)
        Me.LAB_D15.Name = "LAB_D15"
        Me.LAB_D15.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D15.TabIndex = WALL_TYPE_SP_TIMBER_RECT
        Me.LAB_D15.Text = "in"
        '
        'Label76
        '
        Me.Label76.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label76.Location = New System.Drawing.Point(8, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label76.TabIndex = 1
        Me.Label76.Text = "D"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label66
        '
        Me.Label66.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label66.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 6)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.Label66.TabIndex = WALL_TYPE_SP_RECT
        Me.Label66.Text = "Bw"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D13
        '
        Me.LAB_D13.Location = New System.Drawing.Point(80, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.LAB_D13.Name = "LAB_D13"
        Me.LAB_D13.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D13.TabIndex = 4
        Me.LAB_D13.Text = "in"
        '
        'LAB_D16
        '
        Me.LAB_D16.Location = New System.Drawing.Point(193, 6)
        Me.LAB_D16.Name = "LAB_D16"
        Me.LAB_D16.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.LAB_D16.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        Me.LAB_D16.Text = "in"
        '
        'Label74
        '
        Me.Label74.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label74.Location = New System.Drawing.Point(134, 16)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_UnreinforcedConcrete, 16)
        Me.Label74.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        Me.Label74.Text = "A"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label68
        '
        Me.Label68.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label68.Location = New System.Drawing.Point(128, 6)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label68.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.Label68.Text = "tf"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(204, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_A2.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.LAB_A2.Text = "in^2"
        '
        'LAB_D14
        '
        Me.LAB_D14.Location = New System.Drawing.Point(75, 7)
        Me.LAB_D14.Name = "LAB_D14"
        Me.LAB_D14.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D14.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.LAB_D14.Text = "in"
        '
        'Label72
        '
        Me.Label72.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label72.Location = New System.Drawing.Point(236, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.Label72.TabIndex = WALL_TYPE_TangentPile_Steel_Beams_I
        Me.Label72.Text = "Ixx"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label70
        '
        Me.Label70.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label70.Location = New System.Drawing.Point(3, 7)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label70.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label70.Text = "B"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(333, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.Label71.TabIndex = WALL_TYPE_TangentPile_Steel_DoubleChannels
        Me.Label71.Text = "in^4"
        '
        'GRB_Steel2
        '
        Me.GRB_Steel2.Controls.Add(Me.BTN_STEEL_EDIT)
        Me.GRB_Steel2.Controls.Add(Me.CBX_SteelMat)
        Me.GRB_Steel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Steel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Steel2.Location = New System.Drawing.Point(3, 226)
        Me.GRB_Steel2.Name = "GRB_Steel2"
        Me.GRB_Steel2.Size = New System.Drawing.Size(179, WALL_TYPE_SoldierPile_HS)
        Me.GRB_Steel2.TabIndex = 8
        Me.GRB_Steel2.TabStop = False
        Me.GRB_Steel2.Text = "Steel Beam Materials"
        '
        'BTN_STEEL_EDIT
        '
        Me.BTN_STEEL_EDIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_STEEL_EDIT.Id = "6bac1850-2afa-45e2-b43a-d695b223b185"
    End Sub


End Class
End Namespace
