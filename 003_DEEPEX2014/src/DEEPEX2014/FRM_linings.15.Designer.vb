Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_linings))
        '
        'BTN_Interlock_TFX
        '
        Me.BTN_Interlock_TFX.Tag = "TFX"
        Me.BTN_Interlock_TFX.Text = "TFX: Thumb and Finger - one point contact"
        '
        'BTN_Interlock_HG
        '
        Me.BTN_Interlock_HG.Id = "4abdf25a-3378-4b6c-aa8c-f978cbe1214c"
        Me.BTN_Interlock_HG.Location = New System.Drawing.Point(2, 163)
        Me.BTN_Interlock_HG.Name = "BTN_Interlock_HG"
        Me.BTN_Interlock_HG.Size = New System.Drawing.Size(288, 23)
        Me.BTN_Interlock_HG.TabIndex = 10
        Me.BTN_Interlock_HG.Tag = "HG"
        Me.BTN_Interlock_HG.Text = "HG: Hook and Grip"
        '
        'BTN_Interlock_FS
        '
        Me.BTN_Interlock_FS.Id = "8171a525-a059-47d3-b870-d5bf837b51f4"
        Me.BTN_Interlock_FS.Location = New System.Drawing.Point(2, 186)
        Me.BTN_Interlock_FS.Name = "BTN_Interlock_FS"
        Me.BTN_Interlock_FS.Size = New System.Drawing.Size(288, 23)
        Me.BTN_Interlock_FS.TabIndex = 11
        Me.BTN_Interlock_FS.Tag = "FS"
        Me.BTN_Interlock_FS.Text = "FS: Finger and socket - Larssen"
        '
        'BTN_Interlock_KL
        '
        Me.BTN_Interlock_KL.Id = "de69c126-7ea1-48ed-94de-1e8402d2d607"
        Me.BTN_Interlock_KL.Location = New System.Drawing.Point(2, 209)
        Me.BTN_Interlock_KL.Name = "BTN_Interlock_KL"
        Me.BTN_Interlock_KL.Size = New System.Drawing.Size(288, 23)
        Me.BTN_Interlock_KL.TabIndex = 12
        Me.BTN_Interlock_KL.Tag = "KL"
        Me.BTN_Interlock_KL.Text = "KL: Lightweight section"
        '
        'TXT_SheetInterlock
        '
        Me.TXT_SheetInterlock.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SheetInterlock.Enabled = False
        Me.TXT_SheetInterlock.Id = "006c7060-fded-47e4-a2bf-d1030e1c951a"
        Me.TXT_SheetInterlock.Location = New System.Drawing.Point(406, 16)
        Me.TXT_SheetInterlock.Name = "TXT_SheetInterlock"
        Me.TXT_SheetInterlock.Size = New System.Drawing.Size(55, 21)
        Me.TXT_SheetInterlock.TabIndex = 132
        Me.TXT_SheetInterlock.Text = "0"
        Me.TXT_SheetInterlock.TextEditorWidth = 48
        '
        'Label125
        '
        Me.Label125.Location = New System.Drawing.Point(270, 19)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(132, 17)
        Me.Label125.TabIndex = 131
        Me.Label125.Text = "Interlock type"
        Me.Label125.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(212, 124)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(64, 13)
        Me.Label65.TabIndex = 129
        Me.Label65.Text = "x wall Width"
        '
        'TXT_LxUnbrace2
        '
        Me.TXT_LxUnbrace2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_LxUnbrace2.Id = "038ff56a-16a9-42be-8c58-1eb2f3773487"
        Me.TXT_LxUnbrace2.Location = New System.Drawing.Point(153, 121)
        Me.TXT_LxUnbrace2.Name = "TXT_LxUnbrace2"
        Me.TXT_LxUnbrace2.Size = New System.Drawing.Size(55, 21)
        Me.TXT_LxUnbrace2.TabIndex = 128
        Me.TXT_LxUnbrace2.Text = "0"
        Me.TXT_LxUnbrace2.TextEditorWidth = 48
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(12, 117)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(140, 26)
        Me.Label67.TabIndex = 127
        Me.Label67.Text = "Unsupported Length Lx factor below excavation "
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AlphaSheet
        '
        Me.TXT_AlphaSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AlphaSheet.Id = "781246ce-5841-447d-a1cc-0102c294ca4b"
        Me.TXT_AlphaSheet.Location = New System.Drawing.Point(153, 88)
        Me.TXT_AlphaSheet.Name = "TXT_AlphaSheet"
        Me.TXT_AlphaSheet.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AlphaSheet.TabIndex = 126
        Me.TXT_AlphaSheet.Text = "0"
        Me.TXT_AlphaSheet.TextEditorWidth = 43
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(203, 92)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(59, 17)
        Me.Label51.TabIndex = 125
        Me.Label51.Text = "degrees"
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label53.Location = New System.Drawing.Point(138, 92)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(17, 16)
        Me.Label53.TabIndex = 124
        Me.Label53.Text = "a"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button1
        '
        Me.Button1.Id = "e9434dc7-c91c-43ad-bebb-9fe76a424952"
        Me.Button1.Location = New System.Drawing.Point(190, 309)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(125, 23)
        Me.Button1.TabIndex = 123
        Me.Button1.Text = "Recalculate Properties"
        Me.Button1.Visible = False
        '
        'TXT_TwSheet
        '
        Me.TXT_TwSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TwSheet.Id = "0e8a8c28-c7b8-4cbe-99bb-045fab83c31e"
        Me.TXT_TwSheet.Location = New System.Drawing.Point(153, 64)
        Me.TXT_TwSheet.Name = "TXT_TwSheet"
        Me.TXT_TwSheet.Size = New System.Drawing.Size(50, 21)
        Me.TXT_TwSheet.TabIndex = 122
        Me.TXT_TwSheet.Text = "0"
        Me.TXT_TwSheet.TextEditorWidth = 43
        '
        'TXT_TfSheet
        '
        Me.TXT_TfSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TfSheet.Id = "6100ffac-f4b7-4c72-8549-38d76d3a693b"
        Me.TXT_TfSheet.Location = New System.Drawing.Point(153, 40)
        Me.TXT_TfSheet.Name = "TXT_TfSheet"
        Me.TXT_TfSheet.Size = New System.Drawing.Size(50, 21)
        Me.TXT_TfSheet.TabIndex = 121
        Me.TXT_TfSheet.Text = "0"
        Me.TXT_TfSheet.TextEditorWidth = 43
        '
        'TXT_Asheet
        '
        Me.TXT_Asheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Asheet.Id = "424f6da5-cdb4-400b-bbe2-dab4ccfaf932"
        Me.TXT_Asheet.Location = New System.Drawing.Point(153, 16)
        Me.TXT_Asheet.Name = "TXT_Asheet"
        Me.TXT_Asheet.Size = New System.Drawing.Size(50, 21)
        Me.TXT_Asheet.TabIndex = 120
        Me.TXT_Asheet.Text = "0"
        Me.TXT_Asheet.TextEditorWidth = 43
        '
        'TXT_SxxSheet
        '
        Me.TXT_SxxSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SxxSheet.Id = "97c6ac2e-c60e-4a51-95b0-b67b88d60388"
        Me.TXT_SxxSheet.Location = New System.Drawing.Point(25, 88)
        Me.TXT_SxxSheet.Name = "TXT_SxxSheet"
        Me.TXT_SxxSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_SxxSheet.TabIndex = 119
        Me.TXT_SxxSheet.Text = "0"
        Me.TXT_SxxSheet.TextEditorWidth = 43
        '
        'TXT_IxxSheet
        '
        Me.TXT_IxxSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_IxxSheet.Id = "c3af83ef-438a-4299-9eef-ebbeb27ddf7e"
        Me.TXT_IxxSheet.Location = New System.Drawing.Point(25, 64)
        Me.TXT_IxxSheet.Name = "TXT_IxxSheet"
        Me.TXT_IxxSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_IxxSheet.TabIndex = 118
        Me.TXT_IxxSheet.Text = "0"
        Me.TXT_IxxSheet.TextEditorWidth = 43
        '
        'TXT_bSheet
        '
        Me.TXT_bSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_bSheet.Id = "d4d01748-6f1d-44f7-9da6-f9e898e925a7"
        Me.TXT_bSheet.Location = New System.Drawing.Point(25, 40)
        Me.TXT_bSheet.Name = "TXT_bSheet"
        Me.TXT_bSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_bSheet.TabIndex = 117
        Me.TXT_bSheet.Text = "0"
        Me.TXT_bSheet.TextEditorWidth = 43
        '
        'TXT_hSheet
        '
        Me.TXT_hSheet.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_hSheet.Id = "6617f77e-763e-4378-9244-f2301538fd48"
        Me.TXT_hSheet.Location = New System.Drawing.Point(25, 16)
        Me.TXT_hSheet.Name = "TXT_hSheet"
        Me.TXT_hSheet.Size = New System.Drawing.Size(48, 21)
        Me.TXT_hSheet.TabIndex = 116
        Me.TXT_hSheet.Text = "0"
        Me.TXT_hSheet.TextEditorWidth = 43
        '
        'GRB_SheetPiles1
        '
        Me.GRB_SheetPiles1.Controls.Add(Me.CBX_SheetPileA)
        Me.GRB_SheetPiles1.Controls.Add(Me.Label43)
        Me.GRB_SheetPiles1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SheetPiles1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SheetPiles1.Location = New System.Drawing.Point(0, 0)
        Me.GRB_SheetPiles1.Name = "GRB_SheetPiles1"
        Me.GRB_SheetPiles1.Size = New System.Drawing.Size(854, 50)
        Me.GRB_SheetPiles1.TabIndex = 0
        Me.GRB_SheetPiles1.TabStop = False
        Me.GRB_SheetPiles1.Text = "1. Section Designation (from database)"
        '
        'CBX_SheetPileA
        '
        Me.CBX_SheetPileA.FormattingEnabled = True
        Me.CBX_SheetPileA.Location = New System.Drawing.Point(54, 20)
        Me.CBX_SheetPileA.Name = "CBX_SheetPileA"
        Me.CBX_SheetPileA.Size = New System.Drawing.Size(222, 21)
        Me.CBX_SheetPileA.TabIndex = 33
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(10, 24)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(54, 20)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Section"
        '
        'TabPageConc
        '
        Me.TabPageConc.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageConc.Controls.Add(Me.Panel6)
        Me.TabPageConc.Controls.Add(Me.PAN_REINF_GEN)
        Me.TabPageConc.Location = New System.Drawing.Point(4, 22)
        Me.TabPageConc.Name = "TabPageConc"
        Me.TabPageConc.Size = New System.Drawing.Size(864, 602)
        Me.TabPageConc.TabIndex = 3
        Me.TabPageConc.Text = "D. Concrete-Rebar"
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.PAN_ShearPics)
        Me.Panel6.Controls.Add(Me.BTN_DrawConcSec)
        Me.Panel6.Controls.Add(Me.PictureBox3)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(701, 0)
        Me.Panel6.MaximumSize = New System.Drawing.Size(200, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(163, 602)
        Me.Panel6.TabIndex = 15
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
        Me.PAN_ShearPics.TabIndex = 34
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
        Me.LAB_TopView.Size = New System.Drawing.Size(161, 17)
        Me.LAB_TopView.TabIndex = 2
        Me.LAB_TopView.Text = "Top view"
        Me.LAB_TopView.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PIC_Shear_ViewElev
        '
        Me.PIC_Shear_ViewElev.Dock = System.Windows.Forms.DockStyle.Top
        Me.PIC_Shear_ViewElev.Image = CType(resources.GetObject("PIC_Shear_ViewElev.Image"), System.Drawing.Image)
        Me.PIC_Shear_ViewElev.Location = New System.Drawing.Point(0, 18)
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
        Me.Label82.Size = New System.Drawing.Size(161, 18)
        Me.Label82.TabIndex = 3
        Me.Label82.Text = "Elevation view"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_DrawConcSec
        '
        Me.BTN_DrawConcSec.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DrawConcSec.Id = "a252ea35-71ef-41f3-846b-eb73aa873666"
        Me.BTN_DrawConcSec.Location = New System.Drawing.Point(0, 564)
        Me.BTN_DrawConcSec.Name = "BTN_DrawConcSec"
        Me.BTN_DrawConcSec.Size = New System.Drawing.Size(161, 36)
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
        Me.PAN_REINF_GEN.Size = New System.Drawing.Size(675, 602)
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
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(0, 641)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(675, 107)
        Me.EfgGroupBox8.TabIndex = 25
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
        Me.Panel_ShearR.Size = New System.Drawing.Size(499, 35)
        Me.Panel_ShearR.TabIndex = 88
        '
        'PAN_Sh
        '
        Me.PAN_Sh.Controls.Add(Me.Label26)
        Me.PAN_Sh.Controls.Add(Me.LAB_D23)
        Me.PAN_Sh.Controls.Add(Me.TXT_RV_sH)
        Me.PAN_Sh.Location = New System.Drawing.Point(370, 1)
        Me.PAN_Sh.Name = "PAN_Sh"
        Me.PAN_Sh.Size = New System.Drawing.Size(126, 29)
        Me.PAN_Sh.TabIndex = 86
        '
        'TXT_RV_sH
        '
        Me.TXT_RV_sH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_sH.Id = "123d83f8-e5f3-47de-b29f-7857c73d1c21"
        Me.TXT_RV_sH.Location = New System.Drawing.Point(34, 8)
        Me.TXT_RV_sH.Name = "TXT_RV_sH"
        Me.TXT_RV_sH.ScreenTip.Caption = "Horizontal Spacing"
        Me.TXT_RV_sH.ScreenTip.Text = "Horizontal shear reinforcement spacing for diaphragm walls."
        Me.TXT_RV_sH.Size = New System.Drawing.Size(40, 21)
        Me.TXT_RV_sH.TabIndex = 85
        Me.TXT_RV_sH.Text = "12"
        Me.TXT_RV_sH.TextEditorWidth = 34
        '
        'CBX_Rv
        '
        Me.CBX_Rv.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Rv.FormattingEnabled = False
        Me.CBX_Rv.Id = "ae68addf-8fb9-4bc3-98d4-a42990a1ff82"
        Me.CBX_Rv.Location = New System.Drawing.Point(63, 8)
        Me.CBX_Rv.Name = "CBX_Rv"
        Me.CBX_Rv.Size = New System.Drawing.Size(52, 21)
        Me.CBX_Rv.TabIndex = 82
        Me.CBX_Rv.TextEditorWidth = 33
        '
        'TXT_RV_sV
        '
        Me.TXT_RV_sV.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_sV.Id = "3b22787f-b82e-4be6-8064-28ff70acc673"
        Me.TXT_RV_sV.Location = New System.Drawing.Point(285, 8)
        Me.TXT_RV_sV.Name = "TXT_RV_sV"
        Me.TXT_RV_sV.ScreenTip.Caption = "Vertical Spacing"
        Me.TXT_RV_sV.ScreenTip.Text = "Vertical Shear Reinforcement Spacing"
        Me.TXT_RV_sV.Size = New System.Drawing.Size(48, 21)
        Me.TXT_RV_sV.TabIndex = 84
        Me.TXT_RV_sV.Text = "6"
        Me.TXT_RV_sV.TextEditorWidth = 42
        '
        'TXT_RV_As
        '
        Me.TXT_RV_As.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RV_As.Id = "828ace25-3766-4bef-9d15-aaf113393343"
        Me.TXT_RV_As.Location = New System.Drawing.Point(150, 8)
        Me.TXT_RV_As.Name = "TXT_RV_As"
        Me.TXT_RV_As.Size = New System.Drawing.Size(48, 21)
        Me.TXT_RV_As.TabIndex = 83
        Me.TXT_RV_As.Text = "0"
        Me.TXT_RV_As.TextEditorWidth = 42
        '
        'CHK_TreatAsSlab
        '
        Me.CHK_TreatAsSlab.Id = "03a14538-4bf2-4ccf-83c7-8dc81040afe9"
        Me.CHK_TreatAsSlab.Location = New System.Drawing.Point(17, 71)
        Me.CHK_TreatAsSlab.Name = "CHK_TreatAsSlab"
        Me.CHK_TreatAsSlab.Size = New System.Drawing.Size(488, 20)
        Me.CHK_TreatAsSlab.TabIndex = 87
        Me.CHK_TreatAsSlab.Text = "Treat wall as slab for shear capacity calculations (diaphragm walls only)"
        '
        'CHK_IsSpiral
        '
        Me.CHK_IsSpiral.Id = "19049236-652c-4587-a6a3-9b3f070d56ca"
        Me.CHK_IsSpiral.Location = New System.Drawing.Point(17, 55)
        Me.CHK_IsSpiral.Name = "CHK_IsSpiral"
        Me.CHK_IsSpiral.Size = New System.Drawing.Size(199, 14)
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
        Me.GRB_TpanelReinf.Size = New System.Drawing.Size(675, 124)
        Me.GRB_TpanelReinf.TabIndex = 28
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
        Me.PAN_T_ShearBars.Size = New System.Drawing.Size(669, 27)
        Me.PAN_T_ShearBars.TabIndex = 72
        '
        'TXT_T_StirrupLegs
        '
        Me.TXT_T_StirrupLegs.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T_StirrupLegs.Id = "e9e7b289-cb74-41ee-a769-31ac41fcdbee"
        Me.TXT_T_StirrupLegs.Location = New System.Drawing.Point(395, 3)
        Me.TXT_T_StirrupLegs.Name = "TXT_T_StirrupLegs"
        Me.TXT_T_StirrupLegs.Size = New System.Drawing.Size(49, 21)
        Me.TXT_T_StirrupLegs.TabIndex = 76
        Me.TXT_T_StirrupLegs.Text = "3"
        Me.TXT_T_StirrupLegs.TextEditorWidth = 42
        '
        'Label124
        '
        Me.Label124.Location = New System.Drawing.Point(63, 1)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(329, 23)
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
        Me.Panel8.Size = New System.Drawing.Size(669, 26)
        Me.Panel8.TabIndex = 2
        '
        'PAN_T_WebRebars2ndLayer
        '
        Me.PAN_T_WebRebars2ndLayer.Controls.Add(Me.TXT_T_WebRebars2_N)
        Me.PAN_T_WebRebars2ndLayer.Controls.Add(Me.CBX_T_WebRebars2)
        Me.PAN_T_WebRebars2ndLayer.Controls.Add(Me.Label119)
        Me.PAN_T_WebRebars2ndLayer.Controls.Add(Me.Label121)
        Me.PAN_T_WebRebars2ndLayer.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_T_WebRebars2ndLayer.Location = New System.Drawing.Point(371, 0)
        Me.PAN_T_WebRebars2ndLayer.Name = "PAN_T_WebRebars2ndLayer"
        Me.PAN_T_WebRebars2ndLayer.Size = New System.Drawing.Size(298, 26)
        Me.PAN_T_WebRebars2ndLayer.TabIndex = 71
        Me.PAN_T_WebRebars2ndLayer.Visible = False
        '
        'TXT_T_WebRebars2_N
        '
        Me.TXT_T_WebRebars2_N.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T_WebRebars2_N.Id = "cd03bdb3-44ff-402c-8508-d67cf3771204"
        Me.TXT_T_WebRebars2_N.Location = New System.Drawing.Point(191, 2)
        Me.TXT_T_WebRebars2_N.Name = "TXT_T_WebRebars2_N"
        Me.TXT_T_WebRebars2_N.Size = New System.Drawing.Size(49, 21)
        Me.TXT_T_WebRebars2_N.TabIndex = 74
        Me.TXT_T_WebRebars2_N.Text = "3"
        Me.TXT_T_WebRebars2_N.TextEditorWidth = 42
        '
        'Label119
        '
        Me.Label119.Location = New System.Drawing.Point(3, 2)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(69, 23)
        Me.Label119.TabIndex = 69
        Me.Label119.Text = "Bars #"
        Me.Label119.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label121
        '
        Me.Label121.Location = New System.Drawing.Point(137, 2)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(56, 23)
        Me.Label121.TabIndex = 75
        Me.Label121.Text = "N"
        Me.Label121.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_T_UseMultiple_LayersWeb
        '
        Me.CHK_T_UseMultiple_LayersWeb.Location = New System.Drawing.Point(30, 2)
        Me.CHK_T_UseMultiple_LayersWeb.Name = "CHK_T_UseMultiple_LayersWeb"
        Me.CHK_T_UseMultiple_LayersWeb.Size = New System.Drawing.Size(313, 24)
        Me.CHK_T_UseMultiple_LayersWeb.TabIndex = 0
        Me.CHK_T_UseMultiple_LayersWeb.Text = "Use 2nd layer on bottom web reinforcement"
        Me.CHK_T_UseMultiple_LayersWeb.UseVisualStyleBackColor = True
        '
        'PAN_Tflange
        '
        Me.PAN_Tflange.Controls.Add(Me.PAN_T_InnerFlangeR)
        Me.PAN_Tflange.Controls.Add(Me.CHK_T_UseFlangeR)
        Me.PAN_Tflange.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Tflange.Location = New System.Drawing.Point(3, 42)
        Me.PAN_Tflange.Name = "PAN_Tflange"
        Me.PAN_Tflange.Size = New System.Drawing.Size(669, 26)
        Me.PAN_Tflange.TabIndex = 1
        '
        'PAN_T_InnerFlangeR
        '
        Me.PAN_T_InnerFlangeR.Controls.Add(Me.TXT_T_InnerFlangeBars_N)
        Me.PAN_T_InnerFlangeR.Controls.Add(Me.CBX_T_InnerFlangeBars)
        Me.PAN_T_InnerFlangeR.Controls.Add(Me.Label122)
        Me.PAN_T_InnerFlangeR.Controls.Add(Me.Label123)
        Me.PAN_T_InnerFlangeR.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_T_InnerFlangeR.Location = New System.Drawing.Point(371, 0)
        Me.PAN_T_InnerFlangeR.Name = "PAN_T_InnerFlangeR"
        Me.PAN_T_InnerFlangeR.Size = New System.Drawing.Size(298, 26)
        Me.PAN_T_InnerFlangeR.TabIndex = 71
        Me.PAN_T_InnerFlangeR.Visible = False
        '
        'TXT_T_InnerFlangeBars_N
        '
        Me.TXT_T_InnerFlangeBars_N.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T_InnerFlangeBars_N.Id = "122baa17-a658-4565-b827-de5bb6ed79b9"
        Me.TXT_T_InnerFlangeBars_N.Location = New System.Drawing.Point(191, 6)
        Me.TXT_T_InnerFlangeBars_N.Name = "TXT_T_InnerFlangeBars_N"
        Me.TXT_T_InnerFlangeBars_N.Size = New System.Drawing.Size(49, 21)
        Me.TXT_T_InnerFlangeBars_N.TabIndex = 74
        Me.TXT_T_InnerFlangeBars_N.Text = "3"
        Me.TXT_T_InnerFlangeBars_N.TextEditorWidth = 42
        '
        'Label122
        '
        Me.Label122.Location = New System.Drawing.Point(3, 4)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(69, 23)
        Me.Label122.TabIndex = 69
        Me.Label122.Text = "Bars #"
        Me.Label122.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label123
        '
        Me.Label123.Location = New System.Drawing.Point(137, 4)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(56, 23)
        Me.Label123.TabIndex = 75
        Me.Label123.Text = "N"
        Me.Label123.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_T_UseFlangeR
        '
        Me.CHK_T_UseFlangeR.Location = New System.Drawing.Point(30, 4)
        Me.CHK_T_UseFlangeR.Name = "CHK_T_UseFlangeR"
        Me.CHK_T_UseFlangeR.Size = New System.Drawing.Size(313, 20)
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
        Me.Panel7.Size = New System.Drawing.Size(669, 26)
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
        Me.PAN_TpanelSkin.Location = New System.Drawing.Point(371, 0)
        Me.PAN_TpanelSkin.Name = "PAN_TpanelSkin"
        Me.PAN_TpanelSkin.Size = New System.Drawing.Size(298, 26)
        Me.PAN_TpanelSkin.TabIndex = 71
        Me.PAN_TpanelSkin.Visible = False
        '
        'TXT_T_RSkinSpace
        '
        Me.TXT_T_RSkinSpace.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T_RSkinSpace.Id = "cc1ba9aa-d4e0-48f7-9ebb-5a884a90252f"
        Me.TXT_T_RSkinSpace.Location = New System.Drawing.Point(191, 5)
        Me.TXT_T_RSkinSpace.Name = "TXT_T_RSkinSpace"
        Me.TXT_T_RSkinSpace.Size = New System.Drawing.Size(49, 21)
        Me.TXT_T_RSkinSpace.TabIndex = 74
        Me.TXT_T_RSkinSpace.Text = "3"
        Me.TXT_T_RSkinSpace.TextEditorWidth = 42
        '
        'LAB_DX100
        '
        Me.LAB_DX100.Location = New System.Drawing.Point(240, 9)
        Me.LAB_DX100.Name = "LAB_DX100"
        Me.LAB_DX100.Size = New System.Drawing.Size(31, 16)
        Me.LAB_DX100.TabIndex = 73
        Me.LAB_DX100.Text = "in"
        '
        'Label118
        '
        Me.Label118.Location = New System.Drawing.Point(3, 3)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(69, 23)
        Me.Label118.TabIndex = 69
        Me.Label118.Text = "Bars #"
        Me.Label118.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label120
        '
        Me.Label120.Location = New System.Drawing.Point(137, 3)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(56, 23)
        Me.Label120.TabIndex = 75
        Me.Label120.Text = "Space:"
        Me.Label120.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Tpanel_HasSkinWebReinf
        '
        Me.CHK_Tpanel_HasSkinWebReinf.Location = New System.Drawing.Point(30, 2)
        Me.CHK_Tpanel_HasSkinWebReinf.Name = "CHK_Tpanel_HasSkinWebReinf"
        Me.CHK_Tpanel_HasSkinWebReinf.Size = New System.Drawing.Size(289, 20)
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
        Me.GRB_PRESTRESSED.Size = New System.Drawing.Size(675, 266)
        Me.GRB_PRESTRESSED.TabIndex = 40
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
        Me.GRB_PRESTRESSED1.Size = New System.Drawing.Size(669, 247)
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
        Me.TXT_PRS_StrengthAtPrestress.Size = New System.Drawing.Size(65, 20)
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
        Me.PAN_PRS_JACK_MAX.Size = New System.Drawing.Size(319, 22)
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
        Me.TXT_PRS_JACK_MAX_P.Size = New System.Drawing.Size(65, 20)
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
        Me.TXT_PRS_H.Size = New System.Drawing.Size(65, 20)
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
        Me.TXT_PRS_CE.Size = New System.Drawing.Size(65, 20)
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
        Me.GRB_PrestressBars.Size = New System.Drawing.Size(333, 150)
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
        Me.DGV_PrestressedBars.Size = New System.Drawing.Size(327, 89)
        Me.DGV_PrestressedBars.TabIndex = 169
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewButtonColumn2
        '
        Me.DataGridViewButtonColumn2.HeaderText = "Edit"
        Me.DataGridViewButtonColumn2.Name = "DataGridViewButtonColumn2"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BTN_PrestressErase)
        Me.Panel13.Controls.Add(Me.BTN_PrestressReset)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel13.Location = New System.Drawing.Point(3, 105)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(327, 42)
        Me.Panel13.TabIndex = 172
        '
        'BTN_PrestressErase
        '
        Me.BTN_PrestressErase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTN_PrestressErase.Id = "ea3d02a6-399c-43c7-93d1-61cf1bccf70b"
        Me.BTN_PrestressErase.Location = New System.Drawing.Point(140, 0)
        Me.BTN_PrestressErase.Name = "BTN_PrestressErase"
        Me.BTN_PrestressErase.Size = New System.Drawing.Size(187, 42)
        Me.BTN_PrestressErase.TabIndex = 171
        Me.BTN_PrestressErase.Text = "Erase all strands"
        Me.BTN_PrestressErase.WordWrap = True
        '
        'BTN_PrestressReset
        '
        Me.BTN_PrestressReset.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_PrestressReset.Id = "35410436-5069-428d-9a69-9b66254ec0fd"
        Me.BTN_PrestressReset.Location = New System.Drawing.Point(0, 0)
        Me.BTN_PrestressReset.Name = "BTN_PrestressReset"
        Me.BTN_PrestressReset.Size = New System.Drawing.Size(140, 42)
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
        Me.Label5pp.Location = New System.Drawing.Point(21, 193)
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
        Me.CHK_PRS_JackLimit.Size = New System.Drawing.Size(321, 21)
        Me.CHK_PRS_JackLimit.TabIndex = 181
        Me.CHK_PRS_JackLimit.Text = "Limit max prestress force as a percentage of yield strength"
        Me.CHK_PRS_JackLimit.UseVisualStyleBackColor = True
        '
        'TXT_PRS_tf
        '
        Me.TXT_PRS_tf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PRS_tf.Location = New System.Drawing.Point(198, 191)
        Me.TXT_PRS_tf.Name = "TXT_PRS_tf"
        Me.TXT_PRS_tf.Size = New System.Drawing.Size(65, 20)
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
        Me.TXT_PRS_td.Size = New System.Drawing.Size(65, 20)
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
        Me.Label9p.Location = New System.Drawing.Point(13, 153)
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
        Me.TXT_PRS_ti.Size = New System.Drawing.Size(65, 20)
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
    End Sub

End Class
End Namespace
