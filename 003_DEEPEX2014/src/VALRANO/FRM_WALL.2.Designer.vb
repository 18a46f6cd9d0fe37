Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wall))
        Me.Label43.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.TabPageConc.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageConc.Controls.Add(Me.GroupBox7FB)
        Me.TabPageConc.Controls.Add(Me.Panel6)
        Me.TabPageConc.Controls.Add(Me.PAN_REINF_GEN)
        Me.TabPageConc.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.TabPageConc.Name = "TabPageConc"
        Me.TabPageConc.Size = New System.Drawing.Size(1284, 811)
        Me.TabPageConc.TabIndex = 3
        Me.TabPageConc.Text = "D. Concrete-Rebar"
        '
        'GroupBox7FB
        '
        Me.GroupBox7FB.Controls.Add(Me.PAN_FIBER)
        Me.GroupBox7FB.Controls.Add(Me.CHK_UseFiber)
        Me.GroupBox7FB.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7FB.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, 66, 139)
        Me.GroupBox7FB.Location = New System.Drawing.Point(688, 0)
        Me.GroupBox7FB.Name = "GroupBox7FB"
        Me.GroupBox7FB.Size = New System.Drawing.Size(433, 142)
        Me.GroupBox7FB.TabIndex = WALL_TYPE_TIMBERSHEET
        Me.GroupBox7FB.TabStop = False
        Me.GroupBox7FB.Text = "Fiber reinforcement options"
        '
        'PAN_FIBER
        '
        Me.PAN_FIBER.Controls.Add(Me.LAB_Fc3)
        Me.PAN_FIBER.Controls.Add(Me.Label10)
        Me.PAN_FIBER.Controls.Add(Me.TXT_Fe3)
        Me.PAN_FIBER.Controls.Add(Me.LABPPP)
        Me.PAN_FIBER.Controls.Add(Me.Label9fb)
        Me.PAN_FIBER.Controls.Add(Me.TXT_FiberPercent)
        Me.PAN_FIBER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_FIBER.Location = New System.Drawing.Point(3, WALL_TYPE_TimberPiles)
        Me.PAN_FIBER.Name = "PAN_FIBER"
        Me.PAN_FIBER.Size = New System.Drawing.Size(427, 106)
        Me.PAN_FIBER.TabIndex = 92
        Me.PAN_FIBER.Visible = False
        '
        'LAB_Fc3
        '
        Me.LAB_Fc3.Location = New System.Drawing.Point(232, WALL_TYPE_TIMBERSHEET)
        Me.LAB_Fc3.Name = "LAB_Fc3"
        Me.LAB_Fc3.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_Fc3.TabIndex = 108
        Me.LAB_Fc3.Text = "in"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, WALL_TYPE_SP_RECT)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(172, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label10.TabIndex = 107
        Me.Label10.Text = "Residual strength (f150) fe3"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Fe3
        '
        Me.TXT_Fe3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Fe3.Location = New System.Drawing.Point(180, WALL_TYPE_TIMBERSHEET)
        Me.TXT_Fe3.Name = "TXT_Fe3"
        Me.TXT_Fe3.Size = New System.Drawing.Size(48, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_Fe3.TabIndex = 106
        Me.TXT_Fe3.Text = "0"
        '
        'LABPPP
        '
        Me.LABPPP.Location = New System.Drawing.Point(234, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
        Me.LABPPP.Name = "LABPPP"
        Me.LABPPP.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LABPPP.TabIndex = 105
        Me.LABPPP.Text = "%"
        '
        'Label9fb
        '
        Me.Label9fb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9fb.Location = New System.Drawing.Point(3, 9)
        Me.Label9fb.Name = "Label9fb"
        Me.Label9fb.Size = New System.Drawing.Size(172, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.Label9fb.TabIndex = 104
        Me.Label9fb.Text = "Fiber reinforcement ratio"
        Me.Label9fb.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FiberPercent
        '
        Me.TXT_FiberPercent.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FiberPercent.Location = New System.Drawing.Point(180, 8)
        Me.TXT_FiberPercent.Name = "TXT_FiberPercent"
        Me.TXT_FiberPercent.Size = New System.Drawing.Size(48, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_FiberPercent.TabIndex = 103
        Me.TXT_FiberPercent.Text = "0"
        '
        'CHK_UseFiber
        '
        Me.CHK_UseFiber.AutoSize = True
        Me.CHK_UseFiber.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseFiber.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseFiber.Name = "CHK_UseFiber"
        Me.CHK_UseFiber.Size = New System.Drawing.Size(427, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.CHK_UseFiber.TabIndex = 91
        Me.CHK_UseFiber.Text = "Use fiber reinforcement"
        Me.CHK_UseFiber.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.PAN_ShearPics)
        Me.Panel6.Controls.Add(Me.BTN_DrawConcSec)
        Me.Panel6.Controls.Add(Me.PictureBox3)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(1121, 0)
        Me.Panel6.MaximumSize = New System.Drawing.Size(200, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(163, 811)
        Me.Panel6.TabIndex = WALL_TYPE_TangentPile_HS
        '
        'PAN_ShearPics
        '
        Me.PAN_ShearPics.Controls.Add(Me.PIC_Shear_ViewTop)
        Me.PAN_ShearPics.Controls.Add(Me.LAB_TopView)
        Me.PAN_ShearPics.Controls.Add(Me.PIC_Shear_ViewElev)
        Me.PAN_ShearPics.Controls.Add(Me.Label82)
        Me.PAN_ShearPics.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ShearPics.Location = New System.Drawing.Point(0, 153)
        Me.PAN_ShearPics.Name = "PAN_ShearPics"
        Me.PAN_ShearPics.Size = New System.Drawing.Size(161, 248)
        Me.PAN_ShearPics.TabIndex = WALL_TYPE_SECANT_CONC_2ND_REINF
        '
        'PIC_Shear_ViewTop
        '
        Me.PIC_Shear_ViewTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PIC_Shear_ViewTop.Image = CType(resources.GetObject("PIC_Shear_ViewTop.Image"), System.Drawing.Image)
        Me.PIC_Shear_ViewTop.Location = New System.Drawing.Point(0, 135)
        Me.PIC_Shear_ViewTop.Name = "PIC_Shear_ViewTop"
        Me.PIC_Shear_ViewTop.Size = New System.Drawing.Size(161, 101)
        Me.PIC_Shear_ViewTop.TabIndex = 0
        Me.PIC_Shear_ViewTop.TabStop = False
        '
        'LAB_TopView
        '
        Me.LAB_TopView.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_TopView.Location = New System.Drawing.Point(0, 118)
        Me.LAB_TopView.Name = "LAB_TopView"
        Me.LAB_TopView.Size = New System.Drawing.Size(161, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_TopView.TabIndex = 2
        Me.LAB_TopView.Text = "Top view"
        Me.LAB_TopView.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PIC_Shear_ViewElev
        '
        Me.PIC_Shear_ViewElev.Dock = System.Windows.Forms.DockStyle.Top
        Me.PIC_Shear_ViewElev.Image = CType(resources.GetObject("PIC_Shear_ViewElev.Image"), System.Drawing.Image)
        Me.PIC_Shear_ViewElev.Location = New System.Drawing.Point(0, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.PIC_Shear_ViewElev.Name = "PIC_Shear_ViewElev"
        Me.PIC_Shear_ViewElev.Size = New System.Drawing.Size(161, 100)
        Me.PIC_Shear_ViewElev.TabIndex = 1
        Me.PIC_Shear_ViewElev.TabStop = False
        '
        'Label82
        '
        Me.Label82.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label82.Location = New System.Drawing.Point(0, 0)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(161, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label82.TabIndex = 3
        Me.Label82.Text = "Elevation view"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_DrawConcSec
        '
        Me.BTN_DrawConcSec.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DrawConcSec.Id = "9bd2d09f-854c-49f3-b94d-eb671c8c42f0"
        Me.BTN_DrawConcSec.Location = New System.Drawing.Point(0, 773)
        Me.BTN_DrawConcSec.Name = "BTN_DrawConcSec"
        Me.BTN_DrawConcSec.Size = New System.Drawing.Size(161, WALL_TYPE_SoldierPile_HS)
        Me.BTN_DrawConcSec.TabIndex = 4
        Me.BTN_DrawConcSec.Text = "Draw Concrete Section"
        Me.BTN_DrawConcSec.WordWrap = True
        '
        'PAN_REINF_GEN
        '
        Me.PAN_REINF_GEN.Controls.Add(Me.EfgGroupBox8)
        Me.PAN_REINF_GEN.Controls.Add(Me.GRB_TpanelReinf)
        Me.PAN_REINF_GEN.Controls.Add(Me.GRB_PRESTRESSED)
        Me.PAN_REINF_GEN.Controls.Add(Me.EfgGroupBox7)
        Me.PAN_REINF_GEN.Controls.Add(Me.GRB_Rebar2)
        Me.PAN_REINF_GEN.Controls.Add(Me.GRB_Rebar1)
        Me.PAN_REINF_GEN.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_REINF_GEN.Location = New System.Drawing.Point(0, 0)
        Me.PAN_REINF_GEN.Name = "PAN_REINF_GEN"
        Me.PAN_REINF_GEN.Size = New System.Drawing.Size(688, 811)
        Me.PAN_REINF_GEN.TabIndex = 0
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.AutoSize = True
        Me.EfgGroupBox8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EfgGroupBox8.Controls.Add(Me.Panel_ShearR)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_TreatAsSlab)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_IsSpiral)
        Me.EfgGroupBox8.Controls.Add(Me.Label35)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, 66, 139)
        Me.EfgGroupBox8.Location = New System.Drawing.Point(0, 641)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(688, 107)
        Me.EfgGroupBox8.TabIndex = WALL_TYPE_SecantPile_HS
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "4. Shear Reinforcement"
        '
        'Panel_ShearR
        '
        Me.Panel_ShearR.Controls.Add(Me.PAN_Sh)
        Me.Panel_ShearR.Controls.Add(Me.CBX_Rv)
        Me.Panel_ShearR.Controls.Add(Me.Label20)
        Me.Panel_ShearR.Controls.Add(Me.Label18)
        Me.Panel_ShearR.Controls.Add(Me.Label8)
        Me.Panel_ShearR.Controls.Add(Me.TXT_RV_sV)
        Me.Panel_ShearR.Controls.Add(Me.LAB_A6)
        Me.Panel_ShearR.Controls.Add(Me.TXT_RV_As)
        Me.Panel_ShearR.Controls.Add(Me.LAB_D22)
        Me.Panel_ShearR.Location = New System.Drawing.Point(3, 16)
        Me.Panel_ShearR.Name = "Panel_ShearR"
        Me.Panel_ShearR.Size = New System.Drawing.Size(499, WALL_TYPE_SECANT_BEAM_2ND_REINF)
        Me.Panel_ShearR.TabIndex = 88
        '
        'PAN_Sh
        '
        Me.PAN_Sh.Controls.Add(Me.Label26)
        Me.PAN_Sh.Controls.Add(Me.LAB_D23)
        Me.PAN_Sh.Controls.Add(Me.TXT_RV_sH)
        Me.PAN_Sh.Location = New System.Drawing.Point(370, 1)
        Me.PAN_Sh.Name = "PAN_Sh"
        Me.PAN_Sh.Size = New System.Drawing.Size(126, WALL_TYPE_TimberPiles)
        Me.PAN_Sh.TabIndex = 86
        '
        'TXT_RV_sH
        '
        Me.TXT_RV_sH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_sH.Id = "111a7597-540d-4764-a817-dcad98db10bd"
        Me.TXT_RV_sH.Location = New System.Drawing.Point(WALL_TYPE_SECANT_CONC_2ND_REINF, 8)
        Me.TXT_RV_sH.Name = "TXT_RV_sH"
        Me.TXT_RV_sH.ScreenTip.Caption = "Horizontal Spacing"
        Me.TXT_RV_sH.ScreenTip.Text = "Horizontal shear reinforcement spacing for diaphragm walls."
        Me.TXT_RV_sH.Size = New System.Drawing.Size(WALL_TYPE_SP_RECT, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_RV_sH.TabIndex = 85
        Me.TXT_RV_sH.Text = "12"
        Me.TXT_RV_sH.TextEditorWidth = WALL_TYPE_SECANT_CONC_2ND_REINF
        '
        'CBX_Rv
        '
        Me.CBX_Rv.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Rv.FormattingEnabled = False
        Me.CBX_Rv.Id = "4c051f0f-74a8-44e2-9595-5a01fd3368b5"
        Me.CBX_Rv.Location = New System.Drawing.Point(63, 8)
        Me.CBX_Rv.Name = "CBX_Rv"
        Me.CBX_Rv.Size = New System.Drawing.Size(52, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_Rv.TabIndex = 82
        Me.CBX_Rv.TextEditorWidth = WALL_TYPE_BoxSheet_DoubleU
        '
        'TXT_RV_sV
        '
        Me.TXT_RV_sV.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_sV.Id = "631507a8-ab89-45bb-a99a-6fa2535b0c4f"
        Me.TXT_RV_sV.Location = New System.Drawing.Point(285, 8)
        Me.TXT_RV_sV.Name = "TXT_RV_sV"
        Me.TXT_RV_sV.ScreenTip.Caption = "Vertical Spacing"
        Me.TXT_RV_sV.ScreenTip.Text = "Vertical Shear Reinforcement Spacing"
        Me.TXT_RV_sV.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_RV_sV.TabIndex = 84
        Me.TXT_RV_sV.Text = "6"
        Me.TXT_RV_sV.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
        '
        'TXT_RV_As
        '
        Me.TXT_RV_As.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_As.Id = "5ce8afea-67c3-4704-a614-96c3a40277fd"
        Me.TXT_RV_As.Location = New System.Drawing.Point(150, 8)
        Me.TXT_RV_As.Name = "TXT_RV_As"
        Me.TXT_RV_As.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_RV_As.TabIndex = 83
        Me.TXT_RV_As.Text = "0"
        Me.TXT_RV_As.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
        '
        'CHK_TreatAsSlab
        '
        Me.CHK_TreatAsSlab.Id = "b39abb4e-d02f-429a-982d-2430862b76c7"
        Me.CHK_TreatAsSlab.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 71)
        Me.CHK_TreatAsSlab.Name = "CHK_TreatAsSlab"
        Me.CHK_TreatAsSlab.Size = New System.Drawing.Size(488, WALL_TYPE_Diaphragm_Wall)
        Me.CHK_TreatAsSlab.TabIndex = 87
        Me.CHK_TreatAsSlab.Text = "Treat wall as slab for shear capacity calculations (diaphragm walls only)"
        '
        'CHK_IsSpiral
        '
        Me.CHK_IsSpiral.Id = "7ddb18cf-7b4f-46d9-83f4-6f80bf2054b8"
        Me.CHK_IsSpiral.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 55)
        Me.CHK_IsSpiral.Name = "CHK_IsSpiral"
        Me.CHK_IsSpiral.Size = New System.Drawing.Size(199, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.CHK_IsSpiral.TabIndex = 86
        Me.CHK_IsSpiral.Text = "Shear reinforcement is spiral"
        '
        'GRB_TpanelReinf
        '
        Me.GRB_TpanelReinf.AutoSize = True
        Me.GRB_TpanelReinf.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GRB_TpanelReinf.Controls.Add(Me.PAN_T_ShearBars)
        Me.GRB_TpanelReinf.Controls.Add(Me.Panel8)
        Me.GRB_TpanelReinf.Controls.Add(Me.PAN_Tflange)
        Me.GRB_TpanelReinf.Controls.Add(Me.Panel7)
        Me.GRB_TpanelReinf.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TpanelReinf.Location = New System.Drawing.Point(0, 517)
        Me.GRB_TpanelReinf.Name = "GRB_TpanelReinf"
        Me.GRB_TpanelReinf.Size = New System.Drawing.Size(688, 124)
        Me.GRB_TpanelReinf.TabIndex = WALL_TYPE_TIMBERSHEET
        Me.GRB_TpanelReinf.TabStop = False
        Me.GRB_TpanelReinf.Text = "T-Panel additional reinforcement options"
        '
        'PAN_T_ShearBars
        '
        Me.PAN_T_ShearBars.Controls.Add(Me.TXT_T_StirrupLegs)
        Me.PAN_T_ShearBars.Controls.Add(Me.Label124)
        Me.PAN_T_ShearBars.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_T_ShearBars.Location = New System.Drawing.Point(3, 94)
        Me.PAN_T_ShearBars.Name = "PAN_T_ShearBars"
        Me.PAN_T_ShearBars.Size = New System.Drawing.Size(682, WALL_TYPE_Combined_DoubleBeam)
        Me.PAN_T_ShearBars.TabIndex = 72
        '
        'TXT_T_StirrupLegs
        '
        Me.TXT_T_StirrupLegs.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T_StirrupLegs.Id = "865a3b23-0a92-49a7-8222-cb70fa64934e"
        Me.TXT_T_StirrupLegs.Location = New System.Drawing.Point(395, 3)
        Me.TXT_T_StirrupLegs.Name = "TXT_T_StirrupLegs"
        Me.TXT_T_StirrupLegs.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_T_StirrupLegs.TabIndex = 76
        Me.TXT_T_StirrupLegs.Text = "3"
        Me.TXT_T_StirrupLegs.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
        '
        'Label124
        '
        Me.Label124.Location = New System.Drawing.Point(63, 0)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(329, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.Label124.TabIndex = 77
        Me.Label124.Text = "Number of shear bars (2 or more stirrup legs)"
        Me.Label124.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.PAN_T_WebRebars2ndLayer)
        Me.Panel8.Controls.Add(Me.CHK_T_UseMultiple_LayersWeb)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(3, 68)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(682, WALL_TYPE_Combined_SingleBeam)
        Me.Panel8.TabIndex = 2
        '
        'PAN_T_WebRebars2ndLayer
        '
        Me.PAN_T_WebRebars2ndLayer.Controls.Add(Me.TXT_T_WebRebars2_N)
        Me.PAN_T_WebRebars2ndLayer.Controls.Add(Me.CBX_T_WebRebars2)
        Me.PAN_T_WebRebars2ndLayer.Controls.Add(Me.Label119)
        Me.PAN_T_WebRebars2ndLayer.Controls.Add(Me.Label121)
        Me.PAN_T_WebRebars2ndLayer.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_T_WebRebars2ndLayer.Location = New System.Drawing.Point(384, 0)
        Me.PAN_T_WebRebars2ndLayer.Name = "PAN_T_WebRebars2ndLayer"
        Me.PAN_T_WebRebars2ndLayer.Size = New System.Drawing.Size(298, WALL_TYPE_Combined_SingleBeam)
        Me.PAN_T_WebRebars2ndLayer.TabIndex = 71
        Me.PAN_T_WebRebars2ndLayer.Visible = False
        '
        'TXT_T_WebRebars2_N
        '
        Me.TXT_T_WebRebars2_N.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T_WebRebars2_N.Id = "e25f465b-6f7b-443b-8ab7-496ee03902fd"
        Me.TXT_T_WebRebars2_N.Location = New System.Drawing.Point(191, 2)
        Me.TXT_T_WebRebars2_N.Name = "TXT_T_WebRebars2_N"
        Me.TXT_T_WebRebars2_N.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_T_WebRebars2_N.TabIndex = 74
        Me.TXT_T_WebRebars2_N.Text = "3"
        Me.TXT_T_WebRebars2_N.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
        '
        'Label119
        '
        Me.Label119.Location = New System.Drawing.Point(3, 2)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(69, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.Label119.TabIndex = 69
        Me.Label119.Text = "Bars #"
        Me.Label119.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label121
        '
        Me.Label121.Location = New System.Drawing.Point(137, 2)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(56, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.Label121.TabIndex = 75
        Me.Label121.Text = "N"
        Me.Label121.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_T_UseMultiple_LayersWeb
        '
        Me.CHK_T_UseMultiple_LayersWeb.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_Beams_I, 2)
        Me.CHK_T_UseMultiple_LayersWeb.Name = "CHK_T_UseMultiple_LayersWeb"
        Me.CHK_T_UseMultiple_LayersWeb.Size = New System.Drawing.Size(313, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.CHK_T_UseMultiple_LayersWeb.TabIndex = 0
        Me.CHK_T_UseMultiple_LayersWeb.Text = "Use 2nd layer on bottom web reinforcement"
        Me.CHK_T_UseMultiple_LayersWeb.UseVisualStyleBackColor = True
        '
        'PAN_Tflange
        '
        Me.PAN_Tflange.Controls.Add(Me.PAN_T_InnerFlangeR)
        Me.PAN_Tflange.Controls.Add(Me.CHK_T_UseFlangeR)
        Me.PAN_Tflange.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Tflange.Location = New System.Drawing.Point(3, WALL_TYPE_SP_TIMBER_RECT)
        Me.PAN_Tflange.Name = "PAN_Tflange"
        Me.PAN_Tflange.Size = New System.Drawing.Size(682, WALL_TYPE_Combined_SingleBeam)
        Me.PAN_Tflange.TabIndex = 1
        '
        'PAN_T_InnerFlangeR
        '
        Me.PAN_T_InnerFlangeR.Controls.Add(Me.TXT_T_InnerFlangeBars_N)
        Me.PAN_T_InnerFlangeR.Controls.Add(Me.CBX_T_InnerFlangeBars)
        Me.PAN_T_InnerFlangeR.Controls.Add(Me.Label122)
        Me.PAN_T_InnerFlangeR.Controls.Add(Me.Label123)
        Me.PAN_T_InnerFlangeR.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_T_InnerFlangeR.Location = New System.Drawing.Point(384, 0)
        Me.PAN_T_InnerFlangeR.Name = "PAN_T_InnerFlangeR"
        Me.PAN_T_InnerFlangeR.Size = New System.Drawing.Size(298, WALL_TYPE_Combined_SingleBeam)
        Me.PAN_T_InnerFlangeR.TabIndex = 71
        Me.PAN_T_InnerFlangeR.Visible = False
        '
        'TXT_T_InnerFlangeBars_N
        '
        Me.TXT_T_InnerFlangeBars_N.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T_InnerFlangeBars_N.Id = "95f52e2b-c15a-4bc8-aa8b-649822405bd1"
        Me.TXT_T_InnerFlangeBars_N.Location = New System.Drawing.Point(191, 6)
        Me.TXT_T_InnerFlangeBars_N.Name = "TXT_T_InnerFlangeBars_N"
        Me.TXT_T_InnerFlangeBars_N.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_T_InnerFlangeBars_N.TabIndex = 74
        Me.TXT_T_InnerFlangeBars_N.Text = "3"
        Me.TXT_T_InnerFlangeBars_N.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
        '
        'Label122
        '
        Me.Label122.Location = New System.Drawing.Point(3, 4)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(69, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.Label122.TabIndex = 69
        Me.Label122.Text = "Bars #"
        Me.Label122.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label123
        '
        Me.Label123.Location = New System.Drawing.Point(137, 4)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(56, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.Label123.TabIndex = 75
        Me.Label123.Text = "N"
        Me.Label123.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_T_UseFlangeR
        '
        Me.CHK_T_UseFlangeR.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_Beams_I, 4)
        Me.CHK_T_UseFlangeR.Name = "CHK_T_UseFlangeR"
        Me.CHK_T_UseFlangeR.Size = New System.Drawing.Size(313, WALL_TYPE_Diaphragm_Wall)
        Me.CHK_T_UseFlangeR.TabIndex = 0
        Me.CHK_T_UseFlangeR.Text = "Define inner flange rebars"
        Me.CHK_T_UseFlangeR.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.PAN_TpanelSkin)
        Me.Panel7.Controls.Add(Me.CHK_Tpanel_HasSkinWebReinf)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(3, 16)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(682, WALL_TYPE_Combined_SingleBeam)
        Me.Panel7.TabIndex = 0
        '
        'PAN_TpanelSkin
        '
        Me.PAN_TpanelSkin.Controls.Add(Me.TXT_T_RSkinSpace)
        Me.PAN_TpanelSkin.Controls.Add(Me.LAB_DX100)
        Me.PAN_TpanelSkin.Controls.Add(Me.CBX_T_SkinBar)
        Me.PAN_TpanelSkin.Controls.Add(Me.Label118)
        Me.PAN_TpanelSkin.Controls.Add(Me.Label120)
        Me.PAN_TpanelSkin.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_TpanelSkin.Location = New System.Drawing.Point(384, 0)
        Me.PAN_TpanelSkin.Name = "PAN_TpanelSkin"
        Me.PAN_TpanelSkin.Size = New System.Drawing.Size(298, WALL_TYPE_Combined_SingleBeam)
        Me.PAN_TpanelSkin.TabIndex = 71
        Me.PAN_TpanelSkin.Visible = False
        '
        'TXT_T_RSkinSpace
        '
        Me.TXT_T_RSkinSpace.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T_RSkinSpace.Id = "4998efa0-fd27-4509-8f57-53bac9a4fec8"
        Me.TXT_T_RSkinSpace.Location = New System.Drawing.Point(191, 5)
        Me.TXT_T_RSkinSpace.Name = "TXT_T_RSkinSpace"
        Me.TXT_T_RSkinSpace.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_T_RSkinSpace.TabIndex = 74
        Me.TXT_T_RSkinSpace.Text = "3"
        Me.TXT_T_RSkinSpace.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
        '
        'LAB_DX100
        '
        Me.LAB_DX100.Location = New System.Drawing.Point(240, 9)
        Me.LAB_DX100.Name = "LAB_DX100"
        Me.LAB_DX100.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_DX100.TabIndex = 73
        Me.LAB_DX100.Text = "in"
        '
        'Label118
        '
        Me.Label118.Location = New System.Drawing.Point(3, 3)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(69, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.Label118.TabIndex = 69
        Me.Label118.Text = "Bars #"
        Me.Label118.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label120
        '
        Me.Label120.Location = New System.Drawing.Point(137, 3)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(56, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.Label120.TabIndex = 75
        Me.Label120.Text = "Space:"
        Me.Label120.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Tpanel_HasSkinWebReinf
        '
        Me.CHK_Tpanel_HasSkinWebReinf.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_Beams_I, 2)
        Me.CHK_Tpanel_HasSkinWebReinf.Name = "CHK_Tpanel_HasSkinWebReinf"
        Me.CHK_Tpanel_HasSkinWebReinf.Size = New System.Drawing.Size(289, WALL_TYPE_Diaphragm_Wall)
        Me.CHK_Tpanel_HasSkinWebReinf.TabIndex = 0
        Me.CHK_Tpanel_HasSkinWebReinf.Text = "Define skin reinforcement on web"
        Me.CHK_Tpanel_HasSkinWebReinf.UseVisualStyleBackColor = True
        '
        'GRB_PRESTRESSED
        '
        Me.GRB_PRESTRESSED.Controls.Add(Me.GRB_PRESTRESSED1)
        Me.GRB_PRESTRESSED.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PRESTRESSED.Location = New System.Drawing.Point(0, 251)
        Me.GRB_PRESTRESSED.Name = "GRB_PRESTRESSED"
        Me.GRB_PRESTRESSED.Size = New System.Drawing.Size(688, 266)
        Me.GRB_PRESTRESSED.TabIndex = WALL_TYPE_SP_RECT
        Me.GRB_PRESTRESSED.TabStop = False
        Me.GRB_PRESTRESSED.Text = "3.b Prestressed Concrete Options"
        '
        'GRB_PRESTRESSED1
        '
        Me.GRB_PRESTRESSED1.Controls.Add(Me.Label3_PRS)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.Label5_PRS)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.TXT_PRS_StrengthAtPrestress)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.PAN_PRS_JACK_MAX)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.Label5po)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.Label6po)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.TXT_PRS_H)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.Label7po)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.TXT_PRS_CE)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.GRB_PrestressBars)
        Me.GRB_PRESTRESSED1.Controls.Add(Me.GroupBox10)
        Me.GRB_PRESTRESSED1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_PRESTRESSED1.Location = New System.Drawing.Point(3, 16)
        Me.GRB_PRESTRESSED1.Name = "GRB_PRESTRESSED1"
        Me.GRB_PRESTRESSED1.Size = New System.Drawing.Size(682, 247)
        Me.GRB_PRESTRESSED1.TabIndex = 0
        Me.GRB_PRESTRESSED1.TabStop = False
        Me.GRB_PRESTRESSED1.Text = "General Options"
        '
        'Label3_PRS
        '
        Me.Label3_PRS.Location = New System.Drawing.Point(611, 227)
        Me.Label3_PRS.Name = "Label3_PRS"
        Me.Label3_PRS.Size = New System.Drawing.Size(54, 16)
        Me.Label3_PRS.TabIndex = 185
        Me.Label3_PRS.Text = "% fc'"
        '
        'Label5_PRS
        '
        Me.Label5_PRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5_PRS.Location = New System.Drawing.Point(342, 227)
        Me.Label5_PRS.Name = "Label5_PRS"
        Me.Label5_PRS.Size = New System.Drawing.Size(199, 16)
        Me.Label5_PRS.TabIndex = 183
        Me.Label5_PRS.Text = "Concrete strength at prestress"
        Me.Label5_PRS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_StrengthAtPrestress
        '
        Me.TXT_PRS_StrengthAtPrestress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_StrengthAtPrestress.Location = New System.Drawing.Point(545, 225)
        Me.TXT_PRS_StrengthAtPrestress.Name = "TXT_PRS_StrengthAtPrestress"
        Me.TXT_PRS_StrengthAtPrestress.Size = New System.Drawing.Size(65, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_PRS_StrengthAtPrestress.TabIndex = 184
        Me.TXT_PRS_StrengthAtPrestress.Text = "3"
        '
        'PAN_PRS_JACK_MAX
        '
        Me.PAN_PRS_JACK_MAX.Controls.Add(Me.Label5pop)
        Me.PAN_PRS_JACK_MAX.Controls.Add(Me.Label6_PRS)
        Me.PAN_PRS_JACK_MAX.Controls.Add(Me.TXT_PRS_JACK_MAX_P)
        Me.PAN_PRS_JACK_MAX.Location = New System.Drawing.Point(357, 205)
        Me.PAN_PRS_JACK_MAX.Name = "PAN_PRS_JACK_MAX"
        Me.PAN_PRS_JACK_MAX.Size = New System.Drawing.Size(319, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.PAN_PRS_JACK_MAX.TabIndex = 182
        Me.PAN_PRS_JACK_MAX.Visible = False
        '
        'Label5pop
        '
        Me.Label5pop.Location = New System.Drawing.Point(254, 3)
        Me.Label5pop.Name = "Label5pop"
        Me.Label5pop.Size = New System.Drawing.Size(54, 16)
        Me.Label5pop.TabIndex = 165
        Me.Label5pop.Text = "% fy"
        '
        'Label6_PRS
        '
        Me.Label6_PRS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_PRS.Location = New System.Drawing.Point(-52, 2)
        Me.Label6_PRS.Name = "Label6_PRS"
        Me.Label6_PRS.Size = New System.Drawing.Size(237, 16)
        Me.Label6_PRS.TabIndex = 163
        Me.Label6_PRS.Text = "Max. jacking force percent"
        Me.Label6_PRS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_JACK_MAX_P
        '
        Me.TXT_PRS_JACK_MAX_P.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_JACK_MAX_P.Location = New System.Drawing.Point(188, 1)
        Me.TXT_PRS_JACK_MAX_P.Name = "TXT_PRS_JACK_MAX_P"
        Me.TXT_PRS_JACK_MAX_P.Size = New System.Drawing.Size(65, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_PRS_JACK_MAX_P.TabIndex = 164
        Me.TXT_PRS_JACK_MAX_P.Text = "3"
        '
        'Label5po
        '
        Me.Label5po.Location = New System.Drawing.Point(611, 187)
        Me.Label5po.Name = "Label5po"
        Me.Label5po.Size = New System.Drawing.Size(54, 16)
        Me.Label5po.TabIndex = 180
        Me.Label5po.Text = "%"
        '
        'Label6po
        '
        Me.Label6po.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6po.Location = New System.Drawing.Point(342, 187)
        Me.Label6po.Name = "Label6po"
        Me.Label6po.Size = New System.Drawing.Size(199, 16)
        Me.Label6po.TabIndex = 178
        Me.Label6po.Text = "Ambient relative humidity"
        Me.Label6po.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_H
        '
        Me.TXT_PRS_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_H.Location = New System.Drawing.Point(545, 185)
        Me.TXT_PRS_H.Name = "TXT_PRS_H"
        Me.TXT_PRS_H.Size = New System.Drawing.Size(65, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_PRS_H.TabIndex = 179
        Me.TXT_PRS_H.Text = "3"
        '
        'Label7po
        '
        Me.Label7po.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7po.Location = New System.Drawing.Point(345, 168)
        Me.Label7po.Name = "Label7po"
        Me.Label7po.Size = New System.Drawing.Size(196, 16)
        Me.Label7po.TabIndex = 176
        Me.Label7po.Text = "Environmental factor CE"
        Me.Label7po.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_CE
        '
        Me.TXT_PRS_CE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_CE.Location = New System.Drawing.Point(545, 166)
        Me.TXT_PRS_CE.Name = "TXT_PRS_CE"
        Me.TXT_PRS_CE.Size = New System.Drawing.Size(65, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_PRS_CE.TabIndex = 177
        Me.TXT_PRS_CE.Text = "3"
        '
        'GRB_PrestressBars
        '
        Me.GRB_PrestressBars.Controls.Add(Me.DGV_PrestressedBars)
        Me.GRB_PrestressBars.Controls.Add(Me.Panel13)
        Me.GRB_PrestressBars.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PrestressBars.Location = New System.Drawing.Point(333, 16)
        Me.GRB_PrestressBars.Name = "GRB_PrestressBars"
        Me.GRB_PrestressBars.Size = New System.Drawing.Size(346, 150)
        Me.GRB_PrestressBars.TabIndex = 175
        Me.GRB_PrestressBars.TabStop = False
        Me.GRB_PrestressBars.Text = "User defined strands"
        Me.GRB_PrestressBars.Visible = False
        '
        'DGV_PrestressedBars
        '
        Me.DGV_PrestressedBars.AllowUserToAddRows = False
        Me.DGV_PrestressedBars.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PrestressedBars.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewButtonColumn2})
        Me.DGV_PrestressedBars.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_PrestressedBars.Location = New System.Drawing.Point(3, 16)
        Me.DGV_PrestressedBars.Name = "DGV_PrestressedBars"
        Me.DGV_PrestressedBars.RowHeadersWidth = 51
        Me.DGV_PrestressedBars.Size = New System.Drawing.Size(340, 89)
        Me.DGV_PrestressedBars.TabIndex = 169
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 125
        '
        'DataGridViewButtonColumn2
        '
        Me.DataGridViewButtonColumn2.HeaderText = "Edit"
        Me.DataGridViewButtonColumn2.MinimumWidth = 6
        Me.DataGridViewButtonColumn2.Name = "DataGridViewButtonColumn2"
        Me.DataGridViewButtonColumn2.Width = 125
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BTN_PrestressErase)
        Me.Panel13.Controls.Add(Me.BTN_PrestressReset)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel13.Location = New System.Drawing.Point(3, 105)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(340, WALL_TYPE_SP_TIMBER_RECT)
        Me.Panel13.TabIndex = 172
        '
        'BTN_PrestressErase
        '
        Me.BTN_PrestressErase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTN_PrestressErase.Id = "e91b6ffc-9066-4c94-937d-d2ca612b53e5"
        Me.BTN_PrestressErase.Location = New System.Drawing.Point(140, 0)
        Me.BTN_PrestressErase.Name = "BTN_PrestressErase"
        Me.BTN_PrestressErase.Size = New System.Drawing.Size(200, WALL_TYPE_SP_TIMBER_RECT)
        Me.BTN_PrestressErase.TabIndex = 171
        Me.BTN_PrestressErase.Text = "Erase all strands"
        Me.BTN_PrestressErase.WordWrap = True
        '
        'BTN_PrestressReset
        '
        Me.BTN_PrestressReset.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_PrestressReset.Id = "652334a2-dc3d-479e-aafb-f7703cf9eb17"
        Me.BTN_PrestressReset.Location = New System.Drawing.Point(0, 0)
        Me.BTN_PrestressReset.Name = "BTN_PrestressReset"
        Me.BTN_PrestressReset.Size = New System.Drawing.Size(140, WALL_TYPE_SP_TIMBER_RECT)
        Me.BTN_PrestressReset.TabIndex = 170
        Me.BTN_PrestressReset.Text = "Add user specified prestressed strand/group"
        Me.BTN_PrestressReset.WordWrap = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label5pp)
        Me.GroupBox10.Controls.Add(Me.CHK_PRS_JackLimit)
        Me.GroupBox10.Controls.Add(Me.TXT_PRS_tf)
        Me.GroupBox10.Controls.Add(Me.Label6pp)
        Me.GroupBox10.Controls.Add(Me.Label32p)
        Me.GroupBox10.Controls.Add(Me.TXT_PRS_td)
        Me.GroupBox10.Controls.Add(Me.Label7p)
        Me.GroupBox10.Controls.Add(Me.Label9p)
        Me.GroupBox10.Controls.Add(Me.TXT_PRS_ti)
        Me.GroupBox10.Controls.Add(Me.Label31p)
        Me.GroupBox10.Controls.Add(Me.GRB_PRESTRESS_DIM)
        Me.GroupBox10.Controls.Add(Me.GroupBox9p)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox10.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(330, 228)
        Me.GroupBox10.TabIndex = 173
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Prestress bar layout"
        '
        'Label5pp
        '
        Me.Label5pp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5pp.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_Beams_I, 193)
        Me.Label5pp.Name = "Label5pp"
        Me.Label5pp.Size = New System.Drawing.Size(173, 16)
        Me.Label5pp.TabIndex = 181
        Me.Label5pp.Text = "Final time (design life)"
        Me.Label5pp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_PRS_JackLimit
        '
        Me.CHK_PRS_JackLimit.Location = New System.Drawing.Point(3, 212)
        Me.CHK_PRS_JackLimit.Name = "CHK_PRS_JackLimit"
        Me.CHK_PRS_JackLimit.Size = New System.Drawing.Size(321, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CHK_PRS_JackLimit.TabIndex = 181
        Me.CHK_PRS_JackLimit.Text = "Limit max prestress force as a percentage of yield strength"
        Me.CHK_PRS_JackLimit.UseVisualStyleBackColor = True
        '
        'TXT_PRS_tf
        '
        Me.TXT_PRS_tf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_tf.Location = New System.Drawing.Point(198, 191)
        Me.TXT_PRS_tf.Name = "TXT_PRS_tf"
        Me.TXT_PRS_tf.Size = New System.Drawing.Size(65, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_PRS_tf.TabIndex = 182
        Me.TXT_PRS_tf.Text = "3"
        '
        'Label6pp
        '
        Me.Label6pp.Location = New System.Drawing.Point(265, 193)
        Me.Label6pp.Name = "Label6pp"
        Me.Label6pp.Size = New System.Drawing.Size(54, 16)
        Me.Label6pp.TabIndex = 183
        Me.Label6pp.Text = "days"
        '
        'Label32p
        '
        Me.Label32p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32p.Location = New System.Drawing.Point(6, 173)
        Me.Label32p.Name = "Label32p"
        Me.Label32p.Size = New System.Drawing.Size(188, 16)
        Me.Label32p.TabIndex = 178
        Me.Label32p.Text = "Time of installation"
        Me.Label32p.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_td
        '
        Me.TXT_PRS_td.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_td.Location = New System.Drawing.Point(198, 171)
        Me.TXT_PRS_td.Name = "TXT_PRS_td"
        Me.TXT_PRS_td.Size = New System.Drawing.Size(65, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_PRS_td.TabIndex = 179
        Me.TXT_PRS_td.Text = "3"
        '
        'Label7p
        '
        Me.Label7p.Location = New System.Drawing.Point(265, 173)
        Me.Label7p.Name = "Label7p"
        Me.Label7p.Size = New System.Drawing.Size(54, 16)
        Me.Label7p.TabIndex = 180
        Me.Label7p.Text = "days"
        '
        'Label9p
        '
        Me.Label9p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9p.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_SingleChannel, 153)
        Me.Label9p.Name = "Label9p"
        Me.Label9p.Size = New System.Drawing.Size(181, 16)
        Me.Label9p.TabIndex = 175
        Me.Label9p.Text = "Equivalent age at transfer"
        Me.Label9p.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PRS_ti
        '
        Me.TXT_PRS_ti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_ti.Location = New System.Drawing.Point(198, 151)
        Me.TXT_PRS_ti.Name = "TXT_PRS_ti"
        Me.TXT_PRS_ti.Size = New System.Drawing.Size(65, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_PRS_ti.TabIndex = 176
        Me.TXT_PRS_ti.Text = "3"
        '
        'Label31p
        '
        Me.Label31p.Location = New System.Drawing.Point(265, 153)
        Me.Label31p.Name = "Label31p"
        Me.Label31p.Size = New System.Drawing.Size(54, 16)
        Me.Label31p.TabIndex = 177
        Me.Label31p.Text = "days"
        '
        'GRB_PRESTRESS_DIM
        '
        Me.GRB_PRESTRESS_DIM.Controls.Add(Me.PAN_PRESTRESS_DIM_B)
        Me.GRB_PRESTRESS_DIM.Controls.Add(Me.PAN_PRESTRESS_DIM_D)
        Me.GRB_PRESTRESS_DIM.Controls.Add(Me.CBX_PrestressLayout)
        Me.GRB_PRESTRESS_DIM.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PRESTRESS_DIM.Location = New System.Drawing.Point(3, 61)
        Me.GRB_PRESTRESS_DIM.Name = "GRB_PRESTRESS_DIM"
        Me.GRB_PRESTRESS_DIM.Size = New System.Drawing.Size(324, 92)
        Me.GRB_PRESTRESS_DIM.TabIndex = 174
        Me.GRB_PRESTRESS_DIM.TabStop = False
        Me.GRB_PRESTRESS_DIM.Text = "Bar Layout Dimensions to center of outer strands"
        '
        'PAN_PRESTRESS_DIM_B
        '
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.Label29p)
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.TXT_Prestress_Ny)
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.TXT_PrestressB)
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.Label5p)
        Me.PAN_PRESTRESS_DIM_B.Controls.Add(Me.LAB_DX31)
        Me.PAN_PRESTRESS_DIM_B.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PRESTRESS_DIM_B.Location = New System.Drawing.Point(3, 63)
        Me.PAN_PRESTRESS_DIM_B.Name = "PAN_PRESTRESS_DIM_B"
        Me.PAN_PRESTRESS_DIM_B.Size = New System.Drawing.Size(318, WALL_TYPE_Combined_SingleBeam)
        Me.PAN_PRESTRESS_DIM_B.TabIndex = 106
        Me.PAN_PRESTRESS_DIM_B.Visible = False
        '
        'Label29p
        '
        Me.Label29p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29p.Location = New System.Drawing.Point(118, 4)
        Me.Label29p.Name = "Label29p"
        Me.Label29p.Size = New System.Drawing.Size(132, 16)
        Me.Label29p.TabIndex = 104
        Me.Label29p.Text = "Number of strands"
        Me.Label29p.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Prestress_Ny
        '
        Me.TXT_Prestress_Ny.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress_Ny.Location = New System.Drawing.Point(255, 3)
        Me.TXT_Prestress_Ny.Name = "TXT_Prestress_Ny"
        Me.TXT_Prestress_Ny.Size = New System.Drawing.Size(48, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_Prestress_Ny.TabIndex = 103
        Me.TXT_Prestress_Ny.Text = "0"
        '
        'TXT_PrestressB
        '
        Me.TXT_PrestressB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PrestressB.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_HS, 3)
        Me.TXT_PrestressB.Name = "TXT_PrestressB"
        Me.TXT_PrestressB.Size = New System.Drawing.Size(48, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_PrestressB.TabIndex = 99
        Me.TXT_PrestressB.Text = "0"
        '
        'Label5p
        '
        Me.Label5p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5p.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_DoubleChannels, 4)
        Me.Label5p.Name = "Label5p"
        Me.Label5p.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label5p.TabIndex = 98
        Me.Label5p.Text = "B"
        Me.Label5p.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX31
        '
        Me.LAB_DX31.Location = New System.Drawing.Point(86, 5)
        Me.LAB_DX31.Name = "LAB_DX31"
        Me.LAB_DX31.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.LAB_DX31.TabIndex = 100
        Me.LAB_DX31.Text = "in"
        '
        'PAN_PRESTRESS_DIM_D
        '
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.Label6p)
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.TXT_Prestress_Nx)
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.TXT_Prestress_Dx)
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.Label25p)
        Me.PAN_PRESTRESS_DIM_D.Controls.Add(Me.LAB_DX30)
        Me.PAN_PRESTRESS_DIM_D.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PRESTRESS_DIM_D.Location = New System.Drawing.Point(3, WALL_TYPE_SecantPile_HS)
        Me.PAN_PRESTRESS_DIM_D.Name = "PAN_PRESTRESS_DIM_D"
        Me.PAN_PRESTRESS_DIM_D.Size = New System.Drawing.Size(318, WALL_TYPE_Combined_SingleBeam)
        Me.PAN_PRESTRESS_DIM_D.TabIndex = 105
        '
        'Label6p
        '
        Me.Label6p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6p.Location = New System.Drawing.Point(118, 4)
        Me.Label6p.Name = "Label6p"
        Me.Label6p.Size = New System.Drawing.Size(132, 16)
        Me.Label6p.TabIndex = 102
        Me.Label6p.Text = "Number of strands"
        Me.Label6p.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Prestress_Nx
        '
        Me.TXT_Prestress_Nx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress_Nx.Location = New System.Drawing.Point(255, 1)
        Me.TXT_Prestress_Nx.Name = "TXT_Prestress_Nx"
        Me.TXT_Prestress_Nx.Size = New System.Drawing.Size(48, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_Prestress_Nx.TabIndex = 101
        Me.TXT_Prestress_Nx.Text = "0"
        '
        'TXT_Prestress_Dx
        '
        Me.TXT_Prestress_Dx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress_Dx.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_HS, 3)
        Me.TXT_Prestress_Dx.Name = "TXT_Prestress_Dx"
        Me.TXT_Prestress_Dx.Size = New System.Drawing.Size(48, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_Prestress_Dx.TabIndex = 99
        Me.TXT_Prestress_Dx.Text = "0"
        '
        'Label25p
        '
        Me.Label25p.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25p.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_SingleChannel, 4)
        Me.Label25p.Name = "Label25p"
        Me.Label25p.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.Label25p.TabIndex = 98
        Me.Label25p.Text = "D"
        Me.Label25p.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX30
        '
        Me.LAB_DX30.Location = New System.Drawing.Point(86, 5)
        Me.LAB_DX30.Name = "LAB_DX30"
        Me.LAB_DX30.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
        Me.LAB_DX30.TabIndex = 100
        Me.LAB_DX30.Text = "in"
        '
        'CBX_PrestressLayout
        '
        Me.CBX_PrestressLayout.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_PrestressLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PrestressLayout.FormattingEnabled = True
        Me.CBX_PrestressLayout.Items.AddRange(New Object() {"Circular", "Square", "Rectangular", "User defined"})
        Me.CBX_PrestressLayout.Location = New System.Drawing.Point(3, 16)
        Me.CBX_PrestressLayout.Name = "CBX_PrestressLayout"
        Me.CBX_PrestressLayout.Size = New System.Drawing.Size(318, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_PrestressLayout.TabIndex = 71
        '
        'GroupBox9p
        '
        Me.GroupBox9p.Controls.Add(Me.CBX_MAT_TYPE_PRESTRESS)
        Me.GroupBox9p.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9p.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox9p.Name = "GroupBox9p"
        Me.GroupBox9p.Size = New System.Drawing.Size(324, 45)
        Me.GroupBox9p.TabIndex = 172
        Me.GroupBox9p.TabStop = False
        Me.GroupBox9p.Text = "Prestress bar/strand material type"
        '
        'CBX_MAT_TYPE_PRESTRESS
        '
        Me.CBX_MAT_TYPE_PRESTRESS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_MAT_TYPE_PRESTRESS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MAT_TYPE_PRESTRESS.FormattingEnabled = True
        Me.CBX_MAT_TYPE_PRESTRESS.Location = New System.Drawing.Point(3, 16)
        Me.CBX_MAT_TYPE_PRESTRESS.Name = "CBX_MAT_TYPE_PRESTRESS"
        Me.CBX_MAT_TYPE_PRESTRESS.Size = New System.Drawing.Size(318, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_MAT_TYPE_PRESTRESS.TabIndex = 71
        '
        'EfgGroupBox7
        '
        Me.EfgGroupBox7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EfgGroupBox7.Controls.Add(Me.CHK_AddReinforcementEI)
        Me.EfgGroupBox7.Controls.Add(Me.Panel_RightReinforcement)
        Me.EfgGroupBox7.Controls.Add(Me.TXT_Ctop)
        Me.EfgGroupBox7.Controls.Add(Me.TXT_AsTop)
        Me.EfgGroupBox7.Controls.Add(Me.CBX_Rtop)
        Me.EfgGroupBox7.Controls.Add(Me.TXT_NRtop)
        Me.EfgGroupBox7.Controls.Add(Me.Label64)
        Me.EfgGroupBox7.Controls.Add(Me.Label63)
        Me.EfgGroupBox7.Controls.Add(Me.Label60)
        Me.EfgGroupBox7.Controls.Add(Me.Label49)
        Me.EfgGroupBox7.Controls.Add(Me.LAB_A3)
        Me.EfgGroupBox7.Controls.Add(Me.Label80)
        Me.EfgGroupBox7.Controls.Add(Me.LAB_D17)
        Me.EfgGroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox7.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, 66, 139)
        Me.EfgGroupBox7.Location = New System.Drawing.Point(0, 140)
        Me.EfgGroupBox7.Name = "EfgGroupBox7"
        Me.EfgGroupBox7.Size = New System.Drawing.Size(688, 111)
        Me.EfgGroupBox7.TabIndex = WALL_TYPE_SoldierPile_HS
        Me.EfgGroupBox7.TabStop = False
        Me.EfgGroupBox7.Text = "3. Longitudinal Reinforcement (Tension - Compression)"
        '
        'CHK_AddReinforcementEI
        '
        Me.CHK_AddReinforcementEI.Location = New System.Drawing.Point(512, WALL_TYPE_BoxSheet_DoubleU)
    End Sub
End Class
End Namespace
