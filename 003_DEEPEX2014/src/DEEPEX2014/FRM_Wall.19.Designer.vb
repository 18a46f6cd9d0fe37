Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()

        'TXT_COR_L
        '
        Me.TXT_COR_L.Location = New System.Drawing.Point(495, 76)
        Me.TXT_COR_L.Name = "TXT_COR_L"
        Me.TXT_COR_L.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_L.TabIndex = 124
        Me.TXT_COR_L.Text = "0"
        Me.TXT_COR_L.TextEditorWidth = 42
        '
        'TXT_COR_A
        '
        Me.TXT_COR_A.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_A.Id = "f44e2081-d386-4477-b9ae-3f73f9482965"
        Me.TXT_COR_A.Location = New System.Drawing.Point(269, 127)
        Me.TXT_COR_A.Name = "TXT_COR_A"
        Me.TXT_COR_A.Size = New System.Drawing.Size(50, 21)
        Me.TXT_COR_A.TabIndex = 152
        Me.TXT_COR_A.Text = "0"
        Me.TXT_COR_A.TextEditorWidth = 42
        '
        'LAB_L103
        '
        Me.LAB_L103.Location = New System.Drawing.Point(543, 108)
        Me.LAB_L103.Name = "LAB_L103"
        Me.LAB_L103.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L103.TabIndex = 126
        Me.LAB_L103.Text = "in"
        '
        'TXT_COR_Sxx
        '
        Me.TXT_COR_Sxx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_Sxx.Id = "448d7b40-39dc-4a9d-b80e-a63b9f06371a"
        Me.TXT_COR_Sxx.Location = New System.Drawing.Point(269, 101)
        Me.TXT_COR_Sxx.Name = "TXT_COR_Sxx"
        Me.TXT_COR_Sxx.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_Sxx.TabIndex = 151
        Me.TXT_COR_Sxx.Text = "0"
        Me.TXT_COR_Sxx.TextEditorWidth = 42
        '
        'Label13c
        '
        Me.Label13c.Location = New System.Drawing.Point(370, 107)
        Me.Label13c.Name = "Label13c"
        Me.Label13c.Size = New System.Drawing.Size(124, 16)
        Me.Label13c.TabIndex = 125
        Me.Label13c.Text = "Single section B"
        Me.Label13c.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_COR_Ixx
        '
        Me.TXT_COR_Ixx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_Ixx.Id = "98f60b9d-1a9d-490c-a7cb-2cca219ca247"
        Me.TXT_COR_Ixx.Location = New System.Drawing.Point(269, 77)
        Me.TXT_COR_Ixx.Name = "TXT_COR_Ixx"
        Me.TXT_COR_Ixx.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_Ixx.TabIndex = 150
        Me.TXT_COR_Ixx.Text = "0"
        Me.TXT_COR_Ixx.TextEditorWidth = 42
        '
        'TXT_COR_B
        '
        Me.TXT_COR_B.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_B.Id = "3095783d-039e-40a7-8b28-7e19d678e767"
        Me.TXT_COR_B.Location = New System.Drawing.Point(495, 104)
        Me.TXT_COR_B.Name = "TXT_COR_B"
        Me.TXT_COR_B.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_B.TabIndex = 127
        Me.TXT_COR_B.Text = "0"
        Me.TXT_COR_B.TextEditorWidth = 42
        '
        'Label25c
        '
        Me.Label25c.Location = New System.Drawing.Point(243, 131)
        Me.Label25c.Name = "Label25c"
        Me.Label25c.Size = New System.Drawing.Size(WALL_TYPE_Combined_PipePile, 16)
        Me.Label25c.TabIndex = 142
        Me.Label25c.Text = "A"
        Me.Label25c.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_L104
        '
        Me.LAB_L104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L104.Location = New System.Drawing.Point(190, 108)
        Me.LAB_L104.Name = "LAB_L104"
        Me.LAB_L104.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L104.TabIndex = 129
        Me.LAB_L104.Text = "in"
        '
        'LAB_SXX101
        '
        Me.LAB_SXX101.Location = New System.Drawing.Point(317, 105)
        Me.LAB_SXX101.Name = "LAB_SXX101"
        Me.LAB_SXX101.Size = New System.Drawing.Size(50, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_SXX101.TabIndex = 147
        Me.LAB_SXX101.Text = "in^3/ft"
        '
        'Label14C
        '
        Me.Label14C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14C.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 107)
        Me.Label14C.Name = "Label14C"
        Me.Label14C.Size = New System.Drawing.Size(124, 16)
        Me.Label14C.TabIndex = 128
        Me.Label14C.Text = "Plate thickness"
        Me.Label14C.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_A12
        '
        Me.LAB_A12.Location = New System.Drawing.Point(319, 131)
        Me.LAB_A12.Name = "LAB_A12"
        Me.LAB_A12.Size = New System.Drawing.Size(49, 16)
        Me.LAB_A12.TabIndex = 143
        Me.LAB_A12.Text = "in^2/ft"
        '
        'TXT_COR_tSKIN
        '
        Me.TXT_COR_tSKIN.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_tSKIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_COR_tSKIN.Id = "efdc90eb-1589-4ab8-a674-50ffc16caf81"
        Me.TXT_COR_tSKIN.Location = New System.Drawing.Point(142, 104)
        Me.TXT_COR_tSKIN.Name = "TXT_COR_tSKIN"
        Me.TXT_COR_tSKIN.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_tSKIN.TabIndex = 130
        Me.TXT_COR_tSKIN.Text = "0"
        Me.TXT_COR_tSKIN.TextEditorWidth = 42
        '
        'Label32c
        '
        Me.Label32c.Location = New System.Drawing.Point(235, 105)
        Me.Label32c.Name = "Label32c"
        Me.Label32c.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label32c.TabIndex = 146
        Me.Label32c.Text = "Sxx"
        Me.Label32c.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_L105
        '
        Me.LAB_L105.Location = New System.Drawing.Point(543, 134)
        Me.LAB_L105.Name = "LAB_L105"
        Me.LAB_L105.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L105.TabIndex = 132
        Me.LAB_L105.Text = "in"
        '
        'LAB_DX102
        '
        Me.LAB_DX102.Location = New System.Drawing.Point(319, 155)
        Me.LAB_DX102.Name = "LAB_DX102"
        Me.LAB_DX102.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_DX102.TabIndex = 149
        Me.LAB_DX102.Text = "in"
        '
        'Label15c
        '
        Me.Label15c.Location = New System.Drawing.Point(370, 133)
        Me.Label15c.Name = "Label15c"
        Me.Label15c.Size = New System.Drawing.Size(124, 16)
        Me.Label15c.TabIndex = 131
        Me.Label15c.Text = "Side Flange H"
        Me.Label15c.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label105c
        '
        Me.Label105c.Location = New System.Drawing.Point(235, 154)
        Me.Label105c.Name = "Label105c"
        Me.Label105c.Size = New System.Drawing.Size(WALL_TYPE_TimberPiles, 16)
        Me.Label105c.TabIndex = 148
        Me.Label105c.Text = "r"
        Me.Label105c.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_COR_SideFlangeH
        '
        Me.TXT_COR_SideFlangeH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_SideFlangeH.Id = "11153b05-4c59-43cc-91fe-c994d87e0359"
        Me.TXT_COR_SideFlangeH.Location = New System.Drawing.Point(495, 130)
        Me.TXT_COR_SideFlangeH.Name = "TXT_COR_SideFlangeH"
        Me.TXT_COR_SideFlangeH.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_SideFlangeH.TabIndex = 133
        Me.TXT_COR_SideFlangeH.Text = "0"
        Me.TXT_COR_SideFlangeH.TextEditorWidth = 42
        '
        'LAB_IX101
        '
        Me.LAB_IX101.Location = New System.Drawing.Point(317, 81)
        Me.LAB_IX101.Name = "LAB_IX101"
        Me.LAB_IX101.Size = New System.Drawing.Size(40, 16)
        Me.LAB_IX101.TabIndex = 145
        Me.LAB_IX101.Text = "in^4/ft"
        '
        'LAB_DX107
        '
        Me.LAB_DX107.Location = New System.Drawing.Point(543, 160)
        Me.LAB_DX107.Name = "LAB_DX107"
        Me.LAB_DX107.Size = New System.Drawing.Size(23, 16)
        Me.LAB_DX107.TabIndex = 135
        Me.LAB_DX107.Text = "in"
        '
        'Label107c
        '
        Me.Label107c.Location = New System.Drawing.Point(238, 81)
        Me.Label107c.Name = "Label107c"
        Me.Label107c.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.Label107c.TabIndex = 144
        Me.Label107c.Text = "Ixx"
        Me.Label107c.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16c
        '
        Me.Label16c.Location = New System.Drawing.Point(370, 159)
        Me.Label16c.Name = "Label16c"
        Me.Label16c.Size = New System.Drawing.Size(124, 16)
        Me.Label16c.TabIndex = 134
        Me.Label16c.Text = "End Flange H"
        Me.Label16c.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_COR_EndFlangeH
        '
        Me.TXT_COR_EndFlangeH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_EndFlangeH.Id = "de3d475b-faa5-471b-97f7-c1dece3895ff"
        Me.TXT_COR_EndFlangeH.Location = New System.Drawing.Point(495, 156)
        Me.TXT_COR_EndFlangeH.Name = "TXT_COR_EndFlangeH"
        Me.TXT_COR_EndFlangeH.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_EndFlangeH.TabIndex = 136
        Me.TXT_COR_EndFlangeH.Text = "0"
        Me.TXT_COR_EndFlangeH.TextEditorWidth = 42
        '
        'Label23c
        '
        Me.Label23c.Location = New System.Drawing.Point(16, 21)
        Me.Label23c.Name = "Label23c"
        Me.Label23c.Size = New System.Drawing.Size(122, WALL_TYPE_Diaphragm_Wall)
        Me.Label23c.TabIndex = 140
        Me.Label23c.Text = "Type"
        Me.Label23c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FY100
        '
        Me.LAB_FY100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FY100.Location = New System.Drawing.Point(190, 134)
        Me.LAB_FY100.Name = "LAB_FY100"
        Me.LAB_FY100.Size = New System.Drawing.Size(47, 16)
        Me.LAB_FY100.TabIndex = 138
        Me.LAB_FY100.Text = "in"
        '
        'TXT_COR_fySkin
        '
        Me.TXT_COR_fySkin.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_fySkin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_COR_fySkin.Id = "d2990f55-d3b5-46a0-a9de-ebcea349f874"
        Me.TXT_COR_fySkin.Location = New System.Drawing.Point(142, 130)
        Me.TXT_COR_fySkin.Name = "TXT_COR_fySkin"
        Me.TXT_COR_fySkin.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_fySkin.TabIndex = 139
        Me.TXT_COR_fySkin.Text = "0"
        Me.TXT_COR_fySkin.TextEditorWidth = 42
        '
        'Label19C
        '
        Me.Label19C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19C.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 133)
        Me.Label19C.Name = "Label19C"
        Me.Label19C.Size = New System.Drawing.Size(124, 16)
        Me.Label19C.TabIndex = 137
        Me.Label19C.Text = "Plate fy"
        Me.Label19C.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GRB_SheetPiles
        '
        Me.GRB_SheetPiles.Controls.Add(Me.BTN_ZxxCalc)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_ZxxSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_SXL10)
        Me.GRB_SheetPiles.Controls.Add(Me.Label11zxx)
        Me.GRB_SheetPiles.Controls.Add(Me.GRB_VinylSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.DRP_SheetPile_Interlock)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_SheetInterlock)
        Me.GRB_SheetPiles.Controls.Add(Me.Label125)
        Me.GRB_SheetPiles.Controls.Add(Me.Label65)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_LxUnbrace2)
        Me.GRB_SheetPiles.Controls.Add(Me.Label67)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_AlphaSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.Label51)
        Me.GRB_SheetPiles.Controls.Add(Me.Label53)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_SheetInfo)
        Me.GRB_SheetPiles.Controls.Add(Me.Button1)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_TwSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.PictureBox2)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_TfSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_Asheet)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_SxxSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_IxxSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_bSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_D12)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_hSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.Label54)
        Me.GRB_SheetPiles.Controls.Add(Me.Label56)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_SXL1)
        Me.GRB_SheetPiles.Controls.Add(Me.Label4)
        Me.GRB_SheetPiles.Controls.Add(Me.Label42)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_AL1)
        Me.GRB_SheetPiles.Controls.Add(Me.Label48)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_D11)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_D10)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_D9)
        Me.GRB_SheetPiles.Controls.Add(Me.Label40)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_IL1)
        Me.GRB_SheetPiles.Controls.Add(Me.Label52)
        Me.GRB_SheetPiles.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SheetPiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SheetPiles.Location = New System.Drawing.Point(0, 50)
        Me.GRB_SheetPiles.Name = "GRB_SheetPiles"
        Me.GRB_SheetPiles.Size = New System.Drawing.Size(1284, 321)
        Me.GRB_SheetPiles.TabIndex = 1
        Me.GRB_SheetPiles.TabStop = False
        Me.GRB_SheetPiles.Text = "2. Sheet pile properties"
        '
        'BTN_ZxxCalc
        '
        Me.BTN_ZxxCalc.Id = "7364ea13-ebd5-473c-8cd2-658958a4ca18"
        Me.BTN_ZxxCalc.Location = New System.Drawing.Point(153, 111)
        Me.BTN_ZxxCalc.Name = "BTN_ZxxCalc"
        Me.BTN_ZxxCalc.Size = New System.Drawing.Size(125, 23)
        Me.BTN_ZxxCalc.TabIndex = 138
        Me.BTN_ZxxCalc.Text = "Calculate Zxx (approx)"
        Me.BTN_ZxxCalc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ZxxSheet
        '
        Me.TXT_ZxxSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ZxxSheet.Id = "49473eff-81b2-4eb3-b166-84c8aa834882"
        Me.TXT_ZxxSheet.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_HS, 112)
        Me.TXT_ZxxSheet.Name = "TXT_ZxxSheet"
        Me.TXT_ZxxSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_ZxxSheet.TabIndex = 137
        Me.TXT_ZxxSheet.Text = "0"
        Me.TXT_ZxxSheet.TextEditorWidth = 42
        '
        'LAB_SXL10
        '
        Me.LAB_SXL10.Location = New System.Drawing.Point(85, 116)
        Me.LAB_SXL10.Name = "LAB_SXL10"
        Me.LAB_SXL10.Size = New System.Drawing.Size(50, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_SXL10.TabIndex = 136
        Me.LAB_SXL10.Text = "in^3/ft"
        '
        'Label11zxx
        '
        Me.Label11zxx.Location = New System.Drawing.Point(3, 116)
        Me.Label11zxx.Name = "Label11zxx"
        Me.Label11zxx.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label11zxx.TabIndex = 135
        Me.Label11zxx.Text = "Zxx"
        Me.Label11zxx.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GRB_VinylSheet
        '
        Me.GRB_VinylSheet.Controls.Add(Me.LAB_VINYL_MAN)
        Me.GRB_VinylSheet.Controls.Add(Me.TXT_VinylFy)
        Me.GRB_VinylSheet.Controls.Add(Me.Label5)
        Me.GRB_VinylSheet.Controls.Add(Me.LAB_FY5)
        Me.GRB_VinylSheet.Controls.Add(Me.TXT_Vinyl_Fcreep)
        Me.GRB_VinylSheet.Controls.Add(Me.Label5f)
        Me.GRB_VinylSheet.Controls.Add(Me.LAB_FY3)
        Me.GRB_VinylSheet.Controls.Add(Me.TXT_Vinyl_Vult)
        Me.GRB_VinylSheet.Controls.Add(Me.Label3)
        Me.GRB_VinylSheet.Controls.Add(Me.LAB_FL2)
        Me.GRB_VinylSheet.Controls.Add(Me.TXT_Vinyl_Vallow)
        Me.GRB_VinylSheet.Controls.Add(Me.Label6)
        Me.GRB_VinylSheet.Controls.Add(Me.LAB_FL1)
        Me.GRB_VinylSheet.Controls.Add(Me.TXT_Vinyl_Mult)
        Me.GRB_VinylSheet.Controls.Add(Me.Label622)
        Me.GRB_VinylSheet.Controls.Add(Me.LAB_M2)
        Me.GRB_VinylSheet.Controls.Add(Me.TXT_Vinyl_Mallow)
        Me.GRB_VinylSheet.Controls.Add(Me.Label522)
        Me.GRB_VinylSheet.Controls.Add(Me.LAB_M1)
        Me.GRB_VinylSheet.Controls.Add(Me.TXT_Evinyl)
        Me.GRB_VinylSheet.Controls.Add(Me.Label322)
        Me.GRB_VinylSheet.Controls.Add(Me.LAB_Fy2)
        Me.GRB_VinylSheet.Location = New System.Drawing.Point(320, 46)
        Me.GRB_VinylSheet.Name = "GRB_VinylSheet"
        Me.GRB_VinylSheet.Size = New System.Drawing.Size(527, 143)
        Me.GRB_VinylSheet.TabIndex = 134
        Me.GRB_VinylSheet.TabStop = False
        Me.GRB_VinylSheet.Text = "2.b Vinyl Sheet Pile Data"
        Me.GRB_VinylSheet.Visible = False
        '
        'LAB_VINYL_MAN
        '
        Me.LAB_VINYL_MAN.Location = New System.Drawing.Point(83, 115)
        Me.LAB_VINYL_MAN.Name = "LAB_VINYL_MAN"
        Me.LAB_VINYL_MAN.Size = New System.Drawing.Size(418, 54)
        Me.LAB_VINYL_MAN.TabIndex = 138
        Me.LAB_VINYL_MAN.Text = "Manufacturer"
        '
        'TXT_VinylFy
        '
        Me.TXT_VinylFy.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_VinylFy.Id = "9b69f96d-764e-4c59-ab68-99aca534ae7c"
        Me.TXT_VinylFy.Location = New System.Drawing.Point(413, 25)
        Me.TXT_VinylFy.Name = "TXT_VinylFy"
        Me.TXT_VinylFy.Size = New System.Drawing.Size(55, 21)
        Me.TXT_VinylFy.TabIndex = 137
        Me.TXT_VinylFy.Text = "0"
        Me.TXT_VinylFy.TextEditorWidth = 49
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(348, WALL_TYPE_Combined_PipePile)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label5.TabIndex = 135
        Me.Label5.Text = "Fy"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_FY5
        '
        Me.LAB_FY5.Location = New System.Drawing.Point(472, WALL_TYPE_T_Diaphragm_wall)
        Me.LAB_FY5.Name = "LAB_FY5"
        Me.LAB_FY5.Size = New System.Drawing.Size(46, 16)
        Me.LAB_FY5.TabIndex = 136
        Me.LAB_FY5.Text = "in"
        '
        'TXT_Vinyl_Fcreep
        '
        Me.TXT_Vinyl_Fcreep.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Vinyl_Fcreep.Id = "62a37229-15e3-4a30-86eb-6569796c1e82"
        Me.TXT_Vinyl_Fcreep.Location = New System.Drawing.Point(255, 25)
        Me.TXT_Vinyl_Fcreep.Name = "TXT_Vinyl_Fcreep"
        Me.TXT_Vinyl_Fcreep.Size = New System.Drawing.Size(55, 21)
        Me.TXT_Vinyl_Fcreep.TabIndex = 134
        Me.TXT_Vinyl_Fcreep.Text = "0"
        Me.TXT_Vinyl_Fcreep.TextEditorWidth = 49
        '
        'Label5f
        '
        Me.Label5f.Location = New System.Drawing.Point(190, WALL_TYPE_Combined_PipePile)
        Me.Label5f.Name = "Label5f"
        Me.Label5f.Size = New System.Drawing.Size(65, 16)
        Me.Label5f.TabIndex = 132
        Me.Label5f.Text = "fcreep"
        Me.Label5f.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_FY3
        '
        Me.LAB_FY3.Location = New System.Drawing.Point(314, WALL_TYPE_T_Diaphragm_wall)
        Me.LAB_FY3.Name = "LAB_FY3"
        Me.LAB_FY3.Size = New System.Drawing.Size(48, 16)
        Me.LAB_FY3.TabIndex = 133
        Me.LAB_FY3.Text = "in"
        '
        'TXT_Vinyl_Vult
        '
        Me.TXT_Vinyl_Vult.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Vinyl_Vult.Id = "4f2fb4b6-5fe6-4299-a699-6c1b954d18b4"
        Me.TXT_Vinyl_Vult.Location = New System.Drawing.Point(255, 79)
        Me.TXT_Vinyl_Vult.Name = "TXT_Vinyl_Vult"
        Me.TXT_Vinyl_Vult.Size = New System.Drawing.Size(55, 21)
        Me.TXT_Vinyl_Vult.TabIndex = 131
        Me.TXT_Vinyl_Vult.Text = "0"
        Me.TXT_Vinyl_Vult.TextEditorWidth = 49
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(190, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 16)
        Me.Label3.TabIndex = 129
        Me.Label3.Text = "Shear ult."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_FL2
        '
        Me.LAB_FL2.Location = New System.Drawing.Point(314, 83)
        Me.LAB_FL2.Name = "LAB_FL2"
        Me.LAB_FL2.Size = New System.Drawing.Size(48, 16)
        Me.LAB_FL2.TabIndex = 130
        Me.LAB_FL2.Text = "in"
        '
        'TXT_Vinyl_Vallow
        '
        Me.TXT_Vinyl_Vallow.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Vinyl_Vallow.Id = "a167e5da-9447-4780-9a45-3fe5c5d3e102"
        Me.TXT_Vinyl_Vallow.Location = New System.Drawing.Point(255, 51)
        Me.TXT_Vinyl_Vallow.Name = "TXT_Vinyl_Vallow"
        Me.TXT_Vinyl_Vallow.Size = New System.Drawing.Size(55, 21)
        Me.TXT_Vinyl_Vallow.TabIndex = 128
        Me.TXT_Vinyl_Vallow.Text = "0"
        Me.TXT_Vinyl_Vallow.TextEditorWidth = 49
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(190, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 16)
        Me.Label6.TabIndex = 126
        Me.Label6.Text = "Shear allow"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_FL1
        '
        Me.LAB_FL1.Location = New System.Drawing.Point(314, 55)
        Me.LAB_FL1.Name = "LAB_FL1"
        Me.LAB_FL1.Size = New System.Drawing.Size(57, 16)
        Me.LAB_FL1.TabIndex = 127
        Me.LAB_FL1.Text = "in"
        '
        'TXT_Vinyl_Mult
        '
        Me.TXT_Vinyl_Mult.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Vinyl_Mult.Id = "b1719550-b107-43c1-bf59-c091b13b0fbe"
        Me.TXT_Vinyl_Mult.Location = New System.Drawing.Point(86, 81)
        Me.TXT_Vinyl_Mult.Name = "TXT_Vinyl_Mult"
        Me.TXT_Vinyl_Mult.Size = New System.Drawing.Size(55, 21)
        Me.TXT_Vinyl_Mult.TabIndex = 125
        Me.TXT_Vinyl_Mult.Text = "0"
        Me.TXT_Vinyl_Mult.TextEditorWidth = 49
        '
        'Label622
        '
        Me.Label622.Location = New System.Drawing.Point(21, 84)
        Me.Label622.Name = "Label622"
        Me.Label622.Size = New System.Drawing.Size(65, 16)
        Me.Label622.TabIndex = 123
        Me.Label622.Text = "Mult"
        Me.Label622.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_M2
        '
        Me.LAB_M2.Location = New System.Drawing.Point(145, 85)
        Me.LAB_M2.Name = "LAB_M2"
        Me.LAB_M2.Size = New System.Drawing.Size(WALL_TYPE_TIMBERSHEET, 16)
        Me.LAB_M2.TabIndex = 124
        Me.LAB_M2.Text = "in"
        '
        'TXT_Vinyl_Mallow
        '
        Me.TXT_Vinyl_Mallow.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Vinyl_Mallow.Id = "26199022-8b64-40e1-80cb-0136dfd6cbca"
        Me.TXT_Vinyl_Mallow.Location = New System.Drawing.Point(86, 53)
        Me.TXT_Vinyl_Mallow.Name = "TXT_Vinyl_Mallow"
        Me.TXT_Vinyl_Mallow.Size = New System.Drawing.Size(55, 21)
        Me.TXT_Vinyl_Mallow.TabIndex = 122
        Me.TXT_Vinyl_Mallow.Text = "0"
        Me.TXT_Vinyl_Mallow.TextEditorWidth = 49
        '
        'Label522
        '
        Me.Label522.Location = New System.Drawing.Point(21, 56)
        Me.Label522.Name = "Label522"
        Me.Label522.Size = New System.Drawing.Size(65, 16)
        Me.Label522.TabIndex = 120
        Me.Label522.Text = "Mallow"
        Me.Label522.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_M1
        '
        Me.LAB_M1.Location = New System.Drawing.Point(145, 57)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(WALL_TYPE_TIMBERSHEET, 16)
        Me.LAB_M1.TabIndex = 121
        Me.LAB_M1.Text = "in"
        '
        'TXT_Evinyl
        '
        Me.TXT_Evinyl.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Evinyl.Id = "d33f11f4-1d0a-4bd6-b270-508725e12650"
        Me.TXT_Evinyl.Location = New System.Drawing.Point(86, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.TXT_Evinyl.Name = "TXT_Evinyl"
        Me.TXT_Evinyl.Size = New System.Drawing.Size(55, 21)
        Me.TXT_Evinyl.TabIndex = 119
        Me.TXT_Evinyl.Text = "0"
        Me.TXT_Evinyl.TextEditorWidth = 49
        '
        'Label322
        '
        Me.Label322.Location = New System.Drawing.Point(21, WALL_TYPE_Combined_DoubleBeam)
        Me.Label322.Name = "Label322"
        Me.Label322.Size = New System.Drawing.Size(65, 16)
        Me.Label322.TabIndex = 117
        Me.Label322.Text = "E"
        Me.Label322.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_Fy2
        '
        Me.LAB_Fy2.Location = New System.Drawing.Point(145, WALL_TYPE_Combined_PipePile)
        Me.LAB_Fy2.Name = "LAB_Fy2"
        Me.LAB_Fy2.Size = New System.Drawing.Size(23, 16)
        Me.LAB_Fy2.TabIndex = 118
        Me.LAB_Fy2.Text = "in"
        '
        'DRP_SheetPile_Interlock
        '
        Me.DRP_SheetPile_Interlock.Id = "25f9e003-b57f-4d95-be2a-2a5d1ee4764b"
        Me.DRP_SheetPile_Interlock.Location = New System.Drawing.Point(463, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.DRP_SheetPile_Interlock.Name = "DRP_SheetPile_Interlock"
        Me.DRP_SheetPile_Interlock.Popup = Me.PopupMenu1
        Me.DRP_SheetPile_Interlock.Size = New System.Drawing.Size(149, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.DRP_SheetPile_Interlock.TabIndex = 133
        Me.DRP_SheetPile_Interlock.Text = "Select Interlock type"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_Interlock_BS, Me.BTN_Interlock_DH, Me.BTN_Interlock_DHL, Me.BTN_Interlock_DJ, Me.BTN_Interlock_SJ, Me.BTN_Interlock_TF, Me.BTN_Interlock_TFX, Me.BTN_Interlock_HG, Me.BTN_Interlock_FS, Me.BTN_Interlock_KL})
        Me.PopupMenu1.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu1.PlacementMode = CType(3, Elegant.Ui.PopupPlacementMode)
        Me.PopupMenu1.Size = New System.Drawing.Size(100, 100)
        '
        'BTN_Interlock_BS
        '
        Me.BTN_Interlock_BS.Id = "1f95c993-6e36-46c7-8dc3-a49ff27814a1"
        Me.BTN_Interlock_BS.Location = New System.Drawing.Point(2, 2)
        Me.BTN_Interlock_BS.Name = "BTN_Interlock_BS"
        Me.BTN_Interlock_BS.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_BS.TabIndex = 5
        Me.BTN_Interlock_BS.Tag = "BS"
        Me.BTN_Interlock_BS.Text = "BS: Ball and socket"
        '
        'BTN_Interlock_DH
        '
        Me.BTN_Interlock_DH.Id = "52964585-c8d8-4df4-940c-1f8ea4ebc288"
        Me.BTN_Interlock_DH.Location = New System.Drawing.Point(2, 25)
        Me.BTN_Interlock_DH.Name = "BTN_Interlock_DH"
        Me.BTN_Interlock_DH.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_DH.TabIndex = 3
        Me.BTN_Interlock_DH.Tag = "DH"
        Me.BTN_Interlock_DH.Text = "DH: Double hook (Hoesch)"
        '
        'BTN_Interlock_DHL
        '
        Me.BTN_Interlock_DHL.Id = "12c40ec1-491d-419e-89e7-88cffa91e5de"
        Me.BTN_Interlock_DHL.Location = New System.Drawing.Point(2, 48)
        Me.BTN_Interlock_DHL.Name = "BTN_Interlock_DHL"
        Me.BTN_Interlock_DHL.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_DHL.TabIndex = 4
        Me.BTN_Interlock_DHL.Tag = "DHL"
        Me.BTN_Interlock_DHL.Text = "DHL: Double hook Larssen type"
        '
        'BTN_Interlock_DJ
        '
        Me.BTN_Interlock_DJ.Id = "6aacc110-17e0-4fb6-8aff-0ae1485fbb62"
        Me.BTN_Interlock_DJ.Location = New System.Drawing.Point(2, 71)
        Me.BTN_Interlock_DJ.Name = "BTN_Interlock_DJ"
        Me.BTN_Interlock_DJ.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_DJ.TabIndex = 6
        Me.BTN_Interlock_DJ.Tag = "DJ"
        Me.BTN_Interlock_DJ.Text = "DJ: Double jaw"
        '
        'BTN_Interlock_SJ
        '
        Me.BTN_Interlock_SJ.Id = "a178d938-79ba-4be5-a90d-eec738453378"
        Me.BTN_Interlock_SJ.Location = New System.Drawing.Point(2, 94)
        Me.BTN_Interlock_SJ.Name = "BTN_Interlock_SJ"
        Me.BTN_Interlock_SJ.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_SJ.TabIndex = 7
        Me.BTN_Interlock_SJ.Tag = "SJ"
        Me.BTN_Interlock_SJ.Text = "SJ: Single jaw"
        '
        'BTN_Interlock_TF
        '
        Me.BTN_Interlock_TF.Id = "b0c84ff0-ff97-44c9-b10a-d4fb95665a63"
        Me.BTN_Interlock_TF.Location = New System.Drawing.Point(2, 117)
        Me.BTN_Interlock_TF.Name = "BTN_Interlock_TF"
        Me.BTN_Interlock_TF.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_TF.TabIndex = 8
        Me.BTN_Interlock_TF.Tag = "TF"
        Me.BTN_Interlock_TF.Text = "TF: Thumb and finger - three point contact"
        '
        'BTN_Interlock_TFX
        '
        Me.BTN_Interlock_TFX.Id = "d4f53d88-b4af-40f0-b6f6-5b69129958c9"
        Me.BTN_Interlock_TFX.Location = New System.Drawing.Point(2, 140)
        Me.BTN_Interlock_TFX.Name = "BTN_Interlock_TFX"
        Me.BTN_Interlock_TFX.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_TFX.TabIndex = 9
        Me.BTN_Interlock_TFX.Tag = "TFX"
        Me.BTN_Interlock_TFX.Text = "TFX: Thumb and Finger - one point contact"
        '
        'BTN_Interlock_HG
        '
        Me.BTN_Interlock_HG.Id = "79ee6732-e2f9-4987-82cb-e6aa281393ab"
        Me.BTN_Interlock_HG.Location = New System.Drawing.Point(2, 163)
        Me.BTN_Interlock_HG.Name = "BTN_Interlock_HG"
        Me.BTN_Interlock_HG.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_HG.TabIndex = 10
        Me.BTN_Interlock_HG.Tag = "HG"
        Me.BTN_Interlock_HG.Text = "HG: Hook and Grip"
        '
        'BTN_Interlock_FS
        '
        Me.BTN_Interlock_FS.Id = "87ea8578-10f9-4fb8-8f21-d6328a13d695"
        Me.BTN_Interlock_FS.Location = New System.Drawing.Point(2, 186)
        Me.BTN_Interlock_FS.Name = "BTN_Interlock_FS"
        Me.BTN_Interlock_FS.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_FS.TabIndex = 11
        Me.BTN_Interlock_FS.Tag = "FS"
        Me.BTN_Interlock_FS.Text = "FS: Finger and socket - Larssen"
        '
        'BTN_Interlock_KL
        '
        Me.BTN_Interlock_KL.Id = "c5acff61-397f-425d-8d7c-7c4e8f6e7bf3"
        Me.BTN_Interlock_KL.Location = New System.Drawing.Point(2, 209)
        Me.BTN_Interlock_KL.Name = "BTN_Interlock_KL"
        Me.BTN_Interlock_KL.Size = New System.Drawing.Size(286, 23)
        Me.BTN_Interlock_KL.TabIndex = 12
        Me.BTN_Interlock_KL.Tag = "KL"
        Me.BTN_Interlock_KL.Text = "KL: Lightweight section"
        '
        'TXT_SheetInterlock
        '
        Me.TXT_SheetInterlock.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SheetInterlock.Enabled = False
        Me.TXT_SheetInterlock.Id = "ddce7fbb-cee0-4c05-b301-6d4c30f4a8f1"
        Me.TXT_SheetInterlock.Location = New System.Drawing.Point(406, 16)
        Me.TXT_SheetInterlock.Name = "TXT_SheetInterlock"
        Me.TXT_SheetInterlock.Size = New System.Drawing.Size(55, 21)
        Me.TXT_SheetInterlock.TabIndex = 132
        Me.TXT_SheetInterlock.Text = "0"
        Me.TXT_SheetInterlock.TextEditorWidth = 48
        '
        'Label125
        '
        Me.Label125.Location = New System.Drawing.Point(270, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(132, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label125.TabIndex = 131
        Me.Label125.Text = "Interlock type"
        Me.Label125.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(212, 140)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(64, 13)
        Me.Label65.TabIndex = 129
        Me.Label65.Text = "x wall Width"
        '
        'TXT_LxUnbrace2
        '
        Me.TXT_LxUnbrace2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_LxUnbrace2.Id = "8b0a3dc8-2f6d-424b-bedf-0ccba1eb972c"
        Me.TXT_LxUnbrace2.Location = New System.Drawing.Point(153, 137)
        Me.TXT_LxUnbrace2.Name = "TXT_LxUnbrace2"
        Me.TXT_LxUnbrace2.Size = New System.Drawing.Size(55, 21)
        Me.TXT_LxUnbrace2.TabIndex = 128
        Me.TXT_LxUnbrace2.Text = "0"
        Me.TXT_LxUnbrace2.TextEditorWidth = 48
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(12, 134)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(140, WALL_TYPE_Combined_SingleBeam)
        Me.Label67.TabIndex = 127
        Me.Label67.Text = "Unsupported Length Lx factor below excavation "
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AlphaSheet
        '
        Me.TXT_AlphaSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AlphaSheet.Id = "f3543bcb-dc65-40df-855e-6978af6ab3bf"
        Me.TXT_AlphaSheet.Location = New System.Drawing.Point(153, 88)
        Me.TXT_AlphaSheet.Name = "TXT_AlphaSheet"
        Me.TXT_AlphaSheet.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AlphaSheet.TabIndex = 126
        Me.TXT_AlphaSheet.Text = "0"
        Me.TXT_AlphaSheet.TextEditorWidth = 42
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(203, 92)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(59, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label51.TabIndex = 125
        Me.Label51.Text = "degrees"
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label53.Location = New System.Drawing.Point(138, 92)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label53.TabIndex = 124
        Me.Label53.Text = "a"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button1
        '
        Me.Button1.Id = "37f04326-bb01-4512-938b-b15b545f28f0"
        Me.Button1.Location = New System.Drawing.Point(467, 265)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(125, 23)
        Me.Button1.TabIndex = 123
        Me.Button1.Text = "Recalculate Properties"
        Me.Button1.Visible = False
        '
        'TXT_TwSheet
        '
        Me.TXT_TwSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TwSheet.Id = "2052fcd5-b864-471d-8398-6dc9eaf8a293"
        Me.TXT_TwSheet.Location = New System.Drawing.Point(153, 64)
        Me.TXT_TwSheet.Name = "TXT_TwSheet"
        Me.TXT_TwSheet.Size = New System.Drawing.Size(50, 21)
        Me.TXT_TwSheet.TabIndex = 122
        Me.TXT_TwSheet.Text = "0"
        Me.TXT_TwSheet.TextEditorWidth = 42
        '
        'TXT_TfSheet
        '
        Me.TXT_TfSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TfSheet.Id = "84f43187-9da2-4f35-a384-64bd33542db1"
        Me.TXT_TfSheet.Location = New System.Drawing.Point(153, 40)
        Me.TXT_TfSheet.Name = "TXT_TfSheet"
        Me.TXT_TfSheet.Size = New System.Drawing.Size(50, 21)
        Me.TXT_TfSheet.TabIndex = 121
        Me.TXT_TfSheet.Text = "0"
        Me.TXT_TfSheet.TextEditorWidth = 42
        '
        'TXT_Asheet
        '
        Me.TXT_Asheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Asheet.Id = "06a24470-666e-437b-bb21-b582041462d7"
        Me.TXT_Asheet.Location = New System.Drawing.Point(153, 16)
        Me.TXT_Asheet.Name = "TXT_Asheet"
        Me.TXT_Asheet.Size = New System.Drawing.Size(50, 21)
        Me.TXT_Asheet.TabIndex = 120
        Me.TXT_Asheet.Text = "0"
        Me.TXT_Asheet.TextEditorWidth = 42
        '
        'TXT_SxxSheet
        '
        Me.TXT_SxxSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SxxSheet.Id = "c9f7cb54-c14c-4684-a79b-bd3c45f27866"
        Me.TXT_SxxSheet.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_HS, 88)
        Me.TXT_SxxSheet.Name = "TXT_SxxSheet"
        Me.TXT_SxxSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_SxxSheet.TabIndex = 119
        Me.TXT_SxxSheet.Text = "0"
        Me.TXT_SxxSheet.TextEditorWidth = 42
        '
        'TXT_IxxSheet
        '
        Me.TXT_IxxSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_IxxSheet.Id = "82f788be-f368-4b65-8a0e-b2a5537e39d2"
        Me.TXT_IxxSheet.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_HS, 64)
        Me.TXT_IxxSheet.Name = "TXT_IxxSheet"
        Me.TXT_IxxSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_IxxSheet.TabIndex = 118
        Me.TXT_IxxSheet.Text = "0"
        Me.TXT_IxxSheet.TextEditorWidth = 42
        '
        'TXT_bSheet
        '
        Me.TXT_bSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_bSheet.Id = "8d0728c3-f12f-4146-906c-a23ecd16fed8"
        Me.TXT_bSheet.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_HS, 40)
        Me.TXT_bSheet.Name = "TXT_bSheet"
        Me.TXT_bSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_bSheet.TabIndex = 117
        Me.TXT_bSheet.Text = "0"
        Me.TXT_bSheet.TextEditorWidth = 42
        '
        'TXT_hSheet
        '
        Me.TXT_hSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_hSheet.Id = "3a3c9fbc-fad4-4be3-9874-ef62d5409ec1"
        Me.TXT_hSheet.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_HS, 16)
        Me.TXT_hSheet.Name = "TXT_hSheet"
        Me.TXT_hSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_hSheet.TabIndex = 116
        Me.TXT_hSheet.Text = "0"
        Me.TXT_hSheet.TextEditorWidth = 42
        '
        'GRB_SheetPiles1
        '
        Me.GRB_SheetPiles1.Controls.Add(Me.PAN_COR_NAME)
        Me.GRB_SheetPiles1.Controls.Add(Me.PAN_VINYLCBX2)
        Me.GRB_SheetPiles1.Controls.Add(Me.PAN_SHEET2)
        Me.GRB_SheetPiles1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SheetPiles1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SheetPiles1.Location = New System.Drawing.Point(0, 0)
        Me.GRB_SheetPiles1.Name = "GRB_SheetPiles1"
        Me.GRB_SheetPiles1.Size = New System.Drawing.Size(1284, 50)
        Me.GRB_SheetPiles1.TabIndex = 0
        Me.GRB_SheetPiles1.TabStop = False
        Me.GRB_SheetPiles1.Text = "1. Section Designation (from database)"
        '
        'PAN_COR_NAME
        '
        Me.PAN_COR_NAME.Controls.Add(Me.CBX_CorrugatedSheetName)
        Me.PAN_COR_NAME.Controls.Add(Me.Label722)
        Me.PAN_COR_NAME.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_COR_NAME.Location = New System.Drawing.Point(639, 16)
        Me.PAN_COR_NAME.Name = "PAN_COR_NAME"
        Me.PAN_COR_NAME.Size = New System.Drawing.Size(335, WALL_TYPE_BoxSheet_Z)
        Me.PAN_COR_NAME.TabIndex = WALL_TYPE_SoldierPile_HS
        Me.PAN_COR_NAME.Visible = False
        '
        'CBX_CorrugatedSheetName
        '
        Me.CBX_CorrugatedSheetName.FormattingEnabled = True
        Me.CBX_CorrugatedSheetName.Location = New System.Drawing.Point(86, 6)
        Me.CBX_CorrugatedSheetName.Name = "CBX_CorrugatedSheetName"
        Me.CBX_CorrugatedSheetName.Size = New System.Drawing.Size(209, 21)
        Me.CBX_CorrugatedSheetName.TabIndex = WALL_TYPE_SECANT_CONC_2ND_REINF
        '
        'Label722
        '
        Me.Label722.Location = New System.Drawing.Point(10, 7)
        Me.Label722.Name = "Label722"
        Me.Label722.Size = New System.Drawing.Size(70, WALL_TYPE_Diaphragm_Wall)
        Me.Label722.TabIndex = WALL_TYPE_TimberPiles
        Me.Label722.Text = "Section"
        Me.Label722.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_VINYLCBX2
        '
        Me.PAN_VINYLCBX2.Controls.Add(Me.CBX_VinylSheets)
        Me.PAN_VINYLCBX2.Controls.Add(Me.Label7SS)
        Me.PAN_VINYLCBX2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_VINYLCBX2.Location = New System.Drawing.Point(309, 16)
        Me.PAN_VINYLCBX2.Name = "PAN_VINYLCBX2"
        Me.PAN_VINYLCBX2.Size = New System.Drawing.Size(330, WALL_TYPE_BoxSheet_Z)
        Me.PAN_VINYLCBX2.TabIndex = WALL_TYPE_SECANT_CONC_2ND_REINF
        Me.PAN_VINYLCBX2.Visible = False
        '
        'CBX_VinylSheets
        '
        Me.CBX_VinylSheets.FormattingEnabled = True
        Me.CBX_VinylSheets.Location = New System.Drawing.Point(82, 3)
        Me.CBX_VinylSheets.Name = "CBX_VinylSheets"
        Me.CBX_VinylSheets.Size = New System.Drawing.Size(222, 21)
        Me.CBX_VinylSheets.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        '
        'Label7SS
        '
        Me.Label7SS.Location = New System.Drawing.Point(10, 3)
        Me.Label7SS.Name = "Label7SS"
        Me.Label7SS.Size = New System.Drawing.Size(69, WALL_TYPE_Diaphragm_Wall)
        Me.Label7SS.TabIndex = 0
        Me.Label7SS.Text = "Section"
        Me.Label7SS.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_SHEET2
        '
        Me.PAN_SHEET2.Controls.Add(Me.CBX_SheetPileA)
        Me.PAN_SHEET2.Controls.Add(Me.Label43)
        Me.PAN_SHEET2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_SHEET2.Location = New System.Drawing.Point(3, 16)
        Me.PAN_SHEET2.Name = "PAN_SHEET2"
        Me.PAN_SHEET2.Size = New System.Drawing.Size(306, WALL_TYPE_BoxSheet_Z)
        Me.PAN_SHEET2.TabIndex = WALL_TYPE_TimberPiles
        '
        'CBX_SheetPileA
        '
        Me.CBX_SheetPileA.FormattingEnabled = True
        Me.CBX_SheetPileA.Location = New System.Drawing.Point(82, 3)
        Me.CBX_SheetPileA.Name = "CBX_SheetPileA"
        Me.CBX_SheetPileA.Size = New System.Drawing.Size(222, 21)
        Me.CBX_SheetPileA.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(10, 3)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(69, WALL_TYPE_Diaphragm_Wall)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Section"
    End Sub

End Class
End Namespace
