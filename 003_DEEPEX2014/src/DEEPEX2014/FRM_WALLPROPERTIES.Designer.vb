Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart9()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wall))
        Me.EFG_Lag_2.Controls.Add(Me.Label28)
        Me.EFG_Lag_2.Controls.Add(Me.Label27)
        Me.EFG_Lag_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.EFG_Lag_2.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EFG_Lag_2.Location = New System.Drawing.Point(0, WALL_TYPE_SP_TIMBER_RECT)
        Me.EFG_Lag_2.Name = "EFG_Lag_2"
        Me.EFG_Lag_2.Size = New System.Drawing.Size(1284, 76)
        Me.EFG_Lag_2.TabIndex = 1
        Me.EFG_Lag_2.TabStop = False
        Me.EFG_Lag_2.Text = "2.A: Timber Lagging Properties"
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(293, 49)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
        Me.Label69.TabIndex = WALL_TYPE_CUSTOM
        Me.Label69.Text = "Mat."
        Me.Label69.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Timber
        '
        Me.CBX_Timber.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Timber.Editable = False
        Me.CBX_Timber.FormattingEnabled = False
        Me.CBX_Timber.Id = "97c71778-ad1a-49ed-8a96-4e7a6a4cbae4"
        Me.CBX_Timber.Location = New System.Drawing.Point(353, 45)
        Me.CBX_Timber.Name = "CBX_Timber"
        Me.CBX_Timber.Size = New System.Drawing.Size(135, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_Timber.TabIndex = WALL_TYPE_SPTC_Steel_SingleChannel
        Me.CBX_Timber.TextEditorWidth = 116
        '
        'LAB_DX41
        '
        Me.LAB_DX41.Location = New System.Drawing.Point(237, 49)
        Me.LAB_DX41.Name = "LAB_DX41"
        Me.LAB_DX41.Size = New System.Drawing.Size(WALL_TYPE_Combined_PipePile, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_DX41.TabIndex = 5
        Me.LAB_DX41.Text = "in"
        '
        'RTXT_TimberLag_T
        '
        Me.RTXT_TimberLag_T.BackColor = System.Drawing.SystemColors.Window
        Me.RTXT_TimberLag_T.Id = "fbf375e3-d648-471a-ac87-69d48a336cc4"
        Me.RTXT_TimberLag_T.Location = New System.Drawing.Point(170, 45)
        Me.RTXT_TimberLag_T.Name = "RTXT_TimberLag_T"
        Me.RTXT_TimberLag_T.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.RTXT_TimberLag_T.TabIndex = 4
        Me.RTXT_TimberLag_T.Text = "0"
        Me.RTXT_TimberLag_T.TextEditorWidth = 58
        '
        'BTN_TimberLag_Edit
        '
        Me.BTN_TimberLag_Edit.Id = "c3d15df6-6e23-43cf-9a9d-284a90a2ae20"
        Me.BTN_TimberLag_Edit.Location = New System.Drawing.Point(357, 16)
        Me.BTN_TimberLag_Edit.Name = "BTN_TimberLag_Edit"
        Me.BTN_TimberLag_Edit.Size = New System.Drawing.Size(85, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_TimberLag_Edit.TabIndex = 3
        Me.BTN_TimberLag_Edit.Text = "Edit"
        Me.BTN_TimberLag_Edit.Visible = False
        '
        'CBX_TimberLag
        '
        Me.CBX_TimberLag.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_TimberLag.FormattingEnabled = False
        Me.CBX_TimberLag.Id = "ffce3477-f852-47b1-8f60-45bfcf2f81a8"
        Me.CBX_TimberLag.Location = New System.Drawing.Point(170, 16)
        Me.CBX_TimberLag.Name = "CBX_TimberLag"
        Me.CBX_TimberLag.Size = New System.Drawing.Size(178, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_TimberLag.TabIndex = 2
        Me.CBX_TimberLag.TextEditorWidth = 159
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(7, 49)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(156, WALL_TYPE_Diaphragm_Wall)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "Lagging Thickness"
        Me.Label28.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(7, WALL_TYPE_Diaphragm_Wall)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(216, WALL_TYPE_Diaphragm_Wall)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Select Timber Lagging Section"
        Me.Label27.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'EFG_Lag_0
        '
        Me.EFG_Lag_0.Controls.Add(Me.RB_Lag_Steel)
        Me.EFG_Lag_0.Controls.Add(Me.RB_Lag_Concrete)
        Me.EFG_Lag_0.Controls.Add(Me.RB_Lag_Timber)
        Me.EFG_Lag_0.Dock = System.Windows.Forms.DockStyle.Top
        Me.EFG_Lag_0.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EFG_Lag_0.Location = New System.Drawing.Point(0, 0)
        Me.EFG_Lag_0.Name = "EFG_Lag_0"
        Me.EFG_Lag_0.Size = New System.Drawing.Size(1284, WALL_TYPE_SP_TIMBER_RECT)
        Me.EFG_Lag_0.TabIndex = 0
        Me.EFG_Lag_0.TabStop = False
        Me.EFG_Lag_0.Text = "1. Choose Lagging Type"
        '
        'RB_Lag_Steel
        '
        Me.RB_Lag_Steel.Id = "455a489c-3b41-4f3b-8285-0e6a1c82cb36"
        Me.RB_Lag_Steel.Location = New System.Drawing.Point(392, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.RB_Lag_Steel.Name = "RB_Lag_Steel"
        Me.RB_Lag_Steel.RadioGroupName = "LagTypeGroup"
        Me.RB_Lag_Steel.Size = New System.Drawing.Size(152, 16)
        Me.RB_Lag_Steel.TabIndex = 2
        Me.RB_Lag_Steel.Text = "Steel plate lagging"
        '
        'RB_Lag_Concrete
        '
        Me.RB_Lag_Concrete.Id = "a4be70a8-df79-4b29-ab13-5d1f1253db89"
        Me.RB_Lag_Concrete.Location = New System.Drawing.Point(213, WALL_TYPE_Diaphragm_Wall)
        Me.RB_Lag_Concrete.Name = "RB_Lag_Concrete"
        Me.RB_Lag_Concrete.RadioGroupName = "LagTypeGroup"
        Me.RB_Lag_Concrete.Size = New System.Drawing.Size(152, 16)
        Me.RB_Lag_Concrete.TabIndex = 1
        Me.RB_Lag_Concrete.Text = "Concrete Lagging"
        '
        'RB_Lag_Timber
        '
        Me.RB_Lag_Timber.Id = "35253e53-91c0-422b-9776-55d543f27d8f"
        Me.RB_Lag_Timber.Location = New System.Drawing.Point(7, WALL_TYPE_Diaphragm_Wall)
        Me.RB_Lag_Timber.Name = "RB_Lag_Timber"
        Me.RB_Lag_Timber.RadioGroupName = "LagTypeGroup"
        Me.RB_Lag_Timber.Size = New System.Drawing.Size(151, 16)
        Me.RB_Lag_Timber.TabIndex = 0
        Me.RB_Lag_Timber.Text = "Timber Lagging"
        '
        'TabPage_Combined
        '
        Me.TabPage_Combined.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage_Combined.Controls.Add(Me.GroupBox2)
        Me.TabPage_Combined.Controls.Add(Me.GroupBox4)
        Me.TabPage_Combined.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.TabPage_Combined.Name = "TabPage_Combined"
        Me.TabPage_Combined.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Combined.Size = New System.Drawing.Size(1284, 811)
        Me.TabPage_Combined.TabIndex = 7
        Me.TabPage_Combined.Text = "Combined sheet piles"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel12)
        Me.GroupBox2.Controls.Add(Me.PIC_CMB_Pipes)
        Me.GroupBox2.Controls.Add(Me.PIC_CMB_Double)
        Me.GroupBox2.Controls.Add(Me.GRB_CMB_Vbeam)
        Me.GroupBox2.Controls.Add(Me.GRB_CMB_V)
        Me.GroupBox2.Controls.Add(Me.PIC_CMB_Single)
        Me.GroupBox2.Controls.Add(Me.TXT_CombinedSheetInfo)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, WALL_TYPE_VinylSheetPile)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1278, 767)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Combined wall properties pile properties"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.TXT_CMB_SystemWidth)
        Me.Panel12.Controls.Add(Me.LAB_D100)
        Me.Panel12.Controls.Add(Me.TXT_CMB_A)
        Me.Panel12.Controls.Add(Me.TXT_CMB_Sxx)
        Me.Panel12.Controls.Add(Me.TXT_CMB_Ixx)
        Me.Panel12.Controls.Add(Me.Label94)
        Me.Panel12.Controls.Add(Me.PAN_CMB_PileSxx)
        Me.Panel12.Controls.Add(Me.Label91)
        Me.Panel12.Controls.Add(Me.LAB_S100)
        Me.Panel12.Controls.Add(Me.Label_A100)
        Me.Panel12.Controls.Add(Me.Label101)
        Me.Panel12.Controls.Add(Me.Label_I100)
        Me.Panel12.Controls.Add(Me.Label112)
        Me.Panel12.Location = New System.Drawing.Point(4, 16)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(214, 176)
        Me.Panel12.TabIndex = 138
        '
        'TXT_CMB_SystemWidth
        '
        Me.TXT_CMB_SystemWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_CMB_SystemWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_CMB_SystemWidth.Id = "d3d009ed-0faa-4473-b62f-bf1ce9379de4"
        Me.TXT_CMB_SystemWidth.Location = New System.Drawing.Point(96, 5)
        Me.TXT_CMB_SystemWidth.Name = "TXT_CMB_SystemWidth"
        Me.TXT_CMB_SystemWidth.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_SystemWidth.TabIndex = 133
        Me.TXT_CMB_SystemWidth.Text = "0"
        Me.TXT_CMB_SystemWidth.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'LAB_D100
        '
        Me.LAB_D100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_D100.Location = New System.Drawing.Point(146, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
        Me.LAB_D100.Name = "LAB_D100"
        Me.LAB_D100.Size = New System.Drawing.Size(48, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.LAB_D100.TabIndex = 132
        Me.LAB_D100.Text = "in"
        '
        'TXT_CMB_A
        '
        Me.TXT_CMB_A.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_CMB_A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_CMB_A.Id = "690d3cdd-da4e-445a-ba88-f1fae142cb9e"
        Me.TXT_CMB_A.Location = New System.Drawing.Point(94, WALL_TYPE_SoldierPile_HS)
        Me.TXT_CMB_A.Name = "TXT_CMB_A"
        Me.TXT_CMB_A.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_A.TabIndex = 120
        Me.TXT_CMB_A.Text = "0"
        Me.TXT_CMB_A.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'TXT_CMB_Sxx
        '
        Me.TXT_CMB_Sxx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_CMB_Sxx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_CMB_Sxx.Id = "ee10a41a-c8ef-4654-beba-bbca016f637f"
        Me.TXT_CMB_Sxx.Location = New System.Drawing.Point(94, 90)
        Me.TXT_CMB_Sxx.Name = "TXT_CMB_Sxx"
        Me.TXT_CMB_Sxx.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_Sxx.TabIndex = 119
        Me.TXT_CMB_Sxx.Text = "0"
        Me.TXT_CMB_Sxx.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'TXT_CMB_Ixx
        '
        Me.TXT_CMB_Ixx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_CMB_Ixx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_CMB_Ixx.Id = "c22ac798-5e72-4b49-a4fe-bdd7c5d5df8d"
        Me.TXT_CMB_Ixx.Location = New System.Drawing.Point(94, 62)
        Me.TXT_CMB_Ixx.Name = "TXT_CMB_Ixx"
        Me.TXT_CMB_Ixx.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_Ixx.TabIndex = 118
        Me.TXT_CMB_Ixx.Text = "0"
        Me.TXT_CMB_Ixx.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label94
        '
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(61, WALL_TYPE_SP_RECT)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(WALL_TYPE_TimberPiles, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label94.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        Me.Label94.Text = "A"
        Me.Label94.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PAN_CMB_PileSxx
        '
        Me.PAN_CMB_PileSxx.Controls.Add(Me.TXT_CMB_Sxx1)
        Me.PAN_CMB_PileSxx.Controls.Add(Me.TXT_CMB_Sxx2)
        Me.PAN_CMB_PileSxx.Controls.Add(Me.Label89)
        Me.PAN_CMB_PileSxx.Controls.Add(Me.LAB_SX104)
        Me.PAN_CMB_PileSxx.Controls.Add(Me.LAB_S101)
        Me.PAN_CMB_PileSxx.Controls.Add(Me.Label90)
        Me.PAN_CMB_PileSxx.Location = New System.Drawing.Point(WALL_TYPE_Combined_SingleBeam, 116)
        Me.PAN_CMB_PileSxx.Name = "PAN_CMB_PileSxx"
        Me.PAN_CMB_PileSxx.Size = New System.Drawing.Size(178, 54)
        Me.PAN_CMB_PileSxx.TabIndex = 130
        '
        'TXT_CMB_Sxx1
        '
        Me.TXT_CMB_Sxx1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_Sxx1.Id = "cf5327ef-a068-41af-9ea2-77c2eba00742"
        Me.TXT_CMB_Sxx1.Location = New System.Drawing.Point(51, 3)
        Me.TXT_CMB_Sxx1.Name = "TXT_CMB_Sxx1"
        Me.TXT_CMB_Sxx1.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_Sxx1.TabIndex = 126
        Me.TXT_CMB_Sxx1.Text = "0"
        Me.TXT_CMB_Sxx1.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'TXT_CMB_Sxx2
        '
        Me.TXT_CMB_Sxx2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_Sxx2.Id = "dc096eea-2d09-4bc7-9d25-fff0ef9dab8f"
        Me.TXT_CMB_Sxx2.Location = New System.Drawing.Point(51, WALL_TYPE_Combined_SingleBeam)
        Me.TXT_CMB_Sxx2.Name = "TXT_CMB_Sxx2"
        Me.TXT_CMB_Sxx2.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_Sxx2.TabIndex = 129
        Me.TXT_CMB_Sxx2.Text = "0"
        Me.TXT_CMB_Sxx2.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label89
        '
        Me.Label89.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 7)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label89.TabIndex = 124
        Me.Label89.Text = "Sxx1"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_SX104
        '
        Me.LAB_SX104.ForeColor = System.Drawing.Color.Red
        Me.LAB_SX104.Location = New System.Drawing.Point(99, WALL_TYPE_T_Diaphragm_wall_Inverted)
        Me.LAB_SX104.Name = "LAB_SX104"
        Me.LAB_SX104.Size = New System.Drawing.Size(56, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_SX104.TabIndex = 128
        Me.LAB_SX104.Text = "in^3/ft"
        '
        'LAB_S101
        '
        Me.LAB_S101.Location = New System.Drawing.Point(99, 7)
        Me.LAB_S101.Name = "LAB_S101"
        Me.LAB_S101.Size = New System.Drawing.Size(61, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_S101.TabIndex = 125
        Me.LAB_S101.Text = "in^3/ft"
        '
        'Label90
        '
        Me.Label90.ForeColor = System.Drawing.Color.Red
        Me.Label90.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, WALL_TYPE_T_Diaphragm_wall_Inverted)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label90.TabIndex = 127
        Me.Label90.Text = "Sxx2"
        Me.Label90.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label91
        '
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.Location = New System.Drawing.Point(2, 5)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(92, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label91.TabIndex = 131
        Me.Label91.Text = "System width"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_S100
        '
        Me.LAB_S100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S100.Location = New System.Drawing.Point(142, 94)
        Me.LAB_S100.Name = "LAB_S100"
        Me.LAB_S100.Size = New System.Drawing.Size(56, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.LAB_S100.TabIndex = WALL_TYPE_SPTC_Steel_DoubleChannels
        Me.LAB_S100.Text = "in^3/ft"
        '
        'Label_A100
        '
        Me.Label_A100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_A100.Location = New System.Drawing.Point(144, WALL_TYPE_SP_RECT)
        Me.Label_A100.Name = "Label_A100"
        Me.Label_A100.Size = New System.Drawing.Size(49, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.Label_A100.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.Label_A100.Text = "in^2/ft"
        '
        'Label101
        '
        Me.Label101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label101.Location = New System.Drawing.Point(59, 94)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label101.TabIndex = WALL_TYPE_SPTC_Steel_Beams_I
        Me.Label101.Text = "Sxx"
        Me.Label101.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_I100
        '
        Me.Label_I100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_I100.Location = New System.Drawing.Point(142, 66)
        Me.Label_I100.Name = "Label_I100"
        Me.Label_I100.Size = New System.Drawing.Size(56, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label_I100.TabIndex = WALL_TYPE_TangentPile_Steel_DoubleChannels
        Me.Label_I100.Text = "in^4/ft"
        '
        'Label112
        '
        Me.Label112.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label112.Location = New System.Drawing.Point(68, 66)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label112.TabIndex = WALL_TYPE_TangentPile_Steel_Beams_I
        Me.Label112.Text = "Ixx"
        Me.Label112.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PIC_CMB_Pipes
        '
        Me.PIC_CMB_Pipes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PIC_CMB_Pipes.Image = CType(resources.GetObject("PIC_CMB_Pipes.Image"), System.Drawing.Image)
        Me.PIC_CMB_Pipes.Location = New System.Drawing.Point(3, 537)
        Me.PIC_CMB_Pipes.Name = "PIC_CMB_Pipes"
        Me.PIC_CMB_Pipes.Size = New System.Drawing.Size(1272, 123)
        Me.PIC_CMB_Pipes.TabIndex = 137
        Me.PIC_CMB_Pipes.TabStop = False
        Me.PIC_CMB_Pipes.Visible = False
        '
        'PIC_CMB_Double
        '
        Me.PIC_CMB_Double.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PIC_CMB_Double.Image = CType(resources.GetObject("PIC_CMB_Double.Image"), System.Drawing.Image)
        Me.PIC_CMB_Double.Location = New System.Drawing.Point(3, 660)
        Me.PIC_CMB_Double.Name = "PIC_CMB_Double"
        Me.PIC_CMB_Double.Size = New System.Drawing.Size(1272, 56)
        Me.PIC_CMB_Double.TabIndex = 136
        Me.PIC_CMB_Double.TabStop = False
        Me.PIC_CMB_Double.Visible = False
        '
        'GRB_CMB_Vbeam
        '
        Me.GRB_CMB_Vbeam.Controls.Add(Me.TXT_CMB_BeamSxx2)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.LAB_SX102)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.Label116)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.TXT_CMB_vB3)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.Label95)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.LAB_D108)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.TXT_CMB_vB2)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.Label100)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.LAB_D107)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.TXT_CMB_vB1)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.Label109)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.LAB_D106)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.TXT_CMB_vB)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.Label111)
        Me.GRB_CMB_Vbeam.Controls.Add(Me.LAB_D105)
        Me.GRB_CMB_Vbeam.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_CMB_Vbeam.Location = New System.Drawing.Point(381, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.GRB_CMB_Vbeam.Name = "GRB_CMB_Vbeam"
        Me.GRB_CMB_Vbeam.Size = New System.Drawing.Size(207, 162)
        Me.GRB_CMB_Vbeam.TabIndex = 135
        Me.GRB_CMB_Vbeam.TabStop = False
        Me.GRB_CMB_Vbeam.Text = "Distances from N/A king piles"
        '
        'TXT_CMB_BeamSxx2
        '
        Me.TXT_CMB_BeamSxx2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_BeamSxx2.Id = "c3414985-27ac-4f6f-bbb3-b29f8f0870e5"
        Me.TXT_CMB_BeamSxx2.Location = New System.Drawing.Point(60, 127)
        Me.TXT_CMB_BeamSxx2.Name = "TXT_CMB_BeamSxx2"
        Me.TXT_CMB_BeamSxx2.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_BeamSxx2.TabIndex = 148
        Me.TXT_CMB_BeamSxx2.Text = "0"
        Me.TXT_CMB_BeamSxx2.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'LAB_SX102
        '
        Me.LAB_SX102.ForeColor = System.Drawing.Color.Red
        Me.LAB_SX102.Location = New System.Drawing.Point(108, 131)
        Me.LAB_SX102.Name = "LAB_SX102"
        Me.LAB_SX102.Size = New System.Drawing.Size(50, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_SX102.TabIndex = 147
        Me.LAB_SX102.Text = "in^3/ft"
        '
        'Label116
        '
        Me.Label116.ForeColor = System.Drawing.Color.Red
        Me.Label116.Location = New System.Drawing.Point(WALL_TYPE_Combined_SingleBeam, 131)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(WALL_TYPE_SECANT_CONC_2ND_REINF, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label116.TabIndex = 146
        Me.Label116.Text = "Sxx2"
        Me.Label116.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_CMB_vB3
        '
        Me.TXT_CMB_vB3.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_vB3.Id = "35f13fe6-3980-4892-9b5a-300ea880c024"
        Me.TXT_CMB_vB3.Location = New System.Drawing.Point(60, 97)
        Me.TXT_CMB_vB3.Name = "TXT_CMB_vB3"
        Me.TXT_CMB_vB3.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_vB3.TabIndex = 145
        Me.TXT_CMB_vB3.Text = "0"
        Me.TXT_CMB_vB3.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label95
        '
        Me.Label95.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 100)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label95.TabIndex = 143
        Me.Label95.Text = "vB'''"
        Me.Label95.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D108
        '
        Me.LAB_D108.Location = New System.Drawing.Point(110, 101)
        Me.LAB_D108.Name = "LAB_D108"
        Me.LAB_D108.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D108.TabIndex = 144
        Me.LAB_D108.Text = "in"
        '
        'TXT_CMB_vB2
        '
        Me.TXT_CMB_vB2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_vB2.Id = "1e4a5123-0bd6-4fd8-9a56-b037ea3799a8"
        Me.TXT_CMB_vB2.Location = New System.Drawing.Point(60, 69)
        Me.TXT_CMB_vB2.Name = "TXT_CMB_vB2"
        Me.TXT_CMB_vB2.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_vB2.TabIndex = 142
        Me.TXT_CMB_vB2.Text = "0"
        Me.TXT_CMB_vB2.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label100
        '
        Me.Label100.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 72)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label100.TabIndex = 140
        Me.Label100.Text = "vB''"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D107
        '
        Me.LAB_D107.Location = New System.Drawing.Point(110, 73)
        Me.LAB_D107.Name = "LAB_D107"
        Me.LAB_D107.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D107.TabIndex = 141
        Me.LAB_D107.Text = "in"
        '
        'TXT_CMB_vB1
        '
        Me.TXT_CMB_vB1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_vB1.Id = "aa8261ef-256e-42d6-82f2-e53d2833c860"
        Me.TXT_CMB_vB1.Location = New System.Drawing.Point(60, WALL_TYPE_SP_TIMBER_RECT)
        Me.TXT_CMB_vB1.Name = "TXT_CMB_vB1"
        Me.TXT_CMB_vB1.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_vB1.TabIndex = 139
        Me.TXT_CMB_vB1.Text = "0"
        Me.TXT_CMB_vB1.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label109
        '
        Me.Label109.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 45)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label109.TabIndex = 137
        Me.Label109.Text = "vB'"
        Me.Label109.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D106
        '
        Me.LAB_D106.Location = New System.Drawing.Point(110, 46)
        Me.LAB_D106.Name = "LAB_D106"
        Me.LAB_D106.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D106.TabIndex = 138
        Me.LAB_D106.Text = "in"
        '
        'TXT_CMB_vB
        '
        Me.TXT_CMB_vB.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_vB.Id = "578ef93e-b673-4e24-b772-a6f60f2d465e"
        Me.TXT_CMB_vB.Location = New System.Drawing.Point(60, 16)
        Me.TXT_CMB_vB.Name = "TXT_CMB_vB"
        Me.TXT_CMB_vB.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_vB.TabIndex = 136
        Me.TXT_CMB_vB.Text = "0"
        Me.TXT_CMB_vB.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label111
        '
        Me.Label111.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label111.TabIndex = 134
        Me.Label111.Text = "vB"
        Me.Label111.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D105
        '
        Me.LAB_D105.Location = New System.Drawing.Point(110, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_D105.Name = "LAB_D105"
        Me.LAB_D105.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D105.TabIndex = 135
        Me.LAB_D105.Text = "in"
        '
        'GRB_CMB_V
        '
        Me.GRB_CMB_V.Controls.Add(Me.TXT_CMV_V3)
        Me.GRB_CMB_V.Controls.Add(Me.Label102)
        Me.GRB_CMB_V.Controls.Add(Me.LAB_D104)
        Me.GRB_CMB_V.Controls.Add(Me.TXT_CMB_V2)
        Me.GRB_CMB_V.Controls.Add(Me.Label99)
        Me.GRB_CMB_V.Controls.Add(Me.LAB_D103)
        Me.GRB_CMB_V.Controls.Add(Me.TXT_CMB_V1)
        Me.GRB_CMB_V.Controls.Add(Me.Label96)
        Me.GRB_CMB_V.Controls.Add(Me.LAB_D102)
        Me.GRB_CMB_V.Controls.Add(Me.TXT_CMB_v)
        Me.GRB_CMB_V.Controls.Add(Me.Label93)
        Me.GRB_CMB_V.Controls.Add(Me.LAB_D101)
        Me.GRB_CMB_V.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_CMB_V.Location = New System.Drawing.Point(222, 16)
        Me.GRB_CMB_V.Name = "GRB_CMB_V"
        Me.GRB_CMB_V.Size = New System.Drawing.Size(156, 176)
        Me.GRB_CMB_V.TabIndex = 134
        Me.GRB_CMB_V.TabStop = False
        Me.GRB_CMB_V.Text = "Distances from neutral axis"
        '
        'TXT_CMV_V3
        '
        Me.TXT_CMV_V3.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMV_V3.Id = "e4f05ed5-d8d0-462c-a8d3-86b8f3a94383"
        Me.TXT_CMV_V3.Location = New System.Drawing.Point(60, 97)
        Me.TXT_CMV_V3.Name = "TXT_CMV_V3"
        Me.TXT_CMV_V3.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMV_V3.TabIndex = 145
        Me.TXT_CMV_V3.Text = "0"
        Me.TXT_CMV_V3.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label102
        '
        Me.Label102.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 100)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label102.TabIndex = 143
        Me.Label102.Text = "v'''"
        Me.Label102.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D104
        '
        Me.LAB_D104.Location = New System.Drawing.Point(110, 101)
        Me.LAB_D104.Name = "LAB_D104"
        Me.LAB_D104.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D104.TabIndex = 144
        Me.LAB_D104.Text = "in"
        '
        'TXT_CMB_V2
        '
        Me.TXT_CMB_V2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_V2.Id = "005d23c7-6a08-4d4b-909e-de80e9827c57"
        Me.TXT_CMB_V2.Location = New System.Drawing.Point(60, 69)
        Me.TXT_CMB_V2.Name = "TXT_CMB_V2"
        Me.TXT_CMB_V2.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_V2.TabIndex = 142
        Me.TXT_CMB_V2.Text = "0"
        Me.TXT_CMB_V2.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label99
        '
        Me.Label99.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 72)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label99.TabIndex = 140
        Me.Label99.Text = "v''"
        Me.Label99.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D103
        '
        Me.LAB_D103.Location = New System.Drawing.Point(110, 73)
        Me.LAB_D103.Name = "LAB_D103"
        Me.LAB_D103.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D103.TabIndex = 141
        Me.LAB_D103.Text = "in"
        '
        'TXT_CMB_V1
        '
        Me.TXT_CMB_V1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_V1.Id = "898dca13-3cb4-438d-b22c-968a7a2962f1"
        Me.TXT_CMB_V1.Location = New System.Drawing.Point(60, WALL_TYPE_SP_TIMBER_RECT)
        Me.TXT_CMB_V1.Name = "TXT_CMB_V1"
        Me.TXT_CMB_V1.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_V1.TabIndex = 139
        Me.TXT_CMB_V1.Text = "0"
        Me.TXT_CMB_V1.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label96
        '
        Me.Label96.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 45)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label96.TabIndex = 137
        Me.Label96.Text = "v'"
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D102
        '
        Me.LAB_D102.Location = New System.Drawing.Point(110, 46)
        Me.LAB_D102.Name = "LAB_D102"
        Me.LAB_D102.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D102.TabIndex = 138
        Me.LAB_D102.Text = "in"
        '
        'TXT_CMB_v
        '
        Me.TXT_CMB_v.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CMB_v.Id = "7d527c94-5912-4208-8b51-438309f23413"
        Me.TXT_CMB_v.Location = New System.Drawing.Point(60, 16)
        Me.TXT_CMB_v.Name = "TXT_CMB_v"
        Me.TXT_CMB_v.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_v.TabIndex = 136
        Me.TXT_CMB_v.Text = "0"
        Me.TXT_CMB_v.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label93
        '
        Me.Label93.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label93.TabIndex = 134
        Me.Label93.Text = "v"
        Me.Label93.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_D101
        '
        Me.LAB_D101.Location = New System.Drawing.Point(110, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_D101.Name = "LAB_D101"
        Me.LAB_D101.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D101.TabIndex = 135
        Me.LAB_D101.Text = "in"
        '
        'PIC_CMB_Single
        '
        Me.PIC_CMB_Single.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PIC_CMB_Single.Image = CType(resources.GetObject("PIC_CMB_Single.Image"), System.Drawing.Image)
        Me.PIC_CMB_Single.Location = New System.Drawing.Point(3, 716)
        Me.PIC_CMB_Single.Name = "PIC_CMB_Single"
        Me.PIC_CMB_Single.Size = New System.Drawing.Size(1272, 48)
        Me.PIC_CMB_Single.TabIndex = WALL_TYPE_SP_RECT
        Me.PIC_CMB_Single.TabStop = False
        Me.PIC_CMB_Single.Visible = False
        '
        'TXT_CombinedSheetInfo
        '
        Me.TXT_CombinedSheetInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_CombinedSheetInfo.Location = New System.Drawing.Point(6, 196)
        Me.TXT_CombinedSheetInfo.Name = "TXT_CombinedSheetInfo"
        Me.TXT_CombinedSheetInfo.Size = New System.Drawing.Size(689, WALL_TYPE_BoxSheet_DoubleU)
        Me.TXT_CombinedSheetInfo.TabIndex = WALL_TYPE_VinylSheetPile
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label117)
        Me.GroupBox4.Controls.Add(Me.CBX_COMB_MAN)
        Me.GroupBox4.Controls.Add(Me.Label114)
        Me.GroupBox4.Controls.Add(Me.CBX_CMB_Section)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(1278, WALL_TYPE_TangentPile_HS)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "1. General section"
        '
        'Label117
        '
        Me.Label117.Location = New System.Drawing.Point(349, 16)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(72, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label117.TabIndex = 135
        Me.Label117.Text = "Select from"
        Me.Label117.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_COMB_MAN
        '
        Me.CBX_COMB_MAN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_COMB_MAN.FormattingEnabled = True
        Me.CBX_COMB_MAN.Items.AddRange(New Object() {"All manufacturers", "Skyline Steel", "Arcelor"})
        Me.CBX_COMB_MAN.Location = New System.Drawing.Point(427, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.CBX_COMB_MAN.Name = "CBX_COMB_MAN"
        Me.CBX_COMB_MAN.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_COMB_MAN.TabIndex = 133
        '
        'Label114
        '
        Me.Label114.Location = New System.Drawing.Point(WALL_TYPE_T_Diaphragm_wall, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(91, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label114.TabIndex = 132
        Me.Label114.Text = "Select section"
        Me.Label114.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_CMB_Section
        '
        Me.CBX_CMB_Section.FormattingEnabled = True
        Me.CBX_CMB_Section.Location = New System.Drawing.Point(126, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CBX_CMB_Section.Name = "CBX_CMB_Section"
        Me.CBX_CMB_Section.Size = New System.Drawing.Size(222, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_CMB_Section.TabIndex = 50
        Me.CBX_CMB_Section.Text = "Custom"
        '
        'TabPageDraw
        '
        Me.TabPageDraw.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageDraw.Controls.Add(Me.PIC_DRAW)
        Me.TabPageDraw.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.TabPageDraw.Name = "TabPageDraw"
        Me.TabPageDraw.Size = New System.Drawing.Size(1284, 811)
        Me.TabPageDraw.TabIndex = 5
        Me.TabPageDraw.Text = "F. Draw"
        Me.TabPageDraw.UseVisualStyleBackColor = True
        '
        'PIC_DRAW
        '
        Me.PIC_DRAW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_DRAW.Location = New System.Drawing.Point(0, 0)
        Me.PIC_DRAW.Name = "PIC_DRAW"
        Me.PIC_DRAW.Size = New System.Drawing.Size(1284, 811)
        Me.PIC_DRAW.TabIndex = 0
        Me.PIC_DRAW.TabStop = False
        '
        'TabBoxSheetPiles
        '
        Me.TabBoxSheetPiles.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabBoxSheetPiles.Controls.Add(Me.GroupBox6)
        Me.TabBoxSheetPiles.Controls.Add(Me.GroupBox8)
        Me.TabBoxSheetPiles.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.TabBoxSheetPiles.Name = "TabBoxSheetPiles"
        Me.TabBoxSheetPiles.Size = New System.Drawing.Size(1284, 811)
        Me.TabBoxSheetPiles.TabIndex = 8
        Me.TabBoxSheetPiles.Text = "Box sheet piles"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.GroupBox13)
        Me.GroupBox6.Controls.Add(Me.Label129)
        Me.GroupBox6.Controls.Add(Me.TXT_LxUnbrace3)
        Me.GroupBox6.Controls.Add(Me.Label131)
        Me.GroupBox6.Controls.Add(Me.Label134)
        Me.GroupBox6.Controls.Add(Me.Button4)
        Me.GroupBox6.Controls.Add(Me.GroupBox16)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(0, 50)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(1284, 761)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "2. Sheet pile properties"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.TXT_BSheetBase_h)
        Me.GroupBox13.Controls.Add(Me.Label146)
        Me.GroupBox13.Controls.Add(Me.LAB_DX82)
        Me.GroupBox13.Controls.Add(Me.LAB_DX83)
        Me.GroupBox13.Controls.Add(Me.LAB_DX84)
        Me.GroupBox13.Controls.Add(Me.LAB_A82)
        Me.GroupBox13.Controls.Add(Me.Label140)
        Me.GroupBox13.Controls.Add(Me.TXT_BSheetBase_alpha)
        Me.GroupBox13.Controls.Add(Me.Label132)
        Me.GroupBox13.Controls.Add(Me.TXT_BSheetBase_tw)
        Me.GroupBox13.Controls.Add(Me.Label137)
        Me.GroupBox13.Controls.Add(Me.Label133)
        Me.GroupBox13.Controls.Add(Me.LAB_DX85)
        Me.GroupBox13.Controls.Add(Me.Label136)
        Me.GroupBox13.Controls.Add(Me.TXT_BSheetBase_b)
        Me.GroupBox13.Controls.Add(Me.Label139)
        Me.GroupBox13.Controls.Add(Me.TXT_BSheetBase_A)
        Me.GroupBox13.Controls.Add(Me.TXT_BSheetBase_tf)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.Location = New System.Drawing.Point(3, 120)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(1278, 74)
        Me.GroupBox13.TabIndex = 134
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Individual sheet dimensions"
        '
        'TXT_BSheetBase_h
        '
        Me.TXT_BSheetBase_h.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_h.Id = "dfc90335-2a69-4401-91e3-bb69b1421e2f"
        Me.TXT_BSheetBase_h.Location = New System.Drawing.Point(WALL_TYPE_VinylSheetPile, 16)
        Me.TXT_BSheetBase_h.Name = "TXT_BSheetBase_h"
        Me.TXT_BSheetBase_h.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_BSheetBase_h.TabIndex = 116
        Me.TXT_BSheetBase_h.Text = "0"
        Me.TXT_BSheetBase_h.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label146
        '
        Me.Label146.Location = New System.Drawing.Point(142, 44)
        Me.Label146.Name = "Label146"
        Me.Label146.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label146.TabIndex = WALL_TYPE_T_Diaphragm_wall_Inverted
        Me.Label146.Text = "tf"
        Me.Label146.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_DX82
        '
        Me.LAB_DX82.Location = New System.Drawing.Point(89, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_DX82.Name = "LAB_DX82"
        Me.LAB_DX82.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_DX82.TabIndex = 4
        Me.LAB_DX82.Text = "in"
        '
        'LAB_DX83
        '
        Me.LAB_DX83.Location = New System.Drawing.Point(89, 44)
        Me.LAB_DX83.Name = "LAB_DX83"
        Me.LAB_DX83.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_DX83.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.LAB_DX83.Text = "in"
        '
        'LAB_DX84
        '
        Me.LAB_DX84.Location = New System.Drawing.Point(207, 44)
        Me.LAB_DX84.Name = "LAB_DX84"
        Me.LAB_DX84.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
        Me.LAB_DX84.TabIndex = WALL_TYPE_BoxSheet_DoubleU
        Me.LAB_DX84.Text = "in"
        '
        'LAB_A82
        '
        Me.LAB_A82.Location = New System.Drawing.Point(207, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_A82.Name = "LAB_A82"
        Me.LAB_A82.Size = New System.Drawing.Size(49, 16)
        Me.LAB_A82.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.LAB_A82.Text = "in^2/ft"
        '
        'Label140
        '
        Me.Label140.Location = New System.Drawing.Point(16, 44)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.Label140.TabIndex = WALL_TYPE_Combined_DoubleBeam
        Me.Label140.Text = "b"
        Me.Label140.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BSheetBase_alpha
        '
        Me.TXT_BSheetBase_alpha.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_alpha.Id = "ea11ac93-f10d-4a5e-bb54-bba745f062f4"
        Me.TXT_BSheetBase_alpha.Location = New System.Drawing.Point(291, 16)
        Me.TXT_BSheetBase_alpha.Name = "TXT_BSheetBase_alpha"
        Me.TXT_BSheetBase_alpha.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_BSheetBase_alpha.TabIndex = 126
        Me.TXT_BSheetBase_alpha.Text = "0"
        Me.TXT_BSheetBase_alpha.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label132
        '
        Me.Label132.Location = New System.Drawing.Point(341, WALL_TYPE_Diaphragm_Wall)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(59, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label132.TabIndex = 125
        Me.Label132.Text = "degrees"
        '
        'TXT_BSheetBase_tw
        '
        Me.TXT_BSheetBase_tw.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_tw.Id = "e7287363-5de8-40db-a124-23bfaa53d69f"
        Me.TXT_BSheetBase_tw.Location = New System.Drawing.Point(291, WALL_TYPE_SP_RECT)
        Me.TXT_BSheetBase_tw.Name = "TXT_BSheetBase_tw"
        Me.TXT_BSheetBase_tw.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_BSheetBase_tw.TabIndex = 122
        Me.TXT_BSheetBase_tw.Text = "0"
        Me.TXT_BSheetBase_tw.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label137
        '
        Me.Label137.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, WALL_TYPE_Diaphragm_Wall)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label137.TabIndex = 1
        Me.Label137.Text = "h"
        Me.Label137.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label133
        '
        Me.Label133.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label133.Location = New System.Drawing.Point(276, WALL_TYPE_Diaphragm_Wall)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label133.TabIndex = 124
        Me.Label133.Text = "a"
        Me.Label133.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_DX85
        '
        Me.LAB_DX85.Location = New System.Drawing.Point(341, 44)
        Me.LAB_DX85.Name = "LAB_DX85"
        Me.LAB_DX85.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.LAB_DX85.TabIndex = WALL_TYPE_SECANT_BEAM_2ND_REINF
        Me.LAB_DX85.Text = "in"
        '
        'Label136
        '
        Me.Label136.Location = New System.Drawing.Point(142, WALL_TYPE_Diaphragm_Wall)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label136.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        Me.Label136.Text = "A"
        Me.Label136.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BSheetBase_b
        '
        Me.TXT_BSheetBase_b.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_b.Id = "a2241793-6e93-4fc1-b14d-c77f1de241ad"
        Me.TXT_BSheetBase_b.Location = New System.Drawing.Point(WALL_TYPE_VinylSheetPile, WALL_TYPE_SP_RECT)
        Me.TXT_BSheetBase_b.Name = "TXT_BSheetBase_b"
        Me.TXT_BSheetBase_b.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_BSheetBase_b.TabIndex = 117
        Me.TXT_BSheetBase_b.Text = "0"
        Me.TXT_BSheetBase_b.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
        '
        'Label139
        '
        Me.Label139.Location = New System.Drawing.Point(276, 44)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_DoubleChannels, 16)
        Me.Label139.TabIndex = WALL_TYPE_TimberPiles
        Me.Label139.Text = "s"
        Me.Label139.TextAlign = System.Drawing.ContentAlignment.TopRight
    End Sub

End Class
End Namespace
