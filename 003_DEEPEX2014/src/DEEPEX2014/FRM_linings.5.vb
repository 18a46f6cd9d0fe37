Imports System.ComponentModel
Imports DEEPEX2014.GeneralFunctions
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle19 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim componentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_linings))
        Me.DGR1.AllowUserToAddRows = False
        Me.DGR1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR1.Columns.AddRange(New DataGridViewColumn() {Me.USER_Ztop, Me.User_Mat, Me.User_I, Me.User_ERC1, Me.User_ERC2, Me.COL_TEQ})
        Me.DGR1.ContextMenuStrip = Me.CNTM_AddRow
        Me.DGR1.Dock = DockStyle.Fill
        Me.DGR1.Location = New Point(3, 16)
        Me.DGR1.Name = "DGR1"
        Me.DGR1.RowTemplate.Height = WALL_TYPE_Combined_PipePile
        Me.DGR1.Size = New Size(657, 96)
        Me.DGR1.TabIndex = 0
        DataGridViewCellStyle19.NullValue = "0"
        Me.USER_Ztop.DefaultCellStyle = DataGridViewCellStyle19
        Me.USER_Ztop.HeaderText = "Top"
        Me.USER_Ztop.Name = "USER_Ztop"
        Me.USER_Ztop.Resizable = DataGridViewTriState.[False]
        Me.USER_Ztop.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.USER_Ztop.ToolTipText = "Top elevation of element"
        Me.USER_Ztop.Width = WALL_TYPE_SECANT_BEAM_2ND_REINF
        DataGridViewCellStyle20.NullValue = "1"
        Me.User_Mat.DefaultCellStyle = DataGridViewCellStyle20
        Me.User_Mat.HeaderText = "Mat"
        Me.User_Mat.Name = "User_Mat"
        Me.User_Mat.Resizable = DataGridViewTriState.[True]
        Me.User_Mat.ToolTipText = "Modulus of Elasticity units as (ksi or MPa)"
        Me.User_Mat.Width = 70
        DataGridViewCellStyle21.NullValue = "1"
        Me.User_I.DefaultCellStyle = DataGridViewCellStyle21
        Me.User_I.HeaderText = "I"
        Me.User_I.Name = "User_I"
        Me.User_I.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.User_I.ToolTipText = "Moment of Inertia (in4 or cm4)"
        Me.User_I.Width = 50
        DataGridViewCellStyle22.NullValue = "None"
        Me.User_ERC1.DefaultCellStyle = DataGridViewCellStyle22
        Me.User_ERC1.HeaderText = "Bottom Release"
        Me.User_ERC1.Items.AddRange(New Object() {"None", "Shear", "Moment", "All"})
        Me.User_ERC1.Name = "User_ERC1"
        Me.User_ERC1.ToolTipText = "Connection mode at top node"
        Me.User_ERC1.Width = 60
        DataGridViewCellStyle23.NullValue = "None"
        Me.User_ERC2.DefaultCellStyle = DataGridViewCellStyle23
        Me.User_ERC2.HeaderText = "Top Release"
        Me.User_ERC2.Items.AddRange(New Object() {"None", "Shear", "Moment", "All"})
        Me.User_ERC2.Name = "User_ERC2"
        Me.User_ERC2.ToolTipText = "Connection mode at bottom node"
        Me.User_ERC2.Width = 60
        Me.COL_TEQ.HeaderText = "Thick"
        Me.COL_TEQ.Name = "COL_TEQ"
        Me.COL_TEQ.SortMode = DataGridViewColumnSortMode.NotSortable
        Me.COL_TEQ.ToolTipText = "Equivalent wall thickness"
        Me.COL_TEQ.Width = 69
        '
        'PAN_SheetPile
        '
        Me.PAN_SheetPile.Controls.Add(Me.CBX_SheetPile1A)
        Me.PAN_SheetPile.Controls.Add(Me.CBX_SHEET_COUNTRY)
        Me.PAN_SheetPile.Controls.Add(Me.CBX_SHEET_MAN)
        Me.PAN_SheetPile.Controls.Add(Me.Label50)
        Me.PAN_SheetPile.Dock = DockStyle.Bottom
        Me.PAN_SheetPile.Location = New Point(3, 86)
        Me.PAN_SheetPile.Name = "PAN_SheetPile"
        Me.PAN_SheetPile.Size = New Size(663, 45)
        Me.PAN_SheetPile.TabIndex = 50
        '
        'CBX_SheetPile1A
        '
        Me.CBX_SheetPile1A.FormattingEnabled = True
        Me.CBX_SheetPile1A.Location = New Point(2, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.CBX_SheetPile1A.Name = "CBX_SheetPile1A"
        Me.CBX_SheetPile1A.Size = New Size(135, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SheetPile1A.TabIndex = WALL_TYPE_BoxSheet_Z
        '
        'CBX_SHEET_COUNTRY
        '
        Me.CBX_SHEET_COUNTRY.DropDownStyle = ComboBoxStyle.DropDownList
        Me.CBX_SHEET_COUNTRY.FormattingEnabled = True
        Me.CBX_SHEET_COUNTRY.Items.AddRange(New Object() {"ALL COUNTRIES"})
        Me.CBX_SHEET_COUNTRY.Location = New Point(325, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.CBX_SHEET_COUNTRY.Name = "CBX_SHEET_COUNTRY"
        Me.CBX_SHEET_COUNTRY.Size = New Size(129, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SHEET_COUNTRY.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        '
        'CBX_SHEET_MAN
        '
        Me.CBX_SHEET_MAN.DropDownStyle = ComboBoxStyle.DropDownList
        Me.CBX_SHEET_MAN.FormattingEnabled = True
        Me.CBX_SHEET_MAN.Items.AddRange(New Object() {"ALL MANUFACTURERS"})
        Me.CBX_SHEET_MAN.Location = New Point(158, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.CBX_SHEET_MAN.Name = "CBX_SHEET_MAN"
        Me.CBX_SHEET_MAN.Size = New Size(144, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SHEET_MAN.TabIndex = WALL_TYPE_T_Diaphragm_wall
        '
        'Label50
        '
        Me.Label50.Location = New Point(5, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New Size(103, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label50.TabIndex = 9
        Me.Label50.Text = "Sheet Piles"
        '
        'PAN_BoxSheets
        '
        Me.PAN_BoxSheets.Controls.Add(Me.CBX_BoxSheets1)
        Me.PAN_BoxSheets.Controls.Add(Me.Label135)
        Me.PAN_BoxSheets.Dock = DockStyle.Bottom
        Me.PAN_BoxSheets.Location = New Point(3, 49)
        Me.PAN_BoxSheets.Name = "PAN_BoxSheets"
        Me.PAN_BoxSheets.Size = New Size(663, WALL_TYPE_SecantPile_HS)
        Me.PAN_BoxSheets.TabIndex = 1
        Me.PAN_BoxSheets.Visible = False
        '
        'CBX_BoxSheets1
        '
        Me.CBX_BoxSheets1.BackColor = SystemColors.Window
        Me.CBX_BoxSheets1.DropDownHeight = 120
        Me.CBX_BoxSheets1.FormattingEnabled = False
        Me.CBX_BoxSheets1.Id = "04b29596-bcc3-422c-9126-c305a1a90a9f"
        Me.CBX_BoxSheets1.Location = New Point(114, 8)
        Me.CBX_BoxSheets1.Name = "CBX_BoxSheets1"
        Me.CBX_BoxSheets1.Size = New Size(168, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_BoxSheets1.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.CBX_BoxSheets1.Text = "Custom"
        Me.CBX_BoxSheets1.TextEditorWidth = 149
        '
        'Label135
        '
        Me.Label135.Location = New Point(8, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New Size(111, WALL_TYPE_Diaphragm_Wall)
        Me.Label135.TabIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
        Me.Label135.Text = "Box Sheet Piles"
        Me.Label135.TextAlignment = ContentAlignment.MiddleRight
        '
        'PBX_WallType
        '
        Me.PBX_WallType.Image = CType(componentResourceManager.GetObject("PBX_WallType.Image"), Image)
        Me.PBX_WallType.Location = New Point(127, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.PBX_WallType.Name = "PBX_WallType"
        Me.PBX_WallType.Size = New Size(151, 88)
        Me.PBX_WallType.TabIndex = 1
        Me.PBX_WallType.TabStop = False
        '
        'LST
        '
        Me.LST.BackColor = Color.FromArgb(234, 242, 251)
        Me.LST.Dock = DockStyle.Top
        Me.LST.ForeColor = Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, 66, 139)
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New Size(119, 446)
        Me.LST.TabIndex = 0
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New Point(221, 56)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New Size(169, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label35.TabIndex = 81
        Me.Label35.Text = "Metric Rebars D10 for 10mm Diam"
        '
        'Label20
        '
        Me.Label20.Location = New Point(5, 5)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New Size(55, WALL_TYPE_Combined_SingleBeam)
        Me.Label20.TabIndex = 69
        Me.Label20.Text = "Bar#"
        Me.Label20.TextAlign = ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New Point(253, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.Label8.TabIndex = 74
        Me.Label8.Text = "sV"
        Me.Label8.TextAlign = ContentAlignment.TopRight
        '
        'Label18
        '
        Me.Label18.Location = New Point(108, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New Size(40, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label18.TabIndex = 70
        Me.Label18.Text = "= As"
        Me.Label18.TextAlign = ContentAlignment.MiddleRight
        '
        'LAB_D23
        '
        Me.LAB_D23.Location = New Point(74, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.LAB_D23.Name = "LAB_D23"
        Me.LAB_D23.Size = New Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D23.TabIndex = 79
        Me.LAB_D23.Text = "in"
        '
        'LAB_A6
        '
        Me.LAB_A6.Location = New Point(198, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.LAB_A6.Name = "LAB_A6"
        Me.LAB_A6.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_A6.TabIndex = 72
        Me.LAB_A6.Text = "in^2"
        '
        'Label26
        '
        Me.Label26.Location = New Point(4, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.Label26.TabIndex = 77
        Me.Label26.Text = "sH"
        Me.Label26.TextAlign = ContentAlignment.TopRight
        '
        'LAB_D22
        '
        Me.LAB_D22.Location = New Point(335, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.LAB_D22.Name = "LAB_D22"
        Me.LAB_D22.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D22.TabIndex = 76
        Me.LAB_D22.Text = "in"
        '
        'Label64
        '
        Me.Label64.Location = New Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New Size(166, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label64.TabIndex = 44
        Me.Label64.Text = "Left Side Bars"
        '
        'Label79
        '
        Me.Label79.Location = New Point(354, 0)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New Size(135, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label79.TabIndex = 60
        Me.Label79.Text = "Cright"
        Me.Label79.TextAlign = ContentAlignment.BottomCenter
        '
        'Label46
        '
        Me.Label46.Location = New Point(4, WALL_TYPE_Combined_SingleBeam)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label46.TabIndex = 58
        Me.Label46.Text = "N"
        Me.Label46.TextAlign = ContentAlignment.TopRight
        '
        'Label49
        '
        Me.Label49.Location = New Point(8, WALL_TYPE_SecantPile_HS)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label49.TabIndex = 57
        Me.Label49.Text = "N"
        Me.Label49.TextAlign = ContentAlignment.TopRight
        '
        'LAB_A4
        '
        Me.LAB_A4.Location = New Point(331, WALL_TYPE_Combined_SingleBeam)
        Me.LAB_A4.Name = "LAB_A4"
        Me.LAB_A4.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_A4.TabIndex = 56
        Me.LAB_A4.Text = "in^2"
        '
        'LAB_D18
        '
        Me.LAB_D18.Location = New Point(444, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.LAB_D18.Name = "LAB_D18"
        Me.LAB_D18.Size = New Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D18.TabIndex = 63
        Me.LAB_D18.Text = "in"
        '
        'Label62
        '
        Me.Label62.Location = New Point(WALL_TYPE_SecantPile_Steel_SingleChannel, 4)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New Size(200, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label62.TabIndex = 48
        Me.Label62.Text = "Right Side Bars"
        Me.Label62.TextAlign = ContentAlignment.MiddleLeft
        '
        'LAB_D17
        '
        Me.LAB_D17.Location = New Point(447, WALL_TYPE_SecantPile_HS)
        Me.LAB_D17.Name = "LAB_D17"
        Me.LAB_D17.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D17.TabIndex = 64
        Me.LAB_D17.Text = "in"
        '
        'Label80
        '
        Me.Label80.Location = New Point(357, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New Size(133, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label80.TabIndex = 59
        Me.Label80.Text = "Cleft"
        Me.Label80.TextAlign = ContentAlignment.BottomCenter
        '
        'LAB_A3
        '
        Me.LAB_A3.Location = New Point(333, WALL_TYPE_SecantPile_HS)
        Me.LAB_A3.Name = "LAB_A3"
        Me.LAB_A3.Size = New Size(WALL_TYPE_SECANT_CONC_2ND_REINF, 16)
        Me.LAB_A3.TabIndex = 54
        Me.LAB_A3.Text = "in^2"
        '
        'Label58
        '
        Me.Label58.Location = New Point(214, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New Size(69, WALL_TYPE_Diaphragm_Wall)
        Me.Label58.TabIndex = 52
        Me.Label58.Text = "= AsRight"
        '
        'Label60
        '
        Me.Label60.Location = New Point(217, WALL_TYPE_SecantPile_HS)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New Size(48, 16)
        Me.Label60.TabIndex = 51
        Me.Label60.Text = "= AsLeft"
        '
        'Label63
        '
        Me.Label63.Location = New Point(83, WALL_TYPE_T_Diaphragm_wall_Inverted)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New Size(70, WALL_TYPE_Combined_SingleBeam)
        Me.Label63.TabIndex = 46
        Me.Label63.Text = "Bars #"
        Me.Label63.TextAlign = ContentAlignment.MiddleRight
        '
        'Label61
        '
        Me.Label61.Location = New Point(79, WALL_TYPE_Diaphragm_Wall)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New Size(69, WALL_TYPE_Combined_SingleBeam)
        Me.Label61.TabIndex = 50
        Me.Label61.Text = "Bars #"
        Me.Label61.TextAlign = ContentAlignment.MiddleRight
        '
        'D_rt
        '
        Me.D_rt.Location = New Point(472, 100)
        Me.D_rt.Name = "D_rt"
        Me.D_rt.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.D_rt.TabIndex = 116
        Me.D_rt.Text = "rT"
        Me.D_rt.TextAlign = ContentAlignment.TopRight
        '
        'D_D
        '
        Me.D_D.Location = New Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 7)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New Size(WALL_TYPE_CUSTOM, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_D.TabIndex = 1
        Me.D_D.Text = "D"
        Me.D_D.TextAlign = ContentAlignment.TopRight
        '
        'LAB_D8
        '
        Me.LAB_D8.Location = New Point(543, 100)
        Me.LAB_D8.Name = "LAB_D8"
        Me.LAB_D8.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_D8.TabIndex = 115
        Me.LAB_D8.Text = "in"
        '
        'LAB_D1
        '
        Me.LAB_D1.Location = New Point(88, 7)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New Size(WALL_TYPE_CUSTOM, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_D1.TabIndex = 4
        Me.LAB_D1.Text = "in"
        '
        'D_Zyy
        '
        Me.D_Zyy.Location = New Point(123, 98)
        Me.D_Zyy.Name = "D_Zyy"
        Me.D_Zyy.Size = New Size(40, 16)
        Me.D_Zyy.TabIndex = 114
        Me.D_Zyy.Text = "Zyy"
        Me.D_Zyy.TextAlign = ContentAlignment.TopRight
        '
        'Label39
        '
        Me.Label39.Location = New Point(147, WALL_TYPE_Diaphragm_Wall)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New Size(WALL_TYPE_TangentPile_Steel_Beams_I, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label39.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        Me.Label39.Text = "A"
        Me.Label39.TextAlign = ContentAlignment.TopRight
        '
        'LAB_SX4
        '
        Me.LAB_SX4.Location = New Point(212, 98)
        Me.LAB_SX4.Name = "LAB_SX4"
        Me.LAB_SX4.Size = New Size(40, 16)
        Me.LAB_SX4.TabIndex = 113
        Me.LAB_SX4.Text = "in^3"
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New Point(210, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_A1.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.LAB_A1.Text = "in^2"
        '
        'LAB_SX3
        '
        Me.LAB_SX3.Location = New Point(88, 98)
        Me.LAB_SX3.Name = "LAB_SX3"
        Me.LAB_SX3.Size = New Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_SX3.TabIndex = 111
        Me.LAB_SX3.Text = "in^3"
        '
        'D_Ixx
        '
        Me.D_Ixx.Location = New Point(7, 47)
        Me.D_Ixx.Name = "D_Ixx"
        Me.D_Ixx.Size = New Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_Ixx.TabIndex = WALL_TYPE_TangentPile_Steel_Beams_I
        Me.D_Ixx.Text = "Ixx"
        Me.D_Ixx.TextAlign = ContentAlignment.TopRight
        '
        'D_Zxx
        '
        Me.D_Zxx.Location = New Point(WALL_TYPE_SecantPile_Steel_Pipes_Filled, 98)
        Me.D_Zxx.Name = "D_Zxx"
        Me.D_Zxx.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_Zxx.TabIndex = 109
        Me.D_Zxx.Text = "Zxx"
        Me.D_Zxx.TextAlign = ContentAlignment.TopRight
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New Point(88, 47)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_I1.TabIndex = WALL_TYPE_TangentPile_Steel_DoubleChannels
        Me.LAB_I1.Text = "in^4"
        '
        'D_Cw
        '
        Me.D_Cw.Location = New Point(262, 71)
        Me.D_Cw.Name = "D_Cw"
        Me.D_Cw.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.D_Cw.TabIndex = 108
        Me.D_Cw.Text = "Cw"
        Me.D_Cw.TextAlign = ContentAlignment.TopRight
        '
        'LAB_Cw
        '
        Me.LAB_Cw.Location = New Point(333, 71)
        Me.LAB_Cw.Name = "LAB_Cw"
        Me.LAB_Cw.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_Cw.TabIndex = 107
        Me.LAB_Cw.Text = "in^6"
        '
        'LAB_I2
        '
        Me.LAB_I2.Location = New Point(212, 47)
        Me.LAB_I2.Name = "LAB_I2"
        Me.LAB_I2.Size = New Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.LAB_I2.TabIndex = WALL_TYPE_TangentPile_Steel_SingleChannel
        Me.LAB_I2.Text = "in^4"
        '
        'D_Iyy
        '
        Me.D_Iyy.Location = New Point(127, 47)
        Me.D_Iyy.Name = "D_Iyy"
        Me.D_Iyy.Size = New Size(WALL_TYPE_SoldierPile_HS, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.D_Iyy.TabIndex = WALL_TYPE_Diaphragm_Wall
        Me.D_Iyy.Text = "Iyy"
        Me.D_Iyy.TextAlign = ContentAlignment.TopRight
        '
        'LAB_I3
        '
        Me.LAB_I3.Location = New Point(333, 47)
        Me.LAB_I3.Name = "LAB_I3"
        Me.LAB_I3.Size = New Size(40, 16)
        Me.LAB_I3.TabIndex = 105
        Me.LAB_I3.Text = "in^4"
        '
        'D_Sxx
        '
        Me.D_Sxx.Location = New Point(WALL_TYPE_SecantPile_Steel_Pipes_Filled, 71)
        Me.D_Sxx.Name = "D_Sxx"
        Me.D_Sxx.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_Sxx.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.D_Sxx.Text = "Sxx"
        Me.D_Sxx.TextAlign = ContentAlignment.TopRight
        '
        'D_J
        '
        Me.D_J.Location = New Point(262, 47)
        Me.D_J.Name = "D_J"
        Me.D_J.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.D_J.TabIndex = 103
        Me.D_J.Text = "J"
        Me.D_J.TextAlign = ContentAlignment.TopRight
        '
        'LAB_SX1
        '
        Me.LAB_SX1.Location = New Point(88, 71)
        Me.LAB_SX1.Name = "LAB_SX1"
        Me.LAB_SX1.Size = New Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_SX1.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.LAB_SX1.Text = "in^3"
        '
        'LAB_WL1
        '
        Me.LAB_WL1.Location = New Point(333, 98)
        Me.LAB_WL1.Name = "LAB_WL1"
        Me.LAB_WL1.Size = New Size(40, 16)
        Me.LAB_WL1.TabIndex = 102
        Me.LAB_WL1.Text = "plf"
        '
        'Label98
        '
        Me.Label98.Location = New Point(268, 98)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label98.TabIndex = 101
        Me.Label98.Text = "W"
        Me.Label98.TextAlign = ContentAlignment.TopRight
        '
        'LAB_SX2
        '
        Me.LAB_SX2.Location = New Point(212, 71)
        Me.LAB_SX2.Name = "LAB_SX2"
        Me.LAB_SX2.Size = New Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.LAB_SX2.TabIndex = WALL_TYPE_CUSTOM
        Me.LAB_SX2.Text = "in^3"
        '
        'D_Syy
        '
        Me.D_Syy.Location = New Point(130, 71)
        Me.D_Syy.Name = "D_Syy"
        Me.D_Syy.Size = New Size(WALL_TYPE_TimberPiles, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.D_Syy.TabIndex = WALL_TYPE_Combined_SingleBeam
        Me.D_Syy.Text = "Syy"
        Me.D_Syy.TextAlign = ContentAlignment.TopRight
        '
        'D_ry
        '
        Me.D_ry.Location = New Point(472, 70)
        Me.D_ry.Name = "D_ry"
        Me.D_ry.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.D_ry.TabIndex = 99
        Me.D_ry.Text = "ry"
        Me.D_ry.TextAlign = ContentAlignment.TopRight
        '
        'D_bf
        '
        Me.D_bf.Location = New Point(362, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.D_bf.Name = "D_bf"
        Me.D_bf.Size = New Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_bf.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.D_bf.Text = "bf"
        Me.D_bf.TextAlign = ContentAlignment.TopRight
        '
        'LAB_D5
        '
        Me.LAB_D5.Location = New Point(543, 70)
        Me.LAB_D5.Name = "LAB_D5"
        Me.LAB_D5.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_D5.TabIndex = 98
        Me.LAB_D5.Text = "in"
        '
        'LAB_D2
        '
        Me.LAB_D2.Location = New Point(443, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_D2.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.LAB_D2.Text = "in"
        '
        'LAB_D3
        '
        Me.LAB_D3.Location = New Point(543, 47)
        Me.LAB_D3.Name = "LAB_D3"
        Me.LAB_D3.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_D3.TabIndex = 96
        Me.LAB_D3.Text = "in"
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New Point(478, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.TXT_tfLab.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.TXT_tfLab.Text = "tf"
        Me.TXT_tfLab.TextAlign = ContentAlignment.TopRight
        '
        'D_rx
        '
        Me.D_rx.Location = New Point(462, 47)
        Me.D_rx.Name = "D_rx"
        Me.D_rx.Size = New Size(WALL_TYPE_TimberPiles, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.D_rx.TabIndex = 94
        Me.D_rx.Text = "rx"
        Me.D_rx.TextAlign = ContentAlignment.TopRight
        '
        'LAB_D4
        '
        Me.LAB_D4.Location = New Point(543, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_D4.Name = "LAB_D4"
        Me.LAB_D4.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_D4.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        Me.LAB_D4.Text = "in"
        '
        'PICB_Steel_Ibeam
        '
        Me.PICB_Steel_Ibeam.Image = CType(componentResourceManager.GetObject("PICB_Steel_Ibeam.Image"), Image)
        Me.PICB_Steel_Ibeam.Location = New Point(568, 40)
        Me.PICB_Steel_Ibeam.Name = "PICB_Steel_Ibeam"
        Me.PICB_Steel_Ibeam.Size = New Size(65, 88)
        Me.PICB_Steel_Ibeam.TabIndex = 40
        Me.PICB_Steel_Ibeam.TabStop = False
        Me.PICB_Steel_Ibeam.Visible = False
        '
        'LabelTw
        '
        Me.LabelTw.Location = New Point(8, 8)
        Me.LabelTw.Name = "LabelTw"
        Me.LabelTw.Size = New Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, 16)
        Me.LabelTw.TabIndex = WALL_TYPE_TimberPiles
        Me.LabelTw.Text = "tw"
        Me.LabelTw.TextAlign = ContentAlignment.TopRight
        '
        'LAB_D7
        '
        Me.LAB_D7.Location = New Point(332, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_D7.Name = "LAB_D7"
        Me.LAB_D7.Size = New Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D7.TabIndex = WALL_TYPE_TangentPile_HS
        Me.LAB_D7.Text = "in"
        '
        'LAB_D6
        '
        Me.LAB_D6.Location = New Point(92, 9)
        Me.LAB_D6.Name = "LAB_D6"
        Me.LAB_D6.Size = New Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D6.TabIndex = WALL_TYPE_SECANT_BEAM_2ND_REINF
        Me.LAB_D6.Text = "in"
        '
        'Label30
        '
        Me.Label30.Location = New Point(268, WALL_TYPE_Diaphragm_Wall)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New Size(WALL_TYPE_TangentPile_Steel_Beams_I, 16)
        Me.Label30.TabIndex = WALL_TYPE_SoldierPile_HS
        Me.Label30.Text = "k"
        Me.Label30.TextAlign = ContentAlignment.TopRight
        '
        'TXT_SheetInfo
        '
        Me.TXT_SheetInfo.BorderStyle = BorderStyle.FixedSingle
        Me.TXT_SheetInfo.Location = New Point(WALL_TYPE_SecantPile_Steel_Pipes_Filled, 268)
        Me.TXT_SheetInfo.Name = "TXT_SheetInfo"
        Me.TXT_SheetInfo.Size = New Size(436, WALL_TYPE_SecantPile_HS)
        Me.TXT_SheetInfo.TabIndex = 41
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(componentResourceManager.GetObject("PictureBox2.Image"), Image)
        Me.PictureBox2.Location = New Point(WALL_TYPE_SecantPile_HS, 159)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New Size(151, 88)
        Me.PictureBox2.TabIndex = 40
        Me.PictureBox2.TabStop = False
        '
        'Label56
        '
        Me.Label56.Location = New Point(WALL_TYPE_SecantPile_Steel_SingleChannel, WALL_TYPE_Diaphragm_Wall)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label56.TabIndex = 1
        Me.Label56.Text = "h"
        Me.Label56.TextAlign = ContentAlignment.TopRight
        '
        'LAB_D9
        '
        Me.LAB_D9.Location = New Point(85, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_D9.Name = "LAB_D9"
        Me.LAB_D9.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D9.TabIndex = 4
        Me.LAB_D9.Text = "in"
        '
        'LAB_D12
        '
        Me.LAB_D12.Location = New Point(203, 68)
        Me.LAB_D12.Name = "LAB_D12"
        Me.LAB_D12.Size = New Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.LAB_D12.TabIndex = WALL_TYPE_SECANT_BEAM_2ND_REINF
        Me.LAB_D12.Text = "in"
        '
        'Label54
        '
        Me.Label54.Location = New Point(138, WALL_TYPE_Diaphragm_Wall)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label54.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        Me.Label54.Text = "A"
        Me.Label54.TextAlign = ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New Point(138, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label4.TabIndex = WALL_TYPE_TimberPiles
        Me.Label4.Text = "s"
        Me.Label4.TextAlign = ContentAlignment.TopRight
        '
        'LAB_AL1
        '
        Me.LAB_AL1.Location = New Point(203, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_AL1.Name = "LAB_AL1"
        Me.LAB_AL1.Size = New Size(49, 16)
        Me.LAB_AL1.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.LAB_AL1.Text = "in^2/ft"
        '
        'LAB_D11
        '
        Me.LAB_D11.Location = New Point(203, 44)
        Me.LAB_D11.Name = "LAB_D11"
        Me.LAB_D11.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_D11.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        Me.LAB_D11.Text = "in"
        '
        'Label52
        '
        Me.Label52.Location = New Point(WALL_TYPE_SecantPile_Steel_DoubleChannels, 68)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New Size(WALL_TYPE_CUSTOM, 16)
        Me.Label52.TabIndex = WALL_TYPE_TangentPile_Steel_Beams_I
        Me.Label52.Text = "Ixx"
        Me.Label52.TextAlign = ContentAlignment.TopRight
        '
        'Label40
        '
        Me.Label40.Location = New Point(138, 44)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label40.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.Label40.Text = "tf"
        Me.Label40.TextAlign = ContentAlignment.TopRight
        '
        'LAB_IL1
        '
        Me.LAB_IL1.Location = New Point(85, 68)
        Me.LAB_IL1.Name = "LAB_IL1"
        Me.LAB_IL1.Size = New Size(40, 16)
        Me.LAB_IL1.TabIndex = WALL_TYPE_TangentPile_Steel_DoubleChannels
        Me.LAB_IL1.Text = "in^4/ft"
        '
        'LAB_D10
        '
        Me.LAB_D10.Location = New Point(85, 44)
        Me.LAB_D10.Name = "LAB_D10"
        Me.LAB_D10.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D10.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.LAB_D10.Text = "in"
        '
        'Label48
        '
        Me.Label48.Location = New Point(3, 92)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label48.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.Label48.Text = "Sxx"
        Me.Label48.TextAlign = ContentAlignment.TopRight
        '
        'Label42
        '
        Me.Label42.Location = New Point(WALL_TYPE_SecantPile_Steel_DoubleChannels, 44)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New Size(WALL_TYPE_CUSTOM, 16)
        Me.Label42.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label42.Text = "b"
        Me.Label42.TextAlign = ContentAlignment.TopRight
        '
        'LAB_SXL1
        '
        Me.LAB_SXL1.Location = New Point(85, 92)
        Me.LAB_SXL1.Name = "LAB_SXL1"
        Me.LAB_SXL1.Size = New Size(50, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_SXL1.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.LAB_SXL1.Text = "in^3/ft"
        '
        'LAB_D15
        '
        Me.LAB_D15.Location = New Point(88, 6)
        Me.LAB_D15.Name = "LAB_D15"
        Me.LAB_D15.Size = New Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_D15.TabIndex = 42
        Me.LAB_D15.Text = "in"
        '
        'Label76
        '
        Me.Label76.ImageAlign = ContentAlignment.TopRight
        Me.Label76.Location = New Point(8, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label76.TabIndex = 1
        Me.Label76.Text = "D"
        Me.Label76.TextAlign = ContentAlignment.TopRight
        '
        'Label66
        '
        Me.Label66.ImageAlign = ContentAlignment.TopRight
        Me.Label66.Location = New Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 6)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New Size(WALL_TYPE_CUSTOM, 16)
        Me.Label66.TabIndex = 40
        Me.Label66.Text = "Bw"
        Me.Label66.TextAlign = ContentAlignment.TopRight
        '
        'LAB_D13
        '
        Me.LAB_D13.Location = New Point(80, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.LAB_D13.Name = "LAB_D13"
        Me.LAB_D13.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D13.TabIndex = 4
        Me.LAB_D13.Text = "in"
        '
        'LAB_D16
        '
        Me.LAB_D16.Location = New Point(193, 6)
        Me.LAB_D16.Name = "LAB_D16"
        Me.LAB_D16.Size = New Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.LAB_D16.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        Me.LAB_D16.Text = "in"
        '
        'Label74
        '
        Me.Label74.ImageAlign = ContentAlignment.TopRight
        Me.Label74.Location = New Point(134, 16)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New Size(WALL_TYPE_TangentPile_UnreinforcedConcrete, 16)
        Me.Label74.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        Me.Label74.Text = "A"
        Me.Label74.TextAlign = ContentAlignment.MiddleRight
        '
        'Label68
        '
        Me.Label68.ImageAlign = ContentAlignment.TopRight
        Me.Label68.Location = New Point(128, 6)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label68.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.Label68.Text = "tf"
        Me.Label68.TextAlign = ContentAlignment.TopRight
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New Point(204, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_A2.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.LAB_A2.Text = "in^2"
        '
        'LAB_D14
        '
        Me.LAB_D14.Location = New Point(75, 7)
        Me.LAB_D14.Name = "LAB_D14"
        Me.LAB_D14.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_D14.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.LAB_D14.Text = "in"
        '
        'Label72
        '
        Me.Label72.ImageAlign = ContentAlignment.TopRight
        Me.Label72.Location = New Point(236, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.Label72.TabIndex = WALL_TYPE_TangentPile_Steel_Beams_I
        Me.Label72.Text = "Ixx"
        Me.Label72.TextAlign = ContentAlignment.TopRight
        '
        'Label70
        '
        Me.Label70.ImageAlign = ContentAlignment.TopRight
        Me.Label70.Location = New Point(3, 7)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label70.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label70.Text = "B"
        Me.Label70.TextAlign = ContentAlignment.TopRight
        '
        'Label71
        '
        Me.Label71.Location = New Point(333, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New Size(WALL_TYPE_BoxSheet_Z, 16)
        Me.Label71.TabIndex = WALL_TYPE_TangentPile_Steel_DoubleChannels
        Me.Label71.Text = "in^4"
        '
        'GRB_Steel2
        '
        Me.GRB_Steel2.Controls.Add(Me.BTN_STEEL_EDIT)
        Me.GRB_Steel2.Controls.Add(Me.CBX_SteelMat)
        Me.GRB_Steel2.Dock = DockStyle.Top
        Me.GRB_Steel2.ForeColor = Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, 66, 139)
        Me.GRB_Steel2.Location = New Point(3, 226)
        Me.GRB_Steel2.Name = "GRB_Steel2"
        Me.GRB_Steel2.Size = New Size(179, WALL_TYPE_SoldierPile_HS)
        Me.GRB_Steel2.TabIndex = 8
        Me.GRB_Steel2.TabStop = False
        Me.GRB_Steel2.Text = "Steel Beam Materials"
        '
        'BTN_STEEL_EDIT
        '
        Me.BTN_STEEL_EDIT.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BTN_STEEL_EDIT.Id = "7d666986-e0dd-4327-8909-52fc1604f9b9"
        Me.BTN_STEEL_EDIT.Location = New Point(125, 9)
        Me.BTN_STEEL_EDIT.Name = "BTN_STEEL_EDIT"
        Me.BTN_STEEL_EDIT.Size = New Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_STEEL_EDIT.TabIndex = WALL_TYPE_BoxSheet_Z
        Me.BTN_STEEL_EDIT.Tag = "0"
        Me.BTN_STEEL_EDIT.Text = "Edit"
        Me.BTN_STEEL_EDIT.WordWrap = True
        '
        'CBX_SteelMat
        '
        Me.CBX_SteelMat.BackColor = SystemColors.Window
        Me.CBX_SteelMat.Editable = False
        Me.CBX_SteelMat.FormattingEnabled = False
        Me.CBX_SteelMat.Id = "81494861-d6c1-4072-9ea1-41ad689d8434"
        Me.CBX_SteelMat.Location = New Point(3, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CBX_SteelMat.Name = "CBX_SteelMat"
        Me.CBX_SteelMat.Size = New Size(119, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SteelMat.TabIndex = WALL_TYPE_Combined_PipePile
        '
        'GRB_Conc2
        '
        Me.GRB_Conc2.Controls.Add(Me.PAN_CONC_UNREINFORCED)
        Me.GRB_Conc2.Controls.Add(Me.PAN_ConcreteMat)
        Me.GRB_Conc2.Controls.Add(Me.PAN_GFRP)
        Me.GRB_Conc2.Controls.Add(Me.PAN_RebarMAT)
        Me.GRB_Conc2.Dock = DockStyle.Top
        Me.GRB_Conc2.ForeColor = Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, 66, 139)
        Me.GRB_Conc2.Location = New Point(3, 52)
        Me.GRB_Conc2.Name = "GRB_Conc2"
        Me.GRB_Conc2.Size = New Size(179, 174)
        Me.GRB_Conc2.TabIndex = 7
        Me.GRB_Conc2.TabStop = False
        Me.GRB_Conc2.Text = "Concrete - Rebar Materials"
        '
        'PAN_CONC_UNREINFORCED
        '
        Me.PAN_CONC_UNREINFORCED.Controls.Add(Me.BTN_CONC_UnreinforcedEdit)
        Me.PAN_CONC_UNREINFORCED.Controls.Add(Me.Label97)
        Me.PAN_CONC_UNREINFORCED.Controls.Add(Me.CBX_UnreinforcedPiles)
        Me.PAN_CONC_UNREINFORCED.Dock = DockStyle.Top
        Me.PAN_CONC_UNREINFORCED.Location = New Point(3, 136)
        Me.PAN_CONC_UNREINFORCED.Name = "PAN_CONC_UNREINFORCED"
        Me.PAN_CONC_UNREINFORCED.Size = New Size(173, WALL_TYPE_TangentPile_HS)
        Me.PAN_CONC_UNREINFORCED.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        '
        'BTN_CONC_UnreinforcedEdit
        '
        Me.BTN_CONC_UnreinforcedEdit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BTN_CONC_UnreinforcedEdit.Id = "eb3ad54a-ecb8-4d52-adf7-8111bc5009b2"
        Me.BTN_CONC_UnreinforcedEdit.Location = New Point(126, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.BTN_CONC_UnreinforcedEdit.Name = "BTN_CONC_UnreinforcedEdit"
        Me.BTN_CONC_UnreinforcedEdit.Size = New Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_CONC_UnreinforcedEdit.TabIndex = WALL_TYPE_Combined_PipePile
        Me.BTN_CONC_UnreinforcedEdit.Tag = "3"
        Me.BTN_CONC_UnreinforcedEdit.Text = "Edit"
        Me.BTN_CONC_UnreinforcedEdit.WordWrap = True
        '
        'Label97
        '
        Me.Label97.Location = New Point(3, 1)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New Size(120, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label97.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label97.Text = "Unreinforced piles"
        '
        'CBX_UnreinforcedPiles
        '
        Me.CBX_UnreinforcedPiles.BackColor = SystemColors.Window
        Me.CBX_UnreinforcedPiles.Editable = False
        Me.CBX_UnreinforcedPiles.FormattingEnabled = False
        Me.CBX_UnreinforcedPiles.Id = "c5f15c9e-35d2-489e-9112-d3dec9ca8907"
        Me.CBX_UnreinforcedPiles.Location = New Point(3, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.CBX_UnreinforcedPiles.Name = "CBX_UnreinforcedPiles"
        Me.CBX_UnreinforcedPiles.Size = New Size(120, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_UnreinforcedPiles.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.CBX_UnreinforcedPiles.TextEditorWidth = 101
        '
        'PAN_ConcreteMat
        '
        Me.PAN_ConcreteMat.Controls.Add(Me.BTN_CONC_Edit)
        Me.PAN_ConcreteMat.Controls.Add(Me.Label41)
        Me.PAN_ConcreteMat.Controls.Add(Me.CBX_ConcMat)
        Me.PAN_ConcreteMat.Dock = DockStyle.Top
        Me.PAN_ConcreteMat.Location = New Point(3, 98)
        Me.PAN_ConcreteMat.Name = "PAN_ConcreteMat"
        Me.PAN_ConcreteMat.Size = New Size(173, WALL_TYPE_TangentPile_HS)
        Me.PAN_ConcreteMat.TabIndex = WALL_TYPE_BoxSheet_Z
        '
        'BTN_CONC_Edit
        '
        Me.BTN_CONC_Edit.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BTN_CONC_Edit.Id = "3a5d7c82-a098-41ff-992a-c93498b737fa"
        Me.BTN_CONC_Edit.Location = New Point(126, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.BTN_CONC_Edit.Name = "BTN_CONC_Edit"
        Me.BTN_CONC_Edit.Size = New Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_CONC_Edit.TabIndex = WALL_TYPE_Combined_PipePile
        Me.BTN_CONC_Edit.Tag = "1"
        Me.BTN_CONC_Edit.Text = "Edit"
        Me.BTN_CONC_Edit.WordWrap = True
        '
        'Label41
        '
        Me.Label41.Location = New Point(3, 2)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New Size(120, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label41.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label41.Text = "Concrete mat."
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.BackColor = SystemColors.Window
        Me.CBX_ConcMat.Editable = False
        Me.CBX_ConcMat.FormattingEnabled = False
        Me.CBX_ConcMat.Id = "fb02be81-2db7-46cb-bac7-bef6471d3e97"
        Me.CBX_ConcMat.Location = New Point(3, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New Size(120, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_ConcMat.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.CBX_ConcMat.TextEditorWidth = 101
        '
        'PAN_GFRP
        '
        Me.PAN_GFRP.Controls.Add(Me.BTN_GFRP)
        Me.PAN_GFRP.Controls.Add(Me.Label3ps)
        Me.PAN_GFRP.Controls.Add(Me.CBX_GFRP)
        Me.PAN_GFRP.Dock = DockStyle.Top
        Me.PAN_GFRP.Location = New Point(3, 57)
        Me.PAN_GFRP.Name = "PAN_GFRP"
        Me.PAN_GFRP.Size = New Size(173, 41)
        Me.PAN_GFRP.TabIndex = WALL_TYPE_TimberPiles
        '
        'BTN_GFRP
        '
        Me.BTN_GFRP.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BTN_GFRP.Id = "0982eb43-aa65-4777-bc79-21f5d4677e5b"
        Me.BTN_GFRP.Location = New Point(126, 16)
        Me.BTN_GFRP.Name = "BTN_GFRP"
        Me.BTN_GFRP.Size = New Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_GFRP.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.BTN_GFRP.Tag = "2"
        Me.BTN_GFRP.Text = "Edit"
        Me.BTN_GFRP.WordWrap = True
        '
        'Label3ps
        '
        Me.Label3ps.Location = New Point(3, 3)
        Me.Label3ps.Name = "Label3ps"
        Me.Label3ps.Size = New Size(120, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label3ps.TabIndex = WALL_TYPE_Combined_PipePile
        Me.Label3ps.Text = "GFRP Rebar mat."
        '
        'CBX_GFRP
        '
        Me.CBX_GFRP.BackColor = SystemColors.Window
        Me.CBX_GFRP.Editable = False
        Me.CBX_GFRP.FormattingEnabled = False
        Me.CBX_GFRP.Id = "fdf7e164-c5a1-4dd7-9035-8fa4d7cca7a3"
        Me.CBX_GFRP.Location = New Point(3, 16)
        Me.CBX_GFRP.Name = "CBX_GFRP"
        Me.CBX_GFRP.Size = New Size(120, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_GFRP.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.CBX_GFRP.TextEditorWidth = 101
        '
        'PAN_RebarMAT
        '
        Me.PAN_RebarMAT.Controls.Add(Me.BTN_REBARSTEEL_EDIT)
        Me.PAN_RebarMAT.Controls.Add(Me.Label44)
        Me.PAN_RebarMAT.Controls.Add(Me.CBX_RebarMat)
        Me.PAN_RebarMAT.Dock = DockStyle.Top
        Me.PAN_RebarMAT.Location = New Point(3, 16)
        Me.PAN_RebarMAT.Name = "PAN_RebarMAT"
        Me.PAN_RebarMAT.Size = New Size(173, 41)
        Me.PAN_RebarMAT.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        '
        'BTN_REBARSTEEL_EDIT
        '
        Me.BTN_REBARSTEEL_EDIT.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.BTN_REBARSTEEL_EDIT.Id = "350ca1cb-8ff2-4664-8db6-e59328a37e3e"
        Me.BTN_REBARSTEEL_EDIT.Location = New Point(126, 16)
        Me.BTN_REBARSTEEL_EDIT.Name = "BTN_REBARSTEEL_EDIT"
        Me.BTN_REBARSTEEL_EDIT.Size = New Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_REBARSTEEL_EDIT.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.BTN_REBARSTEEL_EDIT.Tag = "2"
        Me.BTN_REBARSTEEL_EDIT.Text = "Edit"
        Me.BTN_REBARSTEEL_EDIT.WordWrap = True
        '
        'Label44
        '
        Me.Label44.Location = New Point(3, 3)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New Size(120, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label44.TabIndex = WALL_TYPE_Combined_PipePile
        Me.Label44.Text = "Rebar steel mat."
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.BackColor = SystemColors.Window
        Me.CBX_RebarMat.Editable = False
        Me.CBX_RebarMat.FormattingEnabled = False
        Me.CBX_RebarMat.Id = "b4eb5736-496a-484d-ac0c-71594599e5eb"
        Me.CBX_RebarMat.Location = New Point(3, 16)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New Size(120, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_RebarMat.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.CBX_RebarMat.TextEditorWidth = 101
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New Point(293, WALL_TYPE_SecantPile_UnreinforcedConcrete)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New Size(WALL_TYPE_TangentPile_Steel_Beams_I, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label38.TabIndex = WALL_TYPE_Combined_PipePile
        Me.Label38.Text = "%"
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New Point(217, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New Size(WALL_TYPE_CUSTOM, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_L8.TabIndex = WALL_TYPE_SecantPile_HS
        Me.LAB_L8.Text = "ft"
        '
        'Label103
        '
        Me.Label103.Location = New Point(WALL_TYPE_T_Diaphragm_wall_Inverted, 16)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New Size(127, WALL_TYPE_Combined_SingleBeam)
        Me.Label103.TabIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
        Me.Label103.Text = "Unsupported Length Lb (Excavation Increment)"
        Me.Label103.TextAlign = ContentAlignment.MiddleRight
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.BTN_Duplicate)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_Paste)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_Copy)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_DEL)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_New)
        Me.EfgGroupBox1.Controls.Add(Me.LST)
        Me.EfgGroupBox1.Dock = DockStyle.Left
        Me.EfgGroupBox1.ForeColor = Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, 66, 139)
        Me.EfgGroupBox1.Location = New Point(0, 0)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New Size(125, 628)
        Me.EfgGroupBox1.TabIndex = WALL_TYPE_SECANT_CONC_2ND_REINF
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "Wall Sections"
        '
        'BTN_Duplicate
        '
        Me.BTN_Duplicate.Dock = DockStyle.Bottom
        Me.BTN_Duplicate.Id = "c28f5189-7604-42e5-82e9-0e32da9e5131"
        Me.BTN_Duplicate.Location = New Point(3, 510)
        Me.BTN_Duplicate.Name = "BTN_Duplicate"
        Me.BTN_Duplicate.Size = New Size(119, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_Duplicate.TabIndex = 5
        Me.BTN_Duplicate.Text = "Duplicate"
        Me.BTN_Duplicate.WordWrap = True
        '
        'RBTN_Paste
        '
        Me.RBTN_Paste.Dock = DockStyle.Bottom
        Me.RBTN_Paste.Id = "50f041ef-eff3-4821-9868-6cb1e8184530"
        Me.RBTN_Paste.Location = New Point(3, 533)
        Me.RBTN_Paste.Name = "RBTN_Paste"
        Me.RBTN_Paste.Size = New Size(119, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.RBTN_Paste.TabIndex = 4
        Me.RBTN_Paste.Text = "Paste"
        Me.RBTN_Paste.WordWrap = True
        '
        'RBTN_Copy
        '
        Me.RBTN_Copy.Dock = DockStyle.Bottom
        Me.RBTN_Copy.Id = "8eb93280-3843-495c-ae0e-93f22810c672"
        Me.RBTN_Copy.Location = New Point(3, 556)
        Me.RBTN_Copy.Name = "RBTN_Copy"
        Me.RBTN_Copy.Size = New Size(119, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.RBTN_Copy.TabIndex = 3
        Me.RBTN_Copy.Text = "Copy"
        Me.RBTN_Copy.WordWrap = True
    End Sub

End Class
End Namespace
