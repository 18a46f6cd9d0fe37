Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SoilData))
        Me.ToolTip1.SetToolTip(Me.TXT_m, "Exponent for non-linear modelling")
        '
        'TXT_Eload
        '
        Me.TXT_Eload.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Eload.Location = New System.Drawing.Point(62, 18)
        Me.TXT_Eload.Name = "TXT_Eload"
        Me.TXT_Eload.Size = New System.Drawing.Size(53, 20)
        Me.TXT_Eload.TabIndex = 12
        Me.TXT_Eload.Text = "200"
        Me.ToolTip1.SetToolTip(Me.TXT_Eload, "Loading young modulus")
        '
        'LAB_ELoad
        '
        Me.LAB_ELoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_ELoad.Location = New System.Drawing.Point(22, 18)
        Me.LAB_ELoad.Name = "LAB_ELoad"
        Me.LAB_ELoad.Size = New System.Drawing.Size(40, 16)
        Me.LAB_ELoad.TabIndex = 0
        Me.LAB_ELoad.Text = "Eload"
        Me.LAB_ELoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(51, 81)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(13, 13)
        Me.Label43.TabIndex = 26
        Me.Label43.Text = "v"
        '
        'LST_Model
        '
        Me.LST_Model.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LST_Model.Items.AddRange(New Object() {"Elastic-Plastic (Linear Load-Reload)", "Exponential", "Subgrade-modulus", "EXP Small strain (approx.)", "Hoek-Brown"})
        Me.LST_Model.Location = New System.Drawing.Point(6, 14)
        Me.LST_Model.Name = "LST_Model"
        Me.LST_Model.Size = New System.Drawing.Size(198, 30)
        Me.LST_Model.TabIndex = 0
        '
        'BTNColor
        '
        Me.BTNColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNColor.Location = New System.Drawing.Point(253, 13)
        Me.BTNColor.Name = "BTNColor"
        Me.BTNColor.Size = New System.Drawing.Size(113, 22)
        Me.BTNColor.TabIndex = 21
        Me.BTNColor.Text = "Color"
        Me.ToolTip1.SetToolTip(Me.BTNColor, "Click to change the soil color")
        Me.BTNColor.UseVisualStyleBackColor = False
        '
        'TXTname
        '
        Me.TXTname.Location = New System.Drawing.Point(70, 14)
        Me.TXTname.Name = "TXTname"
        Me.TXTname.Size = New System.Drawing.Size(178, 20)
        Me.TXTname.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.TXTname, "Enter the soil name")
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Soil Name"
        '
        'TXT_minKa
        '
        Me.TXT_minKa.Enabled = False
        Me.TXT_minKa.Location = New System.Drawing.Point(196, 14)
        Me.TXT_minKa.Name = "TXT_minKa"
        Me.TXT_minKa.Size = New System.Drawing.Size(40, 20)
        Me.TXT_minKa.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.TXT_minKa, "Min lateral pressure K for clays ONLY")
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.Location = New System.Drawing.Point(139, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 16)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Min Ka"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MinSh
        '
        Me.TXT_MinSh.Enabled = False
        Me.TXT_MinSh.Location = New System.Drawing.Point(58, 14)
        Me.TXT_MinSh.Name = "TXT_MinSh"
        Me.TXT_MinSh.Size = New System.Drawing.Size(40, 20)
        Me.TXT_MinSh.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.TXT_MinSh, "Min lateral pressure for clays ONLY")
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label15.Location = New System.Drawing.Point(5, 14)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 16)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "Min sh'"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S5
        '
        Me.LAB_S5.Location = New System.Drawing.Point(96, 11)
        Me.LAB_S5.Name = "LAB_S5"
        Me.LAB_S5.Size = New System.Drawing.Size(37, 24)
        Me.LAB_S5.TabIndex = 27
        Me.LAB_S5.Text = "ksf"
        Me.LAB_S5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(6, 16)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(24, 20)
        Me.Label35.TabIndex = 15
        Me.Label35.Text = "Kx"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(169, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(24, 19)
        Me.Label34.TabIndex = 14
        Me.Label34.Text = "Kz"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_K2
        '
        Me.LAB_K2.Location = New System.Drawing.Point(250, 16)
        Me.LAB_K2.Name = "LAB_K2"
        Me.LAB_K2.Size = New System.Drawing.Size(48, 21)
        Me.LAB_K2.TabIndex = 13
        Me.LAB_K2.Text = "ft/day"
        Me.LAB_K2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Ky
        '
        Me.TXT_Ky.Location = New System.Drawing.Point(195, 16)
        Me.TXT_Ky.Name = "TXT_Ky"
        Me.TXT_Ky.Size = New System.Drawing.Size(54, 20)
        Me.TXT_Ky.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.TXT_Ky, "Vertical soil permeability")
        '
        'TXT_kx
        '
        Me.TXT_kx.Location = New System.Drawing.Point(30, 16)
        Me.TXT_kx.Name = "TXT_kx"
        Me.TXT_kx.Size = New System.Drawing.Size(54, 20)
        Me.TXT_kx.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.TXT_kx, "Horizontal soil permeability")
        '
        'LAB_K1
        '
        Me.LAB_K1.Location = New System.Drawing.Point(87, 17)
        Me.LAB_K1.Name = "LAB_K1"
        Me.LAB_K1.Size = New System.Drawing.Size(40, 21)
        Me.LAB_K1.TabIndex = 12
        Me.LAB_K1.Text = "ft/day"
        Me.LAB_K1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_c2
        '
        Me.LAB_c2.Location = New System.Drawing.Point(67, 16)
        Me.LAB_c2.Name = "LAB_c2"
        Me.LAB_c2.Size = New System.Drawing.Size(47, 24)
        Me.LAB_c2.TabIndex = 24
        Me.LAB_c2.Text = "psf"
        Me.LAB_c2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Su
        '
        Me.TXT_Su.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Su.Location = New System.Drawing.Point(27, 16)
        Me.TXT_Su.Name = "TXT_Su"
        Me.TXT_Su.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Su.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TXT_Su, "Undrained shear strength for CLAYS ONLY")
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(4, 16)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(23, 16)
        Me.Label57.TabIndex = 22
        Me.Label57.Text = "Su"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(5, 130)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 16)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "v"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_v
        '
        Me.TXT_v.Location = New System.Drawing.Point(29, 130)
        Me.TXT_v.Name = "TXT_v"
        Me.TXT_v.Size = New System.Drawing.Size(40, 20)
        Me.TXT_v.TabIndex = 19
        Me.TXT_v.Text = ".35"
        Me.ToolTip1.SetToolTip(Me.TXT_v, "Poisson Ratio (for elastic load calculations)")
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(111, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 16)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "degrees"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label14.Location = New System.Drawing.Point(22, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(20, 16)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "F"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FRcv
        '
        Me.TXT_FRcv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FRcv.Location = New System.Drawing.Point(67, 18)
        Me.TXT_FRcv.Name = "TXT_FRcv"
        Me.TXT_FRcv.Size = New System.Drawing.Size(40, 20)
        Me.TXT_FRcv.TabIndex = 16
        Me.TXT_FRcv.Text = "0"
        Me.ToolTip1.SetToolTip(Me.TXT_FRcv, "Constant volume shear friction angle")
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(247, 14)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 24)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "degrees"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label11.Location = New System.Drawing.Point(147, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 24)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "F"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_C
        '
        Me.LAB_C.Location = New System.Drawing.Point(66, 17)
        Me.LAB_C.Name = "LAB_C"
        Me.LAB_C.Size = New System.Drawing.Size(47, 24)
        Me.LAB_C.TabIndex = 13
        Me.LAB_C.Text = "psf"
        Me.LAB_C.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXTfr
        '
        Me.TXTfr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXTfr.Location = New System.Drawing.Point(203, 16)
        Me.TXTfr.Name = "TXTfr"
        Me.TXTfr.Size = New System.Drawing.Size(40, 20)
        Me.TXTfr.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.TXTfr, "Soil friction angle used in calculations")
        '
        'TXTc
        '
        Me.TXTc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXTc.Location = New System.Drawing.Point(26, 17)
        Me.TXTc.Name = "TXTc"
        Me.TXTc.Size = New System.Drawing.Size(40, 20)
        Me.TXTc.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.TXTc, "Effective cohesion  for converntional analyses ONLY")
        '
        'LAB_SU1
        '
        Me.LAB_SU1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_SU1.Location = New System.Drawing.Point(0, 17)
        Me.LAB_SU1.Name = "LAB_SU1"
        Me.LAB_SU1.Size = New System.Drawing.Size(26, 16)
        Me.LAB_SU1.TabIndex = 0
        Me.LAB_SU1.Text = "c'"
        Me.LAB_SU1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label54.Location = New System.Drawing.Point(189, 13)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(10, 13)
        Me.Label54.TabIndex = 21
        Me.Label54.Text = "'"
        '
        'TXTgt
        '
        Me.TXTgt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXTgt.Location = New System.Drawing.Point(29, 16)
        Me.TXTgt.Name = "TXTgt"
        Me.TXTgt.Size = New System.Drawing.Size(40, 20)
        Me.TXTgt.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.TXTgt, "Total unit weight of soil")
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 16)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "t"
        '
        'TXTgd
        '
        Me.TXTgd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXTgd.Location = New System.Drawing.Point(205, 15)
        Me.TXTgd.Name = "TXTgd"
        Me.TXTgd.Size = New System.Drawing.Size(40, 20)
        Me.TXTgd.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.TXTgd, "Dry unit weight of soil")
        '
        'LAB_g1
        '
        Me.LAB_g1.Location = New System.Drawing.Point(72, 16)
        Me.LAB_g1.Name = "LAB_g1"
        Me.LAB_g1.Size = New System.Drawing.Size(53, 20)
        Me.LAB_g1.TabIndex = 8
        Me.LAB_g1.Text = "pcf"
        Me.LAB_g1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label6.Location = New System.Drawing.Point(159, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "g"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "g"
        '
        'Label5γ
        '
        Me.Label5γ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5γ.Location = New System.Drawing.Point(172, 23)
        Me.Label5γ.Name = "Label5γ"
        Me.Label5γ.Size = New System.Drawing.Size(33, 16)
        Me.Label5γ.TabIndex = 4
        Me.Label5γ.Text = "bulk"
        '
        'LAB_g2
        '
        Me.LAB_g2.Location = New System.Drawing.Point(245, 18)
        Me.LAB_g2.Name = "LAB_g2"
        Me.LAB_g2.Size = New System.Drawing.Size(40, 17)
        Me.LAB_g2.TabIndex = 10
        Me.LAB_g2.Text = "pcf"
        Me.LAB_g2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHKvary
        '
        Me.CHKvary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CHKvary.Location = New System.Drawing.Point(3, 16)
        Me.CHKvary.Name = "CHKvary"
        Me.CHKvary.Size = New System.Drawing.Size(358, 39)
        Me.CHKvary.TabIndex = 20
        Me.CHKvary.Text = "Include in parameter variation (i.e. Eurocode, Statistical analysis). It is stron" & _
    "gly recommended to keep this option checked."
        Me.ToolTip1.SetToolTip(Me.CHKvary, "Check to use soil for parametric variation")
        '
        'Label76
        '
        Me.Label76.Location = New System.Drawing.Point(5, 52)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(356, 63)
        Me.Label76.TabIndex = 40
        Me.Label76.Text = resources.GetString("Label76.Text")
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(96, 37)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(35, 13)
        Me.Label74.TabIndex = 39
        Me.Label74.Text = "skin.u"
        '
        'Label73
        '
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(43, 24)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(54, 17)
        Me.Label73.TabIndex = 38
        Me.Label73.Text = "q"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Bond
        '
        Me.LAB_Bond.Location = New System.Drawing.Point(192, 31)
        Me.LAB_Bond.Name = "LAB_Bond"
        Me.LAB_Bond.Size = New System.Drawing.Size(49, 18)
        Me.LAB_Bond.TabIndex = 37
        Me.LAB_Bond.Text = "psi"
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(58, 4)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(272, 18)
        Me.Label72.TabIndex = 36
        Me.Label72.Text = "Ultimate Bond Resistance for Tiebacks"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TXT_Bond
        '
        Me.TXT_Bond.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Bond.Location = New System.Drawing.Point(134, 29)
        Me.TXT_Bond.Name = "TXT_Bond"
        Me.TXT_Bond.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Bond.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.TXT_Bond, "Ultimate bond stress for tiebacks.")
        '
        'TXT_Cr
        '
        Me.TXT_Cr.Location = New System.Drawing.Point(167, 38)
        Me.TXT_Cr.Name = "TXT_Cr"
        Me.TXT_Cr.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Cr.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TXT_Cr, "Total unit weight of soil")
        '
        'TXT_Cc
        '
        Me.TXT_Cc.Location = New System.Drawing.Point(167, 16)
        Me.TXT_Cc.Name = "TXT_Cc"
        Me.TXT_Cc.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Cc.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.TXT_Cc, "Total unit weight of soil")
        '
        'TXT_Ch
        '
        Me.TXT_Ch.Location = New System.Drawing.Point(275, 38)
        Me.TXT_Ch.Name = "TXT_Ch"
        Me.TXT_Ch.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Ch.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.TXT_Ch, "Total unit weight of soil")
        '
        'TXT_Cv
        '
        Me.TXT_Cv.Location = New System.Drawing.Point(275, 16)
        Me.TXT_Cv.Name = "TXT_Cv"
        Me.TXT_Cv.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Cv.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.TXT_Cv, "Total unit weight of soil")
        '
        'TXT_Eoed
        '
        Me.TXT_Eoed.Location = New System.Drawing.Point(65, 16)
        Me.TXT_Eoed.Name = "TXT_Eoed"
        Me.TXT_Eoed.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Eoed.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.TXT_Eoed, "Total unit weight of soil")
        '
        'BTN_EST_EsandNSPT
        '
        Me.BTN_EST_EsandNSPT.BackColor = System.Drawing.Color.Red
        Me.BTN_EST_EsandNSPT.Location = New System.Drawing.Point(118, 20)
        Me.BTN_EST_EsandNSPT.Name = "BTN_EST_EsandNSPT"
        Me.BTN_EST_EsandNSPT.Size = New System.Drawing.Size(126, 24)
        Me.BTN_EST_EsandNSPT.TabIndex = 2
        Me.BTN_EST_EsandNSPT.Text = "Estimate E for sands"
        Me.ToolTip1.SetToolTip(Me.BTN_EST_EsandNSPT, "Estimate E for sands based on Randolph 1981")
        Me.BTN_EST_EsandNSPT.UseVisualStyleBackColor = False
        Me.BTN_EST_EsandNSPT.Visible = False
        '
        'BTN_EST_Eqc
        '
        Me.BTN_EST_Eqc.BackColor = System.Drawing.Color.Red
        Me.BTN_EST_Eqc.Location = New System.Drawing.Point(3, 51)
        Me.BTN_EST_Eqc.Name = "BTN_EST_Eqc"
        Me.BTN_EST_Eqc.Size = New System.Drawing.Size(146, 24)
        Me.BTN_EST_Eqc.TabIndex = 6
        Me.BTN_EST_Eqc.Text = "Estimate E for sands"
        Me.ToolTip1.SetToolTip(Me.BTN_EST_Eqc, "Estimate E for sands based on Randolph 1981")
        Me.BTN_EST_Eqc.UseVisualStyleBackColor = False
        Me.BTN_EST_Eqc.Visible = False
        '
        'TXT_FRpeak
        '
        Me.TXT_FRpeak.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FRpeak.Location = New System.Drawing.Point(68, 43)
        Me.TXT_FRpeak.Name = "TXT_FRpeak"
        Me.TXT_FRpeak.Size = New System.Drawing.Size(40, 20)
        Me.TXT_FRpeak.TabIndex = 41
        Me.TXT_FRpeak.Text = "0"
        Me.ToolTip1.SetToolTip(Me.TXT_FRpeak, "Peak friction angle")
        '
        'TXT_SVeff
        '
        Me.TXT_SVeff.Location = New System.Drawing.Point(64, 22)
        Me.TXT_SVeff.Name = "TXT_SVeff"
        Me.TXT_SVeff.Size = New System.Drawing.Size(48, 20)
        Me.TXT_SVeff.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.TXT_SVeff, "Effective vertical in-situ stress for test specimen")
        '
        'TXT_SVtot
        '
        Me.TXT_SVtot.Location = New System.Drawing.Point(64, 49)
        Me.TXT_SVtot.Name = "TXT_SVtot"
        Me.TXT_SVtot.Size = New System.Drawing.Size(49, 20)
        Me.TXT_SVtot.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.TXT_SVtot, "Total vertical in-situ stress for test specimen")
        '
        'TXT_N60
        '
        Me.TXT_N60.Location = New System.Drawing.Point(65, 49)
        Me.TXT_N60.Name = "TXT_N60"
        Me.TXT_N60.Size = New System.Drawing.Size(48, 20)
        Me.TXT_N60.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TXT_N60, "Standardized blow count to 60% efficiency")
        '
        'TXT_PIindex
        '
        Me.TXT_PIindex.Location = New System.Drawing.Point(240, 23)
        Me.TXT_PIindex.Name = "TXT_PIindex"
        Me.TXT_PIindex.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PIindex.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.TXT_PIindex, "Plasticity index for clays")
        '
        'TXT_D50
        '
        Me.TXT_D50.Location = New System.Drawing.Point(241, 51)
        Me.TXT_D50.Name = "TXT_D50"
        Me.TXT_D50.Size = New System.Drawing.Size(47, 20)
        Me.TXT_D50.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.TXT_D50, "50% Grain size")
        '
        'TXT_DR
        '
        Me.TXT_DR.Location = New System.Drawing.Point(65, 75)
        Me.TXT_DR.Name = "TXT_DR"
        Me.TXT_DR.Size = New System.Drawing.Size(48, 20)
        Me.TXT_DR.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TXT_DR, "Relative Density")
        '
        'TXT_OCR
        '
        Me.TXT_OCR.Location = New System.Drawing.Point(65, 76)
        Me.TXT_OCR.Name = "TXT_OCR"
        Me.TXT_OCR.Size = New System.Drawing.Size(48, 20)
        Me.TXT_OCR.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.TXT_OCR, "Overconsolidation Ratio")
        '
        'TXT_nHammer
        '
        Me.TXT_nHammer.Location = New System.Drawing.Point(280, 54)
        Me.TXT_nHammer.Name = "TXT_nHammer"
        Me.TXT_nHammer.Size = New System.Drawing.Size(48, 20)
        Me.TXT_nHammer.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.TXT_nHammer, "Standardized blow count to 60% efficiency")
        '
        'TXT_PL
        '
        Me.TXT_PL.Location = New System.Drawing.Point(64, 19)
        Me.TXT_PL.Name = "TXT_PL"
        Me.TXT_PL.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PL.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TXT_PL, "Plasticity index for clays")
        '
        'TXT_ConeN
        '
        Me.TXT_ConeN.Location = New System.Drawing.Point(240, 54)
        Me.TXT_ConeN.Name = "TXT_ConeN"
        Me.TXT_ConeN.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ConeN.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TXT_ConeN, "Cone factor")
        '
        'TXT_ConeQtip
        '
        Me.TXT_ConeQtip.Location = New System.Drawing.Point(241, 25)
        Me.TXT_ConeQtip.Name = "TXT_ConeQtip"
        Me.TXT_ConeQtip.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ConeQtip.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TXT_ConeQtip, "Tip Resistance for CPT test - (Also designated as Qc)")
        '
        'TXT_ConeQshaft
        '
        Me.TXT_ConeQshaft.Location = New System.Drawing.Point(65, 25)
        Me.TXT_ConeQshaft.Name = "TXT_ConeQshaft"
        Me.TXT_ConeQshaft.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ConeQshaft.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TXT_ConeQshaft, "Shaft Recistance for CPT test Qs")
        '
        'TXT_SPTave
        '
        Me.TXT_SPTave.Location = New System.Drawing.Point(64, 22)
        Me.TXT_SPTave.Name = "TXT_SPTave"
        Me.TXT_SPTave.Size = New System.Drawing.Size(48, 20)
        Me.TXT_SPTave.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TXT_SPTave, "Average SPT Blow count per ft or per 30cm")
        '
        'TXT_Describe
        '
        Me.TXT_Describe.Location = New System.Drawing.Point(99, 34)
        Me.TXT_Describe.Name = "TXT_Describe"
        Me.TXT_Describe.Size = New System.Drawing.Size(149, 20)
        Me.TXT_Describe.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TXT_Describe, "Enter the soil name")
        '
        'TXT_BondNails
        '
        Me.TXT_BondNails.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_BondNails.Location = New System.Drawing.Point(132, 19)
        Me.TXT_BondNails.Name = "TXT_BondNails"
        Me.TXT_BondNails.Size = New System.Drawing.Size(56, 20)
        Me.TXT_BondNails.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.TXT_BondNails, "Ultimate bond stress for tiebacks.")
        '
        'TXT_D60
        '
        Me.TXT_D60.Location = New System.Drawing.Point(64, 71)
        Me.TXT_D60.Name = "TXT_D60"
        Me.TXT_D60.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D60.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.TXT_D60, "60% passing particle size")
        '
        'TXT_D30
        '
        Me.TXT_D30.Location = New System.Drawing.Point(64, 45)
        Me.TXT_D30.Name = "TXT_D30"
        Me.TXT_D30.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D30.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.TXT_D30, "30% passing particle size")
        '
        'TXT_D10
        '
        Me.TXT_D10.Location = New System.Drawing.Point(64, 19)
        Me.TXT_D10.Name = "TXT_D10"
        Me.TXT_D10.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D10.TabIndex = 62
        Me.ToolTip1.SetToolTip(Me.TXT_D10, "10% passing particle size")
        '
        'TXT_Cu
        '
        Me.TXT_Cu.Location = New System.Drawing.Point(268, 25)
        Me.TXT_Cu.Name = "TXT_Cu"
        Me.TXT_Cu.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Cu.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.TXT_Cu, "Coefficient of uniformity")
        '
        'TXT_Ccc
        '
        Me.TXT_Ccc.Location = New System.Drawing.Point(268, 74)
        Me.TXT_Ccc.Name = "TXT_Ccc"
        Me.TXT_Ccc.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ccc.TabIndex = 85
        Me.ToolTip1.SetToolTip(Me.TXT_Ccc, "Coefficient of curvature")
        '
        'TXT_eVoid
        '
        Me.TXT_eVoid.Location = New System.Drawing.Point(268, 137)
        Me.TXT_eVoid.Name = "TXT_eVoid"
        Me.TXT_eVoid.Size = New System.Drawing.Size(48, 20)
        Me.TXT_eVoid.TabIndex = 88
        Me.ToolTip1.SetToolTip(Me.TXT_eVoid, "10% passing particle size")
        '
        'TXT_gSolids
        '
        Me.TXT_gSolids.Location = New System.Drawing.Point(268, 169)
        Me.TXT_gSolids.Name = "TXT_gSolids"
        Me.TXT_gSolids.Size = New System.Drawing.Size(48, 20)
        Me.TXT_gSolids.TabIndex = 90
        Me.ToolTip1.SetToolTip(Me.TXT_gSolids, "10% passing particle size")
        '
        'TXT_PLlimit
        '
        Me.TXT_PLlimit.Location = New System.Drawing.Point(268, 25)
        Me.TXT_PLlimit.Name = "TXT_PLlimit"
        Me.TXT_PLlimit.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PLlimit.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.TXT_PLlimit, "Plastic limit for clays")
        '
        'TXT_LLimit
        '
        Me.TXT_LLimit.Location = New System.Drawing.Point(268, 54)
        Me.TXT_LLimit.Name = "TXT_LLimit"
        Me.TXT_LLimit.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LLimit.TabIndex = 67
        Me.ToolTip1.SetToolTip(Me.TXT_LLimit, "Liquid limit for clays")
        '
        'TXT_BondWalls
        '
        Me.TXT_BondWalls.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_BondWalls.Location = New System.Drawing.Point(132, 19)
        Me.TXT_BondWalls.Name = "TXT_BondWalls"
        Me.TXT_BondWalls.Size = New System.Drawing.Size(56, 20)
        Me.TXT_BondWalls.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.TXT_BondWalls, "Ultimate bond stress for tiebacks.")
        '
        'TXT_SuStart
        '
        Me.TXT_SuStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SuStart.Location = New System.Drawing.Point(81, 28)
        Me.TXT_SuStart.Name = "TXT_SuStart"
        Me.TXT_SuStart.Size = New System.Drawing.Size(40, 20)
        Me.TXT_SuStart.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.TXT_SuStart, "Undrained shear strength for CLAYS ONLY")
        '
        'TXT_fClaysSuSVE
        '
        Me.TXT_fClaysSuSVE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_fClaysSuSVE.Location = New System.Drawing.Point(246, 29)
        Me.TXT_fClaysSuSVE.Name = "TXT_fClaysSuSVE"
        Me.TXT_fClaysSuSVE.Size = New System.Drawing.Size(40, 20)
        Me.TXT_fClaysSuSVE.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.TXT_fClaysSuSVE, "Undrained shear strength for CLAYS ONLY")
        '
        'TXT_Go
        '
        Me.TXT_Go.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Go.Location = New System.Drawing.Point(63, 17)
        Me.TXT_Go.Name = "TXT_Go"
        Me.TXT_Go.Size = New System.Drawing.Size(53, 20)
        Me.TXT_Go.TabIndex = 4
        Me.TXT_Go.Text = "10"
        Me.ToolTip1.SetToolTip(Me.TXT_Go, "Virgin compression subgrade modulus")
        '
        'TXT_g70
        '
        Me.TXT_g70.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_g70.Location = New System.Drawing.Point(214, 17)
        Me.TXT_g70.Name = "TXT_g70"
        Me.TXT_g70.Size = New System.Drawing.Size(43, 20)
        Me.TXT_g70.TabIndex = 7
        Me.TXT_g70.Text = "10"
        Me.ToolTip1.SetToolTip(Me.TXT_g70, "Reloading subgrade modulus")
        '
        'TXT_Fru
        '
        Me.TXT_Fru.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Fru.Location = New System.Drawing.Point(249, 14)
        Me.TXT_Fru.Name = "TXT_Fru"
        Me.TXT_Fru.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Fru.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.TXT_Fru, "Undrained shear strength for CLAYS ONLY")
        '
        'TXT_e0
        '
        Me.TXT_e0.Location = New System.Drawing.Point(65, 38)
        Me.TXT_e0.Name = "TXT_e0"
        Me.TXT_e0.Size = New System.Drawing.Size(40, 20)
        Me.TXT_e0.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.TXT_e0, "Total unit weight of soil")
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_e0)
        Me.GroupBox4.Controls.Add(Me.LabelEo)
        Me.GroupBox4.Controls.Add(Me.Label46)
        Me.GroupBox4.Controls.Add(Me.Label47)
        Me.GroupBox4.Controls.Add(Me.TXT_Cr)
        Me.GroupBox4.Controls.Add(Me.TXT_Cc)
        Me.GroupBox4.Controls.Add(Me.Label36)
        Me.GroupBox4.Controls.Add(Me.Label37)
        Me.GroupBox4.Controls.Add(Me.Label38)
        Me.GroupBox4.Controls.Add(Me.Label39)
        Me.GroupBox4.Controls.Add(Me.TXT_Ch)
        Me.GroupBox4.Controls.Add(Me.TXT_Cv)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.TXT_Eoed)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Enabled = False
        Me.GroupBox4.Location = New System.Drawing.Point(0, 289)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(370, 67)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Consolidation"
        '
        'LabelEo
        '
        Me.LabelEo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEo.Location = New System.Drawing.Point(22, 38)
        Me.LabelEo.Name = "LabelEo"
        Me.LabelEo.Size = New System.Drawing.Size(40, 16)
        Me.LabelEo.TabIndex = 26
        Me.LabelEo.Text = "eo"
        Me.LabelEo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(143, 16)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(24, 16)
        Me.Label46.TabIndex = 25
        Me.Label46.Text = "Cc"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(143, 38)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(24, 16)
        Me.Label47.TabIndex = 24
        Me.Label47.Text = "Cr"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(251, 16)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(24, 16)
        Me.Label36.TabIndex = 21
        Me.Label36.Text = "Cv"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(241, 38)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(34, 16)
        Me.Label37.TabIndex = 20
        Me.Label37.Text = "Ch"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(315, 39)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(49, 19)
        Me.Label38.TabIndex = 19
        Me.Label38.Text = "ft2/day"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(316, 17)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(52, 19)
        Me.Label39.TabIndex = 18
        Me.Label39.Text = "ft2/day"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(105, 17)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 16)
        Me.Label19.TabIndex = 15
        Me.Label19.Text = "ksf"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(25, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 16)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Eoed"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(144, 56)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(80, 24)
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "Cone Factor N"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(168, 25)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(73, 20)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Qtip"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(18, 25)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(45, 16)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Qshaft"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(4, 25)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(59, 17)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Ave. N"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CNTM_EST_EXP
        '
        Me.CNTM_EST_EXP.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EST_EXP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LooseSand05ToolStripMenuItem, Me.MediumSand045ToolStripMenuItem, Me.DenseSand040ToolStripMenuItem, Me.LooseSandAndGravel045ToolStripMenuItem, Me.MediumDenseSandAndGravel040ToolStripMenuItem, Me.DenseSandAndGravel035ToolStripMenuItem, Me.NCClay10ToolStripMenuItem, Me.OCClayToolStripMenuItem})
        Me.CNTM_EST_EXP.Name = "ContextMenuStrip1"
        Me.CNTM_EST_EXP.Size = New System.Drawing.Size(264, 180)
        '
        'LooseSand05ToolStripMenuItem
        '
        Me.LooseSand05ToolStripMenuItem.Name = "LooseSand05ToolStripMenuItem"
        Me.LooseSand05ToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.LooseSand05ToolStripMenuItem.Tag = "0.50"
        Me.LooseSand05ToolStripMenuItem.Text = "Loose sand                                0.50"
        '
        'MediumSand045ToolStripMenuItem
        '
        Me.MediumSand045ToolStripMenuItem.Name = "MediumSand045ToolStripMenuItem"
        Me.MediumSand045ToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.MediumSand045ToolStripMenuItem.Tag = "0.45"
        Me.MediumSand045ToolStripMenuItem.Text = "Medium sand                             0.45"
        '
        'DenseSand040ToolStripMenuItem
        '
        Me.DenseSand040ToolStripMenuItem.Name = "DenseSand040ToolStripMenuItem"
        Me.DenseSand040ToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.DenseSand040ToolStripMenuItem.Tag = "0.40"
        Me.DenseSand040ToolStripMenuItem.Text = "Dense sand                               0.40"
        '
        'LooseSandAndGravel045ToolStripMenuItem
        '
        Me.LooseSandAndGravel045ToolStripMenuItem.Name = "LooseSandAndGravel045ToolStripMenuItem"
        Me.LooseSandAndGravel045ToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.LooseSandAndGravel045ToolStripMenuItem.Tag = "0.45"
        Me.LooseSandAndGravel045ToolStripMenuItem.Text = "Loose sand and gravel              0.45"
        '
        'MediumDenseSandAndGravel040ToolStripMenuItem
        '
        Me.MediumDenseSandAndGravel040ToolStripMenuItem.Name = "MediumDenseSandAndGravel040ToolStripMenuItem"
        Me.MediumDenseSandAndGravel040ToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.MediumDenseSandAndGravel040ToolStripMenuItem.Tag = "0.4"
        Me.MediumDenseSandAndGravel040ToolStripMenuItem.Text = "Medium dense sand and gravel 0.40"
        '
        'DenseSandAndGravel035ToolStripMenuItem
        '
        Me.DenseSandAndGravel035ToolStripMenuItem.Name = "DenseSandAndGravel035ToolStripMenuItem"
        Me.DenseSandAndGravel035ToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.DenseSandAndGravel035ToolStripMenuItem.Tag = "0.35"
        Me.DenseSandAndGravel035ToolStripMenuItem.Text = "Dense sand and gravel             0.35"
        '
        'NCClay10ToolStripMenuItem
        '
        Me.NCClay10ToolStripMenuItem.Name = "NCClay10ToolStripMenuItem"
        Me.NCClay10ToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.NCClay10ToolStripMenuItem.Tag = "1.0"
        Me.NCClay10ToolStripMenuItem.Text = "NC Clay                                     1.0"
        '
        'OCClayToolStripMenuItem
        '
        Me.OCClayToolStripMenuItem.Name = "OCClayToolStripMenuItem"
        Me.OCClayToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.OCClayToolStripMenuItem.Text = "OC Clay"
        '
        'CNTM_EST_AlphaV
        '
        Me.CNTM_EST_AlphaV.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EST_AlphaV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SandAndGravel0ToolStripMenuItem, Me.Clays1ToolStripMenuItem})
        Me.CNTM_EST_AlphaV.Name = "CNTM_EST_AlphaV"
        Me.CNTM_EST_AlphaV.Size = New System.Drawing.Size(171, 48)
        '
        'SandAndGravel0ToolStripMenuItem
        '
        Me.SandAndGravel0ToolStripMenuItem.Name = "SandAndGravel0ToolStripMenuItem"
        Me.SandAndGravel0ToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.SandAndGravel0ToolStripMenuItem.Tag = "0"
        Me.SandAndGravel0ToolStripMenuItem.Text = "Sand and gravel  0"
        '
        'Clays1ToolStripMenuItem
        '
        Me.Clays1ToolStripMenuItem.Name = "Clays1ToolStripMenuItem"
        Me.Clays1ToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.Clays1ToolStripMenuItem.Tag = "1"
        Me.Clays1ToolStripMenuItem.Text = "Clays                    1"
        '
        'CNTM_EST_AlphaH
        '
        Me.CNTM_EST_AlphaH.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EST_AlphaH.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.CNTM_EST_AlphaH.Name = "CNTM_EST_AlphaV"
        Me.CNTM_EST_AlphaH.Size = New System.Drawing.Size(171, 48)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(170, 22)
        Me.ToolStripMenuItem1.Tag = "1"
        Me.ToolStripMenuItem1.Text = "Sand and gravel  1"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(170, 22)
        Me.ToolStripMenuItem2.Tag = "0"
        Me.ToolStripMenuItem2.Text = "Clays                   0"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Location = New System.Drawing.Point(495, 9)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(378, 630)
        Me.TabControl2.TabIndex = 9
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.Panel5)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(370, 604)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Test Data"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.GroupBox16)
        Me.Panel5.Controls.Add(Me.EfgGroupBox5)
        Me.Panel5.Controls.Add(Me.GroupBox4)
        Me.Panel5.Controls.Add(Me.EfgGroupBox4)
        Me.Panel5.Controls.Add(Me.EfgGroupBox3)
        Me.Panel5.Controls.Add(Me.EfgGroupBox2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(370, 604)
        Me.Panel5.TabIndex = 10
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.TXT_qBearingULT)
        Me.GroupBox16.Controls.Add(Me.Label152)
        Me.GroupBox16.Controls.Add(Me.Label153)
        Me.GroupBox16.Controls.Add(Me.LAB_S12)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox16.Location = New System.Drawing.Point(0, 399)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(370, 54)
        Me.GroupBox16.TabIndex = 78
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "User specified ultimate bearing  pressure"
        '
        'TXT_qBearingULT
        '
        Me.TXT_qBearingULT.BackColor = System.Drawing.Color.White
        Me.TXT_qBearingULT.Location = New System.Drawing.Point(146, 26)
        Me.TXT_qBearingULT.Name = "TXT_qBearingULT"
        Me.TXT_qBearingULT.Size = New System.Drawing.Size(64, 20)
        Me.TXT_qBearingULT.TabIndex = 11
        Me.TXT_qBearingULT.Text = ".01"
        '
        'Label152
        '
        Me.Label152.Location = New System.Drawing.Point(79, 30)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(69, 16)
        Me.Label152.TabIndex = 14
        Me.Label152.Text = "Bearing.ULT"
        '
        'Label153
        '
        Me.Label153.Location = New System.Drawing.Point(68, 24)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(24, 18)
        Me.Label153.TabIndex = 13
        Me.Label153.Text = "q"
        '
        'LAB_S12
        '
        Me.LAB_S12.Location = New System.Drawing.Point(213, 28)
        Me.LAB_S12.Name = "LAB_S12"
        Me.LAB_S12.Size = New System.Drawing.Size(40, 16)
        Me.LAB_S12.TabIndex = 12
        Me.LAB_S12.Text = "psi"
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.BTN_EstPlFromSPT)
        Me.EfgGroupBox5.Controls.Add(Me.LAB_FC1)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_PL)
        Me.EfgGroupBox5.Controls.Add(Me.Label98)
        Me.EfgGroupBox5.Controls.Add(Me.Label99)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.Location = New System.Drawing.Point(0, 356)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(370, 43)
        Me.EfgGroupBox5.TabIndex = 72
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "4. Pressuremeter Tests"
        '
        'BTN_EstPlFromSPT
        '
        Me.BTN_EstPlFromSPT.Id = "ba6d345a-3bb9-442a-9869-a4b283839b9f"
        Me.BTN_EstPlFromSPT.Location = New System.Drawing.Point(170, 19)
        Me.BTN_EstPlFromSPT.Name = "BTN_EstPlFromSPT"
        Me.BTN_EstPlFromSPT.Size = New System.Drawing.Size(21, 20)
        Me.BTN_EstPlFromSPT.TabIndex = 56
        Me.BTN_EstPlFromSPT.Text = ">"
        '
        'LAB_FC1
        '
        Me.LAB_FC1.Location = New System.Drawing.Point(116, 21)
        Me.LAB_FC1.Name = "LAB_FC1"
        Me.LAB_FC1.Size = New System.Drawing.Size(51, 18)
        Me.LAB_FC1.TabIndex = 25
        Me.LAB_FC1.Text = "MPa"
        Me.LAB_FC1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label98
        '
        Me.Label98.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.Location = New System.Drawing.Point(27, 19)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(26, 20)
        Me.Label98.TabIndex = 22
        Me.Label98.Text = "P"
        Me.Label98.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label99
        '
        Me.Label99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label99.Location = New System.Drawing.Point(51, 28)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(24, 16)
        Me.Label99.TabIndex = 24
        Me.Label99.Text = "l"
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.Controls.Add(Me.LAB_S11)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_S10)
        Me.EfgGroupBox4.Controls.Add(Me.BTN_EST_Eqc)
        Me.EfgGroupBox4.Controls.Add(Me.Label29)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_ConeQshaft)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_ConeQtip)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_ConeN)
        Me.EfgGroupBox4.Controls.Add(Me.Label30)
        Me.EfgGroupBox4.Controls.Add(Me.Label31)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.Location = New System.Drawing.Point(0, 204)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(370, 85)
        Me.EfgGroupBox4.TabIndex = 72
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "3. Cone Penetrometer Data"
        '
        'LAB_S11
        '
        Me.LAB_S11.Location = New System.Drawing.Point(292, 28)
        Me.LAB_S11.Name = "LAB_S11"
        Me.LAB_S11.Size = New System.Drawing.Size(40, 17)
        Me.LAB_S11.TabIndex = 20
        Me.LAB_S11.Text = "pcf"
        Me.LAB_S11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_S10
        '
        Me.LAB_S10.Location = New System.Drawing.Point(116, 26)
        Me.LAB_S10.Name = "LAB_S10"
        Me.LAB_S10.Size = New System.Drawing.Size(40, 17)
        Me.LAB_S10.TabIndex = 19
        Me.LAB_S10.Text = "pcf"
        Me.LAB_S10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EfgGroupBox3
        '
        Me.EfgGroupBox3.Controls.Add(Me.TXT_SVtot)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_SVeff)
        Me.EfgGroupBox3.Controls.Add(Me.Label92)
        Me.EfgGroupBox3.Controls.Add(Me.Label84)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_OCR)
        Me.EfgGroupBox3.Controls.Add(Me.Label83)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_D50)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_S6)
        Me.EfgGroupBox3.Controls.Add(Me.Label85)
        Me.EfgGroupBox3.Controls.Add(Me.Label88)
        Me.EfgGroupBox3.Controls.Add(Me.Label87)
        Me.EfgGroupBox3.Controls.Add(Me.Label89)
        Me.EfgGroupBox3.Controls.Add(Me.Label86)
        Me.EfgGroupBox3.Controls.Add(Me.Label82)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_S7)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_PIindex)
        Me.EfgGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox3.Location = New System.Drawing.Point(0, 100)
        Me.EfgGroupBox3.Name = "EfgGroupBox3"
        Me.EfgGroupBox3.Size = New System.Drawing.Size(370, 104)
        Me.EfgGroupBox3.TabIndex = 72
        Me.EfgGroupBox3.TabStop = False
        Me.EfgGroupBox3.Text = "2. Specimen In-situ stresses and Plasticity Index"
        '
        'Label92
        '
        Me.Label92.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.Location = New System.Drawing.Point(25, 76)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(40, 16)
        Me.Label92.TabIndex = 27
        Me.Label92.Text = "OCR"
        Me.Label92.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label84
        '
        Me.Label84.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label84.Location = New System.Drawing.Point(32, 22)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(16, 16)
        Me.Label84.TabIndex = 12
        Me.Label84.Text = "s"
        '
        'Label83
        '
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(46, 30)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(24, 16)
        Me.Label83.TabIndex = 11
        Me.Label83.Text = "v'"
        '
        'LAB_S6
        '
        Me.LAB_S6.Location = New System.Drawing.Point(116, 25)
        Me.LAB_S6.Name = "LAB_S6"
        Me.LAB_S6.Size = New System.Drawing.Size(40, 17)
        Me.LAB_S6.TabIndex = 14
        Me.LAB_S6.Text = "pcf"
        Me.LAB_S6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label85
        '
        Me.Label85.Location = New System.Drawing.Point(292, 54)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(40, 17)
        Me.Label85.TabIndex = 25
        Me.Label85.Text = "mm"
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label88
        '
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label88.Location = New System.Drawing.Point(222, 59)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(24, 16)
        Me.Label88.TabIndex = 22
        Me.Label88.Text = "50"
        '
        'Label87
        '
        Me.Label87.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label87.Location = New System.Drawing.Point(31, 49)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(16, 16)
        Me.Label87.TabIndex = 16
        Me.Label87.Text = "s"
        '
        'Label89
        '
        Me.Label89.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.Location = New System.Drawing.Point(208, 51)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(16, 16)
        Me.Label89.TabIndex = 23
        Me.Label89.Text = "D"
        '
        'Label86
        '
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(45, 57)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(24, 16)
        Me.Label86.TabIndex = 15
        Me.Label86.Text = "v"
        '
        'Label82
        '
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label82.Location = New System.Drawing.Point(200, 23)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(40, 16)
        Me.Label82.TabIndex = 20
        Me.Label82.Text = "PI"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S7
        '
        Me.LAB_S7.Location = New System.Drawing.Point(115, 52)
        Me.LAB_S7.Name = "LAB_S7"
        Me.LAB_S7.Size = New System.Drawing.Size(40, 17)
        Me.LAB_S7.TabIndex = 18
        Me.LAB_S7.Text = "pcf"
        Me.LAB_S7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.BTN_DR_Estimate)
        Me.EfgGroupBox2.Controls.Add(Me.Label28)
        Me.EfgGroupBox2.Controls.Add(Me.BTN_n60Calculate)
        Me.EfgGroupBox2.Controls.Add(Me.BTN_EST_EsandNSPT)
        Me.EfgGroupBox2.Controls.Add(Me.Label97)
        Me.EfgGroupBox2.Controls.Add(Me.Label81)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_nHammer)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_SPTave)
        Me.EfgGroupBox2.Controls.Add(Me.Label96)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_N60)
        Me.EfgGroupBox2.Controls.Add(Me.Label91)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_DR)
        Me.EfgGroupBox2.Controls.Add(Me.Label90)
        Me.EfgGroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(370, 100)
    End Sub

End Class
End Namespace
