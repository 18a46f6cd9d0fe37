Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.BTN_STEEL_EDIT.Location = New System.Drawing.Point(125, 9)
        Me.BTN_STEEL_EDIT.Name = "BTN_STEEL_EDIT"
        Me.BTN_STEEL_EDIT.Size = New System.Drawing.Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_STEEL_EDIT.TabIndex = WALL_TYPE_BoxSheet_Z
        Me.BTN_STEEL_EDIT.Tag = "0"
        Me.BTN_STEEL_EDIT.Text = "Edit"
        Me.BTN_STEEL_EDIT.WordWrap = True
        '
        'CBX_SteelMat
        '
        Me.CBX_SteelMat.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SteelMat.Editable = False
        Me.CBX_SteelMat.FormattingEnabled = False
        Me.CBX_SteelMat.Id = "0b67d804-cfad-4a11-9ffe-465ce29e6db6"
        Me.CBX_SteelMat.Location = New System.Drawing.Point(3, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CBX_SteelMat.Name = "CBX_SteelMat"
        Me.CBX_SteelMat.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SteelMat.TabIndex = WALL_TYPE_Combined_PipePile
        '
        'GRB_Conc2
        '
        Me.GRB_Conc2.Controls.Add(Me.PAN_CONC_UNREINFORCED)
        Me.GRB_Conc2.Controls.Add(Me.PAN_ConcreteMat)
        Me.GRB_Conc2.Controls.Add(Me.PAN_GFRP)
        Me.GRB_Conc2.Controls.Add(Me.PAN_RebarMAT)
        Me.GRB_Conc2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Conc2.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Conc2.Location = New System.Drawing.Point(3, 51)
        Me.GRB_Conc2.Name = "GRB_Conc2"
        Me.GRB_Conc2.Size = New System.Drawing.Size(179, 175)
        Me.GRB_Conc2.TabIndex = 7
        Me.GRB_Conc2.TabStop = False
        Me.GRB_Conc2.Text = "Concrete - Rebar Materials"
        '
        'PAN_CONC_UNREINFORCED
        '
        Me.PAN_CONC_UNREINFORCED.Controls.Add(Me.BTN_CONC_UnreinforcedEdit)
        Me.PAN_CONC_UNREINFORCED.Controls.Add(Me.Label97)
        Me.PAN_CONC_UNREINFORCED.Controls.Add(Me.CBX_UnreinforcedPiles)
        Me.PAN_CONC_UNREINFORCED.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_CONC_UNREINFORCED.Location = New System.Drawing.Point(3, 135)
        Me.PAN_CONC_UNREINFORCED.Name = "PAN_CONC_UNREINFORCED"
        Me.PAN_CONC_UNREINFORCED.Size = New System.Drawing.Size(173, WALL_TYPE_TIMBERSHEET)
        Me.PAN_CONC_UNREINFORCED.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        '
        'BTN_CONC_UnreinforcedEdit
        '
        Me.BTN_CONC_UnreinforcedEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_CONC_UnreinforcedEdit.Id = "f9294dbe-f4f4-4b4c-8f44-8df35eb18e57"
        Me.BTN_CONC_UnreinforcedEdit.Location = New System.Drawing.Point(126, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.BTN_CONC_UnreinforcedEdit.Name = "BTN_CONC_UnreinforcedEdit"
        Me.BTN_CONC_UnreinforcedEdit.Size = New System.Drawing.Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_CONC_UnreinforcedEdit.TabIndex = WALL_TYPE_Combined_PipePile
        Me.BTN_CONC_UnreinforcedEdit.Tag = "3"
        Me.BTN_CONC_UnreinforcedEdit.Text = "Edit"
        Me.BTN_CONC_UnreinforcedEdit.WordWrap = True
        '
        'Label97
        '
        Me.Label97.Location = New System.Drawing.Point(3, 1)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(120, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label97.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label97.Text = "Unreinforced piles"
        '
        'CBX_UnreinforcedPiles
        '
        Me.CBX_UnreinforcedPiles.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_UnreinforcedPiles.Editable = False
        Me.CBX_UnreinforcedPiles.FormattingEnabled = False
        Me.CBX_UnreinforcedPiles.Id = "adc38520-b1af-45f0-a238-7fdf1af379e0"
        Me.CBX_UnreinforcedPiles.Location = New System.Drawing.Point(3, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.CBX_UnreinforcedPiles.Name = "CBX_UnreinforcedPiles"
        Me.CBX_UnreinforcedPiles.Size = New System.Drawing.Size(120, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_UnreinforcedPiles.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.CBX_UnreinforcedPiles.TextEditorWidth = 101
        '
        'PAN_ConcreteMat
        '
        Me.PAN_ConcreteMat.Controls.Add(Me.BTN_CONC_Edit)
        Me.PAN_ConcreteMat.Controls.Add(Me.Label41)
        Me.PAN_ConcreteMat.Controls.Add(Me.CBX_ConcMat)
        Me.PAN_ConcreteMat.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ConcreteMat.Location = New System.Drawing.Point(3, 97)
        Me.PAN_ConcreteMat.Name = "PAN_ConcreteMat"
        Me.PAN_ConcreteMat.Size = New System.Drawing.Size(173, WALL_TYPE_TangentPile_HS)
        Me.PAN_ConcreteMat.TabIndex = WALL_TYPE_BoxSheet_Z
        '
        'BTN_CONC_Edit
        '
        Me.BTN_CONC_Edit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_CONC_Edit.Id = "37893c7b-2281-45d3-b5a7-9906702894b6"
        Me.BTN_CONC_Edit.Location = New System.Drawing.Point(126, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.BTN_CONC_Edit.Name = "BTN_CONC_Edit"
        Me.BTN_CONC_Edit.Size = New System.Drawing.Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_CONC_Edit.TabIndex = WALL_TYPE_Combined_PipePile
        Me.BTN_CONC_Edit.Tag = "1"
        Me.BTN_CONC_Edit.Text = "Edit"
        Me.BTN_CONC_Edit.WordWrap = True
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(3, 2)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(120, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label41.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label41.Text = "Concrete mat."
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_ConcMat.Editable = False
        Me.CBX_ConcMat.FormattingEnabled = False
        Me.CBX_ConcMat.Id = "dcaa8d17-acaf-4539-bb39-556d872589e8"
        Me.CBX_ConcMat.Location = New System.Drawing.Point(3, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(120, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_ConcMat.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.CBX_ConcMat.TextEditorWidth = 101
        '
        'PAN_GFRP
        '
        Me.PAN_GFRP.Controls.Add(Me.BTN_GFRP)
        Me.PAN_GFRP.Controls.Add(Me.Label3ps)
        Me.PAN_GFRP.Controls.Add(Me.CBX_GFRP)
        Me.PAN_GFRP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_GFRP.Location = New System.Drawing.Point(3, 57)
        Me.PAN_GFRP.Name = "PAN_GFRP"
        Me.PAN_GFRP.Size = New System.Drawing.Size(173, WALL_TYPE_SP_RECT)
        Me.PAN_GFRP.TabIndex = WALL_TYPE_TimberPiles
        '
        'BTN_GFRP
        '
        Me.BTN_GFRP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_GFRP.Id = "fc3eed9d-4e13-49e4-8729-7761f3fcae51"
        Me.BTN_GFRP.Location = New System.Drawing.Point(126, 16)
        Me.BTN_GFRP.Name = "BTN_GFRP"
        Me.BTN_GFRP.Size = New System.Drawing.Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_GFRP.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.BTN_GFRP.Tag = "2"
        Me.BTN_GFRP.Text = "Edit"
        Me.BTN_GFRP.WordWrap = True
        '
        'Label3ps
        '
        Me.Label3ps.Location = New System.Drawing.Point(3, 3)
        Me.Label3ps.Name = "Label3ps"
        Me.Label3ps.Size = New System.Drawing.Size(120, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label3ps.TabIndex = WALL_TYPE_Combined_PipePile
        Me.Label3ps.Text = "GFRP Rebar mat."
        '
        'CBX_GFRP
        '
        Me.CBX_GFRP.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_GFRP.Editable = False
        Me.CBX_GFRP.FormattingEnabled = False
        Me.CBX_GFRP.Id = "bf40615b-1f62-43b3-9201-f77cc6a6c55a"
        Me.CBX_GFRP.Location = New System.Drawing.Point(3, 16)
        Me.CBX_GFRP.Name = "CBX_GFRP"
        Me.CBX_GFRP.Size = New System.Drawing.Size(120, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_GFRP.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.CBX_GFRP.TextEditorWidth = 101
        '
        'PAN_RebarMAT
        '
        Me.PAN_RebarMAT.Controls.Add(Me.BTN_REBARSTEEL_EDIT)
        Me.PAN_RebarMAT.Controls.Add(Me.Label44)
        Me.PAN_RebarMAT.Controls.Add(Me.CBX_RebarMat)
        Me.PAN_RebarMAT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_RebarMAT.Location = New System.Drawing.Point(3, 16)
        Me.PAN_RebarMAT.Name = "PAN_RebarMAT"
        Me.PAN_RebarMAT.Size = New System.Drawing.Size(173, WALL_TYPE_VinylSheetPile)
        Me.PAN_RebarMAT.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        '
        'BTN_REBARSTEEL_EDIT
        '
        Me.BTN_REBARSTEEL_EDIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_REBARSTEEL_EDIT.Id = "34595e2f-25c2-410f-9595-bb831eb8ea9a"
        Me.BTN_REBARSTEEL_EDIT.Location = New System.Drawing.Point(126, 16)
        Me.BTN_REBARSTEEL_EDIT.Name = "BTN_REBARSTEEL_EDIT"
        Me.BTN_REBARSTEEL_EDIT.Size = New System.Drawing.Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_REBARSTEEL_EDIT.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.BTN_REBARSTEEL_EDIT.Tag = "2"
        Me.BTN_REBARSTEEL_EDIT.Text = "Edit"
        Me.BTN_REBARSTEEL_EDIT.WordWrap = True
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(3, 3)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(120, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label44.TabIndex = WALL_TYPE_Combined_PipePile
        Me.Label44.Text = "Rebar steel mat."
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_RebarMat.Editable = False
        Me.CBX_RebarMat.FormattingEnabled = False
        Me.CBX_RebarMat.Id = "97c741b6-36fc-4532-aae5-9f84288d7e5b"
        Me.CBX_RebarMat.Location = New System.Drawing.Point(3, 16)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New System.Drawing.Size(120, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_RebarMat.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.CBX_RebarMat.TextEditorWidth = 101
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(293, WALL_TYPE_SecantPile_UnreinforcedConcrete)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_Beams_I, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label38.TabIndex = WALL_TYPE_Combined_PipePile
        Me.Label38.Text = "%"
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(217, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_L8.TabIndex = WALL_TYPE_SecantPile_HS
        Me.LAB_L8.Text = "ft"
        '
        'Label103
        '
        Me.Label103.Location = New System.Drawing.Point(WALL_TYPE_T_Diaphragm_wall_Inverted, 16)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(127, WALL_TYPE_Combined_SingleBeam)
        Me.Label103.TabIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
        Me.Label103.Text = "Unsupported Length Lb (Excavation Increment)"
        Me.Label103.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.PAN_ModifySections)
        Me.EfgGroupBox1.Controls.Add(Me.LST)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(125, 847)
        Me.EfgGroupBox1.TabIndex = WALL_TYPE_SECANT_CONC_2ND_REINF
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "Wall Sections"
        '
        'PAN_ModifySections
        '
        Me.PAN_ModifySections.Controls.Add(Me.BTN_Duplicate)
        Me.PAN_ModifySections.Controls.Add(Me.RBTN_New)
        Me.PAN_ModifySections.Controls.Add(Me.RBTN_Paste)
        Me.PAN_ModifySections.Controls.Add(Me.RBTN_DEL)
        Me.PAN_ModifySections.Controls.Add(Me.RBTN_Copy)
        Me.PAN_ModifySections.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_ModifySections.Location = New System.Drawing.Point(3, 671)
        Me.PAN_ModifySections.Name = "PAN_ModifySections"
        Me.PAN_ModifySections.Size = New System.Drawing.Size(119, 173)
        Me.PAN_ModifySections.TabIndex = 6
        '
        'BTN_Duplicate
        '
        Me.BTN_Duplicate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Duplicate.Id = "6903eddf-8967-40ba-80c8-1a35632ca83f"
        Me.BTN_Duplicate.Location = New System.Drawing.Point(0, 59)
        Me.BTN_Duplicate.Name = "BTN_Duplicate"
        Me.BTN_Duplicate.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.BTN_Duplicate.TabIndex = 5
        Me.BTN_Duplicate.Text = "Duplicate"
        Me.BTN_Duplicate.WordWrap = True
        '
        'RBTN_New
        '
        Me.RBTN_New.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New.Id = "43963c2b-3f4c-48f7-88e4-064e48e093ed"
        Me.RBTN_New.Location = New System.Drawing.Point(0, 81)
        Me.RBTN_New.Name = "RBTN_New"
        Me.RBTN_New.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.RBTN_New.TabIndex = 1
        Me.RBTN_New.Text = "Add"
        Me.RBTN_New.WordWrap = True
        '
        'RBTN_Paste
        '
        Me.RBTN_Paste.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Paste.Id = "2aaacb7d-50ff-467e-a9f8-b2c68c7dc402"
        Me.RBTN_Paste.Location = New System.Drawing.Point(0, 104)
        Me.RBTN_Paste.Name = "RBTN_Paste"
        Me.RBTN_Paste.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.RBTN_Paste.TabIndex = 4
        Me.RBTN_Paste.Text = "Paste"
        Me.RBTN_Paste.WordWrap = True
        '
        'RBTN_DEL
        '
        Me.RBTN_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_DEL.Id = "0c8661cb-140a-4b25-8043-b2c4ff268204"
        Me.RBTN_DEL.Location = New System.Drawing.Point(0, 128)
        Me.RBTN_DEL.Name = "RBTN_DEL"
        Me.RBTN_DEL.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.RBTN_DEL.TabIndex = 2
        Me.RBTN_DEL.Text = "Delete"
        Me.RBTN_DEL.WordWrap = True
        '
        'RBTN_Copy
        '
        Me.RBTN_Copy.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Copy.Id = "0945a5fe-4280-468d-985e-4ce164f15194"
        Me.RBTN_Copy.Location = New System.Drawing.Point(0, 151)
        Me.RBTN_Copy.Name = "RBTN_Copy"
        Me.RBTN_Copy.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.RBTN_Copy.TabIndex = 3
        Me.RBTN_Copy.Text = "Copy"
        Me.RBTN_Copy.WordWrap = True
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPageGen)
        Me.TabControl2.Controls.Add(Me.TabPageSP)
        Me.TabControl2.Controls.Add(Me.TabPageSheet)
        Me.TabControl2.Controls.Add(Me.TabPageConc)
        Me.TabControl2.Controls.Add(Me.TabPageMultipleReinforcement)
        Me.TabControl2.Controls.Add(Me.TabPage_Lag)
        Me.TabControl2.Controls.Add(Me.TabPage_Combined)
        Me.TabControl2.Controls.Add(Me.TabPageDraw)
        Me.TabControl2.Controls.Add(Me.TabBoxSheetPiles)
        Me.TabControl2.Controls.Add(Me.TAB_FEM3D)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(125, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(1302, 847)
        Me.TabControl2.TabIndex = WALL_TYPE_SoldierPile_HS
        '
        'TabPageGen
        '
        Me.TabPageGen.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageGen.Controls.Add(Me.GroupBox3)
        Me.TabPageGen.Controls.Add(Me.GRB_Secant_Advanced)
        Me.TabPageGen.Controls.Add(Me.GRB_PileOffset)
        Me.TabPageGen.Controls.Add(Me.Panel4)
        Me.TabPageGen.Controls.Add(Me.EfgGroupBox4)
        Me.TabPageGen.Controls.Add(Me.PAN_PlainConcrete3)
        Me.TabPageGen.Controls.Add(Me.EfgGroupBox2)
        Me.TabPageGen.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.TabPageGen.Name = "TabPageGen"
        Me.TabPageGen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGen.Size = New System.Drawing.Size(1294, 821)
        Me.TabPageGen.TabIndex = 0
        Me.TabPageGen.Text = "A. Wall Type"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LAB_PERM1)
        Me.GroupBox3.Controls.Add(Me.TXT_Permeability)
        Me.GroupBox3.Controls.Add(Me.LabelPerm)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(192, 538)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1099, 47)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Permeability Options"
        '
        'LAB_PERM1
        '
        Me.LAB_PERM1.Location = New System.Drawing.Point(265, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_PERM1.Name = "LAB_PERM1"
        Me.LAB_PERM1.Size = New System.Drawing.Size(67, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_PERM1.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.LAB_PERM1.Text = "ft"
        '
        'TXT_Permeability
        '
        Me.TXT_Permeability.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Permeability.Id = "d2e11803-ba79-4100-a262-6b1a0357447a"
        Me.TXT_Permeability.Location = New System.Drawing.Point(200, 16)
        Me.TXT_Permeability.Name = "TXT_Permeability"
        Me.TXT_Permeability.Size = New System.Drawing.Size(61, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Permeability.TabIndex = WALL_TYPE_SPTC_Steel_Pipes_Filled
        Me.TXT_Permeability.TextEditorWidth = 55
        '
        'LabelPerm
        '
        Me.LabelPerm.Location = New System.Drawing.Point(8, WALL_TYPE_Diaphragm_Wall)
        Me.LabelPerm.Name = "LabelPerm"
        Me.LabelPerm.Size = New System.Drawing.Size(190, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LabelPerm.TabIndex = WALL_TYPE_Diaphragm_Wall
        Me.LabelPerm.Text = "Permeability"
        Me.LabelPerm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Secant_Advanced
        '
        Me.GRB_Secant_Advanced.Controls.Add(Me.Panel10)
        Me.GRB_Secant_Advanced.Controls.Add(Me.Panel9)
        Me.GRB_Secant_Advanced.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Secant_Advanced.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Secant_Advanced.Location = New System.Drawing.Point(192, 471)
        Me.GRB_Secant_Advanced.Name = "GRB_Secant_Advanced"
        Me.GRB_Secant_Advanced.Size = New System.Drawing.Size(1099, 67)
        Me.GRB_Secant_Advanced.TabIndex = 7
        Me.GRB_Secant_Advanced.TabStop = False
        Me.GRB_Secant_Advanced.Text = "6. Advanced secant pile options (typical in Asia)"
        Me.GRB_Secant_Advanced.Visible = False
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.PAN_Secant_EmptyPiles)
        Me.Panel10.Controls.Add(Me.CHK_Secant_UseMultipleEmptyPiles)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(3, WALL_TYPE_VinylSheetPile)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(1093, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.Panel10.TabIndex = 9
        '
        'PAN_Secant_EmptyPiles
        '
        Me.PAN_Secant_EmptyPiles.Controls.Add(Me.CBX_Secant_EmptyPiles)
        Me.PAN_Secant_EmptyPiles.Controls.Add(Me.Label126)
        Me.PAN_Secant_EmptyPiles.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_Secant_EmptyPiles.Location = New System.Drawing.Point(820, 0)
        Me.PAN_Secant_EmptyPiles.Name = "PAN_Secant_EmptyPiles"
        Me.PAN_Secant_EmptyPiles.Size = New System.Drawing.Size(273, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.PAN_Secant_EmptyPiles.TabIndex = WALL_TYPE_SP_TIMBER_RECT
        Me.PAN_Secant_EmptyPiles.Visible = False
        '
        'CBX_Secant_EmptyPiles
        '
        Me.CBX_Secant_EmptyPiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Secant_EmptyPiles.FormattingEnabled = True
        Me.CBX_Secant_EmptyPiles.Items.AddRange(New Object() {"1", "2", "3"})
        Me.CBX_Secant_EmptyPiles.Location = New System.Drawing.Point(161, 2)
        Me.CBX_Secant_EmptyPiles.Name = "CBX_Secant_EmptyPiles"
        Me.CBX_Secant_EmptyPiles.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_Secant_EmptyPiles.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        '
        'Label126
        '
        Me.Label126.Location = New System.Drawing.Point(3, 5)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(156, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label126.TabIndex = WALL_TYPE_Diaphragm_Wall
        Me.Label126.Text = "Number of piles"
        Me.Label126.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Secant_UseMultipleEmptyPiles
        '
        Me.CHK_Secant_UseMultipleEmptyPiles.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_Secant_UseMultipleEmptyPiles.Id = "ceea4515-9f6c-453d-be76-d8f44296f4ee"
        Me.CHK_Secant_UseMultipleEmptyPiles.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Secant_UseMultipleEmptyPiles.Name = "CHK_Secant_UseMultipleEmptyPiles"
        Me.CHK_Secant_UseMultipleEmptyPiles.Size = New System.Drawing.Size(220, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.CHK_Secant_UseMultipleEmptyPiles.TabIndex = WALL_TYPE_VinylSheetPile
        Me.CHK_Secant_UseMultipleEmptyPiles.Text = "Multiple unreinforced piles"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.PAN_SECANT_UNREINFORCED)
        Me.Panel9.Controls.Add(Me.CHK_SECANT_DIFFERENT_SECONDARY)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(3, 16)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(1093, WALL_TYPE_CUSTOM)
        Me.Panel9.TabIndex = 8
        '
        'PAN_SECANT_UNREINFORCED
        '
        Me.PAN_SECANT_UNREINFORCED.Controls.Add(Me.LAB_L43)
        Me.PAN_SECANT_UNREINFORCED.Controls.Add(Me.TXT_SECANT_DIAMETER2)
        Me.PAN_SECANT_UNREINFORCED.Controls.Add(Me.Label115)
        Me.PAN_SECANT_UNREINFORCED.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_SECANT_UNREINFORCED.Location = New System.Drawing.Point(820, 0)
        Me.PAN_SECANT_UNREINFORCED.Name = "PAN_SECANT_UNREINFORCED"
        Me.PAN_SECANT_UNREINFORCED.Size = New System.Drawing.Size(273, WALL_TYPE_CUSTOM)
        Me.PAN_SECANT_UNREINFORCED.TabIndex = WALL_TYPE_SP_TIMBER_RECT
        Me.PAN_SECANT_UNREINFORCED.Visible = False
        '
        'LAB_L43
        '
        Me.LAB_L43.Location = New System.Drawing.Point(209, 5)
        Me.LAB_L43.Name = "LAB_L43"
        Me.LAB_L43.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_L43.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.LAB_L43.Text = "ft"
        '
        'TXT_SECANT_DIAMETER2
        '
        Me.TXT_SECANT_DIAMETER2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SECANT_DIAMETER2.Id = "be9df965-390a-4ad6-a95e-03f72f5eba0a"
        Me.TXT_SECANT_DIAMETER2.Location = New System.Drawing.Point(161, 1)
        Me.TXT_SECANT_DIAMETER2.Name = "TXT_SECANT_DIAMETER2"
        Me.TXT_SECANT_DIAMETER2.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_SECANT_DIAMETER2.TabIndex = WALL_TYPE_SPTC_Steel_Pipes_Filled
        Me.TXT_SECANT_DIAMETER2.TextEditorWidth = WALL_TYPE_SP_RECT
        '
        'Label115
        '
        Me.Label115.Location = New System.Drawing.Point(-31, 5)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(190, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label115.TabIndex = WALL_TYPE_Diaphragm_Wall
        Me.Label115.Text = "Unreinforced pile diameter"
        Me.Label115.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_SECANT_DIFFERENT_SECONDARY
        '
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Id = "ac267cb8-1274-4107-80b7-9a1ba3e0f2a3"
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Location = New System.Drawing.Point(0, 0)
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Name = "CHK_SECANT_DIFFERENT_SECONDARY"
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Size = New System.Drawing.Size(220, WALL_TYPE_CUSTOM)
        Me.CHK_SECANT_DIFFERENT_SECONDARY.TabIndex = WALL_TYPE_VinylSheetPile
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Text = "Unreinforced piles have different size"
        '
        'GRB_PileOffset
        '
        Me.GRB_PileOffset.Controls.Add(Me.CHK_PileOffsetRigidBehavior)
        Me.GRB_PileOffset.Controls.Add(Me.Label75)
        Me.GRB_PileOffset.Controls.Add(Me.TXT_PileOffsetFactor)
        Me.GRB_PileOffset.Controls.Add(Me.Label77)
        Me.GRB_PileOffset.Controls.Add(Me.LAB_L15)
        Me.GRB_PileOffset.Controls.Add(Me.TXT_PileOffset)
        Me.GRB_PileOffset.Controls.Add(Me.Label73)
        Me.GRB_PileOffset.Controls.Add(Me.CHK_UsePileOffset)
        Me.GRB_PileOffset.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PileOffset.Enabled = False
        Me.GRB_PileOffset.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_PileOffset.Location = New System.Drawing.Point(192, 402)
        Me.GRB_PileOffset.Name = "GRB_PileOffset"
        Me.GRB_PileOffset.Size = New System.Drawing.Size(1099, 69)
        Me.GRB_PileOffset.TabIndex = 5
        Me.GRB_PileOffset.TabStop = False
        Me.GRB_PileOffset.Text = "6. Pile offset options (double row of piles for soldier piles and tangent pile wall" & _
            "s only) "
        '
        'CHK_PileOffsetRigidBehavior
        '
        Me.CHK_PileOffsetRigidBehavior.Id = "9ef9b92e-c2e0-4a8b-8cc3-5d0099f33f76"
        Me.CHK_PileOffsetRigidBehavior.Location = New System.Drawing.Point(WALL_TYPE_Combined_PipePile, WALL_TYPE_TangentPile_HS)
        Me.CHK_PileOffsetRigidBehavior.Name = "CHK_PileOffsetRigidBehavior"
        Me.CHK_PileOffsetRigidBehavior.Size = New System.Drawing.Size(155, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CHK_PileOffsetRigidBehavior.TabIndex = 47
        Me.CHK_PileOffsetRigidBehavior.Text = "Use stiffness increase"
        '
        'Label75
        '
        Me.Label75.Location = New System.Drawing.Point(453, WALL_TYPE_SP_TIMBER_RECT)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label75.TabIndex = 45
        Me.Label75.Text = "%"
        '
        'TXT_PileOffsetFactor
        '
        Me.TXT_PileOffsetFactor.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PileOffsetFactor.Id = "b06716e5-ecb1-4449-a848-b554fe2a9eeb"
        Me.TXT_PileOffsetFactor.Location = New System.Drawing.Point(397, WALL_TYPE_TangentPile_HS)
        Me.TXT_PileOffsetFactor.Name = "TXT_PileOffsetFactor"
        Me.TXT_PileOffsetFactor.Size = New System.Drawing.Size(51, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_PileOffsetFactor.TabIndex = 46
        Me.TXT_PileOffsetFactor.TextEditorWidth = 46
        '
        'Label77
        '
        Me.Label77.Location = New System.Drawing.Point(207, WALL_TYPE_SP_TIMBER_RECT)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(188, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label77.TabIndex = 44
        Me.Label77.Text = "Stiffness factor for A x (0.5 offset)^2"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L15
        '
        Me.LAB_L15.Location = New System.Drawing.Point(453, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_L15.TabIndex = WALL_TYPE_SP_TIMBER_RECT
        Me.LAB_L15.Text = "ft"
        '
        'TXT_PileOffset
        '
        Me.TXT_PileOffset.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PileOffset.Id = "a0973ce0-2e5b-4fdd-a14e-71e39f03c351"
        Me.TXT_PileOffset.Location = New System.Drawing.Point(397, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.TXT_PileOffset.Name = "TXT_PileOffset"
        Me.TXT_PileOffset.Size = New System.Drawing.Size(51, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_PileOffset.TabIndex = WALL_TYPE_CORRUGATED_SHEET
        Me.TXT_PileOffset.TextEditorWidth = 46
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(207, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(188, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label73.TabIndex = WALL_TYPE_VinylSheetPile
        Me.Label73.Text = "Pile offset"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UsePileOffset
        '
        Me.CHK_UsePileOffset.Id = "efd98077-68a4-445c-8aa6-0c65d2bb014a"
        Me.CHK_UsePileOffset.Location = New System.Drawing.Point(7, 16)
        Me.CHK_UsePileOffset.Name = "CHK_UsePileOffset"
        Me.CHK_UsePileOffset.Size = New System.Drawing.Size(143, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CHK_UsePileOffset.TabIndex = WALL_TYPE_SP_RECT
        Me.CHK_UsePileOffset.Text = "Use pile offset"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.EfgGroupBox5)
        Me.Panel4.Controls.Add(Me.PAN_PRESTRESS_TYPE)
        Me.Panel4.Controls.Add(Me.EfgGroupBox6)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(192, 180)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1099, 222)
        Me.Panel4.TabIndex = 6
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.CHK_HasFillerPile)
        Me.EfgGroupBox5.Controls.Add(Me.PAN_PLAINCONCRETEMODE)
        Me.EfgGroupBox5.Controls.Add(Me.CHK_SoldierPileIsDrilled)
        Me.EfgGroupBox5.Controls.Add(Me.Button3)
        Me.EfgGroupBox5.Controls.Add(Me.LAB_L20)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Swater)
        Me.EfgGroupBox5.Controls.Add(Me.Label87)
        Me.EfgGroupBox5.Controls.Add(Me.BTN_WhatIs_Spas)
        Me.EfgGroupBox5.Controls.Add(Me.Button2)
        Me.EfgGroupBox5.Controls.Add(Me.BTN_Spass)
        Me.EfgGroupBox5.Controls.Add(Me.Label24)
        Me.EfgGroupBox5.Controls.Add(Me.LAB_L6)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Sact)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Spas)
        Me.EfgGroupBox5.Controls.Add(Me.LAB_L5)
        Me.EfgGroupBox5.Controls.Add(Me.LAB_L1)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Swall)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Dwall)
        Me.EfgGroupBox5.Controls.Add(Me.LAB_L4)
        Me.EfgGroupBox5.Controls.Add(Me.Label12)
        Me.EfgGroupBox5.Controls.Add(Me.Label22)
        Me.EfgGroupBox5.Controls.Add(Me.Label21)
        Me.EfgGroupBox5.Controls.Add(Me.Label85)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(0, WALL_TYPE_BoxSheet_DoubleU)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(914, 190)
        Me.EfgGroupBox5.TabIndex = 3
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "4. Dimensions"
        '
        'PAN_PLAINCONCRETEMODE
        '
        Me.PAN_PLAINCONCRETEMODE.Controls.Add(Me.CBX_PlainConcreteCodeMode)
        Me.PAN_PLAINCONCRETEMODE.Controls.Add(Me.Label9CCCD)
        Me.PAN_PLAINCONCRETEMODE.Location = New System.Drawing.Point(328, 49)
        Me.PAN_PLAINCONCRETEMODE.Name = "PAN_PLAINCONCRETEMODE"
        Me.PAN_PLAINCONCRETEMODE.Size = New System.Drawing.Size(361, 51)
        Me.PAN_PLAINCONCRETEMODE.TabIndex = 62
        Me.PAN_PLAINCONCRETEMODE.Visible = False
        '
        'CBX_PlainConcreteCodeMode
        '
        Me.CBX_PlainConcreteCodeMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_PlainConcreteCodeMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PlainConcreteCodeMode.FormattingEnabled = True
        Me.CBX_PlainConcreteCodeMode.Items.AddRange(New Object() {"Concrete tensile strength (soil mix walls) without PHI", "ACI 318 tensile strength and PHI (more conservative)"})
        Me.CBX_PlainConcreteCodeMode.Location = New System.Drawing.Point(0, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CBX_PlainConcreteCodeMode.Name = "CBX_PlainConcreteCodeMode"
        Me.CBX_PlainConcreteCodeMode.Size = New System.Drawing.Size(361, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_PlainConcreteCodeMode.TabIndex = 61
        '
        'Label9CCCD
        '
        Me.Label9CCCD.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9CCCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9CCCD.Location = New System.Drawing.Point(0, 0)
        Me.Label9CCCD.Name = "Label9CCCD"
        Me.Label9CCCD.Size = New System.Drawing.Size(361, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label9CCCD.TabIndex = 62
        Me.Label9CCCD.Text = "Unreinforced concrete calculation capacity mode"
        Me.Label9CCCD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button3
        '
        Me.Button3.Id = "1b253354-6332-4921-90e1-95790b6e0c35"
        Me.Button3.Location = New System.Drawing.Point(268, 111)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(WALL_TYPE_Diaphragm_Wall, WALL_TYPE_Diaphragm_Wall)
        Me.Button3.TabIndex = 58
        Me.Button3.Text = ">"
        '
        'LAB_L20
        '
        Me.LAB_L20.Location = New System.Drawing.Point(248, 115)
        Me.LAB_L20.Name = "LAB_L20"
        Me.LAB_L20.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_L20.TabIndex = 56
        Me.LAB_L20.Text = "ft"
        '
        'TXT_Swater
        '
        Me.TXT_Swater.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Swater.Id = "dd7e9303-52fd-46f1-8944-e98c0972f132"
        Me.TXT_Swater.Location = New System.Drawing.Point(200, 111)
        Me.TXT_Swater.Name = "TXT_Swater"
        Me.TXT_Swater.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Swater.TabIndex = 57
        Me.TXT_Swater.TextEditorWidth = WALL_TYPE_SP_RECT
        '
        'Label87
        '
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.Location = New System.Drawing.Point(7, 113)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(193, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label87.TabIndex = 55
        Me.Label87.Text = "Water width (below exc.)"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_WhatIs_Spas
        '
        Me.BTN_WhatIs_Spas.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_WhatIs_Spas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WhatIs_Spas.Id = "b246fbfc-00ca-400d-9686-4c08b1bb5864"
        Me.BTN_WhatIs_Spas.Location = New System.Drawing.Point(7, WALL_TYPE_TIMBERSHEET)
        Me.BTN_WhatIs_Spas.Name = "BTN_WhatIs_Spas"
        Me.BTN_WhatIs_Spas.Size = New System.Drawing.Size(WALL_TYPE_SoldierPile_HS, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_WhatIs_Spas.TabIndex = 54
        Me.BTN_WhatIs_Spas.Text = "?"
        Me.BTN_WhatIs_Spas.WordWrap = True
        '
        'Button2
        '
        Me.Button2.Id = "55aaec9f-42bd-4713-a60c-67002fee7f66"
        Me.Button2.Location = New System.Drawing.Point(268, 88)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(WALL_TYPE_Diaphragm_Wall, WALL_TYPE_Diaphragm_Wall)
        Me.Button2.TabIndex = 53
        Me.Button2.Text = ">"
        '
        'BTN_Spass
        '
        Me.BTN_Spass.Id = "bf806831-e6bd-43e2-b7bc-29d92d49c833"
        Me.BTN_Spass.Location = New System.Drawing.Point(268, 63)
        Me.BTN_Spass.Name = "BTN_Spass"
        Me.BTN_Spass.Size = New System.Drawing.Size(WALL_TYPE_Diaphragm_Wall, WALL_TYPE_Diaphragm_Wall)
        Me.BTN_Spass.TabIndex = 52
        Me.BTN_Spass.Text = ">"
        '
        'Label24
        '
        Me.Label24.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(3, 151)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(908, WALL_TYPE_SoldierPile_HS)
        Me.Label24.TabIndex = WALL_TYPE_SPTC_Steel_Pipes_Filled
        Me.Label24.Text = "In conventional analyses the ""passive width and active width below exc."" are used" & _
            " to multiply soil pressures on the wall element below the excavation grade (see " & _
            "manual)."
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(248, 92)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_L6.TabIndex = WALL_TYPE_Diaphragm_Wall
        Me.LAB_L6.Text = "ft"
        '
        'TXT_Sact
        '
        Me.TXT_Sact.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Sact.Id = "c153643e-3388-42ff-81d9-beee60d736cb"
        Me.TXT_Sact.Location = New System.Drawing.Point(200, 88)
        Me.TXT_Sact.Name = "TXT_Sact"
        Me.TXT_Sact.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Sact.TabIndex = WALL_TYPE_SPTC_Steel_Pipes_Filled
        Me.TXT_Sact.TextEditorWidth = WALL_TYPE_SP_RECT
        '
        'TXT_Spas
        '
        Me.TXT_Spas.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Spas.Id = "6fce327a-4fb9-41cc-8edf-074e68f0b27f"
        Me.TXT_Spas.Location = New System.Drawing.Point(200, 62)
        Me.TXT_Spas.Name = "TXT_Spas"
        Me.TXT_Spas.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Spas.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.TXT_Spas.TextEditorWidth = WALL_TYPE_SP_RECT
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(248, 66)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_L5.TabIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
        Me.LAB_L5.Text = "ft"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(248, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_L1.TabIndex = 2
        Me.LAB_L1.Text = "ft"
        '
        'TXT_Swall
        '
        Me.TXT_Swall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Swall.Id = "ca9cb0da-5f70-4330-ade6-2b9830a9c24c"
        Me.TXT_Swall.Location = New System.Drawing.Point(200, WALL_TYPE_SecantPile_HS)
        Me.TXT_Swall.Name = "TXT_Swall"
        Me.TXT_Swall.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Swall.TabIndex = WALL_TYPE_Diaphragm_Wall
        Me.TXT_Swall.TextEditorWidth = WALL_TYPE_SP_RECT
        '
        'TXT_Dwall
        '
        Me.TXT_Dwall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Dwall.Id = "4a8b61d0-13ee-469d-aef3-659f964342b8"
        Me.TXT_Dwall.Location = New System.Drawing.Point(200, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.TXT_Dwall.Name = "TXT_Dwall"
        Me.TXT_Dwall.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Dwall.TabIndex = WALL_TYPE_TangentPile_Steel_SingleChannel
        Me.TXT_Dwall.TextEditorWidth = WALL_TYPE_SP_RECT
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(248, WALL_TYPE_VinylSheetPile)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.LAB_L4.TabIndex = 8
        Me.LAB_L4.Text = "ft"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(190, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Width d"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(7, 63)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(193, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Passive width (below exc.)"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(3, WALL_TYPE_SECANT_CONC_2ND_REINF)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(195, WALL_TYPE_Combined_SingleBeam)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "Hor. Space S"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label85
        '
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(7, 90)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(193, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label85.TabIndex = WALL_TYPE_TangentPile_UnreinforcedConcrete
        Me.Label85.Text = "Active width (below exc.)"
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_PRESTRESS_TYPE
        '
        Me.PAN_PRESTRESS_TYPE.Controls.Add(Me.CHK_UseGFRP)
        Me.PAN_PRESTRESS_TYPE.Controls.Add(Me.CBX_ConcSectionSubType)
        Me.PAN_PRESTRESS_TYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PRESTRESS_TYPE.Location = New System.Drawing.Point(0, 0)
        Me.PAN_PRESTRESS_TYPE.Name = "PAN_PRESTRESS_TYPE"
        Me.PAN_PRESTRESS_TYPE.Size = New System.Drawing.Size(914, WALL_TYPE_BoxSheet_DoubleU)
        Me.PAN_PRESTRESS_TYPE.TabIndex = 70
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.GRB_Steel2)
        Me.EfgGroupBox6.Controls.Add(Me.GRB_Conc2)
        Me.EfgGroupBox6.Controls.Add(Me.GRB_TimberMat)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Right
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(914, 0)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(185, 222)
        Me.EfgGroupBox6.TabIndex = 4
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "5. Structural Materials"
        '
        'GRB_TimberMat
        '
        Me.GRB_TimberMat.Controls.Add(Me.BTN_TIMBERMAT_EDIT)
        Me.GRB_TimberMat.Controls.Add(Me.CBX_TimberMAT)
        Me.GRB_TimberMat.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TimberMat.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_TimberMat.Location = New System.Drawing.Point(3, 16)
        Me.GRB_TimberMat.Name = "GRB_TimberMat"
        Me.GRB_TimberMat.Size = New System.Drawing.Size(179, WALL_TYPE_SECANT_BEAM_2ND_REINF)
        Me.GRB_TimberMat.TabIndex = 9
        Me.GRB_TimberMat.TabStop = False
        Me.GRB_TimberMat.Text = "Timber pile materials"
        Me.GRB_TimberMat.Visible = False
        '
        'BTN_TIMBERMAT_EDIT
        '
        Me.BTN_TIMBERMAT_EDIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_TIMBERMAT_EDIT.Id = "d96d0422-587d-402d-a0e9-8e4992f5c0b8"
        Me.BTN_TIMBERMAT_EDIT.Location = New System.Drawing.Point(125, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.BTN_TIMBERMAT_EDIT.Name = "BTN_TIMBERMAT_EDIT"
        Me.BTN_TIMBERMAT_EDIT.Size = New System.Drawing.Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_TIMBERMAT_EDIT.TabIndex = WALL_TYPE_BoxSheet_Z
        Me.BTN_TIMBERMAT_EDIT.Tag = "4"
        Me.BTN_TIMBERMAT_EDIT.Text = "Edit"
        Me.BTN_TIMBERMAT_EDIT.WordWrap = True
        '
        'CBX_TimberMAT
        '
        Me.CBX_TimberMAT.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_TimberMAT.Editable = False
        Me.CBX_TimberMAT.FormattingEnabled = False
        Me.CBX_TimberMAT.Id = "45e42f28-0cc6-4bfd-bbbf-3670a064b5f4"
        Me.CBX_TimberMAT.Location = New System.Drawing.Point(3, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CBX_TimberMAT.Name = "CBX_TimberMAT"
        Me.CBX_TimberMAT.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_TimberMAT.TabIndex = WALL_TYPE_Combined_PipePile
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.Controls.Add(Me.CHK_CutWallFace)
    End Sub

End Class
End Namespace
