Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_linings))
        Me.RBTN_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_DEL.Id = "bba872a3-d7d2-4163-a946-e230058fb441"
        Me.RBTN_DEL.Location = New System.Drawing.Point(3, 579)
        Me.RBTN_DEL.Name = "RBTN_DEL"
        Me.RBTN_DEL.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.RBTN_DEL.TabIndex = 2
        Me.RBTN_DEL.Text = "Delete"
        Me.RBTN_DEL.WordWrap = True
        '
        'RBTN_New
        '
        Me.RBTN_New.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New.Id = "5926af29-e974-4153-bfa4-1e8b046927c9"
        Me.RBTN_New.Location = New System.Drawing.Point(3, 601)
        Me.RBTN_New.Name = "RBTN_New"
        Me.RBTN_New.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.RBTN_New.TabIndex = 1
        Me.RBTN_New.Text = "Add"
        Me.RBTN_New.WordWrap = True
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
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(125, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(872, 628)
        Me.TabControl2.TabIndex = WALL_TYPE_SoldierPile_HS
        '
        'TabPageGen
        '
        Me.TabPageGen.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageGen.Controls.Add(Me.GRB_Secant_Advanced)
        Me.TabPageGen.Controls.Add(Me.GRB_PileOffset)
        Me.TabPageGen.Controls.Add(Me.Panel4)
        Me.TabPageGen.Controls.Add(Me.EfgGroupBox4)
        Me.TabPageGen.Controls.Add(Me.EfgGroupBox3)
        Me.TabPageGen.Controls.Add(Me.EfgGroupBox2)
        Me.TabPageGen.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.TabPageGen.Name = "TabPageGen"
        Me.TabPageGen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGen.Size = New System.Drawing.Size(864, 602)
        Me.TabPageGen.TabIndex = 0
        Me.TabPageGen.Text = "A. Wall Type"
        '
        'GRB_Secant_Advanced
        '
        Me.GRB_Secant_Advanced.Controls.Add(Me.Panel10)
        Me.GRB_Secant_Advanced.Controls.Add(Me.Panel9)
        Me.GRB_Secant_Advanced.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Secant_Advanced.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Secant_Advanced.Location = New System.Drawing.Point(192, 471)
        Me.GRB_Secant_Advanced.Name = "GRB_Secant_Advanced"
        Me.GRB_Secant_Advanced.Size = New System.Drawing.Size(669, 67)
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
        Me.Panel10.Location = New System.Drawing.Point(3, 41)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(663, WALL_TYPE_CUSTOM)
        Me.Panel10.TabIndex = 9
        '
        'PAN_Secant_EmptyPiles
        '
        Me.PAN_Secant_EmptyPiles.Controls.Add(Me.CBX_Secant_EmptyPiles)
        Me.PAN_Secant_EmptyPiles.Controls.Add(Me.Label126)
        Me.PAN_Secant_EmptyPiles.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_Secant_EmptyPiles.Location = New System.Drawing.Point(390, 0)
        Me.PAN_Secant_EmptyPiles.Name = "PAN_Secant_EmptyPiles"
        Me.PAN_Secant_EmptyPiles.Size = New System.Drawing.Size(273, WALL_TYPE_CUSTOM)
        Me.PAN_Secant_EmptyPiles.TabIndex = 42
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
        Me.CHK_Secant_UseMultipleEmptyPiles.Id = "0336b2b3-dbf7-4717-8e57-3abfbd6d2d2c"
        Me.CHK_Secant_UseMultipleEmptyPiles.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Secant_UseMultipleEmptyPiles.Name = "CHK_Secant_UseMultipleEmptyPiles"
        Me.CHK_Secant_UseMultipleEmptyPiles.Size = New System.Drawing.Size(220, WALL_TYPE_CUSTOM)
        Me.CHK_Secant_UseMultipleEmptyPiles.TabIndex = 41
        Me.CHK_Secant_UseMultipleEmptyPiles.Text = "Multiple unreinforced piles"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.PAN_SECANT_UNREINFORCED)
        Me.Panel9.Controls.Add(Me.CHK_SECANT_DIFFERENT_SECONDARY)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(3, 16)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(663, WALL_TYPE_CUSTOM)
        Me.Panel9.TabIndex = 8
        '
        'PAN_SECANT_UNREINFORCED
        '
        Me.PAN_SECANT_UNREINFORCED.Controls.Add(Me.LAB_L43)
        Me.PAN_SECANT_UNREINFORCED.Controls.Add(Me.TXT_SECANT_DIAMETER2)
        Me.PAN_SECANT_UNREINFORCED.Controls.Add(Me.Label115)
        Me.PAN_SECANT_UNREINFORCED.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_SECANT_UNREINFORCED.Location = New System.Drawing.Point(390, 0)
        Me.PAN_SECANT_UNREINFORCED.Name = "PAN_SECANT_UNREINFORCED"
        Me.PAN_SECANT_UNREINFORCED.Size = New System.Drawing.Size(273, WALL_TYPE_CUSTOM)
        Me.PAN_SECANT_UNREINFORCED.TabIndex = 42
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
        Me.TXT_SECANT_DIAMETER2.Id = "3f2a00ba-a001-48de-8de3-6733363d17ff"
        Me.TXT_SECANT_DIAMETER2.Location = New System.Drawing.Point(161, 1)
        Me.TXT_SECANT_DIAMETER2.Name = "TXT_SECANT_DIAMETER2"
        Me.TXT_SECANT_DIAMETER2.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_SECANT_DIAMETER2.TabIndex = WALL_TYPE_SPTC_Steel_Pipes_Filled
        Me.TXT_SECANT_DIAMETER2.TextEditorWidth = 40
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
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Id = "504faf78-9045-4bfe-8ea4-13033c1e9a83"
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Location = New System.Drawing.Point(0, 0)
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Name = "CHK_SECANT_DIFFERENT_SECONDARY"
        Me.CHK_SECANT_DIFFERENT_SECONDARY.Size = New System.Drawing.Size(220, WALL_TYPE_CUSTOM)
        Me.CHK_SECANT_DIFFERENT_SECONDARY.TabIndex = 41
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
        Me.GRB_PileOffset.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_PileOffset.Location = New System.Drawing.Point(192, 402)
        Me.GRB_PileOffset.Name = "GRB_PileOffset"
        Me.GRB_PileOffset.Size = New System.Drawing.Size(669, 69)
        Me.GRB_PileOffset.TabIndex = 5
        Me.GRB_PileOffset.TabStop = False
        Me.GRB_PileOffset.Text = "6. Pile offset options (double row of piles for soldier piles and tangent pile wal" & _
    "ls only) "
        '
        'CHK_PileOffsetRigidBehavior
        '
        Me.CHK_PileOffsetRigidBehavior.Id = "6c6dbd2f-b30d-4758-ac7c-6717d3a1ff5b"
        Me.CHK_PileOffsetRigidBehavior.Location = New System.Drawing.Point(WALL_TYPE_Combined_PipePile, WALL_TYPE_TangentPile_HS)
        Me.CHK_PileOffsetRigidBehavior.Name = "CHK_PileOffsetRigidBehavior"
        Me.CHK_PileOffsetRigidBehavior.Size = New System.Drawing.Size(155, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CHK_PileOffsetRigidBehavior.TabIndex = 47
        Me.CHK_PileOffsetRigidBehavior.Text = "Use stiffness increase"
        '
        'Label75
        '
        Me.Label75.Location = New System.Drawing.Point(453, 42)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label75.TabIndex = 45
        Me.Label75.Text = "%"
        '
        'TXT_PileOffsetFactor
        '
        Me.TXT_PileOffsetFactor.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PileOffsetFactor.Id = "54679803-981b-4232-82aa-e3d79c287fdc"
        Me.TXT_PileOffsetFactor.Location = New System.Drawing.Point(397, WALL_TYPE_TangentPile_HS)
        Me.TXT_PileOffsetFactor.Name = "TXT_PileOffsetFactor"
        Me.TXT_PileOffsetFactor.Size = New System.Drawing.Size(51, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_PileOffsetFactor.TabIndex = 46
        Me.TXT_PileOffsetFactor.TextEditorWidth = 46
        '
        'Label77
        '
        Me.Label77.Location = New System.Drawing.Point(207, 42)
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
        Me.LAB_L15.TabIndex = 42
        Me.LAB_L15.Text = "ft"
        '
        'TXT_PileOffset
        '
        Me.TXT_PileOffset.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PileOffset.Id = "a9208911-a7db-436c-992c-ed7e3660a6ec"
        Me.TXT_PileOffset.Location = New System.Drawing.Point(397, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.TXT_PileOffset.Name = "TXT_PileOffset"
        Me.TXT_PileOffset.Size = New System.Drawing.Size(51, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_PileOffset.TabIndex = 43
        Me.TXT_PileOffset.TextEditorWidth = 46
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(207, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(188, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label73.TabIndex = 41
        Me.Label73.Text = "Pile offset"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UsePileOffset
        '
        Me.CHK_UsePileOffset.Id = "f94fe9f4-0628-4eb1-8d3d-918804195d94"
        Me.CHK_UsePileOffset.Location = New System.Drawing.Point(7, 16)
        Me.CHK_UsePileOffset.Name = "CHK_UsePileOffset"
        Me.CHK_UsePileOffset.Size = New System.Drawing.Size(143, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CHK_UsePileOffset.TabIndex = 40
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
        Me.Panel4.Size = New System.Drawing.Size(669, 222)
        Me.Panel4.TabIndex = 6
        '
        'EfgGroupBox5
        '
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
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(0, WALL_TYPE_BoxSheet_DoubleU)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(484, 190)
        Me.EfgGroupBox5.TabIndex = 3
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "4. Dimensions"
        '
        'Button3
        '
        Me.Button3.Id = "030cdf31-7f47-43d8-b8a2-25f810f15c10"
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
        Me.TXT_Swater.Id = "c230e735-6d4c-42c5-a9e9-5245e101261c"
        Me.TXT_Swater.Location = New System.Drawing.Point(200, 111)
        Me.TXT_Swater.Name = "TXT_Swater"
        Me.TXT_Swater.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Swater.TabIndex = 57
        Me.TXT_Swater.TextEditorWidth = 40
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
        Me.BTN_WhatIs_Spas.Id = "011525de-dd86-4bfc-b8b3-d564bd67171c"
        Me.BTN_WhatIs_Spas.Location = New System.Drawing.Point(7, WALL_TYPE_TIMBERSHEET)
        Me.BTN_WhatIs_Spas.Name = "BTN_WhatIs_Spas"
        Me.BTN_WhatIs_Spas.Size = New System.Drawing.Size(WALL_TYPE_SoldierPile_HS, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_WhatIs_Spas.TabIndex = 54
        Me.BTN_WhatIs_Spas.Text = "?"
        Me.BTN_WhatIs_Spas.WordWrap = True
        '
        'Button2
        '
        Me.Button2.Id = "a96202dc-cea5-4411-a326-acfd61cb8066"
        Me.Button2.Location = New System.Drawing.Point(268, 88)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(WALL_TYPE_Diaphragm_Wall, WALL_TYPE_Diaphragm_Wall)
        Me.Button2.TabIndex = 53
        Me.Button2.Text = ">"
        '
        'BTN_Spass
        '
        Me.BTN_Spass.Id = "e00241d0-a3d7-4c74-a30e-a74f67487619"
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
        Me.Label24.Size = New System.Drawing.Size(478, WALL_TYPE_SoldierPile_HS)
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
        Me.TXT_Sact.Id = "fa97f55c-ec41-4265-9d60-79a479812cdb"
        Me.TXT_Sact.Location = New System.Drawing.Point(200, 88)
        Me.TXT_Sact.Name = "TXT_Sact"
        Me.TXT_Sact.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Sact.TabIndex = WALL_TYPE_SPTC_Steel_Pipes_Filled
        Me.TXT_Sact.TextEditorWidth = 40
        '
        'TXT_Spas
        '
        Me.TXT_Spas.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Spas.Id = "ecee9364-7eb6-414c-9e54-aa6eb82918f3"
        Me.TXT_Spas.Location = New System.Drawing.Point(200, 62)
        Me.TXT_Spas.Name = "TXT_Spas"
        Me.TXT_Spas.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Spas.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.TXT_Spas.TextEditorWidth = 40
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
        Me.TXT_Swall.Id = "71f37540-f2f5-4fe2-9e61-fe629d57dbb5"
        Me.TXT_Swall.Location = New System.Drawing.Point(200, WALL_TYPE_SecantPile_HS)
        Me.TXT_Swall.Name = "TXT_Swall"
        Me.TXT_Swall.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Swall.TabIndex = WALL_TYPE_Diaphragm_Wall
        Me.TXT_Swall.TextEditorWidth = 40
        '
        'TXT_Dwall
        '
        Me.TXT_Dwall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Dwall.Id = "433e385a-fc90-4f22-adec-d41d1da42994"
        Me.TXT_Dwall.Location = New System.Drawing.Point(200, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.TXT_Dwall.Name = "TXT_Dwall"
        Me.TXT_Dwall.Size = New System.Drawing.Size(47, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Dwall.TabIndex = WALL_TYPE_TangentPile_Steel_SingleChannel
        Me.TXT_Dwall.TextEditorWidth = 40
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(248, 41)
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
        Me.PAN_PRESTRESS_TYPE.Size = New System.Drawing.Size(484, WALL_TYPE_BoxSheet_DoubleU)
        Me.PAN_PRESTRESS_TYPE.TabIndex = 70
        '
        'CBX_ConcSectionSubType
        '
        Me.CBX_ConcSectionSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcSectionSubType.FormattingEnabled = True
        Me.CBX_ConcSectionSubType.Items.AddRange(New Object() {"Non-prestressed section", "Prestressed section only", "Mixed prestressed and non-represtressed"})
        Me.CBX_ConcSectionSubType.Location = New System.Drawing.Point(5, 3)
        Me.CBX_ConcSectionSubType.Name = "CBX_ConcSectionSubType"
        Me.CBX_ConcSectionSubType.Size = New System.Drawing.Size(265, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_ConcSectionSubType.TabIndex = 68
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.GRB_Steel2)
        Me.EfgGroupBox6.Controls.Add(Me.GRB_Conc2)
        Me.EfgGroupBox6.Controls.Add(Me.GRB_TimberMat)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Right
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(484, 0)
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
        Me.GRB_TimberMat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_TimberMat.Location = New System.Drawing.Point(3, 16)
        Me.GRB_TimberMat.Name = "GRB_TimberMat"
        Me.GRB_TimberMat.Size = New System.Drawing.Size(179, WALL_TYPE_SoldierPile_HS)
        Me.GRB_TimberMat.TabIndex = 9
        Me.GRB_TimberMat.TabStop = False
        Me.GRB_TimberMat.Text = "Timber pile materials"
        Me.GRB_TimberMat.Visible = False
        '
        'BTN_TIMBERMAT_EDIT
        '
        Me.BTN_TIMBERMAT_EDIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_TIMBERMAT_EDIT.Id = "9bdc4b03-a0e4-4610-9fd9-25a3134cc0f6"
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
        Me.CBX_TimberMAT.Id = "88bfc8a3-7eea-4260-a327-ade14d5240db"
        Me.CBX_TimberMAT.Location = New System.Drawing.Point(3, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CBX_TimberMAT.Name = "CBX_TimberMAT"
        Me.CBX_TimberMAT.Size = New System.Drawing.Size(119, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_TimberMAT.TabIndex = WALL_TYPE_Combined_PipePile
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.Controls.Add(Me.CHK_CutWallFace)
        Me.EfgGroupBox4.Controls.Add(Me.PAN_SteelBeam)
        Me.EfgGroupBox4.Controls.Add(Me.PBX_WallType)
        Me.EfgGroupBox4.Controls.Add(Me.BTN_Edit_RT_Wall)
        Me.EfgGroupBox4.Controls.Add(Me.PAN_BoxSheets)
        Me.EfgGroupBox4.Controls.Add(Me.PAN_SheetPile)
        Me.EfgGroupBox4.Controls.Add(Me.GRB_UserBeams)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox4.Location = New System.Drawing.Point(192, 46)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(669, 134)
        Me.EfgGroupBox4.TabIndex = 2
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "3. General Section Data"
        '
        'CHK_CutWallFace
        '
        Me.CHK_CutWallFace.Location = New System.Drawing.Point(350, WALL_TYPE_Diaphragm_Wall)
        Me.CHK_CutWallFace.Name = "CHK_CutWallFace"
        Me.CHK_CutWallFace.Size = New System.Drawing.Size(151, 41)
        Me.CHK_CutWallFace.TabIndex = 52
        Me.CHK_CutWallFace.Text = "Trim exposed wall face (drawing only)"
        Me.CHK_CutWallFace.UseVisualStyleBackColor = True
        Me.CHK_CutWallFace.Visible = False
        '
        'PAN_SteelBeam
        '
        Me.PAN_SteelBeam.Controls.Add(Me.Label59)
        Me.PAN_SteelBeam.Controls.Add(Me.CBX_SoldierPile1)
        Me.PAN_SteelBeam.Location = New System.Drawing.Point(5, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.PAN_SteelBeam.Name = "PAN_SteelBeam"
        Me.PAN_SteelBeam.Size = New System.Drawing.Size(117, 46)
        Me.PAN_SteelBeam.TabIndex = 51
        '
        'Label59
        '
        Me.Label59.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label59.Location = New System.Drawing.Point(0, 0)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(117, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label59.TabIndex = 1
        Me.Label59.Text = "Soldier Piles"
        '
        'CBX_SoldierPile1
        '
        Me.CBX_SoldierPile1.FormattingEnabled = True
        Me.CBX_SoldierPile1.Location = New System.Drawing.Point(1, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SoldierPile1.Name = "CBX_SoldierPile1"
        Me.CBX_SoldierPile1.Size = New System.Drawing.Size(114, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SoldierPile1.TabIndex = 49
        Me.CBX_SoldierPile1.Text = "Custom"
        '
        'BTN_Edit_RT_Wall
        '
        Me.BTN_Edit_RT_Wall.Id = "3cd3498f-3cf5-40b1-99db-f7ee3e19bf09"
        Me.BTN_Edit_RT_Wall.Location = New System.Drawing.Point(217, 16)
        Me.BTN_Edit_RT_Wall.Name = "BTN_Edit_RT_Wall"
        Me.BTN_Edit_RT_Wall.Size = New System.Drawing.Size(121, 87)
        Me.BTN_Edit_RT_Wall.TabIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
        Me.BTN_Edit_RT_Wall.Text = "Press to edit retaining wall properties"
        '
        'EfgGroupBox3
        '
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Name)
        Me.EfgGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox3.Location = New System.Drawing.Point(192, 3)
        Me.EfgGroupBox3.Name = "EfgGroupBox3"
        Me.EfgGroupBox3.Size = New System.Drawing.Size(669, 43)
        Me.EfgGroupBox3.TabIndex = 1
        Me.EfgGroupBox3.TabStop = False
        Me.EfgGroupBox3.Text = "2. Wall Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "2bab4b45-c195-4b1e-886d-2ce070c051bf"
        Me.TXT_Name.Location = New System.Drawing.Point(7, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(363, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Name.TabIndex = 0
        Me.TXT_Name.TextEditorWidth = 357
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.GAL_SoldierPiles)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_WallType)
        Me.EfgGroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(189, 596)
        Me.EfgGroupBox2.TabIndex = 0
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "1. Wall Type"
        '
        'GAL_SoldierPiles
        '
        Me.GAL_SoldierPiles.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.GAL_SoldierPiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GAL_SoldierPiles.Id = "369dabfd-f5a3-4efb-9599-d1d798c3e587"
        Me.GAL_SoldierPiles.ItemCategories.AddRange(New Elegant.Ui.GalleryItemCategory() {New Elegant.Ui.GalleryItemCategory("WallType_0", "Soldier pile walls", True, False, "Select a soldier pile type wall", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_1", "Sheet pile wall", True, False, "Select a sheet pile wall", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_2", "Secant pile wall", True, False, "Select from available secant pile walls", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_3", "Tangent pile walls", True, False, "Select from available tangent pile walls", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_4", "Diaphragm walls", True, False, "Select from available diaphragm wall", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_5", "SPTC Walls", True, False, "Select from available SPTC wall types", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_6", "Custom walls", True, False, "User defined Ixx or thickness", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_8", "Combined walls", True, False, "Combined sheet pile and steel beam walls", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_9", "Box sheet piles", True, False, "Box sheet piles - Z and Double U", Nothing)})
        Me.GAL_SoldierPiles.ItemHeight = 100
        Me.GAL_SoldierPiles.Items.AddRange(New Object() {New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items"), System.Drawing.Image), Nothing, "Reinforced concrete pile", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items1"), System.Drawing.Image), Nothing, "Soldier piles with steel I beams", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items2"), System.Drawing.Image), Nothing, "Steel pile soldier piles (empty)", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items3"), System.Drawing.Image), Nothing, "Steel pipe soldier piles (filled with concrete)", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items4"), System.Drawing.Image), Nothing, "Double steel channel soldier pile walls", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items5"), System.Drawing.Image), Nothing, "Single channel soldier pile wall (very unusual)", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items6"), System.Drawing.Image), Nothing, "Unreinforced soldier pile wall (soil mixed or plain concrete)", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items7"), System.Drawing.Image), Nothing, "Steel sheet pile wall", "WallType_1"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items8"), System.Drawing.Image), Nothing, "Reinforced concrete secant pile wall", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items9"), System.Drawing.Image), Nothing, "Secant wall with steel I beam", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items10"), System.Drawing.Image), Nothing, "Secant pile wall with a steel pipe", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items11"), System.Drawing.Image), Nothing, "Secant pile with unreinforced piles (soil mix wall)", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items12"), System.Drawing.Image), Nothing, "Secant pile wall with double channels (not usual)", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items13"), System.Drawing.Image), Nothing, "Secant pile wall with single channel (not recommended)", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items14"), System.Drawing.Image), Nothing, "Reinforced concrete tangent pile wall", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items15"), System.Drawing.Image), Nothing, "Tangent pile wall with steel I beam", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items16"), System.Drawing.Image), Nothing, "Tangent pile wall with steel pipe", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items17"), System.Drawing.Image), Nothing, "Tangent pile wall with double steel channels", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items18"), System.Drawing.Image), Nothing, "Unreinforced concrete tangent pile wall (not recommended) ", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items19"), System.Drawing.Image), Nothing, "Tangent pile with single channel (not recommended)", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items20"), System.Drawing.Image), Nothing, "Diaphragm wall (slurry wall US)", "WallType_4"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items21"), System.Drawing.Image), Nothing, "SPTC wall with steel I beam", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items22"), System.Drawing.Image), Nothing, "SPTC wall with steel pipes (not usual)", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items23"), System.Drawing.Image), Nothing, "SPTC wall with double channels (very unusual)", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items24"), System.Drawing.Image), Nothing, "SPTC wall with single channel (not recommended)", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items25"), System.Drawing.Image), Nothing, "Custom user defined wall (moment of inertia or thickness)", "WallType_6"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items26"), System.Drawing.Image), Nothing, "Combined sheet pile wall with single H beam", "WallType_8"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items27"), System.Drawing.Image), Nothing, "Combined sheet pile wall with double beams", "WallType_8"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items28"), System.Drawing.Image), Nothing, "Combined sheet pile wall with pipe piles", "WallType_8"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items29"), System.Drawing.Image), Nothing, "T-Diaphragm wall", "WallType_4"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items30"), System.Drawing.Image), Nothing, "T-Diaphragm wall (inverted)", "WallType_4"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items31"), System.Drawing.Image), Nothing, "Box sheet pile Z", "WallType_9"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items32"), System.Drawing.Image), Nothing, "Double U box sheet pile", "WallType_9"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items33"), System.Drawing.Image), Nothing, "Timber pile wall", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items34"), System.Drawing.Image), Nothing, "Secant pile with all piles reinforced", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items35"), System.Drawing.Image), Nothing, "Secant piles with I beams and reinforced secondary piles", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items36"), System.Drawing.Image), Nothing, "Soldier pile with HS rectangular beam", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items37"), System.Drawing.Image), Nothing, "Secant pile wall with rectangular steel beam", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items38"), System.Drawing.Image), Nothing, "Tangent pile wall with rectangular HS steel beam", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items39"), System.Drawing.Image), Nothing, "Timber sheet pile", "WallType_1"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items40"), System.Drawing.Image), Nothing, "Rectangular concrete soldier pile", "WallType_0")})
        Me.GAL_SoldierPiles.ItemWidth = 170
        Me.GAL_SoldierPiles.Location = New System.Drawing.Point(3, 44)
        Me.GAL_SoldierPiles.MaximumItemsInRowCount = 3
        Me.GAL_SoldierPiles.MinimumItemsInRowCount = 1
        Me.GAL_SoldierPiles.Name = "GAL_SoldierPiles"
        Me.GAL_SoldierPiles.Popup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GAL_SoldierPiles.Popup.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.GAL_SoldierPiles.Popup.PlacementMode = Elegant.Ui.PopupPlacementMode.ScreenRightTop
        Me.GAL_SoldierPiles.Popup.Size = New System.Drawing.Size(100, 100)
        Me.GAL_SoldierPiles.PopupResizeMode = Elegant.Ui.GalleryPopupResizeMode.SizableToRight
        Me.GAL_SoldierPiles.Size = New System.Drawing.Size(183, 549)
        Me.GAL_SoldierPiles.TabIndex = 50
        Me.GAL_SoldierPiles.Text = "Gallery1"
        '
        'TXT_WallType
        '
        Me.TXT_WallType.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_WallType.Location = New System.Drawing.Point(3, 16)
        Me.TXT_WallType.Name = "TXT_WallType"
        Me.TXT_WallType.Size = New System.Drawing.Size(183, WALL_TYPE_Combined_PipePile)
        Me.TXT_WallType.TabIndex = 51
        Me.TXT_WallType.Text = "Wall type"
        '
        'TabPageSP
        '
        Me.TabPageSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageSP.Controls.Add(Me.Panel5)
        Me.TabPageSP.Controls.Add(Me.GRB_SoldierPiles)
        Me.TabPageSP.Controls.Add(Me.GRB_SoldierPiles2)
        Me.TabPageSP.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.TabPageSP.Name = "TabPageSP"
        Me.TabPageSP.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSP.Size = New System.Drawing.Size(854, 592)
        Me.TabPageSP.TabIndex = 1
        Me.TabPageSP.Text = "B. Steel Beams"
        Me.TabPageSP.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BTN_SecondaryReinf2)
        Me.Panel5.Controls.Add(Me.EfgGroupBox9)
        Me.Panel5.Controls.Add(Me.CHK_ManualEdit)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(3, 393)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(848, 196)
        Me.Panel5.TabIndex = 3
        '
        'BTN_SecondaryReinf2
        '
        Me.BTN_SecondaryReinf2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_SecondaryReinf2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_SecondaryReinf2.Location = New System.Drawing.Point(508, 40)
        Me.BTN_SecondaryReinf2.Name = "BTN_SecondaryReinf2"
        Me.BTN_SecondaryReinf2.Size = New System.Drawing.Size(234, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.BTN_SecondaryReinf2.TabIndex = 90
        Me.BTN_SecondaryReinf2.Text = "Edit Secondary Pile Reinforcement"
        Me.BTN_SecondaryReinf2.UseVisualStyleBackColor = False
        Me.BTN_SecondaryReinf2.Visible = False
        '
        'EfgGroupBox9
        '
        Me.EfgGroupBox9.Controls.Add(Me.TXT_SP_Clays_M)
        Me.EfgGroupBox9.Controls.Add(Me.CHK_SP_ClaysIgnore)
        Me.EfgGroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox9.Name = "EfgGroupBox9"
        Me.EfgGroupBox9.Size = New System.Drawing.Size(433, 196)
        Me.EfgGroupBox9.TabIndex = 2
        Me.EfgGroupBox9.TabStop = False
        Me.EfgGroupBox9.Text = "3. Soldier Piles and Clay Layers - Passive Resistance Modification"
        '
        'TXT_SP_Clays_M
        '
        Me.TXT_SP_Clays_M.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SP_Clays_M.Id = "ea8f89b0-97d4-4486-9b70-7b8a380bc843"
        Me.TXT_SP_Clays_M.Location = New System.Drawing.Point(228, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.TXT_SP_Clays_M.Name = "TXT_SP_Clays_M"
        Me.TXT_SP_Clays_M.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_SP_Clays_M.TabIndex = 1
        Me.TXT_SP_Clays_M.TextEditorWidth = WALL_TYPE_Combined_PipePile
        '
        'CHK_SP_ClaysIgnore
        '
        Me.CHK_SP_ClaysIgnore.Id = "10c481e8-d9fc-4053-baed-24163e1250e2"
        Me.CHK_SP_ClaysIgnore.Location = New System.Drawing.Point(7, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.CHK_SP_ClaysIgnore.Name = "CHK_SP_ClaysIgnore"
        Me.CHK_SP_ClaysIgnore.Size = New System.Drawing.Size(436, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.CHK_SP_ClaysIgnore.TabIndex = 0
        Me.CHK_SP_ClaysIgnore.Text = "Ignore passive resistance from clays within              x Sact (flange or size)"
        '
        'CHK_ManualEdit
        '
        Me.CHK_ManualEdit.Id = "67bd22e7-7dac-4f70-8000-e94885370b32"
        Me.CHK_ManualEdit.Location = New System.Drawing.Point(508, 3)
        Me.CHK_ManualEdit.Name = "CHK_ManualEdit"
        Me.CHK_ManualEdit.Size = New System.Drawing.Size(174, WALL_TYPE_SECANT_CONC_2ND_REINF)
        Me.CHK_ManualEdit.TabIndex = 40
        Me.CHK_ManualEdit.Text = "Edit strut properties manually"
        Me.CHK_ManualEdit.WordWrap = True
        '
        'GRB_SoldierPiles
        '
        Me.GRB_SoldierPiles.Controls.Add(Me.PICB_Steel_Channel)
        Me.GRB_SoldierPiles.Controls.Add(Me.PICB_Steel_Pipe)
        Me.GRB_SoldierPiles.Controls.Add(Me.Pan_Ibeam2)
        Me.GRB_SoldierPiles.Controls.Add(Me.BTN_Recalculate)
        Me.GRB_SoldierPiles.Controls.Add(Me.PICB_Steel_Ibeam)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_WSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_rt)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_rTSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D8)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_CwSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Cw)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_JSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_Cw)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_kSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_I3)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_ZyySP)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_rYSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_J)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_SyySP)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_WL1)
    End Sub

End Class
End Namespace
