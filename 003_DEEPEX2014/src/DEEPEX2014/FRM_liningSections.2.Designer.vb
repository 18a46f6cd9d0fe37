Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Me.CBX_latticeMat.TextEditorWidth = 101
        Me.Label5.Location = New System.Drawing.Point(10, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 20)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Section"
        Me.Label43.Location = New System.Drawing.Point(10, 28)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(74, 20)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Section type"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Enabled = False
        Me.CheckBox2.Location = New System.Drawing.Point(347, 117)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(137, 17)
        Me.CheckBox2.TabIndex = 137
        Me.CheckBox2.Text = "Edit properties manually"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'TabPageUserRein
        '
        Me.TabPageUserRein.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageUserRein.Controls.Add(Me.GRB_SoldierPiles2)
        Me.TabPageUserRein.Controls.Add(Me.Panel5)
        Me.TabPageUserRein.Location = New System.Drawing.Point(4, 22)
        Me.TabPageUserRein.Name = "TabPageUserRein"
        Me.TabPageUserRein.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageUserRein.Size = New System.Drawing.Size(1142, 687)
        Me.TabPageUserRein.TabIndex = 1
        Me.TabPageUserRein.Text = "C.User defined Reinforcement"
        Me.TabPageUserRein.UseVisualStyleBackColor = True
        '
        'GRB_SoldierPiles2
        '
        Me.GRB_SoldierPiles2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoldierPiles2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SoldierPiles2.Location = New System.Drawing.Point(3, 3)
        Me.GRB_SoldierPiles2.Name = "GRB_SoldierPiles2"
        Me.GRB_SoldierPiles2.Size = New System.Drawing.Size(1136, 115)
        Me.GRB_SoldierPiles2.TabIndex = 0
        Me.GRB_SoldierPiles2.TabStop = False
        Me.GRB_SoldierPiles2.Text = "1. General - Steel Beam Section"
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1136, 681)
        Me.Panel5.TabIndex = 3
        '
        'TabPageGen
        '
        Me.TabPageGen.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageGen.Controls.Add(Me.EfgGroupBox4)
        Me.TabPageGen.Controls.Add(Me.EfgGroupBox3)
        Me.TabPageGen.Controls.Add(Me.EfgGroupBox2)
        Me.TabPageGen.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGen.Name = "TabPageGen"
        Me.TabPageGen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGen.Size = New System.Drawing.Size(1142, 687)
        Me.TabPageGen.TabIndex = 0
        Me.TabPageGen.Text = "A. Lining Type"
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.Controls.Add(Me.TABCL_sections)
        Me.EfgGroupBox4.Controls.Add(Me.GRB_DRAW)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox4.Location = New System.Drawing.Point(192, 47)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(947, 602)
        Me.EfgGroupBox4.TabIndex = 2
        Me.EfgGroupBox4.TabStop = False
        '
        'TABCL_sections
        '
        Me.TABCL_sections.Controls.Add(Me.TabPage_ReinforcedConcrete)
        Me.TABCL_sections.Controls.Add(Me.TabPage4)
        Me.TABCL_sections.Controls.Add(Me.TabPage3)
        Me.TABCL_sections.Controls.Add(Me.TabPage5)
        Me.TABCL_sections.Controls.Add(Me.TabPage1)
        Me.TABCL_sections.Controls.Add(Me.TAB_CorSheet)
        Me.TABCL_sections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TABCL_sections.Location = New System.Drawing.Point(3, 16)
        Me.TABCL_sections.Name = "TABCL_sections"
        Me.TABCL_sections.SelectedIndex = 0
        Me.TABCL_sections.Size = New System.Drawing.Size(633, 583)
        Me.TABCL_sections.TabIndex = 0
        '
        'TabPage_ReinforcedConcrete
        '
        Me.TabPage_ReinforcedConcrete.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage_ReinforcedConcrete.Controls.Add(Me.GroupBox9)
        Me.TabPage_ReinforcedConcrete.Controls.Add(Me.EfgGroupBox6)
        Me.TabPage_ReinforcedConcrete.Controls.Add(Me.GroupBox7)
        Me.TabPage_ReinforcedConcrete.Controls.Add(Me.GroupBox5)
        Me.TabPage_ReinforcedConcrete.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_ReinforcedConcrete.Name = "TabPage_ReinforcedConcrete"
        Me.TabPage_ReinforcedConcrete.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_ReinforcedConcrete.Size = New System.Drawing.Size(625, 557)
        Me.TabPage_ReinforcedConcrete.TabIndex = 0
        Me.TabPage_ReinforcedConcrete.Text = "ReinforcedConcrete"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label4)
        Me.GroupBox9.Controls.Add(Me.Label47)
        Me.GroupBox9.Controls.Add(Me.TXT_EAlining)
        Me.GroupBox9.Controls.Add(Me.LBL_EI)
        Me.GroupBox9.Controls.Add(Me.LBL_EA)
        Me.GroupBox9.Controls.Add(Me.TXT_EIlining)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(3, 503)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(619, 48)
        Me.GroupBox9.TabIndex = 154
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "7. Lining Section Properties"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(13, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(121, 16)
        Me.Label4.TabIndex = 117
        Me.Label4.Text = "section overall EA"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label47
        '
        Me.Label47.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label47.Location = New System.Drawing.Point(249, 17)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(121, 16)
        Me.Label47.TabIndex = 153
        Me.Label47.Text = "section overall EI"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_EAlining
        '
        Me.TXT_EAlining.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EAlining.Enabled = False
        Me.TXT_EAlining.Id = "630d2260-e3d6-4167-93b3-4e9ae5e55095"
        Me.TXT_EAlining.Location = New System.Drawing.Point(146, 13)
        Me.TXT_EAlining.Name = "TXT_EAlining"
        Me.TXT_EAlining.Size = New System.Drawing.Size(70, 21)
        Me.TXT_EAlining.TabIndex = 118
        Me.TXT_EAlining.Text = "0"
        Me.TXT_EAlining.TextEditorWidth = 64
        '
        'LBL_EI
        '
        Me.LBL_EI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_EI.Location = New System.Drawing.Point(456, 16)
        Me.LBL_EI.Name = "LBL_EI"
        Me.LBL_EI.Size = New System.Drawing.Size(58, 16)
        Me.LBL_EI.TabIndex = 152
        Me.LBL_EI.Text = "in"
        '
        'LBL_EA
        '
        Me.LBL_EA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_EA.Location = New System.Drawing.Point(220, 17)
        Me.LBL_EA.Name = "LBL_EA"
        Me.LBL_EA.Size = New System.Drawing.Size(44, 15)
        Me.LBL_EA.TabIndex = 149
        Me.LBL_EA.Text = "in"
        '
        'TXT_EIlining
        '
        Me.TXT_EIlining.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EIlining.Enabled = False
        Me.TXT_EIlining.Id = "42f5375a-ee33-45b4-8451-b7f8780cc9dd"
        Me.TXT_EIlining.Location = New System.Drawing.Point(382, 12)
        Me.TXT_EIlining.Name = "TXT_EIlining"
        Me.TXT_EIlining.Size = New System.Drawing.Size(70, 21)
        Me.TXT_EIlining.TabIndex = 151
        Me.TXT_EIlining.Text = "0"
        Me.TXT_EIlining.TextEditorWidth = 64
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.GRB_Conc2)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(3, 416)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(619, 87)
        Me.EfgGroupBox6.TabIndex = 5
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "6. Structural Materials"
        '
        'GRB_Conc2
        '
        Me.GRB_Conc2.Controls.Add(Me.PAN_RebarMAT)
        Me.GRB_Conc2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Conc2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Conc2.Location = New System.Drawing.Point(3, 16)
        Me.GRB_Conc2.Name = "GRB_Conc2"
        Me.GRB_Conc2.Size = New System.Drawing.Size(613, 67)
        Me.GRB_Conc2.TabIndex = 7
        Me.GRB_Conc2.TabStop = False
        Me.GRB_Conc2.Text = "Concrete - Rebar Materials"
        '
        'PAN_RebarMAT
        '
        Me.PAN_RebarMAT.Controls.Add(Me.BTN_CONC_Edit)
        Me.PAN_RebarMAT.Controls.Add(Me.BTN_REBARSTEEL_EDIT)
        Me.PAN_RebarMAT.Controls.Add(Me.Label41)
        Me.PAN_RebarMAT.Controls.Add(Me.CBX_ConcMat)
        Me.PAN_RebarMAT.Controls.Add(Me.Label44)
        Me.PAN_RebarMAT.Controls.Add(Me.CBX_RebarMat)
        Me.PAN_RebarMAT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_RebarMAT.Location = New System.Drawing.Point(3, 16)
        Me.PAN_RebarMAT.Name = "PAN_RebarMAT"
        Me.PAN_RebarMAT.Size = New System.Drawing.Size(607, 41)
        Me.PAN_RebarMAT.TabIndex = 30
        '
        'BTN_CONC_Edit
        '
        Me.BTN_CONC_Edit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_CONC_Edit.Id = "538a392b-c1c7-48cf-99a4-04ae01b5aa24"
        Me.BTN_CONC_Edit.Location = New System.Drawing.Point(317, 16)
        Me.BTN_CONC_Edit.Name = "BTN_CONC_Edit"
        Me.BTN_CONC_Edit.Size = New System.Drawing.Size(46, 21)
        Me.BTN_CONC_Edit.TabIndex = 28
        Me.BTN_CONC_Edit.Tag = "1"
        Me.BTN_CONC_Edit.Text = "Edit"
        Me.BTN_CONC_Edit.WordWrap = True
        '
        'BTN_REBARSTEEL_EDIT
        '
        Me.BTN_REBARSTEEL_EDIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_REBARSTEEL_EDIT.Id = "f2632e60-bfc6-4d88-9138-2e942097f74e"
        Me.BTN_REBARSTEEL_EDIT.Location = New System.Drawing.Point(126, 16)
        Me.BTN_REBARSTEEL_EDIT.Name = "BTN_REBARSTEEL_EDIT"
        Me.BTN_REBARSTEEL_EDIT.Size = New System.Drawing.Size(46, 21)
        Me.BTN_REBARSTEEL_EDIT.TabIndex = 30
        Me.BTN_REBARSTEEL_EDIT.Tag = "0"
        Me.BTN_REBARSTEEL_EDIT.Text = "Edit"
        Me.BTN_REBARSTEEL_EDIT.WordWrap = True
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(194, 3)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(120, 13)
        Me.Label41.TabIndex = 27
        Me.Label41.Text = "Concrete mat."
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_ConcMat.Editable = False
        Me.CBX_ConcMat.FormattingEnabled = False
        Me.CBX_ConcMat.Id = "935e8309-305a-47c3-998b-6dcb4e769243"
        Me.CBX_ConcMat.Location = New System.Drawing.Point(194, 16)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(120, 21)
        Me.CBX_ConcMat.TabIndex = 23
        Me.CBX_ConcMat.TextEditorWidth = 101
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(3, 3)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(120, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Rebar steel mat."
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_RebarMat.Editable = False
        Me.CBX_RebarMat.FormattingEnabled = False
        Me.CBX_RebarMat.Id = "6109fd55-8748-4300-b27d-6a364421d06d"
        Me.CBX_RebarMat.Location = New System.Drawing.Point(3, 16)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New System.Drawing.Size(120, 21)
        Me.CBX_RebarMat.TabIndex = 29
        Me.CBX_RebarMat.TextEditorWidth = 101
        '
        'GroupBox7
        '
        Me.GroupBox7.AutoSize = True
        Me.GroupBox7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox7.Controls.Add(Me.EfgGroupBox8)
        Me.GroupBox7.Controls.Add(Me.GroupBox11)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(3, 190)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(619, 226)
        Me.GroupBox7.TabIndex = 75
        Me.GroupBox7.TabStop = False
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.Controls.Add(Me.PNL_Rein_ShearProperties)
        Me.EfgGroupBox8.Controls.Add(Me.CheckBox1)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(3, 151)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(613, 72)
        Me.EfgGroupBox8.TabIndex = 50
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "5. Shear Reinforcement"
        '
        'PNL_Rein_ShearProperties
        '
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.TXT_RV_sV)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.TXT_RV_sH)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.Label21)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.Label10)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.TXT_RV_As)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.LBL_dx11)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.CBX_Rv)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.LAB_A6)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.Label9)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.Label38)
        Me.PNL_Rein_ShearProperties.Controls.Add(Me.LBL_dx10)
        Me.PNL_Rein_ShearProperties.Enabled = False
        Me.PNL_Rein_ShearProperties.Location = New System.Drawing.Point(113, 19)
        Me.PNL_Rein_ShearProperties.Name = "PNL_Rein_ShearProperties"
        Me.PNL_Rein_ShearProperties.Size = New System.Drawing.Size(388, 43)
        Me.PNL_Rein_ShearProperties.TabIndex = 76
        '
        'TXT_RV_sV
        '
        Me.TXT_RV_sV.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_sV.Id = "1ee5e865-0464-406f-a026-b9c2fc84b35e"
        Me.TXT_RV_sV.Location = New System.Drawing.Point(246, 10)
        Me.TXT_RV_sV.Name = "TXT_RV_sV"
        Me.TXT_RV_sV.ScreenTip.Caption = "Longitudinal  Spacing"
        Me.TXT_RV_sV.ScreenTip.Text = "Longitudinal spacing of  shear reinforcement (along x model axis)"
        Me.TXT_RV_sV.Size = New System.Drawing.Size(40, 21)
        Me.TXT_RV_sV.TabIndex = 84
        Me.TXT_RV_sV.Text = "6"
        Me.TXT_RV_sV.TextEditorWidth = 34
        '
        'TXT_RV_sH
        '
        Me.TXT_RV_sH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_sH.Id = "54c86197-e10e-4ff5-bc79-0a88701df373"
        Me.TXT_RV_sH.Location = New System.Drawing.Point(334, 10)
        Me.TXT_RV_sH.Name = "TXT_RV_sH"
        Me.TXT_RV_sH.ScreenTip.Caption = "Horizontal Spacing"
        Me.TXT_RV_sH.ScreenTip.Text = "Horizontal shear reinforcement in out of plane direction (Y axis)"
        Me.TXT_RV_sH.Size = New System.Drawing.Size(40, 21)
        Me.TXT_RV_sH.TabIndex = 85
        Me.TXT_RV_sH.Text = "12"
        Me.TXT_RV_sH.TextEditorWidth = 34
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(94, 7)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 26)
        Me.Label21.TabIndex = 70
        Me.Label21.Text = "= As"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(214, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 25)
        Me.Label10.TabIndex = 74
        Me.Label10.Text = "sX"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_RV_As
        '
        Me.TXT_RV_As.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_As.Id = "8196b6fc-eafe-450a-9a61-c7d69b055a54"
        Me.TXT_RV_As.Location = New System.Drawing.Point(136, 10)
        Me.TXT_RV_As.Name = "TXT_RV_As"
        Me.TXT_RV_As.Size = New System.Drawing.Size(48, 21)
        Me.TXT_RV_As.TabIndex = 83
        Me.TXT_RV_As.Text = "0"
        Me.TXT_RV_As.TextEditorWidth = 42
        '
        'LBL_dx11
        '
        Me.LBL_dx11.Location = New System.Drawing.Point(374, 14)
        Me.LBL_dx11.Name = "LBL_dx11"
        Me.LBL_dx11.Size = New System.Drawing.Size(21, 25)
        Me.LBL_dx11.TabIndex = 79
        Me.LBL_dx11.Text = "in"
        '
        'CBX_Rv
        '
        Me.CBX_Rv.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Rv.FormattingEnabled = False
        Me.CBX_Rv.Id = "f0aab5b7-b267-40df-8a19-a07c3c827209"
        Me.CBX_Rv.Location = New System.Drawing.Point(43, 10)
        Me.CBX_Rv.Name = "CBX_Rv"
        Me.CBX_Rv.Size = New System.Drawing.Size(51, 21)
        Me.CBX_Rv.TabIndex = 82
        Me.CBX_Rv.TextEditorWidth = 32
        '
        'LAB_A6
        '
        Me.LAB_A6.Location = New System.Drawing.Point(184, 14)
        Me.LAB_A6.Name = "LAB_A6"
        Me.LAB_A6.Size = New System.Drawing.Size(32, 25)
        Me.LAB_A6.TabIndex = 72
        Me.LAB_A6.Text = "in^2"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 35)
        Me.Label9.TabIndex = 69
        Me.Label9.Text = "Bar#"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(303, 14)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(32, 25)
        Me.Label38.TabIndex = 77
        Me.Label38.Text = "sY"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_dx10
        '
        Me.LBL_dx10.Location = New System.Drawing.Point(287, 14)
        Me.LBL_dx10.Name = "LBL_dx10"
        Me.LBL_dx10.Size = New System.Drawing.Size(24, 25)
        Me.LBL_dx10.TabIndex = 76
        Me.LBL_dx10.Text = "in"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(6, 30)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(104, 17)
        Me.CheckBox1.TabIndex = 86
        Me.CheckBox1.Text = "Use Shear Rein."
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label27)
        Me.GroupBox11.Controls.Add(Me.PAN_SPACING)
        Me.GroupBox11.Controls.Add(Me.TXT_AsBot)
        Me.GroupBox11.Controls.Add(Me.TXT_AsTop)
        Me.GroupBox11.Controls.Add(Me.LBL_dx7)
        Me.GroupBox11.Controls.Add(Me.Label23)
        Me.GroupBox11.Controls.Add(Me.TXT_Ctop)
        Me.GroupBox11.Controls.Add(Me.Label37)
        Me.GroupBox11.Controls.Add(Me.CBX_Rtop)
        Me.GroupBox11.Controls.Add(Me.LAB_A2)
        Me.GroupBox11.Controls.Add(Me.TXT_Cbot)
        Me.GroupBox11.Controls.Add(Me.Label28)
        Me.GroupBox11.Controls.Add(Me.LAB_A3)
        Me.GroupBox11.Controls.Add(Me.Label36)
        Me.GroupBox11.Controls.Add(Me.LBL_dx6)
        Me.GroupBox11.Controls.Add(Me.CBX_Rbot)
        Me.GroupBox11.Controls.Add(Me.Label29)
        Me.GroupBox11.Controls.Add(Me.Label34)
        Me.GroupBox11.Controls.Add(Me.Label24)
        Me.GroupBox11.Controls.Add(Me.Label25)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox11.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(613, 135)
        Me.GroupBox11.TabIndex = 49
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "4. Longitudinal Slab Reinforcement"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(19, 67)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(202, 18)
        Me.Label27.TabIndex = 48
        Me.Label27.Text = "Bottom Rebars"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PAN_SPACING
        '
        Me.PAN_SPACING.Controls.Add(Me.BTN_MESH_BOT)
        Me.PAN_SPACING.Controls.Add(Me.BTN_MESH_TOP)
        Me.PAN_SPACING.Controls.Add(Me.LBL_dx9)
        Me.PAN_SPACING.Controls.Add(Me.TXT_Stop)
        Me.PAN_SPACING.Controls.Add(Me.Label22)
        Me.PAN_SPACING.Controls.Add(Me.TXT_Sbot)
        Me.PAN_SPACING.Controls.Add(Me.Label45)
        Me.PAN_SPACING.Controls.Add(Me.LBL_dx8)
        Me.PAN_SPACING.Location = New System.Drawing.Point(339, 26)
        Me.PAN_SPACING.Name = "PAN_SPACING"
        Me.PAN_SPACING.Size = New System.Drawing.Size(134, 91)
        Me.PAN_SPACING.TabIndex = 60
        '
        'BTN_MESH_BOT
        '
        Me.BTN_MESH_BOT.Id = "887e8e5c-7583-4f80-ad66-6531ea029a15"
        Me.BTN_MESH_BOT.Location = New System.Drawing.Point(85, 57)
        Me.BTN_MESH_BOT.Name = "BTN_MESH_BOT"
        Me.BTN_MESH_BOT.Size = New System.Drawing.Size(20, 20)
        Me.BTN_MESH_BOT.TabIndex = 75
        Me.BTN_MESH_BOT.Text = ">"
        '
        'BTN_MESH_TOP
        '
        Me.BTN_MESH_TOP.Id = "f9e5ee57-1aeb-4567-ab3b-0405747686b4"
        Me.BTN_MESH_TOP.Location = New System.Drawing.Point(85, 17)
        Me.BTN_MESH_TOP.Name = "BTN_MESH_TOP"
        Me.BTN_MESH_TOP.Size = New System.Drawing.Size(20, 20)
        Me.BTN_MESH_TOP.TabIndex = 74
        Me.BTN_MESH_TOP.Text = ">"
        '
        'LBL_dx9
        '
        Me.LBL_dx9.Location = New System.Drawing.Point(62, 59)
        Me.LBL_dx9.Name = "LBL_dx9"
        Me.LBL_dx9.Size = New System.Drawing.Size(32, 16)
        Me.LBL_dx9.TabIndex = 11
        Me.LBL_dx9.Text = "in"
        '
        'TXT_Stop
        '
        Me.TXT_Stop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Stop.Location = New System.Drawing.Point(12, 19)
        Me.TXT_Stop.Name = "TXT_Stop"
        Me.TXT_Stop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Stop.TabIndex = 8
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(2, 1)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(99, 17)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Spacing top"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TXT_Sbot
        '
        Me.TXT_Sbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Sbot.Location = New System.Drawing.Point(11, 58)
        Me.TXT_Sbot.Name = "TXT_Sbot"
        Me.TXT_Sbot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sbot.TabIndex = 9
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(3, 36)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(79, 18)
        Me.Label45.TabIndex = 7
        Me.Label45.Text = "Spacing bot"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBL_dx8
        '
        Me.LBL_dx8.Location = New System.Drawing.Point(62, 20)
        Me.LBL_dx8.Name = "LBL_dx8"
        Me.LBL_dx8.Size = New System.Drawing.Size(32, 16)
        Me.LBL_dx8.TabIndex = 10
        Me.LBL_dx8.Text = "in"
        '
        'TXT_AsBot
        '
        Me.TXT_AsBot.Enabled = False
        Me.TXT_AsBot.Location = New System.Drawing.Point(173, 85)
        Me.TXT_AsBot.Name = "TXT_AsBot"
        Me.TXT_AsBot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_AsBot.TabIndex = 55
        Me.TXT_AsBot.Text = "0"
        '
        'TXT_AsTop
        '
        Me.TXT_AsTop.Enabled = False
        Me.TXT_AsTop.Location = New System.Drawing.Point(173, 44)
        Me.TXT_AsTop.Name = "TXT_AsTop"
        Me.TXT_AsTop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_AsTop.TabIndex = 53
        Me.TXT_AsTop.Text = "0"
        '
        'LBL_dx7
        '
        Me.LBL_dx7.Location = New System.Drawing.Point(317, 88)
        Me.LBL_dx7.Name = "LBL_dx7"
        Me.LBL_dx7.Size = New System.Drawing.Size(32, 16)
        Me.LBL_dx7.TabIndex = 5
        Me.LBL_dx7.Text = "in"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(17, 26)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 16)
        Me.Label23.TabIndex = 44
        Me.Label23.Text = "Top Rebars"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Ctop
        '
        Me.TXT_Ctop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Ctop.Location = New System.Drawing.Point(267, 45)
        Me.TXT_Ctop.Name = "TXT_Ctop"
        Me.TXT_Ctop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ctop.TabIndex = 2
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(237, 28)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(99, 17)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "yc top"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rtop.Location = New System.Drawing.Point(59, 44)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rtop.TabIndex = 43
        '
        'LAB_A2
        '
        Me.LAB_A2.Location = New System.Drawing.Point(221, 45)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(40, 19)
        Me.LAB_A2.TabIndex = 54
        Me.LAB_A2.Text = "in^2"
        '
        'TXT_Cbot
        '
        Me.TXT_Cbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Cbot.Location = New System.Drawing.Point(267, 85)
        Me.TXT_Cbot.Name = "TXT_Cbot"
        Me.TXT_Cbot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Cbot.TabIndex = 3
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(115, 40)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(56, 28)
        Me.Label28.TabIndex = 51
        Me.Label28.Text = "= AsTop"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A3
        '
        Me.LAB_A3.Location = New System.Drawing.Point(221, 85)
        Me.LAB_A3.Name = "LAB_A3"
        Me.LAB_A3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_A3.TabIndex = 56
        Me.LAB_A3.Text = "in^2"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(238, 66)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(98, 18)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "yc bot"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LBL_dx6
        '
        Me.LBL_dx6.Location = New System.Drawing.Point(315, 45)
        Me.LBL_dx6.Name = "LBL_dx6"
        Me.LBL_dx6.Size = New System.Drawing.Size(32, 16)
        Me.LBL_dx6.TabIndex = 4
        Me.LBL_dx6.Text = "in"
        '
        'CBX_Rbot
        '
        Me.CBX_Rbot.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rbot.Location = New System.Drawing.Point(59, 85)
        Me.CBX_Rbot.Name = "CBX_Rbot"
        Me.CBX_Rbot.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rbot.TabIndex = 47
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(116, 80)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(56, 28)
        Me.Label29.TabIndex = 52
        Me.Label29.Text = "= AsBot"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(4, 114)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(441, 19)
        Me.Label34.TabIndex = 59
        Me.Label34.Text = "Metric Bars Type D10 in mm, US bars indicated with # sign"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(10, 40)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(49, 29)
        Me.Label24.TabIndex = 46
        Me.Label24.Text = "Bars #"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(7, 77)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(52, 40)
        Me.Label25.TabIndex = 50
        Me.Label25.Text = "Bars #"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox13)
        Me.GroupBox5.Controls.Add(Me.GroupBox10)
        Me.GroupBox5.Controls.Add(Me.GRP_sprayin)
        Me.GroupBox5.Controls.Add(Me.TXT_wc)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.LBL_dx1)
        Me.GroupBox5.Controls.Add(Me.GroupBox7FB)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(619, 187)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "3. General Section Data"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label68)
        Me.GroupBox10.Controls.Add(Me.Label69)
        Me.GroupBox10.Controls.Add(Me.Label64)
        Me.GroupBox10.Controls.Add(Me.ComboBox1)
        Me.GroupBox10.Controls.Add(Me.Label70)
        Me.GroupBox10.Controls.Add(Me.Label65)
        Me.GroupBox10.Controls.Add(Me.TextBox5)
        Me.GroupBox10.Controls.Add(Me.TextBox3)
        Me.GroupBox10.Controls.Add(Me.ComboBox2)
        Me.GroupBox10.Controls.Add(Me.Label66)
        Me.GroupBox10.Controls.Add(Me.TextBox4)
        Me.GroupBox10.Controls.Add(Me.Label67)
        Me.GroupBox10.Location = New System.Drawing.Point(262, 1)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(242, 123)
        Me.GroupBox10.TabIndex = 126
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Rib properties"
        Me.GroupBox10.Visible = False
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.ComboBox3)
        Me.GroupBox13.Controls.Add(Me.ComboBox4)
        Me.GroupBox13.Controls.Add(Me.LBL_dx4)
        Me.GroupBox13.Controls.Add(Me.Label71)
        Me.GroupBox13.Controls.Add(Me.Label72)
        Me.GroupBox13.Controls.Add(Me.Label77)
        Me.GroupBox13.Controls.Add(Me.LBL_dx5)
        Me.GroupBox13.Controls.Add(Me.TextBox7)
        Me.GroupBox13.Controls.Add(Me.TextBox8)
        Me.GroupBox13.Controls.Add(Me.Label78)
        Me.GroupBox13.Location = New System.Drawing.Point(256, -1)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(242, 127)
        Me.GroupBox13.TabIndex = 159
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Lattice Girder properties"
        Me.GroupBox13.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox3.Editable = False
        Me.ComboBox3.FormattingEnabled = False
        Me.ComboBox3.Id = "98a81794-f8a9-403e-a7a1-5fb35902f9d9"
        Me.ComboBox3.Items.AddRange(New Object() {"3 bar type", "4 bar type"})
        Me.ComboBox3.Location = New System.Drawing.Point(74, 47)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(164, 21)
        Me.ComboBox3.TabIndex = 143
        Me.ComboBox3.TextEditorWidth = 145
        '
        'ComboBox4
        '
        Me.ComboBox4.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox4.Editable = False
        Me.ComboBox4.FormattingEnabled = False
        Me.ComboBox4.Id = "eb399097-c339-4f83-ad72-200a3337b061"
        Me.ComboBox4.Items.AddRange(New Object() {"3 bar type", "4 bar type"})
        Me.ComboBox4.Location = New System.Drawing.Point(74, 20)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(164, 21)
        Me.ComboBox4.TabIndex = 142
        Me.ComboBox4.TextEditorWidth = 145
        '
        'LBL_dx4
        '
        Me.LBL_dx4.Location = New System.Drawing.Point(101, 84)
        Me.LBL_dx4.Name = "LBL_dx4"
        Me.LBL_dx4.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx4.TabIndex = 163
        Me.LBL_dx4.Text = "in"
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(26, 49)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(45, 20)
        Me.Label71.TabIndex = 141
        Me.Label71.Text = "Section"
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(14, 25)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(74, 20)
        Me.Label72.TabIndex = 140
        Me.Label72.Text = "Section type"
        '
        'Label77
        '
        Me.Label77.Location = New System.Drawing.Point(12, 84)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(31, 16)
        Me.Label77.TabIndex = 162
        Me.Label77.Text = "Srib"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_dx5
        '
        Me.LBL_dx5.Location = New System.Drawing.Point(212, 84)
        Me.LBL_dx5.Name = "LBL_dx5"
        Me.LBL_dx5.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx5.TabIndex = 160
        Me.LBL_dx5.Text = "in"
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox7.Id = "ee055d6d-cff7-40e9-9d78-d84456109cd0"
        Me.TextBox7.Location = New System.Drawing.Point(49, 80)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(48, 21)
        Me.TextBox7.TabIndex = 164
        Me.TextBox7.Text = "0"
        Me.TextBox7.TextEditorWidth = 43
        '
        'TextBox8
        '
        Me.TextBox8.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox8.Id = "731bfed9-c242-46ea-9ff2-35ff07fde48e"
        Me.TextBox8.Location = New System.Drawing.Point(160, 81)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(48, 21)
        Me.TextBox8.TabIndex = 161
        Me.TextBox8.Text = "0"
        Me.TextBox8.TextEditorWidth = 43
        '
        'Label78
        '
        Me.Label78.Location = New System.Drawing.Point(127, 85)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(29, 21)
        Me.Label78.TabIndex = 159
        Me.Label78.Text = "yc"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(22, 90)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(99, 18)
        Me.Label68.TabIndex = 158
        Me.Label68.Text = "Rotation angle"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(183, 91)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(32, 24)
        Me.Label69.TabIndex = 157
        Me.Label69.Text = "deg"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(98, 68)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(23, 16)
        Me.Label64.TabIndex = 153
        Me.Label64.Text = "in"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"H or W beam", "Pipes", "Rectangular Hollow", "Channels"})
        Me.ComboBox1.Location = New System.Drawing.Point(80, 9)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(138, 21)
        Me.ComboBox1.TabIndex = 16
        '
        'Label70
        '
        Me.Label70.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label70.Location = New System.Drawing.Point(127, 92)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(16, 24)
        Me.Label70.TabIndex = 156
        Me.Label70.Text = "b"
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(9, 68)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(31, 16)
        Me.Label65.TabIndex = 152
        Me.Label65.Text = "Srib"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(143, 91)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(40, 20)
        Me.TextBox5.TabIndex = 155
        Me.TextBox5.Text = "90"
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox3.Id = "e29805b1-b6f8-4c3a-805f-b684fc369c61"
        Me.TextBox3.Location = New System.Drawing.Point(46, 64)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(48, 21)
        Me.TextBox3.TabIndex = 154
        Me.TextBox3.Text = "0"
        Me.TextBox3.TextEditorWidth = 43
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(80, 36)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(138, 21)
        Me.ComboBox2.TabIndex = 15
        Me.ComboBox2.Text = "Enter Section"
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(-3, 69)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(156, 21)
        Me.Label66.TabIndex = 149
        Me.Label66.Text = "yc"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox4.Id = "237d4085-078f-4c66-a42c-ad682df46da7"
        Me.TextBox4.Location = New System.Drawing.Point(157, 65)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(48, 21)
        Me.TextBox4.TabIndex = 151
        Me.TextBox4.Text = "0"
        Me.TextBox4.TextEditorWidth = 43
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(209, 68)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(23, 16)
        Me.Label67.TabIndex = 150
        Me.Label67.Text = "in"
        '
        'GRP_sprayin
        '
        Me.GRP_sprayin.Controls.Add(Me.Label8)
        Me.GRP_sprayin.Controls.Add(Me.Label7)
        Me.GRP_sprayin.Controls.Add(Me.TXT_Ls)
        Me.GRP_sprayin.Controls.Add(Me.LBL_dx3)
        Me.GRP_sprayin.Controls.Add(Me.TXT_Ws)
        Me.GRP_sprayin.Controls.Add(Me.LBL_dx2)
        Me.GRP_sprayin.Location = New System.Drawing.Point(6, 45)
        Me.GRP_sprayin.Name = "GRP_sprayin"
        Me.GRP_sprayin.Size = New System.Drawing.Size(242, 62)
        Me.GRP_sprayin.TabIndex = 123
        Me.GRP_sprayin.TabStop = False
        Me.GRP_sprayin.Text = "SprayIn"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(119, 22)
        Me.Label8.TabIndex = 127
        Me.Label8.Text = "Sprayin Spacing Ls"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 22)
        Me.Label7.TabIndex = 126
        Me.Label7.Text = "Sprayin Thickness Ws"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_Ls
        '
        Me.TXT_Ls.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Ls.Id = "9dcfee93-960d-4328-886b-69e62dc36432"
        Me.TXT_Ls.Location = New System.Drawing.Point(130, 35)
        Me.TXT_Ls.Name = "TXT_Ls"
        Me.TXT_Ls.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Ls.TabIndex = 125
        Me.TXT_Ls.Text = "0"
        Me.TXT_Ls.TextEditorWidth = 43
        '
        'LBL_dx3
        '
        Me.LBL_dx3.Location = New System.Drawing.Point(178, 39)
        Me.LBL_dx3.Name = "LBL_dx3"
        Me.LBL_dx3.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx3.TabIndex = 124
        Me.LBL_dx3.Text = "in"
        '
        'TXT_Ws
        '
        Me.TXT_Ws.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Ws.Id = "7f2beb2f-5314-4fd3-a8f7-3f1dc0e376ff"
        Me.TXT_Ws.Location = New System.Drawing.Point(130, 12)
        Me.TXT_Ws.Name = "TXT_Ws"
        Me.TXT_Ws.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Ws.TabIndex = 122
        Me.TXT_Ws.Text = "0"
        Me.TXT_Ws.TextEditorWidth = 43
        '
        'LBL_dx2
        '
        Me.LBL_dx2.Location = New System.Drawing.Point(178, 15)
        Me.LBL_dx2.Name = "LBL_dx2"
        Me.LBL_dx2.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx2.TabIndex = 121
        Me.LBL_dx2.Text = "in"
        '
        'TXT_wc
        '
        Me.TXT_wc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_wc.Id = "2282db27-0d3e-4505-991c-bb3d1d1eadf3"
        Me.TXT_wc.Location = New System.Drawing.Point(136, 19)
        Me.TXT_wc.Name = "TXT_wc"
        Me.TXT_wc.Size = New System.Drawing.Size(48, 21)
        Me.TXT_wc.TabIndex = 119
        Me.TXT_wc.Text = "0"
        Me.TXT_wc.TextEditorWidth = 43
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 22)
        Me.Label2.TabIndex = 117
        Me.Label2.Text = "Concrete Thickness Wc"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_dx1
        '
        Me.LBL_dx1.Location = New System.Drawing.Point(184, 23)
        Me.LBL_dx1.Name = "LBL_dx1"
        Me.LBL_dx1.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx1.TabIndex = 118
        Me.LBL_dx1.Text = "in"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(625, 557)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "precast concrete"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox19)
        Me.TabPage3.Controls.Add(Me.GroupBox15)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(625, 557)
        Me.TabPage3.TabIndex = 5
        Me.TabPage3.Text = "SteelPlate"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Panel1)
        Me.GroupBox19.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox19.Location = New System.Drawing.Point(0, 70)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(625, 68)
        Me.GroupBox19.TabIndex = 8
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "4. Structural Materials"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.Label94)
        Me.Panel1.Controls.Add(Me.CBX_plateSteelMat)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(619, 41)
        Me.Panel1.TabIndex = 31
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button5.Id = "ed20840e-8112-4132-a926-b4407cb68f18"
        Me.Button5.Location = New System.Drawing.Point(126, 16)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(46, 21)
        Me.Button5.TabIndex = 30
        Me.Button5.Tag = "2"
        Me.Button5.Text = "Edit"
        Me.Button5.WordWrap = True
        '
        'Label94
        '
        Me.Label94.Location = New System.Drawing.Point(3, 3)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(120, 13)
        Me.Label94.TabIndex = 28
        Me.Label94.Text = "plate steel mat."
        '
        'CBX_plateSteelMat
        '
        Me.CBX_plateSteelMat.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_plateSteelMat.Editable = False
        Me.CBX_plateSteelMat.FormattingEnabled = False
        Me.CBX_plateSteelMat.Id = "9325371e-2042-4ec4-af77-0936b7bd6537"
        Me.CBX_plateSteelMat.Location = New System.Drawing.Point(3, 16)
        Me.CBX_plateSteelMat.Name = "CBX_plateSteelMat"
        Me.CBX_plateSteelMat.Size = New System.Drawing.Size(120, 21)
        Me.CBX_plateSteelMat.TabIndex = 29
        Me.CBX_plateSteelMat.TextEditorWidth = 101
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.TXT_tp)
        Me.GroupBox15.Controls.Add(Me.Label88)
        Me.GroupBox15.Controls.Add(Me.LBL_dx20)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox15.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(625, 70)
        Me.GroupBox15.TabIndex = 7
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "3. General Section Data"
        '
        'TXT_tp
        '
        Me.TXT_tp.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_tp.Id = "4b37e026-1023-433e-8487-a32398e70e18"
        Me.TXT_tp.Location = New System.Drawing.Point(136, 19)
        Me.TXT_tp.Name = "TXT_tp"
        Me.TXT_tp.Size = New System.Drawing.Size(48, 21)
        Me.TXT_tp.TabIndex = 119
        Me.TXT_tp.Text = "0"
        Me.TXT_tp.TextEditorWidth = 43
        '
        'Label88
        '
        Me.Label88.Location = New System.Drawing.Point(7, 23)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(125, 22)
        Me.Label88.TabIndex = 117
        Me.Label88.Text = "Plate Thickness tp"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_dx20
        '
        Me.LBL_dx20.Location = New System.Drawing.Point(184, 23)
        Me.LBL_dx20.Name = "LBL_dx20"
        Me.LBL_dx20.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx20.TabIndex = 118
        Me.LBL_dx20.Text = "in"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.GroupBox14)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(625, 557)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "user defined"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label18)
        Me.GroupBox14.Controls.Add(Me.TXT_user_E)
        Me.GroupBox14.Controls.Add(Me.LBL_E1)
        Me.GroupBox14.Controls.Add(Me.Label16)
        Me.GroupBox14.Controls.Add(Me.TXT_user_I)
        Me.GroupBox14.Controls.Add(Me.LBL_I4)
        Me.GroupBox14.Controls.Add(Me.Label12)
        Me.GroupBox14.Controls.Add(Me.TXT_user_A)
        Me.GroupBox14.Controls.Add(Me.LBL_A7)
        Me.GroupBox14.Controls.Add(Me.Label11)
        Me.GroupBox14.Controls.Add(Me.TXT_user_Th)
    End Sub

End Class
End Namespace
