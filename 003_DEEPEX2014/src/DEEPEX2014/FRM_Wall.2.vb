Namespace DEEPEX2014

    Partial Public Class FRM_Wall
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponentPart8()
            '
            'CHK_AddReinforcementEI
            '
            Me.CHK_AddReinforcementEI.Name = "CHK_AddReinforcementEI"
            Me.CHK_AddReinforcementEI.Size = New System.Drawing.Size(154, WALL_TYPE_CUSTOM)
            Me.CHK_AddReinforcementEI.TabIndex = 74
            Me.CHK_AddReinforcementEI.Text = "Include reinforcement EI"
            Me.CHK_AddReinforcementEI.UseVisualStyleBackColor = True
            '
            'Panel_RightReinforcement
            '
            Me.Panel_RightReinforcement.Controls.Add(Me.Label62)
            Me.Panel_RightReinforcement.Controls.Add(Me.TXT_Cbot)
            Me.Panel_RightReinforcement.Controls.Add(Me.LAB_D18)
            Me.Panel_RightReinforcement.Controls.Add(Me.LAB_A4)
            Me.Panel_RightReinforcement.Controls.Add(Me.TXT_AsBot)
            Me.Panel_RightReinforcement.Controls.Add(Me.Label58)
            Me.Panel_RightReinforcement.Controls.Add(Me.Label46)
            Me.Panel_RightReinforcement.Controls.Add(Me.CBX_Rbot)
            Me.Panel_RightReinforcement.Controls.Add(Me.Label79)
            Me.Panel_RightReinforcement.Controls.Add(Me.Label61)
            Me.Panel_RightReinforcement.Controls.Add(Me.TXT_NRbot)
            Me.Panel_RightReinforcement.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.Panel_RightReinforcement.Location = New System.Drawing.Point(3, 61)
            Me.Panel_RightReinforcement.Name = "Panel_RightReinforcement"
            Me.Panel_RightReinforcement.Size = New System.Drawing.Size(682, 47)
            Me.Panel_RightReinforcement.TabIndex = 73
            '
            'TXT_Cbot
            '
            Me.TXT_Cbot.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Cbot.Id = "93869e1e-aa79-476d-aefa-81cb61baed98"
            Me.TXT_Cbot.Location = New System.Drawing.Point(395, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_Cbot.Name = "TXT_Cbot"
            Me.TXT_Cbot.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Cbot.TabIndex = 72
            Me.TXT_Cbot.Text = "3"
            Me.TXT_Cbot.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_AsBot
            '
            Me.TXT_AsBot.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_AsBot.Id = "91947861-add3-4171-9e2f-2f6bcdc7c2b0"
            Me.TXT_AsBot.Location = New System.Drawing.Point(281, WALL_TYPE_SPTC_Steel_Pipes_Filled)
            Me.TXT_AsBot.Name = "TXT_AsBot"
            Me.TXT_AsBot.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_AsBot.TabIndex = 70
            Me.TXT_AsBot.Text = "0"
            Me.TXT_AsBot.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_NRbot
            '
            Me.TXT_NRbot.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_NRbot.Id = "eb5c479a-8209-4e9d-b6f8-588cae92960a"
            Me.TXT_NRbot.Location = New System.Drawing.Point(WALL_TYPE_Combined_PipePile, WALL_TYPE_SPTC_Steel_Pipes_Filled)
            Me.TXT_NRbot.Name = "TXT_NRbot"
            Me.TXT_NRbot.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_NRbot.TabIndex = 66
            Me.TXT_NRbot.Text = "0"
            Me.TXT_NRbot.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_Ctop
            '
            Me.TXT_Ctop.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Ctop.Id = "cf90924e-f7ec-4318-b2a3-aea6eb7dd1e3"
            Me.TXT_Ctop.Location = New System.Drawing.Point(398, WALL_TYPE_TimberPiles)
            Me.TXT_Ctop.Name = "TXT_Ctop"
            Me.TXT_Ctop.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Ctop.TabIndex = 71
            Me.TXT_Ctop.Text = "3"
            Me.TXT_Ctop.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_AsTop
            '
            Me.TXT_AsTop.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_AsTop.Id = "f859d13f-16b7-4934-bf2e-7621fdb3ba56"
            Me.TXT_AsTop.Location = New System.Drawing.Point(283, WALL_TYPE_TimberPiles)
            Me.TXT_AsTop.Name = "TXT_AsTop"
            Me.TXT_AsTop.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_AsTop.TabIndex = 69
            Me.TXT_AsTop.Text = "0"
            Me.TXT_AsTop.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_NRtop
            '
            Me.TXT_NRtop.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_NRtop.Id = "a4dd001f-9a1a-4208-9ec0-9f9e7e51d922"
            Me.TXT_NRtop.Location = New System.Drawing.Point(WALL_TYPE_BoxSheet_DoubleU, WALL_TYPE_TimberPiles)
            Me.TXT_NRtop.Name = "TXT_NRtop"
            Me.TXT_NRtop.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_NRtop.TabIndex = 65
            Me.TXT_NRtop.Text = "0"
            Me.TXT_NRtop.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'GRB_Rebar2
            '
            Me.GRB_Rebar2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            Me.GRB_Rebar2.Controls.Add(Me.PAN_CONC_EFF2)
            Me.GRB_Rebar2.Controls.Add(Me.BTN_Recalc_Conc_Ixx)
            Me.GRB_Rebar2.Controls.Add(Me.PAN_ConcreteRect)
            Me.GRB_Rebar2.Controls.Add(Me.TXT_Ixx)
            Me.GRB_Rebar2.Controls.Add(Me.TXT_Afix)
            Me.GRB_Rebar2.Controls.Add(Me.TXT_D)
            Me.GRB_Rebar2.Controls.Add(Me.Label76)
            Me.GRB_Rebar2.Controls.Add(Me.Label71)
            Me.GRB_Rebar2.Controls.Add(Me.LAB_D13)
            Me.GRB_Rebar2.Controls.Add(Me.Label72)
            Me.GRB_Rebar2.Controls.Add(Me.Label74)
            Me.GRB_Rebar2.Controls.Add(Me.LAB_A2)
            Me.GRB_Rebar2.Dock = System.Windows.Forms.DockStyle.Top
            Me.GRB_Rebar2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.GRB_Rebar2.Location = New System.Drawing.Point(0, 64)
            Me.GRB_Rebar2.Name = "GRB_Rebar2"
            Me.GRB_Rebar2.Size = New System.Drawing.Size(688, 76)
            Me.GRB_Rebar2.TabIndex = WALL_TYPE_SECANT_BEAM_2ND_REINF
            Me.GRB_Rebar2.TabStop = False
            Me.GRB_Rebar2.Text = "2. Section Dimensions"
            '
            'PAN_CONC_EFF2
            '
            Me.PAN_CONC_EFF2.Controls.Add(Me.LAB_EFF_NOTE)
            Me.PAN_CONC_EFF2.Controls.Add(Me.Label141)
            Me.PAN_CONC_EFF2.Controls.Add(Me.Label138)
            Me.PAN_CONC_EFF2.Controls.Add(Me.TXT_ConcIeffect2)
            Me.PAN_CONC_EFF2.Location = New System.Drawing.Point(382, WALL_TYPE_SECANT_CONC_2ND_REINF)
            Me.PAN_CONC_EFF2.Name = "PAN_CONC_EFF2"
            Me.PAN_CONC_EFF2.Size = New System.Drawing.Size(252, WALL_TYPE_SECANT_CONC_2ND_REINF)
            Me.PAN_CONC_EFF2.TabIndex = 78
            '
            'LAB_EFF_NOTE
            '
            Me.LAB_EFF_NOTE.Dock = System.Windows.Forms.DockStyle.Right
            Me.LAB_EFF_NOTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_EFF_NOTE.Location = New System.Drawing.Point(124, 0)
            Me.LAB_EFF_NOTE.Name = "LAB_EFF_NOTE"
            Me.LAB_EFF_NOTE.Size = New System.Drawing.Size(128, WALL_TYPE_SECANT_CONC_2ND_REINF)
            Me.LAB_EFF_NOTE.TabIndex = 78
            Me.LAB_EFF_NOTE.Text = "Used with recalc button and for secant piles"
            '
            'Label141
            '
            Me.Label141.ImageAlign = System.Drawing.ContentAlignment.TopRight
            Me.Label141.Location = New System.Drawing.Point(2, 4)
            Me.Label141.Name = "Label141"
            Me.Label141.Size = New System.Drawing.Size(61, WALL_TYPE_SPTC_Steel_DoubleChannels)
            Me.Label141.TabIndex = 77
            Me.Label141.Text = "Eff. conc"
            Me.Label141.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label138
            '
            Me.Label138.AutoSize = True
            Me.Label138.Location = New System.Drawing.Point(102, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
            Me.Label138.Name = "Label138"
            Me.Label138.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_Beams_I, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.Label138.TabIndex = 76
            Me.Label138.Text = "%"
            '
            'TXT_ConcIeffect2
            '
            Me.TXT_ConcIeffect2.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_ConcIeffect2.Id = "e5df54d9-0d9f-4db9-a4ab-f7b793bee0cc"
            Me.TXT_ConcIeffect2.Location = New System.Drawing.Point(66, 6)
            Me.TXT_ConcIeffect2.Name = "TXT_ConcIeffect2"
            Me.TXT_ConcIeffect2.Size = New System.Drawing.Size(WALL_TYPE_SecantPile_HS, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_ConcIeffect2.TabIndex = 75
            Me.TXT_ConcIeffect2.Text = "0"
            Me.TXT_ConcIeffect2.TextEditorWidth = WALL_TYPE_BoxSheet_Z
            '
            'BTN_Recalc_Conc_Ixx
            '
            Me.BTN_Recalc_Conc_Ixx.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
            Me.BTN_Recalc_Conc_Ixx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.BTN_Recalc_Conc_Ixx.Location = New System.Drawing.Point(381, WALL_TYPE_SecantPile_UnreinforcedConcrete)
            Me.BTN_Recalc_Conc_Ixx.Name = "BTN_Recalc_Conc_Ixx"
            Me.BTN_Recalc_Conc_Ixx.Size = New System.Drawing.Size(212, WALL_TYPE_SPTC_Steel_DoubleChannels)
            Me.BTN_Recalc_Conc_Ixx.TabIndex = 74
            Me.BTN_Recalc_Conc_Ixx.Text = "Recalculate Ixx - slice analysis"
            Me.BTN_Recalc_Conc_Ixx.UseVisualStyleBackColor = False
            '
            'PAN_ConcreteRect
            '
            Me.PAN_ConcreteRect.Controls.Add(Me.PAN_Tpanel)
            Me.PAN_ConcreteRect.Controls.Add(Me.Label70)
            Me.PAN_ConcreteRect.Controls.Add(Me.LAB_D14)
            Me.PAN_ConcreteRect.Controls.Add(Me.TXT_Bf)
            Me.PAN_ConcreteRect.Location = New System.Drawing.Point(3, WALL_TYPE_TangentPile_HS)
            Me.PAN_ConcreteRect.Name = "PAN_ConcreteRect"
            Me.PAN_ConcreteRect.Size = New System.Drawing.Size(364, WALL_TYPE_Combined_SingleBeam)
            Me.PAN_ConcreteRect.TabIndex = 72
            '
            'PAN_Tpanel
            '
            Me.PAN_Tpanel.Controls.Add(Me.Label66)
            Me.PAN_Tpanel.Controls.Add(Me.LAB_D15)
            Me.PAN_Tpanel.Controls.Add(Me.TXT_tf)
            Me.PAN_Tpanel.Controls.Add(Me.LAB_D16)
            Me.PAN_Tpanel.Controls.Add(Me.Label68)
            Me.PAN_Tpanel.Controls.Add(Me.TXT_Bw)
            Me.PAN_Tpanel.Location = New System.Drawing.Point(111, 1)
            Me.PAN_Tpanel.Name = "PAN_Tpanel"
            Me.PAN_Tpanel.Size = New System.Drawing.Size(253, WALL_TYPE_T_Diaphragm_wall)
            Me.PAN_Tpanel.TabIndex = 72
            Me.PAN_Tpanel.Visible = False
            '
            'TXT_tf
            '
            Me.TXT_tf.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_tf.Id = "d6748bb7-a55e-42f5-a21b-7f01de10d2c9"
            Me.TXT_tf.Location = New System.Drawing.Point(143, 2)
            Me.TXT_tf.Name = "TXT_tf"
            Me.TXT_tf.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_tf.TabIndex = 71
            Me.TXT_tf.Text = "0"
            Me.TXT_tf.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_Bw
            '
            Me.TXT_Bw.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Bw.Id = "3213aaa3-5fcc-4f37-bcf0-a5be71e35186"
            Me.TXT_Bw.Location = New System.Drawing.Point(WALL_TYPE_SP_RECT, 2)
            Me.TXT_Bw.Name = "TXT_Bw"
            Me.TXT_Bw.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Bw.TabIndex = 69
            Me.TXT_Bw.Text = "0"
            Me.TXT_Bw.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_Bf
            '
            Me.TXT_Bf.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Bf.Id = "c8adae41-29a4-4faa-bff0-a6b94ced644b"
            Me.TXT_Bf.Location = New System.Drawing.Point(WALL_TYPE_Combined_DoubleBeam, 3)
            Me.TXT_Bf.Name = "TXT_Bf"
            Me.TXT_Bf.Size = New System.Drawing.Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Bf.TabIndex = 67
            Me.TXT_Bf.Text = "0"
            Me.TXT_Bf.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_Ixx
            '
            Me.TXT_Ixx.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Ixx.Id = "4dffe314-09b8-4127-a525-cd96736b0a57"
            Me.TXT_Ixx.Location = New System.Drawing.Point(259, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.TXT_Ixx.Name = "TXT_Ixx"
            Me.TXT_Ixx.Size = New System.Drawing.Size(72, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Ixx.TabIndex = 70
            Me.TXT_Ixx.Text = "0"
            Me.TXT_Ixx.TextEditorWidth = 66
            '
            'TXT_Afix
            '
            Me.TXT_Afix.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Afix.Id = "ae1fe65e-24b6-43a3-9abe-1da03b817d6a"
            Me.TXT_Afix.Location = New System.Drawing.Point(154, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.TXT_Afix.Name = "TXT_Afix"
            Me.TXT_Afix.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Afix.TabIndex = 68
            Me.TXT_Afix.Text = "0"
            Me.TXT_Afix.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'TXT_D
            '
            Me.TXT_D.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_D.Id = "8ea9d0db-30a8-4fc2-a507-073c5c8bd443"
            Me.TXT_D.Location = New System.Drawing.Point(WALL_TYPE_BoxSheet_DoubleU, WALL_TYPE_TangentPile_Steel_Beams_I)
            Me.TXT_D.Name = "TXT_D"
            Me.TXT_D.Size = New System.Drawing.Size(46, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_D.TabIndex = 66
            Me.TXT_D.Text = "0"
            Me.TXT_D.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'GRB_Rebar1
            '
            Me.GRB_Rebar1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            Me.GRB_Rebar1.Controls.Add(Me.CHK_SingleLayer)
            Me.GRB_Rebar1.Controls.Add(Me.BTN_SecondaryPileReinf)
            Me.GRB_Rebar1.Controls.Add(Me.BTN_EditCustomR)
            Me.GRB_Rebar1.Controls.Add(Me.CHK_UseManualReinforcement)
            Me.GRB_Rebar1.Controls.Add(Me.CHK_UseMultipleReinforcements)
            Me.GRB_Rebar1.Dock = System.Windows.Forms.DockStyle.Top
            Me.GRB_Rebar1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.GRB_Rebar1.Location = New System.Drawing.Point(0, 0)
            Me.GRB_Rebar1.Name = "GRB_Rebar1"
            Me.GRB_Rebar1.Size = New System.Drawing.Size(688, 64)
            Me.GRB_Rebar1.TabIndex = WALL_TYPE_SECANT_CONC_2ND_REINF
            Me.GRB_Rebar1.TabStop = False
            Me.GRB_Rebar1.Text = "1. Concrete Section Type"
            '
            'CHK_SingleLayer
            '
            Me.CHK_SingleLayer.AutoSize = True
            Me.CHK_SingleLayer.Location = New System.Drawing.Point(16, WALL_TYPE_CORRUGATED_SHEET)
            Me.CHK_SingleLayer.Name = "CHK_SingleLayer"
            Me.CHK_SingleLayer.Size = New System.Drawing.Size(167, WALL_TYPE_TangentPile_Steel_DoubleChannels)
            Me.CHK_SingleLayer.TabIndex = 90
            Me.CHK_SingleLayer.Text = "Use single reinforcement layer"
            Me.CHK_SingleLayer.UseVisualStyleBackColor = True
            '
            'BTN_SecondaryPileReinf
            '
            Me.BTN_SecondaryPileReinf.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
            Me.BTN_SecondaryPileReinf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.BTN_SecondaryPileReinf.Location = New System.Drawing.Point(380, WALL_TYPE_TangentPile_HS)
            Me.BTN_SecondaryPileReinf.Name = "BTN_SecondaryPileReinf"
            Me.BTN_SecondaryPileReinf.Size = New System.Drawing.Size(213, WALL_TYPE_SPTC_Steel_Pipes_Filled)
            Me.BTN_SecondaryPileReinf.TabIndex = 89
            Me.BTN_SecondaryPileReinf.Text = "Edit Secondary Pile Reinforcement"
            Me.BTN_SecondaryPileReinf.UseVisualStyleBackColor = False
            Me.BTN_SecondaryPileReinf.Visible = False
            '
            'BTN_EditCustomR
            '
            Me.BTN_EditCustomR.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
            Me.BTN_EditCustomR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.BTN_EditCustomR.Location = New System.Drawing.Point(380, 3)
            Me.BTN_EditCustomR.Name = "BTN_EditCustomR"
            Me.BTN_EditCustomR.Size = New System.Drawing.Size(213, WALL_TYPE_SecantPile_HS)
            Me.BTN_EditCustomR.TabIndex = 73
            Me.BTN_EditCustomR.Text = "Edit Reinforcement"
            Me.BTN_EditCustomR.UseVisualStyleBackColor = False
            Me.BTN_EditCustomR.Visible = False
            '
            'CHK_UseManualReinforcement
            '
            Me.CHK_UseManualReinforcement.Id = "245f1cf0-2819-40ab-b560-5993ba518c0e"
            Me.CHK_UseManualReinforcement.Location = New System.Drawing.Point(268, 7)
            Me.CHK_UseManualReinforcement.Name = "CHK_UseManualReinforcement"
            Me.CHK_UseManualReinforcement.Size = New System.Drawing.Size(111, WALL_TYPE_T_Diaphragm_wall)
            Me.CHK_UseManualReinforcement.TabIndex = 88
            Me.CHK_UseManualReinforcement.Text = "Define custom reinforcement"
            Me.CHK_UseManualReinforcement.WordWrap = True
            '
            'CHK_UseMultipleReinforcements
            '
            Me.CHK_UseMultipleReinforcements.Id = "22a0ff44-e2eb-4007-9003-2d319445e63e"
            Me.CHK_UseMultipleReinforcements.Location = New System.Drawing.Point(7, WALL_TYPE_TangentPile_Steel_Beams_I)
            Me.CHK_UseMultipleReinforcements.Name = "CHK_UseMultipleReinforcements"
            Me.CHK_UseMultipleReinforcements.Size = New System.Drawing.Size(252, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.CHK_UseMultipleReinforcements.TabIndex = 87
            Me.CHK_UseMultipleReinforcements.Text = "Use more than one reinforcement sections"
            '
            'TabPageMultipleReinforcement
            '
            Me.TabPageMultipleReinforcement.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
            Me.TabPageMultipleReinforcement.Controls.Add(Me.Panel2)
            Me.TabPageMultipleReinforcement.Controls.Add(Me.Panel1)
            Me.TabPageMultipleReinforcement.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
            Me.TabPageMultipleReinforcement.Name = "TabPageMultipleReinforcement"
            Me.TabPageMultipleReinforcement.Padding = New System.Windows.Forms.Padding(3)
            Me.TabPageMultipleReinforcement.Size = New System.Drawing.Size(1284, 811)
            Me.TabPageMultipleReinforcement.TabIndex = 6
            Me.TabPageMultipleReinforcement.Text = "D.2 Multiple Reinforcement Options"
            Me.TabPageMultipleReinforcement.UseVisualStyleBackColor = True
            '
            'Panel2
            '
            Me.Panel2.Controls.Add(Me.DGV_MultipleReinforcement)
            Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel2.Location = New System.Drawing.Point(3, 3)
            Me.Panel2.Name = "Panel2"
            Me.Panel2.Size = New System.Drawing.Size(1278, 768)
            Me.Panel2.TabIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
            '
            'DGV_MultipleReinforcement
            '
            Me.DGV_MultipleReinforcement.AllowUserToAddRows = False
            Me.DGV_MultipleReinforcement.AllowUserToDeleteRows = False
            Me.DGV_MultipleReinforcement.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
            Me.DGV_MultipleReinforcement.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Me.DGV_MultipleReinforcement.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.DGV_MultipleReinforcement.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_RL, Me.COL_LBAR, Me.COL_L_Nb, Me.COL_L_As, Me.COL_L_c, Me.COL_R_Bar, Me.COL_R_Nbars, Me.COL_R_As, Me.COL_R_c, Me.COL_RV_Include, Me.COL_RV_Bar, Me.COL_RV_As, Me.COL_RV_Sh, Me.COL_RV_Sv, Me.COL_UseMulti, Me.COL_EditMulti})
            Me.DGV_MultipleReinforcement.Dock = System.Windows.Forms.DockStyle.Fill
            Me.DGV_MultipleReinforcement.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
            Me.DGV_MultipleReinforcement.Location = New System.Drawing.Point(0, 0)
            Me.DGV_MultipleReinforcement.Name = "DGV_MultipleReinforcement"
            Me.DGV_MultipleReinforcement.RowHeadersWidth = 50
            Me.DGV_MultipleReinforcement.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
            Me.DGV_MultipleReinforcement.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
            Me.DGV_MultipleReinforcement.Size = New System.Drawing.Size(1278, 768)
            Me.DGV_MultipleReinforcement.TabIndex = 8
            '
            'COL_RL
            '
            Me.COL_RL.HeaderText = "Length"
            Me.COL_RL.MinimumWidth = 6
            Me.COL_RL.Name = "COL_RL"
            Me.COL_RL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_RL.Width = 50
            '
            'COL_LBAR
            '
            Me.COL_LBAR.HeaderText = "Left Bars"
            Me.COL_LBAR.MinimumWidth = 6
            Me.COL_LBAR.Name = "COL_LBAR"
            Me.COL_LBAR.Width = 50
            '
            'COL_L_Nb
            '
            Me.COL_L_Nb.HeaderText = "Left No. Bars"
            Me.COL_L_Nb.MinimumWidth = 6
            Me.COL_L_Nb.Name = "COL_L_Nb"
            Me.COL_L_Nb.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_L_Nb.Width = 50
            '
            'COL_L_As
            '
            Me.COL_L_As.HeaderText = "Left Area AsLeft"
            Me.COL_L_As.MinimumWidth = 6
            Me.COL_L_As.Name = "COL_L_As"
            Me.COL_L_As.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_L_As.Width = 50
            '
            'COL_L_c
            '
            Me.COL_L_c.HeaderText = "Left Reinf. Cleft"
            Me.COL_L_c.MinimumWidth = 6
            Me.COL_L_c.Name = "COL_L_c"
            Me.COL_L_c.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_L_c.Width = 50
            '
            'COL_R_Bar
            '
            Me.COL_R_Bar.HeaderText = "Right Bars"
            Me.COL_R_Bar.MinimumWidth = 6
            Me.COL_R_Bar.Name = "COL_R_Bar"
            Me.COL_R_Bar.Width = 50
            '
            'COL_R_Nbars
            '
            Me.COL_R_Nbars.HeaderText = "Right No. Bars"
            Me.COL_R_Nbars.MinimumWidth = 6
            Me.COL_R_Nbars.Name = "COL_R_Nbars"
            Me.COL_R_Nbars.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_R_Nbars.Width = 50
            '
            'COL_R_As
            '
            Me.COL_R_As.HeaderText = "Right Area AsRight"
            Me.COL_R_As.MinimumWidth = 6
            Me.COL_R_As.Name = "COL_R_As"
            Me.COL_R_As.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_R_As.Width = 50
            '
            'COL_R_c
            '
            Me.COL_R_c.HeaderText = "Right Cright"
            Me.COL_R_c.MinimumWidth = 6
            Me.COL_R_c.Name = "COL_R_c"
            Me.COL_R_c.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_R_c.Width = 50
            '
            'COL_RV_Include
            '
            Me.COL_RV_Include.FalseValue = "0"
            Me.COL_RV_Include.HeaderText = "Use Shear Reinf."
            Me.COL_RV_Include.IndeterminateValue = "-1"
            Me.COL_RV_Include.MinimumWidth = 6
            Me.COL_RV_Include.Name = "COL_RV_Include"
            Me.COL_RV_Include.TrueValue = "1"
            Me.COL_RV_Include.Width = 50
            '
            'COL_RV_Bar
            '
            Me.COL_RV_Bar.HeaderText = "Shear Reinf. Bars"
            Me.COL_RV_Bar.MinimumWidth = 6
            Me.COL_RV_Bar.Name = "COL_RV_Bar"
            Me.COL_RV_Bar.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
            Me.COL_RV_Bar.Width = 50
            '
            'COL_RV_As
            '
            Me.COL_RV_As.HeaderText = "Shear Reinf. Ashear"
            Me.COL_RV_As.MinimumWidth = 6
            Me.COL_RV_As.Name = "COL_RV_As"
            Me.COL_RV_As.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_RV_As.Width = 50
            '
            'COL_RV_Sh
            '
            Me.COL_RV_Sh.HeaderText = "Shear Reinf. Hor. Sh"
            Me.COL_RV_Sh.MinimumWidth = 6
            Me.COL_RV_Sh.Name = "COL_RV_Sh"
            Me.COL_RV_Sh.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_RV_Sh.Width = 50
            '
            'COL_RV_Sv
            '
            Me.COL_RV_Sv.HeaderText = "Shear Reinf. Vert. Sv"
            Me.COL_RV_Sv.MinimumWidth = 6
            Me.COL_RV_Sv.Name = "COL_RV_Sv"
            Me.COL_RV_Sv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            Me.COL_RV_Sv.Width = 50
            '
            'COL_UseMulti
            '
            Me.COL_UseMulti.FalseValue = "0"
            Me.COL_UseMulti.HeaderText = "Multiple layers"
            Me.COL_UseMulti.IndeterminateValue = "-1"
            Me.COL_UseMulti.MinimumWidth = 6
            Me.COL_UseMulti.Name = "COL_UseMulti"
            Me.COL_UseMulti.ReadOnly = True
            Me.COL_UseMulti.TrueValue = "1"
            Me.COL_UseMulti.Width = 125
            '
            'COL_EditMulti
            '
            Me.COL_EditMulti.HeaderText = "Edit multiple reinforcement"
            Me.COL_EditMulti.MinimumWidth = 6
            Me.COL_EditMulti.Name = "COL_EditMulti"
            Me.COL_EditMulti.Text = "Edit"
            Me.COL_EditMulti.UseColumnTextForButtonValue = True
            Me.COL_EditMulti.Width = 125
            '
            'Panel1
            '
            Me.Panel1.Controls.Add(Me.BTN_MR_Delete)
            Me.Panel1.Controls.Add(Me.BTN_MR_Add)
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.Panel1.Location = New System.Drawing.Point(3, 771)
            Me.Panel1.Name = "Panel1"
            Me.Panel1.Size = New System.Drawing.Size(1278, WALL_TYPE_SecantPile_HS)
            Me.Panel1.TabIndex = 9
            '
            'BTN_MR_Delete
            '
            Me.BTN_MR_Delete.Dock = System.Windows.Forms.DockStyle.Left
            Me.BTN_MR_Delete.Id = "5c7c31cb-ddd8-459a-b9f3-77b8177b9c73"
            Me.BTN_MR_Delete.Location = New System.Drawing.Point(108, 0)
            Me.BTN_MR_Delete.Name = "BTN_MR_Delete"
            Me.BTN_MR_Delete.Size = New System.Drawing.Size(110, WALL_TYPE_SecantPile_HS)
            Me.BTN_MR_Delete.TabIndex = 3
            Me.BTN_MR_Delete.Text = "Delete Section"
            Me.BTN_MR_Delete.WordWrap = True
            '
            'BTN_MR_Add
            '
            Me.BTN_MR_Add.Dock = System.Windows.Forms.DockStyle.Left
            Me.BTN_MR_Add.Id = "ba2475f2-fc47-456e-aab2-40229c800fc9"
            Me.BTN_MR_Add.Location = New System.Drawing.Point(0, 0)
            Me.BTN_MR_Add.Name = "BTN_MR_Add"
            Me.BTN_MR_Add.Size = New System.Drawing.Size(108, WALL_TYPE_SecantPile_HS)
            Me.BTN_MR_Add.TabIndex = 2
            Me.BTN_MR_Add.Text = "Add Section"
            Me.BTN_MR_Add.WordWrap = True
            '
            'TabPage_Lag
            '
            Me.TabPage_Lag.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
            Me.TabPage_Lag.Controls.Add(Me.GroupBox5)
            Me.TabPage_Lag.Controls.Add(Me.EFG_Lag_4)
            Me.TabPage_Lag.Controls.Add(Me.EFG_Lag_3C)
            Me.TabPage_Lag.Controls.Add(Me.EFG_Lag_3)
            Me.TabPage_Lag.Controls.Add(Me.EFG_Lag_2)
            Me.TabPage_Lag.Controls.Add(Me.EFG_Lag_0)
            Me.TabPage_Lag.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
            Me.TabPage_Lag.Name = "TabPage_Lag"
            Me.TabPage_Lag.Size = New System.Drawing.Size(1284, 811)
            Me.TabPage_Lag.TabIndex = 4
            Me.TabPage_Lag.Text = "E. Lagging"
            Me.TabPage_Lag.UseVisualStyleBackColor = True
            '
            'GroupBox5
            '
            Me.GroupBox5.Controls.Add(Me.Label113)
            Me.GroupBox5.Controls.Add(Me.GRB_LAG_Bending)
            Me.GroupBox5.Controls.Add(Me.GRB_LAG_UserPress)
            Me.GroupBox5.Controls.Add(Me.CBX_Lag_BendingType)
            Me.GroupBox5.Controls.Add(Me.CBX_LAG_PressureType)
            Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.GroupBox5.Location = New System.Drawing.Point(0, 310)
            Me.GroupBox5.Name = "GroupBox5"
            Me.GroupBox5.Size = New System.Drawing.Size(1284, 501)
            Me.GroupBox5.TabIndex = 4
            Me.GroupBox5.TabStop = False
            Me.GroupBox5.Text = "4. Calculation method"
            '
            'Label113
            '
            Me.Label113.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_DoubleChannels, 62)
            Me.Label113.Name = "Label113"
            Me.Label113.Size = New System.Drawing.Size(221, WALL_TYPE_Diaphragm_Wall)
            Me.Label113.TabIndex = 8
            Me.Label113.Text = "Bending and shear calculations"
            Me.Label113.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
            '
            'GRB_LAG_Bending
            '
            Me.GRB_LAG_Bending.Controls.Add(Me.TXT_LAG_ShearFactor)
            Me.GRB_LAG_Bending.Controls.Add(Me.TXT_LAG_BendingFactor)
            Me.GRB_LAG_Bending.Controls.Add(Me.Label104)
            Me.GRB_LAG_Bending.Controls.Add(Me.Label110)
            Me.GRB_LAG_Bending.Location = New System.Drawing.Point(363, 85)
            Me.GRB_LAG_Bending.Name = "GRB_LAG_Bending"
            Me.GRB_LAG_Bending.Size = New System.Drawing.Size(337, 66)
            Me.GRB_LAG_Bending.TabIndex = 3
            Me.GRB_LAG_Bending.TabStop = False
            Me.GRB_LAG_Bending.Text = "User defined bending and shear options"
            Me.GRB_LAG_Bending.Visible = False
            '
            'TXT_LAG_ShearFactor
            '
            Me.TXT_LAG_ShearFactor.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_LAG_ShearFactor.Id = "a48e5430-44da-4ae8-b861-21cab353cc3d"
            Me.TXT_LAG_ShearFactor.Location = New System.Drawing.Point(218, WALL_TYPE_SP_RECT)
            Me.TXT_LAG_ShearFactor.Name = "TXT_LAG_ShearFactor"
            Me.TXT_LAG_ShearFactor.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_LAG_ShearFactor.TabIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
            Me.TXT_LAG_ShearFactor.Text = "0"
            Me.TXT_LAG_ShearFactor.TextEditorWidth = 58
            '
            'TXT_LAG_BendingFactor
            '
            Me.TXT_LAG_BendingFactor.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_LAG_BendingFactor.Id = "8ca80983-23ed-41b1-b655-84a62b5e683b"
            Me.TXT_LAG_BendingFactor.Location = New System.Drawing.Point(218, WALL_TYPE_SecantPile_UnreinforcedConcrete)
            Me.TXT_LAG_BendingFactor.Name = "TXT_LAG_BendingFactor"
            Me.TXT_LAG_BendingFactor.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_LAG_BendingFactor.TabIndex = 9
            Me.TXT_LAG_BendingFactor.Text = "0"
            Me.TXT_LAG_BendingFactor.TextEditorWidth = 58
            '
            'Label104
            '
            Me.Label104.Location = New System.Drawing.Point(55, WALL_TYPE_SP_TIMBER_RECT)
            Me.Label104.Name = "Label104"
            Me.Label104.Size = New System.Drawing.Size(156, WALL_TYPE_Diaphragm_Wall)
            Me.Label104.TabIndex = 8
            Me.Label104.Text = "Shear factor (wL)"
            Me.Label104.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label110
            '
            Me.Label110.Location = New System.Drawing.Point(3, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.Label110.Name = "Label110"
            Me.Label110.Size = New System.Drawing.Size(227, WALL_TYPE_Diaphragm_Wall)
            Me.Label110.TabIndex = 7
            Me.Label110.Text = "Bending moment factor x (wL^2)"
            Me.Label110.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'GRB_LAG_UserPress
            '
            Me.GRB_LAG_UserPress.Controls.Add(Me.LAB_S3)
            Me.GRB_LAG_UserPress.Controls.Add(Me.TXT_LAG_MaxPressure)
            Me.GRB_LAG_UserPress.Controls.Add(Me.TXT_LAG_PressureFactor)
            Me.GRB_LAG_UserPress.Controls.Add(Me.Label88)
            Me.GRB_LAG_UserPress.Controls.Add(Me.Label92)
            Me.GRB_LAG_UserPress.Location = New System.Drawing.Point(363, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.GRB_LAG_UserPress.Name = "GRB_LAG_UserPress"
            Me.GRB_LAG_UserPress.Size = New System.Drawing.Size(337, 66)
            Me.GRB_LAG_UserPress.TabIndex = 2
            Me.GRB_LAG_UserPress.TabStop = False
            Me.GRB_LAG_UserPress.Text = "User defined pressure"
            Me.GRB_LAG_UserPress.Visible = False
            '
            'LAB_S3
            '
            Me.LAB_S3.Location = New System.Drawing.Point(282, WALL_TYPE_SP_TIMBER_RECT)
            Me.LAB_S3.Name = "LAB_S3"
            Me.LAB_S3.Size = New System.Drawing.Size(WALL_TYPE_Combined_PipePile, WALL_TYPE_Diaphragm_Wall)
            Me.LAB_S3.TabIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
            Me.LAB_S3.Text = "in"
            '
            'TXT_LAG_MaxPressure
            '
            Me.TXT_LAG_MaxPressure.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_LAG_MaxPressure.Id = "c0618c5f-455c-4477-9991-ef62de6a5dd2"
            Me.TXT_LAG_MaxPressure.Location = New System.Drawing.Point(218, WALL_TYPE_SP_RECT)
            Me.TXT_LAG_MaxPressure.Name = "TXT_LAG_MaxPressure"
            Me.TXT_LAG_MaxPressure.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_LAG_MaxPressure.TabIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
            Me.TXT_LAG_MaxPressure.Text = "0"
            Me.TXT_LAG_MaxPressure.TextEditorWidth = 58
            '
            'TXT_LAG_PressureFactor
            '
            Me.TXT_LAG_PressureFactor.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_LAG_PressureFactor.Id = "775ad433-b9e4-4433-8d4d-5eb7dc1ba812"
            Me.TXT_LAG_PressureFactor.Location = New System.Drawing.Point(218, WALL_TYPE_SecantPile_UnreinforcedConcrete)
            Me.TXT_LAG_PressureFactor.Name = "TXT_LAG_PressureFactor"
            Me.TXT_LAG_PressureFactor.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_LAG_PressureFactor.TabIndex = 9
            Me.TXT_LAG_PressureFactor.Text = "0"
            Me.TXT_LAG_PressureFactor.TextEditorWidth = 58
            '
            'Label88
            '
            Me.Label88.Location = New System.Drawing.Point(55, WALL_TYPE_SP_TIMBER_RECT)
            Me.Label88.Name = "Label88"
            Me.Label88.Size = New System.Drawing.Size(156, WALL_TYPE_Diaphragm_Wall)
            Me.Label88.TabIndex = 8
            Me.Label88.Text = "Maximum pressure"
            Me.Label88.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label92
            '
            Me.Label92.Location = New System.Drawing.Point(55, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.Label92.Name = "Label92"
            Me.Label92.Size = New System.Drawing.Size(195, WALL_TYPE_Diaphragm_Wall)
            Me.Label92.TabIndex = 7
            Me.Label92.Text = "Soil pressure factor ( 0 to 1)"
            Me.Label92.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'CBX_Lag_BendingType
            '
            Me.CBX_Lag_BendingType.BackColor = System.Drawing.SystemColors.Window
            Me.CBX_Lag_BendingType.Editable = False
            Me.CBX_Lag_BendingType.FormattingEnabled = False
            Me.CBX_Lag_BendingType.Id = "b18cd60d-84eb-475b-846e-3dbb8f6ab024"
            Me.CBX_Lag_BendingType.Items.AddRange(New Object() {"Simple span bending", "50% pressure at center", "User defined"})
            Me.CBX_Lag_BendingType.Location = New System.Drawing.Point(7, 85)
            Me.CBX_Lag_BendingType.Name = "CBX_Lag_BendingType"
            Me.CBX_Lag_BendingType.Size = New System.Drawing.Size(341, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.CBX_Lag_BendingType.TabIndex = 1
            Me.CBX_Lag_BendingType.TextEditorWidth = 322
            '
            'CBX_LAG_PressureType
            '
            Me.CBX_LAG_PressureType.BackColor = System.Drawing.SystemColors.Window
            Me.CBX_LAG_PressureType.Editable = False
            Me.CBX_LAG_PressureType.FormattingEnabled = False
            Me.CBX_LAG_PressureType.Id = "eca204fa-14cf-483e-a38b-0d2ebd2e300e"
            Me.CBX_LAG_PressureType.Items.AddRange(New Object() {"California trenching and shoring manual", "Full active earth pressures", "User defined"})
            Me.CBX_LAG_PressureType.Location = New System.Drawing.Point(7, 16)
            Me.CBX_LAG_PressureType.Name = "CBX_LAG_PressureType"
            Me.CBX_LAG_PressureType.Size = New System.Drawing.Size(341, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.CBX_LAG_PressureType.TabIndex = 0
            Me.CBX_LAG_PressureType.Text = "California trenching and shoring manual"
            Me.CBX_LAG_PressureType.TextEditorWidth = 322
            '
            'EFG_Lag_4
            '
            Me.EFG_Lag_4.Controls.Add(Me.LST_LagPosition)
            Me.EFG_Lag_4.Dock = System.Windows.Forms.DockStyle.Top
            Me.EFG_Lag_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.EFG_Lag_4.Location = New System.Drawing.Point(0, 254)
            Me.EFG_Lag_4.Name = "EFG_Lag_4"
            Me.EFG_Lag_4.Size = New System.Drawing.Size(1284, 56)
            Me.EFG_Lag_4.TabIndex = 3
            Me.EFG_Lag_4.TabStop = False
            Me.EFG_Lag_4.Text = "3. Lagging Position"
            '
            'LST_LagPosition
            '
            Me.LST_LagPosition.BackColor = System.Drawing.SystemColors.Window
            Me.LST_LagPosition.Editable = False
            Me.LST_LagPosition.FormattingEnabled = False
            Me.LST_LagPosition.Id = "17cfbd60-73cd-4ef4-a911-daa05e63927a"
            Me.LST_LagPosition.Items.AddRange(New Object() {"Left side outside of pile face", "Left side inside flange", "Center of wall", "Right side inside flange", "Right side outside of pile face"})
            Me.LST_LagPosition.Location = New System.Drawing.Point(7, 16)
            Me.LST_LagPosition.Name = "LST_LagPosition"
            Me.LST_LagPosition.Size = New System.Drawing.Size(341, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.LST_LagPosition.TabIndex = 0
            Me.LST_LagPosition.TextEditorWidth = 322
            '
            'EFG_Lag_3C
            '
            Me.EFG_Lag_3C.Controls.Add(Me.LAB_FY10)
            Me.EFG_Lag_3C.Controls.Add(Me.LAB_DX71)
            Me.EFG_Lag_3C.Controls.Add(Me.TXT_LAG_SteelFy)
            Me.EFG_Lag_3C.Controls.Add(Me.TXT_LAG_SteelT)
            Me.EFG_Lag_3C.Controls.Add(Me.Label127)
            Me.EFG_Lag_3C.Controls.Add(Me.Label130)
            Me.EFG_Lag_3C.Dock = System.Windows.Forms.DockStyle.Top
            Me.EFG_Lag_3C.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.EFG_Lag_3C.Location = New System.Drawing.Point(0, 195)
            Me.EFG_Lag_3C.Name = "EFG_Lag_3C"
            Me.EFG_Lag_3C.Size = New System.Drawing.Size(1284, 59)
            Me.EFG_Lag_3C.TabIndex = 5
            Me.EFG_Lag_3C.TabStop = False
            Me.EFG_Lag_3C.Text = "2.c. Steel plate lagging properties"
            '
            'LAB_FY10
            '
            Me.LAB_FY10.Location = New System.Drawing.Point(533, WALL_TYPE_TangentPile_UnreinforcedConcrete)
            Me.LAB_FY10.Name = "LAB_FY10"
            Me.LAB_FY10.Size = New System.Drawing.Size(WALL_TYPE_Combined_PipePile, WALL_TYPE_Diaphragm_Wall)
            Me.LAB_FY10.TabIndex = 8
            Me.LAB_FY10.Text = "in"
            '
            'LAB_DX71
            '
            Me.LAB_DX71.Location = New System.Drawing.Point(235, WALL_TYPE_Diaphragm_Wall)
            Me.LAB_DX71.Name = "LAB_DX71"
            Me.LAB_DX71.Size = New System.Drawing.Size(WALL_TYPE_Combined_PipePile, WALL_TYPE_Diaphragm_Wall)
            Me.LAB_DX71.TabIndex = 7
            Me.LAB_DX71.Text = "in"
            '
            'TXT_LAG_SteelFy
            '
            Me.TXT_LAG_SteelFy.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_LAG_SteelFy.Id = "1733eadd-2383-4ca5-b2cf-edb60685846b"
            Me.TXT_LAG_SteelFy.Location = New System.Drawing.Point(469, 16)
            Me.TXT_LAG_SteelFy.Name = "TXT_LAG_SteelFy"
            Me.TXT_LAG_SteelFy.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_LAG_SteelFy.TabIndex = 6
            Me.TXT_LAG_SteelFy.Text = "0"
            Me.TXT_LAG_SteelFy.TextEditorWidth = 58
            '
            'TXT_LAG_SteelT
            '
            Me.TXT_LAG_SteelT.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_LAG_SteelT.Id = "2652e94c-7554-4f6a-8b6d-1f3b12045bf0"
            Me.TXT_LAG_SteelT.Location = New System.Drawing.Point(168, WALL_TYPE_TangentPile_UnreinforcedConcrete)
            Me.TXT_LAG_SteelT.Name = "TXT_LAG_SteelT"
            Me.TXT_LAG_SteelT.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_LAG_SteelT.TabIndex = 5
            Me.TXT_LAG_SteelT.Text = "0"
            Me.TXT_LAG_SteelT.TextEditorWidth = 58
            '
            'Label127
            '
            Me.Label127.Location = New System.Drawing.Point(306, WALL_TYPE_TangentPile_UnreinforcedConcrete)
            Me.Label127.Name = "Label127"
            Me.Label127.Size = New System.Drawing.Size(156, WALL_TYPE_Diaphragm_Wall)
            Me.Label127.TabIndex = 3
            Me.Label127.Text = "Fy.steel"
            Me.Label127.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label130
            '
            Me.Label130.Location = New System.Drawing.Point(5, WALL_TYPE_Diaphragm_Wall)
            Me.Label130.Name = "Label130"
            Me.Label130.Size = New System.Drawing.Size(156, WALL_TYPE_Diaphragm_Wall)
            Me.Label130.TabIndex = 2
            Me.Label130.Text = "Lagging Thickness"
            Me.Label130.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'EFG_Lag_3
            '
            Me.EFG_Lag_3.Controls.Add(Me.BTN_ConcLag_Edit)
            Me.EFG_Lag_3.Controls.Add(Me.Label45)
            Me.EFG_Lag_3.Controls.Add(Me.LAB_DX40)
            Me.EFG_Lag_3.Controls.Add(Me.RTXT_LagArch)
            Me.EFG_Lag_3.Controls.Add(Me.RTXT_ConcLag_T)
            Me.EFG_Lag_3.Controls.Add(Me.CBX_ConcLag)
            Me.EFG_Lag_3.Controls.Add(Me.Label37)
            Me.EFG_Lag_3.Controls.Add(Me.Label33)
            Me.EFG_Lag_3.Controls.Add(Me.Label34)
            Me.EFG_Lag_3.Dock = System.Windows.Forms.DockStyle.Top
            Me.EFG_Lag_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.EFG_Lag_3.Location = New System.Drawing.Point(0, 118)
            Me.EFG_Lag_3.Name = "EFG_Lag_3"
            Me.EFG_Lag_3.Size = New System.Drawing.Size(1284, 77)
            Me.EFG_Lag_3.TabIndex = 2
            Me.EFG_Lag_3.TabStop = False
            Me.EFG_Lag_3.Text = "2.B: Concrete Lagging Properties"
            '
            'BTN_ConcLag_Edit
            '
            Me.BTN_ConcLag_Edit.Id = "52970647-8b49-4b35-8ffa-54f5651b0603"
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
            Me.RTXT_LagArch.Id = "124e1fe4-9934-4f46-b2ef-434fe667a514"
            Me.RTXT_LagArch.Location = New System.Drawing.Point(469, 45)
            Me.RTXT_LagArch.Name = "RTXT_LagArch"
            Me.RTXT_LagArch.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.RTXT_LagArch.TabIndex = 6
            Me.RTXT_LagArch.Text = "0"
            Me.RTXT_LagArch.TextEditorWidth = 58
            '
            'RTXT_ConcLag_T
            '
            Me.RTXT_ConcLag_T.BackColor = System.Drawing.SystemColors.Window
            Me.RTXT_ConcLag_T.Id = "3345e80a-c9f9-4709-9497-b950dbd7596f"
            Me.RTXT_ConcLag_T.Location = New System.Drawing.Point(170, 45)
            Me.RTXT_ConcLag_T.Name = "RTXT_ConcLag_T"
            Me.RTXT_ConcLag_T.Size = New System.Drawing.Size(63, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.RTXT_ConcLag_T.TabIndex = 5
            Me.RTXT_ConcLag_T.Text = "0"
            Me.RTXT_ConcLag_T.TextEditorWidth = 58
            '
            'CBX_ConcLag
            '
            Me.CBX_ConcLag.BackColor = System.Drawing.SystemColors.Window
            Me.CBX_ConcLag.Editable = False
            Me.CBX_ConcLag.FormattingEnabled = False
            Me.CBX_ConcLag.Id = "830c3afc-b0c8-46d5-9e2f-e5010f896004"
            Me.CBX_ConcLag.Location = New System.Drawing.Point(170, 16)
            Me.CBX_ConcLag.Name = "CBX_ConcLag"
            Me.CBX_ConcLag.Size = New System.Drawing.Size(178, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.CBX_ConcLag.TabIndex = 4
            Me.CBX_ConcLag.TextEditorWidth = 159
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
        End Sub

    End Class

End Namespace
