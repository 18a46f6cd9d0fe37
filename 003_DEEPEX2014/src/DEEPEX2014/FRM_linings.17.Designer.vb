Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_linings))
        Me.EFG_Lag_3.Controls.Add(Me.Label33)
        Me.EFG_Lag_3.Controls.Add(Me.Label34)
        Me.EFG_Lag_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.EFG_Lag_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EFG_Lag_3.Location = New System.Drawing.Point(0, 118)
        Me.EFG_Lag_3.Name = "EFG_Lag_3"
        Me.EFG_Lag_3.Size = New System.Drawing.Size(854, 77)
        Me.EFG_Lag_3.TabIndex = 2
        Me.EFG_Lag_3.TabStop = False
        Me.EFG_Lag_3.Text = "2.B: Concrete Lagging Properties"
        '
        'BTN_ConcLag_Edit
        '
        CType(Me.BTN_ConcLag_Edit, Elegant.Ui.Control).Id = "ed79ac19-9c7d-44d4-953a-235bbde87209"
        Me.BTN_ConcLag_Edit.Location = New System.Drawing.Point(357, 16)
        Me.BTN_ConcLag_Edit.Name = "BTN_ConcLag_Edit"
        Me.BTN_ConcLag_Edit.Size = New System.Drawing.Size(85, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.BTN_ConcLag_Edit.TabIndex = 9
        Me.BTN_ConcLag_Edit.Text = "Edit"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(536, 49)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(WALL_TYPE_Combined_PipePile, WALL_TYPE_Diaphragm_Wall)
        Me.Label45.TabIndex = 8
        Me.Label45.Text = "deg"
        '
        'LAB_DX40
        '
        Me.LAB_DX40.Location = New System.Drawing.Point(237, 49)
        Me.LAB_DX40.Name = "LAB_DX40"
        Me.LAB_DX40.Size = New System.Drawing.Size(WALL_TYPE_Combined_PipePile, WALL_TYPE_Diaphragm_Wall)
        Me.LAB_DX40.TabIndex = 7
        Me.LAB_DX40.Text = "in"
        '
        'RTXT_LagArch
        '
        Me.RTXT_LagArch.BackColor = System.Drawing.SystemColors.Window
        CType(Me.RTXT_LagArch, Elegant.Ui.Control).Id = "e41bb549-b430-4be5-af7d-7d43273a355c"
        Me.RTXT_LagArch.Location = New System.Drawing.Point(469, 45)
        Me.RTXT_LagArch.Name = "RTXT_LagArch"
        Me.RTXT_LagArch.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.RTXT_LagArch.TabIndex = 6
        CType(Me.RTXT_LagArch, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.RTXT_LagArch, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 58
        '
        'RTXT_ConcLag_T
        '
        Me.RTXT_ConcLag_T.BackColor = System.Drawing.SystemColors.Window
        CType(Me.RTXT_ConcLag_T, Elegant.Ui.Control).Id = "a5fbd1ec-8a30-48e8-bdb6-0e3a91b0e74d"
        Me.RTXT_ConcLag_T.Location = New System.Drawing.Point(170, 45)
        Me.RTXT_ConcLag_T.Name = "RTXT_ConcLag_T"
        Me.RTXT_ConcLag_T.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.RTXT_ConcLag_T.TabIndex = 5
        CType(Me.RTXT_ConcLag_T, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.RTXT_ConcLag_T, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 58
        '
        'CBX_ConcLag
        '
        Me.CBX_ConcLag.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_ConcLag.Editable = False
        Me.CBX_ConcLag.FormattingEnabled = False
        CType(Me.CBX_ConcLag, Elegant.Ui.Control).Id = "ffcb0e68-c112-4696-a70c-1cd3af1c0b1c"
        Me.CBX_ConcLag.Location = New System.Drawing.Point(170, 16)
        Me.CBX_ConcLag.Name = "CBX_ConcLag"
        Me.CBX_ConcLag.Size = New System.Drawing.Size(178, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_ConcLag.TabIndex = 4
        CType(Me.CBX_ConcLag, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 159
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(306, 49)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(156, WALL_TYPE_Diaphragm_Wall)
        Me.Label37.TabIndex = 3
        Me.Label37.Text = "Arch Angle"
        Me.Label37.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(7, 49)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(156, WALL_TYPE_Diaphragm_Wall)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "Lagging Thickness"
        Me.Label33.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(7, WALL_TYPE_Diaphragm_Wall)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(233, WALL_TYPE_Diaphragm_Wall)
        Me.Label34.TabIndex = 1
        Me.Label34.Text = "Select Concrete Lagging Section"
        Me.Label34.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'EFG_Lag_2
        '
        Me.EFG_Lag_2.Controls.Add(Me.Label69)
        Me.EFG_Lag_2.Controls.Add(Me.CBX_Timber)
        Me.EFG_Lag_2.Controls.Add(Me.LAB_DX41)
        Me.EFG_Lag_2.Controls.Add(Me.RTXT_TimberLag_T)
        Me.EFG_Lag_2.Controls.Add(Me.BTN_TimberLag_Edit)
        Me.EFG_Lag_2.Controls.Add(Me.CBX_TimberLag)
        Me.EFG_Lag_2.Controls.Add(Me.Label28)
        Me.EFG_Lag_2.Controls.Add(Me.Label27)
        Me.EFG_Lag_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.EFG_Lag_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EFG_Lag_2.Location = New System.Drawing.Point(0, 42)
        Me.EFG_Lag_2.Name = "EFG_Lag_2"
        Me.EFG_Lag_2.Size = New System.Drawing.Size(854, 76)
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
        CType(Me.CBX_Timber, Elegant.Ui.Control).Id = "f388799e-630e-47aa-b9e9-9386f37766f0"
        Me.CBX_Timber.Location = New System.Drawing.Point(353, 45)
        Me.CBX_Timber.Name = "CBX_Timber"
        Me.CBX_Timber.Size = New System.Drawing.Size(135, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_Timber.TabIndex = WALL_TYPE_SPTC_Steel_SingleChannel
        CType(Me.CBX_Timber, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 116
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
        CType(Me.RTXT_TimberLag_T, Elegant.Ui.Control).Id = "581b1928-c632-4eb0-af78-4b39926a2a9b"
        Me.RTXT_TimberLag_T.Location = New System.Drawing.Point(170, 45)
        Me.RTXT_TimberLag_T.Name = "RTXT_TimberLag_T"
        Me.RTXT_TimberLag_T.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.RTXT_TimberLag_T.TabIndex = 4
        CType(Me.RTXT_TimberLag_T, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.RTXT_TimberLag_T, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 58
        '
        'BTN_TimberLag_Edit
        '
        CType(Me.BTN_TimberLag_Edit, Elegant.Ui.Control).Id = "0dbd86bf-255d-4e87-b13c-770310061b47"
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
        CType(Me.CBX_TimberLag, Elegant.Ui.Control).Id = "a09baa84-1813-4aad-a9fa-86bbeaba507c"
        Me.CBX_TimberLag.Location = New System.Drawing.Point(170, 16)
        Me.CBX_TimberLag.Name = "CBX_TimberLag"
        Me.CBX_TimberLag.Size = New System.Drawing.Size(178, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_TimberLag.TabIndex = 2
        CType(Me.CBX_TimberLag, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 159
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
        Me.EFG_Lag_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EFG_Lag_0.Location = New System.Drawing.Point(0, 0)
        Me.EFG_Lag_0.Name = "EFG_Lag_0"
        Me.EFG_Lag_0.Size = New System.Drawing.Size(854, 42)
        Me.EFG_Lag_0.TabIndex = 0
        Me.EFG_Lag_0.TabStop = False
        Me.EFG_Lag_0.Text = "1. Choose Lagging Type"
        '
        'RB_Lag_Steel
        '
        CType(Me.RB_Lag_Steel, Elegant.Ui.Control).Id = "75000097-10ca-47d2-b62c-e9848666843c"
        Me.RB_Lag_Steel.Location = New System.Drawing.Point(392, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.RB_Lag_Steel.Name = "RB_Lag_Steel"
        CType(Me.RB_Lag_Steel, Elegant.Ui.ToggleButtonBase).RadioGroupName = "LagTypeGroup"
        Me.RB_Lag_Steel.Size = New System.Drawing.Size(152, 16)
        Me.RB_Lag_Steel.TabIndex = 2
        Me.RB_Lag_Steel.Text = "Steel plate lagging"
        '
        'RB_Lag_Concrete
        '
        CType(Me.RB_Lag_Concrete, Elegant.Ui.Control).Id = "0bb4a06e-985f-4fec-8922-8ba2147fb1f1"
        Me.RB_Lag_Concrete.Location = New System.Drawing.Point(213, WALL_TYPE_Diaphragm_Wall)
        Me.RB_Lag_Concrete.Name = "RB_Lag_Concrete"
        CType(Me.RB_Lag_Concrete, Elegant.Ui.ToggleButtonBase).RadioGroupName = "LagTypeGroup"
        Me.RB_Lag_Concrete.Size = New System.Drawing.Size(152, 16)
        Me.RB_Lag_Concrete.TabIndex = 1
        Me.RB_Lag_Concrete.Text = "Concrete Lagging"
        '
        'RB_Lag_Timber
        '
        CType(Me.RB_Lag_Timber, Elegant.Ui.Control).Id = "bb0983d9-075a-4213-9049-02b306d561b0"
        Me.RB_Lag_Timber.Location = New System.Drawing.Point(7, WALL_TYPE_Diaphragm_Wall)
        Me.RB_Lag_Timber.Name = "RB_Lag_Timber"
        CType(Me.RB_Lag_Timber, Elegant.Ui.ToggleButtonBase).RadioGroupName = "LagTypeGroup"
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
        Me.TabPage_Combined.Size = New System.Drawing.Size(854, 592)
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
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 41)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(848, 548)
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
        CType(Me.TXT_CMB_SystemWidth, Elegant.Ui.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.TXT_CMB_SystemWidth, Elegant.Ui.Control).Id = "e13b0e5f-2cd3-428e-bda3-5983a9fb2a89"
        Me.TXT_CMB_SystemWidth.Location = New System.Drawing.Point(96, 5)
        Me.TXT_CMB_SystemWidth.Name = "TXT_CMB_SystemWidth"
        Me.TXT_CMB_SystemWidth.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_SystemWidth.TabIndex = 133
        CType(Me.TXT_CMB_SystemWidth, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_SystemWidth, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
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
        CType(Me.TXT_CMB_A, Elegant.Ui.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.TXT_CMB_A, Elegant.Ui.Control).Id = "0bbdc2ae-2a9a-4a62-aab6-c1411ccf936a"
        Me.TXT_CMB_A.Location = New System.Drawing.Point(94, WALL_TYPE_SoldierPile_HS)
        Me.TXT_CMB_A.Name = "TXT_CMB_A"
        Me.TXT_CMB_A.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_A.TabIndex = 120
        CType(Me.TXT_CMB_A, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_A, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_CMB_Sxx
        '
        Me.TXT_CMB_Sxx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        CType(Me.TXT_CMB_Sxx, Elegant.Ui.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.TXT_CMB_Sxx, Elegant.Ui.Control).Id = "a9842d0e-147e-47ba-9ffe-7274aee75c52"
        Me.TXT_CMB_Sxx.Location = New System.Drawing.Point(94, 90)
        Me.TXT_CMB_Sxx.Name = "TXT_CMB_Sxx"
        Me.TXT_CMB_Sxx.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_Sxx.TabIndex = 119
        CType(Me.TXT_CMB_Sxx, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_Sxx, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_CMB_Ixx
        '
        Me.TXT_CMB_Ixx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        CType(Me.TXT_CMB_Ixx, Elegant.Ui.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.TXT_CMB_Ixx, Elegant.Ui.Control).Id = "78984a58-7665-49bd-96fc-3cdc3bf74bee"
        Me.TXT_CMB_Ixx.Location = New System.Drawing.Point(94, 62)
        Me.TXT_CMB_Ixx.Name = "TXT_CMB_Ixx"
        Me.TXT_CMB_Ixx.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_Ixx.TabIndex = 118
        CType(Me.TXT_CMB_Ixx, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_Ixx, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label94
        '
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(61, 40)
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
        CType(Me.TXT_CMB_Sxx1, Elegant.Ui.Control).Id = "a55656e1-118d-45da-aecd-747230b4200e"
        Me.TXT_CMB_Sxx1.Location = New System.Drawing.Point(51, 3)
        Me.TXT_CMB_Sxx1.Name = "TXT_CMB_Sxx1"
        Me.TXT_CMB_Sxx1.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_Sxx1.TabIndex = 126
        CType(Me.TXT_CMB_Sxx1, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_Sxx1, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_CMB_Sxx2
        '
        Me.TXT_CMB_Sxx2.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_CMB_Sxx2, Elegant.Ui.Control).Id = "7c4f639b-6c9c-4136-ac69-d759dcaac706"
        Me.TXT_CMB_Sxx2.Location = New System.Drawing.Point(51, WALL_TYPE_Combined_SingleBeam)
        Me.TXT_CMB_Sxx2.Name = "TXT_CMB_Sxx2"
        Me.TXT_CMB_Sxx2.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_Sxx2.TabIndex = 129
        CType(Me.TXT_CMB_Sxx2, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_Sxx2, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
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
        Me.Label_A100.Location = New System.Drawing.Point(144, 40)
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
        Me.PIC_CMB_Pipes.Location = New System.Drawing.Point(3, 319)
        Me.PIC_CMB_Pipes.Name = "PIC_CMB_Pipes"
        Me.PIC_CMB_Pipes.Size = New System.Drawing.Size(842, 122)
        Me.PIC_CMB_Pipes.TabIndex = 137
        Me.PIC_CMB_Pipes.TabStop = False
        Me.PIC_CMB_Pipes.Visible = False
        '
        'PIC_CMB_Double
        '
        Me.PIC_CMB_Double.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PIC_CMB_Double.Image = CType(resources.GetObject("PIC_CMB_Double.Image"), System.Drawing.Image)
        Me.PIC_CMB_Double.Location = New System.Drawing.Point(3, 441)
        Me.PIC_CMB_Double.Name = "PIC_CMB_Double"
        Me.PIC_CMB_Double.Size = New System.Drawing.Size(842, 56)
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
        Me.GRB_CMB_Vbeam.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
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
        CType(Me.TXT_CMB_BeamSxx2, Elegant.Ui.Control).Id = "6df0b1fc-2da0-455d-b9cf-98ef0968447f"
        Me.TXT_CMB_BeamSxx2.Location = New System.Drawing.Point(60, 127)
        Me.TXT_CMB_BeamSxx2.Name = "TXT_CMB_BeamSxx2"
        Me.TXT_CMB_BeamSxx2.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_BeamSxx2.TabIndex = 148
        CType(Me.TXT_CMB_BeamSxx2, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_BeamSxx2, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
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
        CType(Me.TXT_CMB_vB3, Elegant.Ui.Control).Id = "75e95dcb-6a01-4e3f-b3b9-f0b291c2c3be"
        Me.TXT_CMB_vB3.Location = New System.Drawing.Point(60, 97)
        Me.TXT_CMB_vB3.Name = "TXT_CMB_vB3"
        Me.TXT_CMB_vB3.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_vB3.TabIndex = 145
        CType(Me.TXT_CMB_vB3, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_vB3, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label95
        '
        Me.Label95.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 100)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(42, WALL_TYPE_TangentPile_UnreinforcedConcrete)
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
        CType(Me.TXT_CMB_vB2, Elegant.Ui.Control).Id = "d535a896-91b2-48ba-bdd7-506f4dde52de"
        Me.TXT_CMB_vB2.Location = New System.Drawing.Point(60, 69)
        Me.TXT_CMB_vB2.Name = "TXT_CMB_vB2"
        Me.TXT_CMB_vB2.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_vB2.TabIndex = 142
        CType(Me.TXT_CMB_vB2, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_vB2, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label100
        '
        Me.Label100.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 72)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(42, WALL_TYPE_TangentPile_UnreinforcedConcrete)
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
        CType(Me.TXT_CMB_vB1, Elegant.Ui.Control).Id = "c87fcc8e-f1e5-4a76-94d1-a7cf23c63f74"
        Me.TXT_CMB_vB1.Location = New System.Drawing.Point(60, 42)
        Me.TXT_CMB_vB1.Name = "TXT_CMB_vB1"
        Me.TXT_CMB_vB1.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_vB1.TabIndex = 139
        CType(Me.TXT_CMB_vB1, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_vB1, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label109
        '
        Me.Label109.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 45)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(42, WALL_TYPE_TangentPile_UnreinforcedConcrete)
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
        CType(Me.TXT_CMB_vB, Elegant.Ui.Control).Id = "ef8cac8a-caa3-4a33-bdb3-777305972392"
        Me.TXT_CMB_vB.Location = New System.Drawing.Point(60, 16)
        Me.TXT_CMB_vB.Name = "TXT_CMB_vB"
        Me.TXT_CMB_vB.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_vB.TabIndex = 136
        CType(Me.TXT_CMB_vB, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_vB, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label111
        '
        Me.Label111.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(42, WALL_TYPE_TangentPile_UnreinforcedConcrete)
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
        Me.GRB_CMB_V.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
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
        CType(Me.TXT_CMV_V3, Elegant.Ui.Control).Id = "176405b7-513e-4241-8be2-f96a127dba71"
        Me.TXT_CMV_V3.Location = New System.Drawing.Point(60, 97)
        Me.TXT_CMV_V3.Name = "TXT_CMV_V3"
        Me.TXT_CMV_V3.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMV_V3.TabIndex = 145
        CType(Me.TXT_CMV_V3, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMV_V3, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label102
        '
        Me.Label102.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 100)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(42, WALL_TYPE_TangentPile_UnreinforcedConcrete)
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
        CType(Me.TXT_CMB_V2, Elegant.Ui.Control).Id = "f1ef1bd1-6d31-403f-8733-314863594ec3"
        Me.TXT_CMB_V2.Location = New System.Drawing.Point(60, 69)
        Me.TXT_CMB_V2.Name = "TXT_CMB_V2"
        Me.TXT_CMB_V2.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_V2.TabIndex = 142
        CType(Me.TXT_CMB_V2, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_V2, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label99
        '
        Me.Label99.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 72)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(42, WALL_TYPE_TangentPile_UnreinforcedConcrete)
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
        CType(Me.TXT_CMB_V1, Elegant.Ui.Control).Id = "16e6b386-174d-466a-b2da-585b1e4271a4"
        Me.TXT_CMB_V1.Location = New System.Drawing.Point(60, 42)
        Me.TXT_CMB_V1.Name = "TXT_CMB_V1"
        Me.TXT_CMB_V1.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_V1.TabIndex = 139
        CType(Me.TXT_CMB_V1, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_V1, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label96
        '
        Me.Label96.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 45)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(42, WALL_TYPE_TangentPile_UnreinforcedConcrete)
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
        CType(Me.TXT_CMB_v, Elegant.Ui.Control).Id = "ac84582d-62c6-4b08-bd98-0434ab7a86b4"
        Me.TXT_CMB_v.Location = New System.Drawing.Point(60, 16)
        Me.TXT_CMB_v.Name = "TXT_CMB_v"
        Me.TXT_CMB_v.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CMB_v.TabIndex = 136
        CType(Me.TXT_CMB_v, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CMB_v, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label93
        '
        Me.Label93.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(42, WALL_TYPE_TangentPile_UnreinforcedConcrete)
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
        Me.PIC_CMB_Single.Location = New System.Drawing.Point(3, 497)
        Me.PIC_CMB_Single.Name = "PIC_CMB_Single"
        Me.PIC_CMB_Single.Size = New System.Drawing.Size(842, 48)
        Me.PIC_CMB_Single.TabIndex = 40
        Me.PIC_CMB_Single.TabStop = False
        Me.PIC_CMB_Single.Visible = False
        '
        'TXT_CombinedSheetInfo
        '
        Me.TXT_CombinedSheetInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_CombinedSheetInfo.Location = New System.Drawing.Point(6, 196)
        Me.TXT_CombinedSheetInfo.Name = "TXT_CombinedSheetInfo"
        Me.TXT_CombinedSheetInfo.Size = New System.Drawing.Size(689, WALL_TYPE_BoxSheet_DoubleU)
        Me.TXT_CombinedSheetInfo.TabIndex = 41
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
        Me.GroupBox4.Size = New System.Drawing.Size(848, WALL_TYPE_TangentPile_HS)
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
        Me.TabPageDraw.Size = New System.Drawing.Size(854, 592)
        Me.TabPageDraw.TabIndex = 5
        Me.TabPageDraw.Text = "F. Draw"
        Me.TabPageDraw.UseVisualStyleBackColor = True
        '
        'PIC_DRAW
        '
        Me.PIC_DRAW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_DRAW.Location = New System.Drawing.Point(0, 0)
        Me.PIC_DRAW.Name = "PIC_DRAW"
        Me.PIC_DRAW.Size = New System.Drawing.Size(854, 592)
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
        Me.TabBoxSheetPiles.Size = New System.Drawing.Size(854, 592)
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
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(0, 50)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(854, 542)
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
        Me.GroupBox13.Size = New System.Drawing.Size(848, 74)
        Me.GroupBox13.TabIndex = 134
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Individual sheet dimensions"
        '
        'TXT_BSheetBase_h
        '
        Me.TXT_BSheetBase_h.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_BSheetBase_h, Elegant.Ui.Control).Id = "7487e1ec-34f9-4f61-998e-955f7edf3c35"
        Me.TXT_BSheetBase_h.Location = New System.Drawing.Point(41, 16)
        Me.TXT_BSheetBase_h.Name = "TXT_BSheetBase_h"
        Me.TXT_BSheetBase_h.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_BSheetBase_h.TabIndex = 116
        CType(Me.TXT_BSheetBase_h, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_BSheetBase_h, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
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
    End Sub
End Class
End Namespace
