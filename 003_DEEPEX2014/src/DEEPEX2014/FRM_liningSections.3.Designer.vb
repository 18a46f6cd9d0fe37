Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()

        Me.GroupBox14.Controls.Add(Me.LBL_dx19)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox14.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(625, 141)
        Me.GroupBox14.TabIndex = 155
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "7. Lining Section Properties"
        'Label18
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(15, 115)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(121, 16)
        Me.Label18.TabIndex = 156
        Me.Label18.Text = "Young Modulus E:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_user_E
        Me.TXT_user_E.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_user_E.Id = "9f74b665-1634-440d-b8ab-89f9adb5eb78"
        Me.TXT_user_E.Location = New System.Drawing.Point(148, 111)
        Me.TXT_user_E.Name = "TXT_user_E"
        Me.TXT_user_E.Size = New System.Drawing.Size(70, 21)
        Me.TXT_user_E.TabIndex = 157
        Me.TXT_user_E.Text = "0"
        Me.TXT_user_E.TextEditorWidth = 64
        'LBL_E1
        Me.LBL_E1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_E1.Location = New System.Drawing.Point(222, 115)
        Me.LBL_E1.Name = "LBL_E1"
        Me.LBL_E1.Size = New System.Drawing.Size(86, 17)
        Me.LBL_E1.TabIndex = 158
        Me.LBL_E1.Text = "in"
        'Label16
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(15, 83)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(121, 16)
        Me.Label16.TabIndex = 153
        Me.Label16.Text = "Moment of Inertia I:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_user_I
        Me.TXT_user_I.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_user_I.Id = "5e83a26a-4478-4fc8-a2a0-1b7a45908fca"
        Me.TXT_user_I.Location = New System.Drawing.Point(148, 79)
        Me.TXT_user_I.Name = "TXT_user_I"
        Me.TXT_user_I.Size = New System.Drawing.Size(70, 21)
        Me.TXT_user_I.TabIndex = 154
        Me.TXT_user_I.Text = "0"
        Me.TXT_user_I.TextEditorWidth = 64
        'LBL_I4
        Me.LBL_I4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_I4.Location = New System.Drawing.Point(222, 83)
        Me.LBL_I4.Name = "LBL_I4"
        Me.LBL_I4.Size = New System.Drawing.Size(86, 17)
        Me.LBL_I4.TabIndex = 155
        Me.LBL_I4.Text = "in"
        'Label12
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(15, 55)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(121, 16)
        Me.Label12.TabIndex = 150
        Me.Label12.Text = " Area A:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_user_A
        Me.TXT_user_A.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_user_A.Id = "7b0db31f-76b9-4b06-a0f4-a351de1456f4"
        Me.TXT_user_A.Location = New System.Drawing.Point(148, 51)
        Me.TXT_user_A.Name = "TXT_user_A"
        Me.TXT_user_A.Size = New System.Drawing.Size(70, 21)
        Me.TXT_user_A.TabIndex = 151
        Me.TXT_user_A.Text = "0"
        Me.TXT_user_A.TextEditorWidth = 64
        'LBL_A7
        Me.LBL_A7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_A7.Location = New System.Drawing.Point(222, 55)
        Me.LBL_A7.Name = "LBL_A7"
        Me.LBL_A7.Size = New System.Drawing.Size(86, 16)
        Me.LBL_A7.TabIndex = 152
        Me.LBL_A7.Text = "in"
        'Label11
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(15, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(121, 16)
        Me.Label11.TabIndex = 117
        Me.Label11.Text = "Section Thickness th:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_user_Th
        Me.TXT_user_Th.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_user_Th.Id = "d69ff965-3592-4921-be28-a2aae19b4d4d"
        Me.TXT_user_Th.Location = New System.Drawing.Point(148, 22)
        Me.TXT_user_Th.Name = "TXT_user_Th"
        Me.TXT_user_Th.Size = New System.Drawing.Size(70, 21)
        Me.TXT_user_Th.TabIndex = 118
        Me.TXT_user_Th.Text = "0"
        Me.TXT_user_Th.TextEditorWidth = 64
        'LBL_dx19
        Me.LBL_dx19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_dx19.Location = New System.Drawing.Point(222, 26)
        Me.LBL_dx19.Name = "LBL_dx19"
        Me.LBL_dx19.Size = New System.Drawing.Size(86, 17)
        Me.LBL_dx19.TabIndex = 149
        Me.LBL_dx19.Text = "in"
        'TabPage1
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox16)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Size = New System.Drawing.Size(625, 557)
        Me.TabPage1.TabIndex = 6
        Me.TabPage1.Text = "TabPage1"
        'GroupBox16
        Me.GroupBox16.Controls.Add(Me.Label62)
        Me.GroupBox16.Controls.Add(Me.Label63)
        Me.GroupBox16.Controls.Add(Me.TXT_rib_EAlining)
        Me.GroupBox16.Controls.Add(Me.LBL_EI1)
        Me.GroupBox16.Controls.Add(Me.LBL_EA1)
        Me.GroupBox16.Controls.Add(Me.TXT_rib_EIlining)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox16.Location = New System.Drawing.Point(2, 2)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(621, 48)
        Me.GroupBox16.TabIndex = 155
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = " Lining Section Properties"
        'Label62
        Me.Label62.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label62.Location = New System.Drawing.Point(13, 17)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(121, 16)
        Me.Label62.TabIndex = 117
        Me.Label62.Text = "section overall EA"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.TopRight
        'Label63
        Me.Label63.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label63.Location = New System.Drawing.Point(249, 17)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(121, 16)
        Me.Label63.TabIndex = 153
        Me.Label63.Text = "section overall EI"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_rib_EAlining
        Me.TXT_rib_EAlining.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_rib_EAlining.Enabled = False
        Me.TXT_rib_EAlining.Id = "8f2f49ed-efcb-4e69-a247-0def34251bb5"
        Me.TXT_rib_EAlining.Location = New System.Drawing.Point(146, 13)
        Me.TXT_rib_EAlining.Name = "TXT_rib_EAlining"
        Me.TXT_rib_EAlining.Size = New System.Drawing.Size(70, 21)
        Me.TXT_rib_EAlining.TabIndex = 118
        Me.TXT_rib_EAlining.Text = "0"
        Me.TXT_rib_EAlining.TextEditorWidth = 64
        'LBL_EI1
        Me.LBL_EI1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_EI1.Location = New System.Drawing.Point(456, 16)
        Me.LBL_EI1.Name = "LBL_EI1"
        Me.LBL_EI1.Size = New System.Drawing.Size(58, 16)
        Me.LBL_EI1.TabIndex = 152
        Me.LBL_EI1.Text = "in"
        'LBL_EA1
        Me.LBL_EA1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LBL_EA1.Location = New System.Drawing.Point(220, 17)
        Me.LBL_EA1.Name = "LBL_EA1"
        Me.LBL_EA1.Size = New System.Drawing.Size(44, 15)
        Me.LBL_EA1.TabIndex = 149
        Me.LBL_EA1.Text = "in"
        'TXT_rib_EIlining
        Me.TXT_rib_EIlining.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_rib_EIlining.Enabled = False
        Me.TXT_rib_EIlining.Id = "1a06a2bf-80de-444e-93a7-8b4c2292fad4"
        Me.TXT_rib_EIlining.Location = New System.Drawing.Point(382, 12)
        Me.TXT_rib_EIlining.Name = "TXT_rib_EIlining"
        Me.TXT_rib_EIlining.Size = New System.Drawing.Size(70, 21)
        Me.TXT_rib_EIlining.TabIndex = 151
        Me.TXT_rib_EIlining.Text = "0"
        Me.TXT_rib_EIlining.TextEditorWidth = 64
        'TAB_CorSheet
        Me.TAB_CorSheet.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TAB_CorSheet.Controls.Add(Me.GRB_Corrugated)
        Me.TAB_CorSheet.Controls.Add(Me.GroupBox17)
        Me.TAB_CorSheet.Location = New System.Drawing.Point(4, 22)
        Me.TAB_CorSheet.Name = "TAB_CorSheet"
        Me.TAB_CorSheet.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_CorSheet.Size = New System.Drawing.Size(625, 557)
        Me.TAB_CorSheet.TabIndex = 7
        Me.TAB_CorSheet.Text = "Corrugated Sheeting"
        'GRB_Corrugated
        Me.GRB_Corrugated.Controls.Add(Me.LAB_FY103)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_skinFu)
        Me.GRB_Corrugated.Controls.Add(Me.Label106C)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_AffectPer)
        Me.GRB_Corrugated.Controls.Add(Me.Label7c)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_PP1)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_FY102)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_E)
        Me.GRB_Corrugated.Controls.Add(Me.Label158C)
        Me.GRB_Corrugated.Controls.Add(Me.CBX_COR_TYPE)
        Me.GRB_Corrugated.Controls.Add(Me.CBX_COR_MomentCalcType)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_L101)
        Me.GRB_Corrugated.Controls.Add(Me.Label83c)
        Me.GRB_Corrugated.Controls.Add(Me.Label9C)
        Me.GRB_Corrugated.Controls.Add(Me.PAN_COR_MCAP)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_h)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_xNA)
        Me.GRB_Corrugated.Controls.Add(Me.Label10c)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_DX106)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_CAGE)
        Me.GRB_Corrugated.Controls.Add(Me.Label145C)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_L102)
        Me.GRB_Corrugated.Controls.Add(Me.Panel_Bolts)
        Me.GRB_Corrugated.Controls.Add(Me.Label11c)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_r)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_L)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_A)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_L103)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_Sxx)
        Me.GRB_Corrugated.Controls.Add(Me.Label13c)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_Ixx)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_B)
        Me.GRB_Corrugated.Controls.Add(Me.Label25c)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_L104)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_SXX101)
        Me.GRB_Corrugated.Controls.Add(Me.Label14C)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_A12)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_tSKIN)
        Me.GRB_Corrugated.Controls.Add(Me.Label32c)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_L105)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_DX102)
        Me.GRB_Corrugated.Controls.Add(Me.Label15c)
        Me.GRB_Corrugated.Controls.Add(Me.Label105c)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_SideFlangeH)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_IX101)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_DX107)
        Me.GRB_Corrugated.Controls.Add(Me.Label107c)
        Me.GRB_Corrugated.Controls.Add(Me.Label16c)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_EndFlangeH)
        Me.GRB_Corrugated.Controls.Add(Me.Label23c)
        Me.GRB_Corrugated.Controls.Add(Me.LAB_FY100)
        Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_fySkin)
        Me.GRB_Corrugated.Controls.Add(Me.Label19C)
        Me.GRB_Corrugated.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Corrugated.Location = New System.Drawing.Point(3, 53)
        Me.GRB_Corrugated.Name = "GRB_Corrugated"
        Me.GRB_Corrugated.Size = New System.Drawing.Size(619, 501)
        Me.GRB_Corrugated.TabIndex = 163
        Me.GRB_Corrugated.TabStop = False
        Me.GRB_Corrugated.Text = "2. Corrugated Sheeting Data"
        'LAB_FY103
        Me.LAB_FY103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FY103.Location = New System.Drawing.Point(190, 159)
        Me.LAB_FY103.Name = "LAB_FY103"
        Me.LAB_FY103.Size = New System.Drawing.Size(47, 16)
        Me.LAB_FY103.TabIndex = 168
        Me.LAB_FY103.Text = "in"
        'TXT_COR_skinFu
        Me.TXT_COR_skinFu.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_skinFu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_COR_skinFu.Id = "c7706a11-0f31-4725-b885-ab69889c20e5"
        Me.TXT_COR_skinFu.Location = New System.Drawing.Point(142, 155)
        Me.TXT_COR_skinFu.Name = "TXT_COR_skinFu"
        Me.TXT_COR_skinFu.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_skinFu.TabIndex = 169
        Me.TXT_COR_skinFu.Text = "0"
        Me.TXT_COR_skinFu.TextEditorWidth = 43
        'Label106C
        Me.Label106C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label106C.Location = New System.Drawing.Point(17, 158)
        Me.Label106C.Name = "Label106C"
        Me.Label106C.Size = New System.Drawing.Size(124, 16)
        Me.Label106C.TabIndex = 167
        Me.Label106C.Text = "Plate fu"
        Me.Label106C.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_COR_AffectPer
        Me.TXT_COR_AffectPer.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_AffectPer.Id = "45ae7155-326c-472e-8310-002d423b3fda"
        Me.TXT_COR_AffectPer.Location = New System.Drawing.Point(495, 179)
        Me.TXT_COR_AffectPer.Name = "TXT_COR_AffectPer"
        Me.TXT_COR_AffectPer.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_AffectPer.TabIndex = 166
        Me.TXT_COR_AffectPer.Text = "0"
        Me.TXT_COR_AffectPer.TextEditorWidth = 42
        'Label7c
        Me.Label7c.Location = New System.Drawing.Point(391, 183)
        Me.Label7c.Name = "Label7c"
        Me.Label7c.Size = New System.Drawing.Size(104, 16)
        Me.Label7c.TabIndex = 164
        Me.Label7c.Text = "Area effectiveness"
        Me.Label7c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LAB_PP1
        Me.LAB_PP1.Location = New System.Drawing.Point(543, 183)
        Me.LAB_PP1.Name = "LAB_PP1"
        Me.LAB_PP1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_PP1.TabIndex = 165
        Me.LAB_PP1.Text = "%"
        'LAB_FY102
        Me.LAB_FY102.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FY102.Location = New System.Drawing.Point(190, 182)
        Me.LAB_FY102.Name = "LAB_FY102"
        Me.LAB_FY102.Size = New System.Drawing.Size(47, 16)
        Me.LAB_FY102.TabIndex = 162
        Me.LAB_FY102.Text = "in"
        'TXT_COR_E
        Me.TXT_COR_E.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_COR_E.Id = "9bde8563-4ba2-4ef3-a255-e5c3b22ae9a6"
        Me.TXT_COR_E.Location = New System.Drawing.Point(142, 178)
        Me.TXT_COR_E.Name = "TXT_COR_E"
        Me.TXT_COR_E.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_E.TabIndex = 163
        Me.TXT_COR_E.Text = "0"
        Me.TXT_COR_E.TextEditorWidth = 43
        'Label158C
        Me.Label158C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label158C.Location = New System.Drawing.Point(17, 181)
        Me.Label158C.Name = "Label158C"
        Me.Label158C.Size = New System.Drawing.Size(124, 16)
        Me.Label158C.TabIndex = 161
        Me.Label158C.Text = "Plate E"
        Me.Label158C.TextAlign = System.Drawing.ContentAlignment.TopRight
        'CBX_COR_TYPE
        Me.CBX_COR_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_COR_TYPE.FormattingEnabled = True
        Me.CBX_COR_TYPE.Items.AddRange(New Object() {"2-Flange Liner Plate", "4-Flange Liner Plate"})
        Me.CBX_COR_TYPE.Location = New System.Drawing.Point(141, 20)
        Me.CBX_COR_TYPE.Name = "CBX_COR_TYPE"
        Me.CBX_COR_TYPE.Size = New System.Drawing.Size(290, 21)
        Me.CBX_COR_TYPE.TabIndex = 141
        'CBX_COR_MomentCalcType
        Me.CBX_COR_MomentCalcType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_COR_MomentCalcType.FormattingEnabled = True
        Me.CBX_COR_MomentCalcType.Items.AddRange(New Object() {"Automatic selection (2L uses Sxx, 4L bolt calc)", "Use section modulus and properties", "User defined"})
        Me.CBX_COR_MomentCalcType.Location = New System.Drawing.Point(141, 47)
        Me.CBX_COR_MomentCalcType.Name = "CBX_COR_MomentCalcType"
        Me.CBX_COR_MomentCalcType.Size = New System.Drawing.Size(222, 21)
        Me.CBX_COR_MomentCalcType.TabIndex = 160
        'LAB_L101
        Me.LAB_L101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L101.Location = New System.Drawing.Point(190, 82)
        Me.LAB_L101.Name = "LAB_L101"
        Me.LAB_L101.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L101.TabIndex = 118
        Me.LAB_L101.Text = "in"
        'Label83c
        Me.Label83c.Location = New System.Drawing.Point(16, 48)
        Me.Label83c.Name = "Label83c"
        Me.Label83c.Size = New System.Drawing.Size(122, 20)
        Me.Label83c.TabIndex = 159
        Me.Label83c.Text = "Strength Calculation"
        Me.Label83c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'Label9C
        Me.Label9C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9C.Location = New System.Drawing.Point(17, 81)
        Me.Label9C.Name = "Label9C"
        Me.Label9C.Size = New System.Drawing.Size(124, 16)
        Me.Label9C.TabIndex = 117
        Me.Label9C.Text = "Design flange h"
        Me.Label9C.TextAlign = System.Drawing.ContentAlignment.TopRight
        'PAN_COR_MCAP
        Me.PAN_COR_MCAP.Controls.Add(Me.TXT_COR_McapULT)
        Me.PAN_COR_MCAP.Controls.Add(Me.LAB_M101)
        Me.PAN_COR_MCAP.Controls.Add(Me.Label150c)
        Me.PAN_COR_MCAP.Controls.Add(Me.TXT_COR_McapALL)
        Me.PAN_COR_MCAP.Controls.Add(Me.LAB_M100)
        Me.PAN_COR_MCAP.Controls.Add(Me.Label157C)
        Me.PAN_COR_MCAP.Location = New System.Drawing.Point(357, 203)
        Me.PAN_COR_MCAP.Name = "PAN_COR_MCAP"
        Me.PAN_COR_MCAP.Size = New System.Drawing.Size(235, 67)
        Me.PAN_COR_MCAP.TabIndex = 158
        Me.PAN_COR_MCAP.Visible = False
        'TXT_COR_McapULT
        Me.TXT_COR_McapULT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_McapULT.Id = "2817fff8-e4f4-45c5-8872-2e8bf5a3599f"
        Me.TXT_COR_McapULT.Location = New System.Drawing.Point(137, 40)
        Me.TXT_COR_McapULT.Name = "TXT_COR_McapULT"
        Me.TXT_COR_McapULT.Size = New System.Drawing.Size(50, 21)
        Me.TXT_COR_McapULT.TabIndex = 159
        Me.TXT_COR_McapULT.Text = "0"
        Me.TXT_COR_McapULT.TextEditorWidth = 43
        'LAB_M101
        Me.LAB_M101.Location = New System.Drawing.Point(187, 44)
        Me.LAB_M101.Name = "LAB_M101"
        Me.LAB_M101.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M101.TabIndex = 158
        Me.LAB_M101.Text = "in"
        'Label150c
        Me.Label150c.Location = New System.Drawing.Point(49, 43)
        Me.Label150c.Name = "Label150c"
        Me.Label150c.Size = New System.Drawing.Size(87, 16)
        Me.Label150c.TabIndex = 157
        Me.Label150c.Text = "Mcap.ULT"
        Me.Label150c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_COR_McapALL
        Me.TXT_COR_McapALL.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_McapALL.Id = "2162d4a2-7bda-449f-8ccd-d4680c13be3d"
        Me.TXT_COR_McapALL.Location = New System.Drawing.Point(137, 10)
        Me.TXT_COR_McapALL.Name = "TXT_COR_McapALL"
        Me.TXT_COR_McapALL.Size = New System.Drawing.Size(50, 21)
        Me.TXT_COR_McapALL.TabIndex = 156
        Me.TXT_COR_McapALL.Text = "0"
        Me.TXT_COR_McapALL.TextEditorWidth = 43
        'LAB_M100
        Me.LAB_M100.Location = New System.Drawing.Point(187, 14)
        Me.LAB_M100.Name = "LAB_M100"
        Me.LAB_M100.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M100.TabIndex = 155
        Me.LAB_M100.Text = "in"
        'Label157C
        Me.Label157C.Location = New System.Drawing.Point(49, 13)
        Me.Label157C.Name = "Label157C"
        Me.Label157C.Size = New System.Drawing.Size(87, 16)
        Me.Label157C.TabIndex = 154
        Me.Label157C.Text = "Mcap.all"
        Me.Label157C.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_COR_h
        Me.TXT_COR_h.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_h.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_COR_h.Id = "bfda4626-38bc-42af-8b77-7a98a72d3fac"
        Me.TXT_COR_h.Location = New System.Drawing.Point(142, 78)
        Me.TXT_COR_h.Name = "TXT_COR_h"
        Me.TXT_COR_h.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_h.TabIndex = 119
        Me.TXT_COR_h.Text = "0"
        Me.TXT_COR_h.TextEditorWidth = 43
        'TXT_COR_xNA
        Me.TXT_COR_xNA.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_xNA.Id = "ed0407ba-86c4-4421-84ee-368aae982c68"
        Me.TXT_COR_xNA.Location = New System.Drawing.Point(269, 203)
        Me.TXT_COR_xNA.Name = "TXT_COR_xNA"
        Me.TXT_COR_xNA.Size = New System.Drawing.Size(50, 21)
        Me.TXT_COR_xNA.TabIndex = 157
        Me.TXT_COR_xNA.Text = "0"
        Me.TXT_COR_xNA.TextEditorWidth = 43
        'Label10c
        Me.Label10c.Location = New System.Drawing.Point(406, 24)
        Me.Label10c.Name = "Label10c"
        Me.Label10c.Size = New System.Drawing.Size(88, 16)
        Me.Label10c.TabIndex = 120
        Me.Label10c.Text = "Gage"
        Me.Label10c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LAB_DX106
        Me.LAB_DX106.Location = New System.Drawing.Point(319, 207)
        Me.LAB_DX106.Name = "LAB_DX106"
        Me.LAB_DX106.Size = New System.Drawing.Size(32, 16)
        Me.LAB_DX106.TabIndex = 156
        Me.LAB_DX106.Text = "in"
        'TXT_COR_CAGE
        Me.TXT_COR_CAGE.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_CAGE.Id = "01bc21d5-636c-4fd4-80cf-47dadceda1a4"
        Me.TXT_COR_CAGE.Location = New System.Drawing.Point(495, 20)
        Me.TXT_COR_CAGE.Name = "TXT_COR_CAGE"
        Me.TXT_COR_CAGE.Size = New System.Drawing.Size(117, 21)
        Me.TXT_COR_CAGE.TabIndex = 121
        Me.TXT_COR_CAGE.Text = "0"
        Me.TXT_COR_CAGE.TextEditorWidth = 111
        'Label145C
        Me.Label145C.Location = New System.Drawing.Point(98, 206)
        Me.Label145C.Name = "Label145C"
        Me.Label145C.Size = New System.Drawing.Size(170, 16)
        Me.Label145C.TabIndex = 155
        Me.Label145C.Text = "Distance to neutral axis xNA"
        Me.Label145C.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LAB_L102
        Me.LAB_L102.Location = New System.Drawing.Point(543, 80)
        Me.LAB_L102.Name = "LAB_L102"
        Me.LAB_L102.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L102.TabIndex = 123
        Me.LAB_L102.Text = "in"
        'Panel_Bolts
        Me.Panel_Bolts.Controls.Add(Me.LAB_FY104)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltFy)
        Me.Panel_Bolts.Controls.Add(Me.Label31c)
        Me.Panel_Bolts.Controls.Add(Me.LAB_DX109)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltDistance)
        Me.Panel_Bolts.Controls.Add(Me.Label17c)
        Me.Panel_Bolts.Controls.Add(Me.BTN_BoltDefault)
        Me.Panel_Bolts.Controls.Add(Me.LAB_DX105)
        Me.Panel_Bolts.Controls.Add(Me.TXT_COR_BoltOpenH)
        Me.Panel_Bolts.Controls.Add(Me.Label156)
        Me.Panel_Bolts.Controls.Add(Me.LAB_DX104)
        Me.Panel_Bolts.Controls.Add(Me.TXT_COR_BoltOpenV)
        Me.Panel_Bolts.Controls.Add(Me.Label154)
        Me.Panel_Bolts.Controls.Add(Me.LAB_DX103)
        Me.Panel_Bolts.Controls.Add(Me.TXT_COR_SBOLT)
        Me.Panel_Bolts.Controls.Add(Me.Label151)
        Me.Panel_Bolts.Controls.Add(Me.LAB_FY101)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltFu)
        Me.Panel_Bolts.Controls.Add(Me.Label147)
        Me.Panel_Bolts.Controls.Add(Me.LAB_A11)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltArea)
        Me.Panel_Bolts.Controls.Add(Me.Label108c)
        Me.Panel_Bolts.Controls.Add(Me.LAB_DX3)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltDiam)
        Me.Panel_Bolts.Controls.Add(Me.Label143c)
        Me.Panel_Bolts.Controls.Add(Me.Label144)
        Me.Panel_Bolts.Controls.Add(Me.CBX_Bolts)
        Me.Panel_Bolts.Location = New System.Drawing.Point(34, 270)
        Me.Panel_Bolts.Name = "Panel_Bolts"
        Me.Panel_Bolts.Size = New System.Drawing.Size(334, 228)
        Me.Panel_Bolts.TabIndex = 154
        'LAB_FY104
        Me.LAB_FY104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FY104.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_FY104.Location = New System.Drawing.Point(162, 111)
        Me.LAB_FY104.Name = "LAB_FY104"
        Me.LAB_FY104.Size = New System.Drawing.Size(60, 16)
        Me.LAB_FY104.TabIndex = 130
        Me.LAB_FY104.Text = "in"
        'TXT_BoltFy
        Me.TXT_BoltFy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_BoltFy.Location = New System.Drawing.Point(100, 108)
        Me.TXT_BoltFy.Name = "TXT_BoltFy"
        Me.TXT_BoltFy.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltFy.TabIndex = 129
        'Label31c
        Me.Label31c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label31c.Location = New System.Drawing.Point(22, 111)
        Me.Label31c.Name = "Label31c"
        Me.Label31c.Size = New System.Drawing.Size(74, 14)
        Me.Label31c.TabIndex = 128
        Me.Label31c.Text = "Bolt Fy"
        Me.Label31c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'LAB_DX109
        Me.LAB_DX109.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_DX109.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_DX109.Location = New System.Drawing.Point(161, 159)
        Me.LAB_DX109.Name = "LAB_DX109"
        Me.LAB_DX109.Size = New System.Drawing.Size(60, 16)
        Me.LAB_DX109.TabIndex = 127
        Me.LAB_DX109.Text = "in"
        'TXT_BoltDistance
        Me.TXT_BoltDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_BoltDistance.Location = New System.Drawing.Point(100, 155)
        Me.TXT_BoltDistance.Name = "TXT_BoltDistance"
        Me.TXT_BoltDistance.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltDistance.TabIndex = 126
        'Label17c
        Me.Label17c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label17c.Location = New System.Drawing.Point(22, 158)
        Me.Label17c.Name = "Label17c"
        Me.Label17c.Size = New System.Drawing.Size(74, 14)
        Me.Label17c.TabIndex = 125
        Me.Label17c.Text = "Bolt Offset C"
        Me.Label17c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'BTN_BoltDefault
        Me.BTN_BoltDefault.Id = "2f7e5d1e-41fe-4a78-97b1-b26ef6b7719f"
        Me.BTN_BoltDefault.Location = New System.Drawing.Point(242, 5)
        Me.BTN_BoltDefault.Name = "BTN_BoltDefault"
        Me.BTN_BoltDefault.Size = New System.Drawing.Size(71, 23)
        Me.BTN_BoltDefault.TabIndex = 124
        Me.BTN_BoltDefault.Text = "Set default"
        'LAB_DX105
        Me.LAB_DX105.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_DX105.Location = New System.Drawing.Point(162, 207)
        Me.LAB_DX105.Name = "LAB_DX105"
        Me.LAB_DX105.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX105.TabIndex = 122
        Me.LAB_DX105.Text = "in"
        'TXT_COR_BoltOpenH
        Me.TXT_COR_BoltOpenH.Location = New System.Drawing.Point(100, 204)
        Me.TXT_COR_BoltOpenH.Name = "TXT_COR_BoltOpenH"
        Me.TXT_COR_BoltOpenH.Size = New System.Drawing.Size(59, 20)
        Me.TXT_COR_BoltOpenH.TabIndex = 121
        'Label156
        Me.Label156.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label156.Location = New System.Drawing.Point(20, 207)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(75, 14)
        Me.Label156.TabIndex = 120
        Me.Label156.Text = "Bolt Slot H"
        Me.Label156.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'LAB_DX104
        Me.LAB_DX104.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_DX104.Location = New System.Drawing.Point(162, 181)
        Me.LAB_DX104.Name = "LAB_DX104"
        Me.LAB_DX104.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX104.TabIndex = 119
        Me.LAB_DX104.Text = "in"
        'TXT_COR_BoltOpenV
        Me.TXT_COR_BoltOpenV.Location = New System.Drawing.Point(100, 178)
        Me.TXT_COR_BoltOpenV.Name = "TXT_COR_BoltOpenV"
        Me.TXT_COR_BoltOpenV.Size = New System.Drawing.Size(59, 20)
        Me.TXT_COR_BoltOpenV.TabIndex = 118
        'Label154
        Me.Label154.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label154.Location = New System.Drawing.Point(13, 181)
        Me.Label154.Name = "Label154"
        Me.Label154.Size = New System.Drawing.Size(82, 14)
        Me.Label154.TabIndex = 117
        Me.Label154.Text = "Bolt Slot V"
        Me.Label154.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'LAB_DX103
        Me.LAB_DX103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_DX103.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_DX103.Location = New System.Drawing.Point(162, 134)
        Me.LAB_DX103.Name = "LAB_DX103"
        Me.LAB_DX103.Size = New System.Drawing.Size(60, 16)
        Me.LAB_DX103.TabIndex = 116
        Me.LAB_DX103.Text = "in"
        'TXT_COR_SBOLT
        Me.TXT_COR_SBOLT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_COR_SBOLT.Location = New System.Drawing.Point(100, 131)
        Me.TXT_COR_SBOLT.Name = "TXT_COR_SBOLT"
        Me.TXT_COR_SBOLT.Size = New System.Drawing.Size(59, 20)
        Me.TXT_COR_SBOLT.TabIndex = 115
        'Label151
        Me.Label151.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label151.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label151.Location = New System.Drawing.Point(22, 134)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(74, 14)
        Me.Label151.TabIndex = 114
        Me.Label151.Text = "Bolt Spacing"
        Me.Label151.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'LAB_FY101
        Me.LAB_FY101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FY101.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_FY101.Location = New System.Drawing.Point(162, 87)
        Me.LAB_FY101.Name = "LAB_FY101"
        Me.LAB_FY101.Size = New System.Drawing.Size(60, 16)
        Me.LAB_FY101.TabIndex = 113
        Me.LAB_FY101.Text = "in"
        'TXT_BoltFu
        Me.TXT_BoltFu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_BoltFu.Location = New System.Drawing.Point(100, 84)
        Me.TXT_BoltFu.Name = "TXT_BoltFu"
        Me.TXT_BoltFu.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltFu.TabIndex = 112
        'Label147
        Me.Label147.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label147.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label147.Location = New System.Drawing.Point(22, 87)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(74, 14)
        Me.Label147.TabIndex = 111
        Me.Label147.Text = "Bolt Fu"
        Me.Label147.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'LAB_A11
        Me.LAB_A11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_A11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_A11.Location = New System.Drawing.Point(162, 60)
        Me.LAB_A11.Name = "LAB_A11"
        Me.LAB_A11.Size = New System.Drawing.Size(33, 16)
        Me.LAB_A11.TabIndex = 110
        Me.LAB_A11.Text = "in"
        'TXT_BoltArea
        Me.TXT_BoltArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_BoltArea.Location = New System.Drawing.Point(100, 58)
        Me.TXT_BoltArea.Name = "TXT_BoltArea"
        Me.TXT_BoltArea.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltArea.TabIndex = 109
        'Label108c
        Me.Label108c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label108c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label108c.Location = New System.Drawing.Point(22, 60)
        Me.Label108c.Name = "Label108c"
        Me.Label108c.Size = New System.Drawing.Size(74, 14)
        Me.Label108c.TabIndex = 108
        Me.Label108c.Text = "Bolt Area"
        Me.Label108c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'LAB_DX3
        Me.LAB_DX3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_DX3.Location = New System.Drawing.Point(162, 35)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX3.TabIndex = 107
        Me.LAB_DX3.Text = "in"
        'TXT_BoltDiam
        Me.TXT_BoltDiam.Location = New System.Drawing.Point(100, 32)
        Me.TXT_BoltDiam.Name = "TXT_BoltDiam"
        Me.TXT_BoltDiam.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltDiam.TabIndex = 106
        'Label143c
        Me.Label143c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label143c.Location = New System.Drawing.Point(21, 35)
        Me.Label143c.Name = "Label143c"
        Me.Label143c.Size = New System.Drawing.Size(74, 14)
        Me.Label143c.TabIndex = 105
        Me.Label143c.Text = "Bolt Diam"
        Me.Label143c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'Label144
        Me.Label144.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label144.Location = New System.Drawing.Point(14, 8)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(82, 14)
        Me.Label144.TabIndex = 104
        Me.Label144.Text = "Bolt Designation"
        Me.Label144.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'CBX_Bolts
        Me.CBX_Bolts.FormattingEnabled = True
        Me.CBX_Bolts.Location = New System.Drawing.Point(100, 5)
        Me.CBX_Bolts.Name = "CBX_Bolts"
        Me.CBX_Bolts.Size = New System.Drawing.Size(139, 21)
        Me.CBX_Bolts.TabIndex = 103
        'Label11c
        Me.Label11c.Location = New System.Drawing.Point(370, 79)
        Me.Label11c.Name = "Label11c"
        Me.Label11c.Size = New System.Drawing.Size(124, 16)
        Me.Label11c.TabIndex = 122
        Me.Label11c.Text = "Single section L"
        Me.Label11c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_COR_r
        Me.TXT_COR_r.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_r.Id = "4002b5e3-2222-42d2-a12f-3df04373c8c7"
        Me.TXT_COR_r.Location = New System.Drawing.Point(269, 151)
        Me.TXT_COR_r.Name = "TXT_COR_r"
        Me.TXT_COR_r.Size = New System.Drawing.Size(50, 21)
        Me.TXT_COR_r.TabIndex = 153
        Me.TXT_COR_r.Text = "0"
        Me.TXT_COR_r.TextEditorWidth = 43
        'TXT_COR_L
        Me.TXT_COR_L.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_L.Id = "659c041f-95d3-4941-b66f-06cb56e3e5c5"
        Me.TXT_COR_L.Location = New System.Drawing.Point(495, 76)
        Me.TXT_COR_L.Name = "TXT_COR_L"
        Me.TXT_COR_L.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_L.TabIndex = 124
        Me.TXT_COR_L.Text = "0"
        Me.TXT_COR_L.TextEditorWidth = 43
        'TXT_COR_A
        Me.TXT_COR_A.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_A.Id = "178709ea-7e18-4c4c-b157-e0e2f9ddc538"
        Me.TXT_COR_A.Location = New System.Drawing.Point(269, 127)
        Me.TXT_COR_A.Name = "TXT_COR_A"
        Me.TXT_COR_A.Size = New System.Drawing.Size(50, 21)
        Me.TXT_COR_A.TabIndex = 152
        Me.TXT_COR_A.Text = "0"
        Me.TXT_COR_A.TextEditorWidth = 43
        'LAB_L103
        Me.LAB_L103.Location = New System.Drawing.Point(543, 108)
        Me.LAB_L103.Name = "LAB_L103"
        Me.LAB_L103.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L103.TabIndex = 126
        Me.LAB_L103.Text = "in"
        'TXT_COR_Sxx
        Me.TXT_COR_Sxx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_Sxx.Id = "026cf66e-b074-41b8-a0f4-d26d06e11726"
        Me.TXT_COR_Sxx.Location = New System.Drawing.Point(269, 101)
        Me.TXT_COR_Sxx.Name = "TXT_COR_Sxx"
        Me.TXT_COR_Sxx.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_Sxx.TabIndex = 151
        Me.TXT_COR_Sxx.Text = "0"
        Me.TXT_COR_Sxx.TextEditorWidth = 43
        'Label13c
        Me.Label13c.Location = New System.Drawing.Point(370, 107)
        Me.Label13c.Name = "Label13c"
        Me.Label13c.Size = New System.Drawing.Size(124, 16)
        Me.Label13c.TabIndex = 125
        Me.Label13c.Text = "Single section B"
        Me.Label13c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_COR_Ixx
        Me.TXT_COR_Ixx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_Ixx.Id = "ec1d191a-55f0-4256-a6d5-5d30bbc08134"
        Me.TXT_COR_Ixx.Location = New System.Drawing.Point(269, 77)
        Me.TXT_COR_Ixx.Name = "TXT_COR_Ixx"
        Me.TXT_COR_Ixx.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_Ixx.TabIndex = 150
        Me.TXT_COR_Ixx.Text = "0"
        Me.TXT_COR_Ixx.TextEditorWidth = 43
        'TXT_COR_B
        Me.TXT_COR_B.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_B.Id = "3bd77095-64cb-4b6c-bb8a-19a718adadae"
        Me.TXT_COR_B.Location = New System.Drawing.Point(495, 104)
        Me.TXT_COR_B.Name = "TXT_COR_B"
        Me.TXT_COR_B.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_B.TabIndex = 127
        Me.TXT_COR_B.Text = "0"
        Me.TXT_COR_B.TextEditorWidth = 43
        'Label25c
        Me.Label25c.Location = New System.Drawing.Point(243, 131)
        Me.Label25c.Name = "Label25c"
        Me.Label25c.Size = New System.Drawing.Size(28, 16)
        Me.Label25c.TabIndex = 142
        Me.Label25c.Text = "A"
        Me.Label25c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LAB_L104
        Me.LAB_L104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L104.Location = New System.Drawing.Point(190, 108)
        Me.LAB_L104.Name = "LAB_L104"
        Me.LAB_L104.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L104.TabIndex = 129
        Me.LAB_L104.Text = "in"
        'LAB_SXX101
        Me.LAB_SXX101.Location = New System.Drawing.Point(317, 105)
        Me.LAB_SXX101.Name = "LAB_SXX101"
        Me.LAB_SXX101.Size = New System.Drawing.Size(50, 17)
        Me.LAB_SXX101.TabIndex = 147
        Me.LAB_SXX101.Text = "in^3/ft"
        'Label14C
        Me.Label14C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14C.Location = New System.Drawing.Point(17, 107)
        Me.Label14C.Name = "Label14C"
        Me.Label14C.Size = New System.Drawing.Size(124, 16)
        Me.Label14C.TabIndex = 128
        Me.Label14C.Text = "Plate thickness"
        Me.Label14C.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LAB_A12
        Me.LAB_A12.Location = New System.Drawing.Point(319, 131)
        Me.LAB_A12.Name = "LAB_A12"
        Me.LAB_A12.Size = New System.Drawing.Size(49, 16)
        Me.LAB_A12.TabIndex = 143
        Me.LAB_A12.Text = "in^2/ft"
        'TXT_COR_tSKIN
        Me.TXT_COR_tSKIN.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_tSKIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_COR_tSKIN.Id = "48a5a9d7-6966-41f7-b269-254181934d12"
        Me.TXT_COR_tSKIN.Location = New System.Drawing.Point(142, 104)
        Me.TXT_COR_tSKIN.Name = "TXT_COR_tSKIN"
        Me.TXT_COR_tSKIN.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_tSKIN.TabIndex = 130
        Me.TXT_COR_tSKIN.Text = "0"
        Me.TXT_COR_tSKIN.TextEditorWidth = 43
        'Label32c
        Me.Label32c.Location = New System.Drawing.Point(235, 105)
        Me.Label32c.Name = "Label32c"
        Me.Label32c.Size = New System.Drawing.Size(34, 17)
        Me.Label32c.TabIndex = 146
        Me.Label32c.Text = "Sxx"
        Me.Label32c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'LAB_L105
        Me.LAB_L105.Location = New System.Drawing.Point(543, 134)
        Me.LAB_L105.Name = "LAB_L105"
        Me.LAB_L105.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L105.TabIndex = 132
        Me.LAB_L105.Text = "in"
        'LAB_DX102
        Me.LAB_DX102.Location = New System.Drawing.Point(319, 155)
        Me.LAB_DX102.Name = "LAB_DX102"
        Me.LAB_DX102.Size = New System.Drawing.Size(32, 16)
        Me.LAB_DX102.TabIndex = 149
        Me.LAB_DX102.Text = "in"
        'Label15c
        Me.Label15c.Location = New System.Drawing.Point(370, 133)
        Me.Label15c.Name = "Label15c"
        Me.Label15c.Size = New System.Drawing.Size(124, 16)
        Me.Label15c.TabIndex = 131
        Me.Label15c.Text = "Side Flange H"
        Me.Label15c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'Label105c
        Me.Label105c.Location = New System.Drawing.Point(235, 154)
        Me.Label105c.Name = "Label105c"
        Me.Label105c.Size = New System.Drawing.Size(33, 16)
        Me.Label105c.TabIndex = 148
        Me.Label105c.Text = "r"
        Me.Label105c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_COR_SideFlangeH
        Me.TXT_COR_SideFlangeH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_SideFlangeH.Id = "d88d73e3-0ec0-49b4-abdf-ea2358e7a5a5"
        Me.TXT_COR_SideFlangeH.Location = New System.Drawing.Point(495, 130)
        Me.TXT_COR_SideFlangeH.Name = "TXT_COR_SideFlangeH"
        Me.TXT_COR_SideFlangeH.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_SideFlangeH.TabIndex = 133
        Me.TXT_COR_SideFlangeH.Text = "0"
        Me.TXT_COR_SideFlangeH.TextEditorWidth = 43
        'LAB_IX101
        Me.LAB_IX101.Location = New System.Drawing.Point(317, 81)
        Me.LAB_IX101.Name = "LAB_IX101"
        Me.LAB_IX101.Size = New System.Drawing.Size(40, 16)
        Me.LAB_IX101.TabIndex = 145
        Me.LAB_IX101.Text = "in^4/ft"
        'LAB_DX107
        Me.LAB_DX107.Location = New System.Drawing.Point(543, 160)
        Me.LAB_DX107.Name = "LAB_DX107"
        Me.LAB_DX107.Size = New System.Drawing.Size(23, 16)
        Me.LAB_DX107.TabIndex = 135
        Me.LAB_DX107.Text = "in"
        'Label107c
        Me.Label107c.Location = New System.Drawing.Point(238, 81)
        Me.Label107c.Name = "Label107c"
        Me.Label107c.Size = New System.Drawing.Size(31, 16)
        Me.Label107c.TabIndex = 144
        Me.Label107c.Text = "Ixx"
        Me.Label107c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'Label16c
        Me.Label16c.Location = New System.Drawing.Point(370, 159)
        Me.Label16c.Name = "Label16c"
        Me.Label16c.Size = New System.Drawing.Size(124, 16)
        Me.Label16c.TabIndex = 134
        Me.Label16c.Text = "End Flange H"
        Me.Label16c.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_COR_EndFlangeH
        Me.TXT_COR_EndFlangeH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_EndFlangeH.Id = "bc0baf06-131e-4e26-82c9-2e7ab9936e76"
        Me.TXT_COR_EndFlangeH.Location = New System.Drawing.Point(495, 156)
        Me.TXT_COR_EndFlangeH.Name = "TXT_COR_EndFlangeH"
        Me.TXT_COR_EndFlangeH.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_EndFlangeH.TabIndex = 136
        Me.TXT_COR_EndFlangeH.Text = "0"
        Me.TXT_COR_EndFlangeH.TextEditorWidth = 43
        'Label23c
        Me.Label23c.Location = New System.Drawing.Point(16, 21)
        Me.Label23c.Name = "Label23c"
        Me.Label23c.Size = New System.Drawing.Size(122, 20)
        Me.Label23c.TabIndex = 140
        Me.Label23c.Text = "Type"
        Me.Label23c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        'LAB_FY100
        Me.LAB_FY100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FY100.Location = New System.Drawing.Point(190, 134)
        Me.LAB_FY100.Name = "LAB_FY100"
        Me.LAB_FY100.Size = New System.Drawing.Size(47, 16)
        Me.LAB_FY100.TabIndex = 138
        Me.LAB_FY100.Text = "in"
        'TXT_COR_fySkin
        Me.TXT_COR_fySkin.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_COR_fySkin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_COR_fySkin.Id = "b5b73106-eb43-4efd-bd30-5b4d5df6ec70"
        Me.TXT_COR_fySkin.Location = New System.Drawing.Point(142, 130)
        Me.TXT_COR_fySkin.Name = "TXT_COR_fySkin"
        Me.TXT_COR_fySkin.Size = New System.Drawing.Size(48, 21)
        Me.TXT_COR_fySkin.TabIndex = 139
    End Sub

End Class
End Namespace
