Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.LAB_S8.Size = New System.Drawing.Size(40, 16)
        Me.LAB_S8.TabIndex = 5
        Me.LAB_S8.Text = "kcf"
        '
        'Label143
        '
        Me.Label143.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label143.Location = New System.Drawing.Point(163, 17)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(49, 20)
        Me.Label143.TabIndex = 6
        Me.Label143.Text = "g70"
        Me.Label143.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_SubgradeModulus
        '
        Me.GRB_SubgradeModulus.Controls.Add(Me.BTN_EST_KVC)
        Me.GRB_SubgradeModulus.Controls.Add(Me.BTN_KUR)
        Me.GRB_SubgradeModulus.Controls.Add(Me.Label45)
        Me.GRB_SubgradeModulus.Controls.Add(Me.LAB_Kc2)
        Me.GRB_SubgradeModulus.Controls.Add(Me.TXT_f)
        Me.GRB_SubgradeModulus.Controls.Add(Me.Label_rKur)
        Me.GRB_SubgradeModulus.Controls.Add(Me.TXT_rKur)
        Me.GRB_SubgradeModulus.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SubgradeModulus.Location = New System.Drawing.Point(0, 270)
        Me.GRB_SubgradeModulus.Name = "GRB_SubgradeModulus"
        Me.GRB_SubgradeModulus.Size = New System.Drawing.Size(364, 39)
        Me.GRB_SubgradeModulus.TabIndex = 72
        Me.GRB_SubgradeModulus.TabStop = False
        Me.GRB_SubgradeModulus.Text = "10.3 Subgrade Reaction Modulus Approach"
        '
        'BTN_EST_KVC
        '
        Me.BTN_EST_KVC.Id = "81cd9ed3-32f9-40ce-bc68-5824604c167a"
        Me.BTN_EST_KVC.Location = New System.Drawing.Point(164, 17)
        Me.BTN_EST_KVC.Name = "BTN_EST_KVC"
        Me.BTN_EST_KVC.Size = New System.Drawing.Size(20, 20)
        Me.BTN_EST_KVC.TabIndex = 56
        Me.BTN_EST_KVC.Text = ">"
        '
        'GRB_Ereload
        '
        Me.GRB_Ereload.Controls.Add(Me.BTN_EUR)
        Me.GRB_Ereload.Controls.Add(Me.Label_rEur)
        Me.GRB_Ereload.Controls.Add(Me.TXT_rEur)
        Me.GRB_Ereload.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Ereload.Location = New System.Drawing.Point(0, 232)
        Me.GRB_Ereload.Name = "GRB_Ereload"
        Me.GRB_Ereload.Size = New System.Drawing.Size(364, 38)
        Me.GRB_Ereload.TabIndex = 72
        Me.GRB_Ereload.TabStop = False
        Me.GRB_Ereload.Text = "10.2 Reloading Elasticity Modulus"
        '
        'GRB_SimpleClay
        '
        Me.GRB_SimpleClay.Controls.Add(Me.Label51)
        Me.GRB_SimpleClay.Controls.Add(Me.RB_Clay_Kwu)
        Me.GRB_SimpleClay.Controls.Add(Me.RB_Clay_EU)
        Me.GRB_SimpleClay.Controls.Add(Me.TXT_Eu)
        Me.GRB_SimpleClay.Controls.Add(Me.Label17)
        Me.GRB_SimpleClay.Controls.Add(Me.TXT_Kwu)
        Me.GRB_SimpleClay.Controls.Add(Me.Label33)
        Me.GRB_SimpleClay.Controls.Add(Me.LAB_KC1)
        Me.GRB_SimpleClay.Controls.Add(Me.BTN_EST_EU)
        Me.GRB_SimpleClay.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SimpleClay.Location = New System.Drawing.Point(0, 171)
        Me.GRB_SimpleClay.Name = "GRB_SimpleClay"
        Me.GRB_SimpleClay.Size = New System.Drawing.Size(364, 61)
        Me.GRB_SimpleClay.TabIndex = 74
        Me.GRB_SimpleClay.TabStop = False
        Me.GRB_SimpleClay.Text = "10.1 Simplified clay model (Undrained analysis and TSP)"
        Me.GRB_SimpleClay.Visible = False
        '
        'Label51
        '
        Me.Label51.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label51.Location = New System.Drawing.Point(3, 41)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(358, 17)
        Me.Label51.TabIndex = 54
        Me.Label51.Text = "Used only when Total Stress Analysis is selected (Undrained only)"
        '
        'RB_Clay_Kwu
        '
        Me.RB_Clay_Kwu.Location = New System.Drawing.Point(163, 17)
        Me.RB_Clay_Kwu.Name = "RB_Clay_Kwu"
        Me.RB_Clay_Kwu.Size = New System.Drawing.Size(19, 20)
        Me.RB_Clay_Kwu.TabIndex = 53
        Me.RB_Clay_Kwu.Tag = "1"
        Me.RB_Clay_Kwu.Text = "Use Kwu"
        '
        'RB_Clay_EU
        '
        Me.RB_Clay_EU.Location = New System.Drawing.Point(21, 15)
        Me.RB_Clay_EU.Name = "RB_Clay_EU"
        Me.RB_Clay_EU.Size = New System.Drawing.Size(17, 20)
        Me.RB_Clay_EU.TabIndex = 52
        Me.RB_Clay_EU.Tag = "0"
        Me.RB_Clay_EU.Text = "Use Eu"
        '
        'GRB_Eload
        '
        Me.GRB_Eload.Controls.Add(Me.BTN_ATM)
        Me.GRB_Eload.Controls.Add(Me.LAB_ELoad)
        Me.GRB_Eload.Controls.Add(Me.Label40)
        Me.GRB_Eload.Controls.Add(Me.BTN_EST_AlphaHN)
        Me.GRB_Eload.Controls.Add(Me.BTN_EST_AlphaV)
        Me.GRB_Eload.Controls.Add(Me.BTN_EST_exp)
        Me.GRB_Eload.Controls.Add(Me.TXT_vur)
        Me.GRB_Eload.Controls.Add(Me.TXT_AlphaV)
        Me.GRB_Eload.Controls.Add(Me.BTN_EST_EloadMenu)
        Me.GRB_Eload.Controls.Add(Me.LAB_S3)
        Me.GRB_Eload.Controls.Add(Me.Label48)
        Me.GRB_Eload.Controls.Add(Me.TXT_Eload)
        Me.GRB_Eload.Controls.Add(Me.Label23)
        Me.GRB_Eload.Controls.Add(Me.Label50)
        Me.GRB_Eload.Controls.Add(Me.Label43)
        Me.GRB_Eload.Controls.Add(Me.TXT_Pref)
        Me.GRB_Eload.Controls.Add(Me.TXT_AlphaH)
        Me.GRB_Eload.Controls.Add(Me.TXT_m)
        Me.GRB_Eload.Controls.Add(Me.LAB_S1)
        Me.GRB_Eload.Controls.Add(Me.Label16)
        Me.GRB_Eload.Controls.Add(Me.Label49)
        Me.GRB_Eload.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Eload.Location = New System.Drawing.Point(0, 75)
        Me.GRB_Eload.Name = "GRB_Eload"
        Me.GRB_Eload.Size = New System.Drawing.Size(364, 96)
        Me.GRB_Eload.TabIndex = 73
        Me.GRB_Eload.TabStop = False
        Me.GRB_Eload.Text = "10.1 Loading Elasticity Paramaters"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PIC_SoilModel)
        Me.GroupBox1.Controls.Add(Me.LST_Model)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(364, 75)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "10. Soil Model and Behavior"
        '
        'PIC_SoilModel
        '
        Me.PIC_SoilModel.Dock = System.Windows.Forms.DockStyle.Right
        Me.PIC_SoilModel.Location = New System.Drawing.Point(217, 16)
        Me.PIC_SoilModel.Name = "PIC_SoilModel"
        Me.PIC_SoilModel.Size = New System.Drawing.Size(144, 56)
        Me.PIC_SoilModel.TabIndex = 1
        Me.PIC_SoilModel.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.Panel1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(364, 429)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "D. Bond"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox13)
        Me.Panel1.Controls.Add(Me.GRB_SoilNails2)
        Me.Panel1.Controls.Add(Me.GRB_SoilNails)
        Me.Panel1.Controls.Add(Me.Panel9)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(364, 429)
        Me.Panel1.TabIndex = 56
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label132)
        Me.GroupBox13.Controls.Add(Me.Button9N3)
        Me.GroupBox13.Controls.Add(Me.TXT_BondWalls)
        Me.GroupBox13.Controls.Add(Me.Label134)
        Me.GroupBox13.Controls.Add(Me.Label135)
        Me.GroupBox13.Controls.Add(Me.Label136)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.Location = New System.Drawing.Point(0, 208)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(364, 62)
        Me.GroupBox13.TabIndex = 59
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Ultimate bond resistance for concrete walls"
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label132.Location = New System.Drawing.Point(12, 40)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(229, 13)
        Me.Label132.TabIndex = 61
        Me.Label132.Text = "NOTE: Also used for micropile tiebacks"
        '
        'Button9N3
        '
        Me.Button9N3.Id = "416557ee-3ef5-444d-b2d3-50b2f8b795b6"
        Me.Button9N3.Location = New System.Drawing.Point(242, 18)
        Me.Button9N3.Name = "Button9N3"
        Me.Button9N3.Size = New System.Drawing.Size(20, 20)
        Me.Button9N3.TabIndex = 60
        Me.Button9N3.Text = ">"
        '
        'Label134
        '
        Me.Label134.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label134.Location = New System.Drawing.Point(41, 14)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(54, 17)
        Me.Label134.TabIndex = 58
        Me.Label134.Text = "q"
        Me.Label134.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label135
        '
        Me.Label135.AutoSize = True
        Me.Label135.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label135.Location = New System.Drawing.Point(94, 27)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(35, 13)
        Me.Label135.TabIndex = 59
        Me.Label135.Text = "skin.u"
        '
        'Label136
        '
        Me.Label136.Location = New System.Drawing.Point(190, 21)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(49, 18)
        Me.Label136.TabIndex = 57
        Me.Label136.Text = "psi"
        '
        'GRB_SoilNails2
        '
        Me.GRB_SoilNails2.Controls.Add(Me.Button9N2)
        Me.GRB_SoilNails2.Controls.Add(Me.TXT_BondNails)
        Me.GRB_SoilNails2.Controls.Add(Me.Label100)
        Me.GRB_SoilNails2.Controls.Add(Me.Label101)
        Me.GRB_SoilNails2.Controls.Add(Me.LAB_BOND2)
        Me.GRB_SoilNails2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoilNails2.Enabled = False
        Me.GRB_SoilNails2.Location = New System.Drawing.Point(0, 157)
        Me.GRB_SoilNails2.Name = "GRB_SoilNails2"
        Me.GRB_SoilNails2.Size = New System.Drawing.Size(364, 51)
        Me.GRB_SoilNails2.TabIndex = 57
        Me.GRB_SoilNails2.TabStop = False
        Me.GRB_SoilNails2.Text = "Ultimate bond resistance for soil nails"
        Me.GRB_SoilNails2.Visible = False
        '
        'Button9N2
        '
        Me.Button9N2.Id = "02fdc0cf-6618-4f9f-8bb9-84984c4c8e58"
        Me.Button9N2.Location = New System.Drawing.Point(242, 18)
        Me.Button9N2.Name = "Button9N2"
        Me.Button9N2.Size = New System.Drawing.Size(20, 20)
        Me.Button9N2.TabIndex = 60
        Me.Button9N2.Text = ">"
        '
        'Label100
        '
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label100.Location = New System.Drawing.Point(41, 14)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(54, 17)
        Me.Label100.TabIndex = 58
        Me.Label100.Text = "q"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label101.Location = New System.Drawing.Point(94, 27)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(35, 13)
        Me.Label101.TabIndex = 59
        Me.Label101.Text = "skin.u"
        '
        'LAB_BOND2
        '
        Me.LAB_BOND2.Location = New System.Drawing.Point(190, 21)
        Me.LAB_BOND2.Name = "LAB_BOND2"
        Me.LAB_BOND2.Size = New System.Drawing.Size(49, 18)
        Me.LAB_BOND2.TabIndex = 57
        Me.LAB_BOND2.Text = "psi"
        '
        'GRB_SoilNails
        '
        Me.GRB_SoilNails.Controls.Add(Me.LAB_Kc4)
        Me.GRB_SoilNails.Controls.Add(Me.TXT_KsNails)
        Me.GRB_SoilNails.Controls.Add(Me.Label10)
        Me.GRB_SoilNails.Controls.Add(Me.Label25)
        Me.GRB_SoilNails.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoilNails.Enabled = False
        Me.GRB_SoilNails.Location = New System.Drawing.Point(0, 115)
        Me.GRB_SoilNails.Name = "GRB_SoilNails"
        Me.GRB_SoilNails.Size = New System.Drawing.Size(364, 42)
        Me.GRB_SoilNails.TabIndex = 56
        Me.GRB_SoilNails.TabStop = False
        Me.GRB_SoilNails.Text = "Subgrade modulus for soil nails"
        Me.GRB_SoilNails.Visible = False
        '
        'LAB_Kc4
        '
        Me.LAB_Kc4.Location = New System.Drawing.Point(194, 22)
        Me.LAB_Kc4.Name = "LAB_Kc4"
        Me.LAB_Kc4.Size = New System.Drawing.Size(68, 17)
        Me.LAB_Kc4.TabIndex = 6
        Me.LAB_Kc4.Text = "kcf"
        '
        'TXT_KsNails
        '
        Me.TXT_KsNails.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_KsNails.Location = New System.Drawing.Point(134, 19)
        Me.TXT_KsNails.Name = "TXT_KsNails"
        Me.TXT_KsNails.Size = New System.Drawing.Size(54, 20)
        Me.TXT_KsNails.TabIndex = 5
        Me.TXT_KsNails.Text = ".01"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(111, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 18)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "s"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(100, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(24, 24)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "k"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label72)
        Me.Panel9.Controls.Add(Me.LAB_Bond)
        Me.Panel9.Controls.Add(Me.Label76)
        Me.Panel9.Controls.Add(Me.Label74)
        Me.Panel9.Controls.Add(Me.Button9N)
        Me.Panel9.Controls.Add(Me.Label73)
        Me.Panel9.Controls.Add(Me.TXT_Bond)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(364, 115)
        Me.Panel9.TabIndex = 58
        '
        'Button9N
        '
        Me.Button9N.Id = "a93025eb-d8a8-46a4-adc5-612355995b27"
        Me.Button9N.Location = New System.Drawing.Point(244, 28)
        Me.Button9N.Name = "Button9N"
        Me.Button9N.Size = New System.Drawing.Size(20, 20)
        Me.Button9N.TabIndex = 55
        Me.Button9N.Text = ">"
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.TabPage9.Controls.Add(Me.GRB_FRu)
        Me.TabPage9.Controls.Add(Me.GRB_ClayAdvanced)
        Me.TabPage9.Controls.Add(Me.EfgGroup3_TwoStepPress)
        Me.TabPage9.Controls.Add(Me.Label8)
        Me.TabPage9.Controls.Add(Me.EfgGroupBox8)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(364, 429)
        Me.TabPage9.TabIndex = 4
        Me.TabPage9.Text = "E. Adv."
        '
        'GRB_FRu
        '
        Me.GRB_FRu.Controls.Add(Me.Label144)
        Me.GRB_FRu.Controls.Add(Me.LabelFRU)
        Me.GRB_FRu.Controls.Add(Me.Label32_FRcu)
        Me.GRB_FRu.Controls.Add(Me.TXT_Fru)
        Me.GRB_FRu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_FRu.Enabled = False
        Me.GRB_FRu.Location = New System.Drawing.Point(0, 283)
        Me.GRB_FRu.Name = "GRB_FRu"
        Me.GRB_FRu.Size = New System.Drawing.Size(364, 146)
        Me.GRB_FRu.TabIndex = 79
        Me.GRB_FRu.TabStop = False
        Me.GRB_FRu.Text = "Total stress undrained friction angle for clays"
        '
        'Label144
        '
        Me.Label144.Location = New System.Drawing.Point(295, 16)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(48, 16)
        Me.Label144.TabIndex = 43
        Me.Label144.Text = "degrees"
        Me.Label144.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFRU
        '
        Me.LabelFRU.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.LabelFRU.Location = New System.Drawing.Point(202, 17)
        Me.LabelFRU.Name = "LabelFRU"
        Me.LabelFRU.Size = New System.Drawing.Size(20, 16)
        Me.LabelFRU.TabIndex = 41
        Me.LabelFRU.Text = "F"
        Me.LabelFRU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32_FRcu
        '
        Me.Label32_FRcu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32_FRcu.Location = New System.Drawing.Point(214, 21)
        Me.Label32_FRcu.Name = "Label32_FRcu"
        Me.Label32_FRcu.Size = New System.Drawing.Size(29, 16)
        Me.Label32_FRcu.TabIndex = 42
        Me.Label32_FRcu.Text = "cu"
        Me.Label32_FRcu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_ClayAdvanced
        '
        Me.GRB_ClayAdvanced.Controls.Add(Me.PAN_SuSVE)
        Me.GRB_ClayAdvanced.Controls.Add(Me.CHK_UseSuSVE)
        Me.GRB_ClayAdvanced.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ClayAdvanced.Enabled = False
        Me.GRB_ClayAdvanced.Location = New System.Drawing.Point(0, 195)
        Me.GRB_ClayAdvanced.Name = "GRB_ClayAdvanced"
        Me.GRB_ClayAdvanced.Size = New System.Drawing.Size(364, 88)
        Me.GRB_ClayAdvanced.TabIndex = 78
        Me.GRB_ClayAdvanced.TabStop = False
        Me.GRB_ClayAdvanced.Text = "B. Clay Su start value and vertical effective stress (initial stage)"
        '
        'PAN_SuSVE
        '
        Me.PAN_SuSVE.Controls.Add(Me.TXT_fClaysSuSVE)
        Me.PAN_SuSVE.Controls.Add(Me.Label142)
        Me.PAN_SuSVE.Controls.Add(Me.TXT_SuStart)
        Me.PAN_SuSVE.Controls.Add(Me.Label141)
        Me.PAN_SuSVE.Controls.Add(Me.Label_32B)
        Me.PAN_SuSVE.Controls.Add(Me.Label140)
        Me.PAN_SuSVE.Controls.Add(Me.Label_SuStart)
        Me.PAN_SuSVE.Controls.Add(Me.LAB_C4)
        Me.PAN_SuSVE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_SuSVE.Enabled = False
        Me.PAN_SuSVE.Location = New System.Drawing.Point(3, 33)
        Me.PAN_SuSVE.Name = "PAN_SuSVE"
        Me.PAN_SuSVE.Size = New System.Drawing.Size(358, 52)
        Me.PAN_SuSVE.TabIndex = 1
        '
        'Label142
        '
        Me.Label142.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label142.Location = New System.Drawing.Point(168, 30)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(73, 16)
        Me.Label142.TabIndex = 32
        Me.Label142.Text = "m3="
        Me.Label142.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label141
        '
        Me.Label141.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label141.Location = New System.Drawing.Point(3, 29)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(83, 16)
        Me.Label141.TabIndex = 30
        Me.Label141.Text = "Su.Start= "
        Me.Label141.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_32B
        '
        Me.Label_32B.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label_32B.Location = New System.Drawing.Point(127, 3)
        Me.Label_32B.Name = "Label_32B"
        Me.Label_32B.Size = New System.Drawing.Size(16, 16)
        Me.Label_32B.TabIndex = 29
        Me.Label_32B.Text = "s"
        '
        'Label140
        '
        Me.Label140.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label140.Location = New System.Drawing.Point(141, 11)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(24, 16)
        Me.Label140.TabIndex = 28
        Me.Label140.Text = "v'"
        '
        'Label_SuStart
        '
        Me.Label_SuStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SuStart.Location = New System.Drawing.Point(14, 3)
        Me.Label_SuStart.Name = "Label_SuStart"
        Me.Label_SuStart.Size = New System.Drawing.Size(333, 16)
        Me.Label_SuStart.TabIndex = 25
        Me.Label_SuStart.Text = "Su=Su.Start  + m3                  (only for limit-equilibrium)"
        Me.Label_SuStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_C4
        '
        Me.LAB_C4.Location = New System.Drawing.Point(124, 28)
        Me.LAB_C4.Name = "LAB_C4"
        Me.LAB_C4.Size = New System.Drawing.Size(47, 20)
        Me.LAB_C4.TabIndex = 27
        Me.LAB_C4.Text = "psf"
        Me.LAB_C4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_UseSuSVE
        '
        Me.CHK_UseSuSVE.AutoSize = True
        Me.CHK_UseSuSVE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseSuSVE.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseSuSVE.Name = "CHK_UseSuSVE"
        Me.CHK_UseSuSVE.Size = New System.Drawing.Size(358, 17)
        Me.CHK_UseSuSVE.TabIndex = 0
        Me.CHK_UseSuSVE.Text = "Su values calculated from initial effective vertical stress"
        Me.CHK_UseSuSVE.UseVisualStyleBackColor = True
        '
        'EfgGroup3_TwoStepPress
        '
        Me.EfgGroup3_TwoStepPress.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.TXT_pPRES_WET)
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.Label133)
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.TXT_pPRES_DRY)
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.Label137)
        Me.EfgGroup3_TwoStepPress.Controls.Add(Me.Label139)
        Me.EfgGroup3_TwoStepPress.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroup3_TwoStepPress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroup3_TwoStepPress.Location = New System.Drawing.Point(0, 72)
        Me.EfgGroup3_TwoStepPress.Name = "EfgGroup3_TwoStepPress"
        Me.EfgGroup3_TwoStepPress.Size = New System.Drawing.Size(364, 123)
        Me.EfgGroup3_TwoStepPress.TabIndex = 77
        Me.EfgGroup3_TwoStepPress.TabStop = False
        Me.EfgGroup3_TwoStepPress.Text = "A. Pressures defined from excavation height"
        '
        'TXT_pPRES_WET
        '
        Me.TXT_pPRES_WET.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_pPRES_WET.Id = "a76fe45e-6cef-4c1a-a7df-e50062df0591"
        Me.TXT_pPRES_WET.Location = New System.Drawing.Point(249, 53)
        Me.TXT_pPRES_WET.Name = "TXT_pPRES_WET"
        Me.TXT_pPRES_WET.Size = New System.Drawing.Size(51, 21)
        Me.TXT_pPRES_WET.TabIndex = 19
        Me.TXT_pPRES_WET.Text = "TextBox2"
        Me.TXT_pPRES_WET.TextEditorWidth = 45
        '
        'Label133
        '
        Me.Label133.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label133.Location = New System.Drawing.Point(-1, 79)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(362, 44)
        Me.Label133.TabIndex = 14
        Me.Label133.Text = "NOTE: In this mode, rectangular driving soil pressures are calculated as M1 x Exc" & _
    "avation Depth (for pressures above the water table), and M2 x Excavation Depth (" & _
    "for pressures below water)"
        '
        'TXT_pPRES_DRY
        '
        Me.TXT_pPRES_DRY.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_pPRES_DRY.Id = "4219c857-b2d7-4ff1-b832-e8af32ababcd"
        Me.TXT_pPRES_DRY.Location = New System.Drawing.Point(249, 18)
        Me.TXT_pPRES_DRY.Name = "TXT_pPRES_DRY"
        Me.TXT_pPRES_DRY.Size = New System.Drawing.Size(51, 21)
        Me.TXT_pPRES_DRY.TabIndex = 18
        Me.TXT_pPRES_DRY.Text = "TextBox1"
        Me.TXT_pPRES_DRY.TextEditorWidth = 45
        '
        'Label137
        '
        Me.Label137.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label137.Location = New System.Drawing.Point(100, 47)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(144, 26)
        Me.Label137.TabIndex = 12
        Me.Label137.Text = "Multiplier below water table M2 (x Hexc)"
        Me.Label137.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label139
        '
        Me.Label139.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label139.Location = New System.Drawing.Point(7, 13)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(237, 29)
        Me.Label139.TabIndex = 13
        Me.Label139.Text = "Multiplier above " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "water table M1 (x Hexc)"
        Me.Label139.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Location = New System.Drawing.Point(0, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(364, 14)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "Default Behavior of clays is defined in this dialog. Please adjust the Drained an" & _
    "d Undrained behavior for clays in every stage from the Analysis tab."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Visible = False
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.Controls.Add(Me.CHKvary)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox8.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(364, 58)
        Me.EfgGroupBox8.TabIndex = 76
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "Include soil in parameter variation"
        '
        'TAB_LATERAL
        '
        Me.TAB_LATERAL.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_LATERAL.Controls.Add(Me.GRB_PyModel)
        Me.TAB_LATERAL.Controls.Add(Me.Label20)
        Me.TAB_LATERAL.Location = New System.Drawing.Point(4, 22)
        Me.TAB_LATERAL.Name = "TAB_LATERAL"
        Me.TAB_LATERAL.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_LATERAL.Size = New System.Drawing.Size(364, 429)
        Me.TAB_LATERAL.TabIndex = 5
        Me.TAB_LATERAL.Text = "F. Piles"
        '
        'GRB_PyModel
        '
        Me.GRB_PyModel.Controls.Add(Me.GroupBox14)
        Me.GRB_PyModel.Controls.Add(Me.GRB_PY_RockOptions)
        Me.GRB_PyModel.Controls.Add(Me.GRB_PY_ClayOptions)
        Me.GRB_PyModel.Controls.Add(Me.GRB_PY_SiltOptions)
        Me.GRB_PyModel.Controls.Add(Me.GRB_PY_SandOptions)
        Me.GRB_PyModel.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PyModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_PyModel.Location = New System.Drawing.Point(3, 16)
        Me.GRB_PyModel.Name = "GRB_PyModel"
        Me.GRB_PyModel.Size = New System.Drawing.Size(358, 316)
        Me.GRB_PyModel.TabIndex = 1
        Me.GRB_PyModel.TabStop = False
        Me.GRB_PyModel.Text = "Select Model for lateral analysis"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.PAN_LAT_RockQu)
        Me.GroupBox14.Controls.Add(Me.PAN_LAT_e50)
        Me.GroupBox14.Controls.Add(Me.PAN_LAT_Subgrade)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox14.Location = New System.Drawing.Point(3, 233)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(352, 80)
        Me.GroupBox14.TabIndex = 4
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "PY model data"
        '
        'PAN_LAT_RockQu
        '
        Me.PAN_LAT_RockQu.Controls.Add(Me.PAN_qu_ROCK)
        Me.PAN_LAT_RockQu.Controls.Add(Me.CHK_RockUse_c_Friction)
        Me.PAN_LAT_RockQu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_LAT_RockQu.Location = New System.Drawing.Point(3, 64)
        Me.PAN_LAT_RockQu.Name = "PAN_LAT_RockQu"
        Me.PAN_LAT_RockQu.Size = New System.Drawing.Size(346, 67)
        Me.PAN_LAT_RockQu.TabIndex = 2
        '
        'PAN_qu_ROCK
        '
        Me.PAN_qu_ROCK.Controls.Add(Me.TXT_Krm)
        Me.PAN_qu_ROCK.Controls.Add(Me.Label32)
        Me.PAN_qu_ROCK.Location = New System.Drawing.Point(152, 0)
        Me.PAN_qu_ROCK.Name = "PAN_qu_ROCK"
        Me.PAN_qu_ROCK.Size = New System.Drawing.Size(191, 64)
        Me.PAN_qu_ROCK.TabIndex = 11
        '
        'TXT_Krm
        '
        Me.TXT_Krm.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Krm.Location = New System.Drawing.Point(68, 7)
        Me.TXT_Krm.Name = "TXT_Krm"
        Me.TXT_Krm.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Krm.TabIndex = 13
        Me.TXT_Krm.Text = ".01"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(19, 9)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(46, 16)
        Me.Label32.TabIndex = 14
        Me.Label32.Text = "Krm"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_RockUse_c_Friction
        '
        Me.CHK_RockUse_c_Friction.AutoSize = True
        Me.CHK_RockUse_c_Friction.Location = New System.Drawing.Point(8, 5)
        Me.CHK_RockUse_c_Friction.Name = "CHK_RockUse_c_Friction"
        Me.CHK_RockUse_c_Friction.Size = New System.Drawing.Size(102, 17)
        Me.CHK_RockUse_c_Friction.TabIndex = 8
        Me.CHK_RockUse_c_Friction.Text = "Use c-friction"
        Me.CHK_RockUse_c_Friction.UseVisualStyleBackColor = True
        '
        'PAN_LAT_e50
        '
        Me.PAN_LAT_e50.Controls.Add(Me.BTN_EST_e50)
        Me.PAN_LAT_e50.Controls.Add(Me.TXT_e50)
        Me.PAN_LAT_e50.Controls.Add(Me.Label145)
        Me.PAN_LAT_e50.Controls.Add(Me.Label146)
        Me.PAN_LAT_e50.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_LAT_e50.Location = New System.Drawing.Point(3, 38)
        Me.PAN_LAT_e50.Name = "PAN_LAT_e50"
        Me.PAN_LAT_e50.Size = New System.Drawing.Size(346, 26)
        Me.PAN_LAT_e50.TabIndex = 1
        '
        'BTN_EST_e50
        '
        Me.BTN_EST_e50.Id = "730a8fef-2c00-4482-81cb-f5bc0da34aad"
        Me.BTN_EST_e50.Location = New System.Drawing.Point(287, 2)
        Me.BTN_EST_e50.Name = "BTN_EST_e50"
        Me.BTN_EST_e50.Size = New System.Drawing.Size(20, 20)
        Me.BTN_EST_e50.TabIndex = 50
        Me.BTN_EST_e50.Text = ">"
        '
        'TXT_e50
        '
        Me.TXT_e50.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_e50.Location = New System.Drawing.Point(220, 1)
        Me.TXT_e50.Name = "TXT_e50"
        Me.TXT_e50.Size = New System.Drawing.Size(64, 20)
        Me.TXT_e50.TabIndex = 5
        Me.TXT_e50.Text = ".01"
        '
        'Label145
        '
        Me.Label145.Location = New System.Drawing.Point(198, 9)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(24, 16)
        Me.Label145.TabIndex = 4
        Me.Label145.Text = "50"
        '
        'Label146
        '
        Me.Label146.Location = New System.Drawing.Point(185, 3)
        Me.Label146.Name = "Label146"
        Me.Label146.Size = New System.Drawing.Size(24, 18)
        Me.Label146.TabIndex = 3
        Me.Label146.Text = "e"
        '
        'PAN_LAT_Subgrade
        '
        Me.PAN_LAT_Subgrade.Controls.Add(Me.BTN_EST_Kreese)
        Me.PAN_LAT_Subgrade.Controls.Add(Me.TXT_Kreese)
        Me.PAN_LAT_Subgrade.Controls.Add(Me.Label147)
        Me.PAN_LAT_Subgrade.Controls.Add(Me.LAB_f1)
        Me.PAN_LAT_Subgrade.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_LAT_Subgrade.Location = New System.Drawing.Point(3, 16)
        Me.PAN_LAT_Subgrade.Name = "PAN_LAT_Subgrade"
        Me.PAN_LAT_Subgrade.Size = New System.Drawing.Size(346, 22)
        Me.PAN_LAT_Subgrade.TabIndex = 0
        '
        'BTN_EST_Kreese
        '
        Me.BTN_EST_Kreese.Id = "08176d0b-465b-4bde-a7c0-f719aac319a9"
        Me.BTN_EST_Kreese.Location = New System.Drawing.Point(325, 2)
        Me.BTN_EST_Kreese.Name = "BTN_EST_Kreese"
        Me.BTN_EST_Kreese.Size = New System.Drawing.Size(20, 20)
        Me.BTN_EST_Kreese.TabIndex = 49
        Me.BTN_EST_Kreese.Text = ">"
        '
        'TXT_Kreese
        '
        Me.TXT_Kreese.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Kreese.Location = New System.Drawing.Point(220, 1)
        Me.TXT_Kreese.Name = "TXT_Kreese"
        Me.TXT_Kreese.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Kreese.TabIndex = 1
        Me.TXT_Kreese.Text = "30"
        '
        'Label147
        '
        Me.Label147.Location = New System.Drawing.Point(12, 3)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(206, 16)
        Me.Label147.TabIndex = 0
        Me.Label147.Text = "subgrade reaction modulus k"
        Me.Label147.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_f1
        '
        Me.LAB_f1.Location = New System.Drawing.Point(287, 4)
        Me.LAB_f1.Name = "LAB_f1"
        Me.LAB_f1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_f1.TabIndex = 2
        Me.LAB_f1.Text = "pci"
        '
        'GRB_PY_RockOptions
        '
        Me.GRB_PY_RockOptions.Controls.Add(Me.PAN_ROCK2)
        Me.GRB_PY_RockOptions.Controls.Add(Me.RB_PYpile_Model_RockWeak)
        Me.GRB_PY_RockOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PY_RockOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_PY_RockOptions.Location = New System.Drawing.Point(3, 151)
        Me.GRB_PY_RockOptions.Name = "GRB_PY_RockOptions"
        Me.GRB_PY_RockOptions.Size = New System.Drawing.Size(352, 82)
        Me.GRB_PY_RockOptions.TabIndex = 3
        Me.GRB_PY_RockOptions.TabStop = False
        Me.GRB_PY_RockOptions.Text = "Available models for rock"
        Me.GRB_PY_RockOptions.Visible = False
        '
        'PAN_ROCK2
        '
        Me.PAN_ROCK2.Controls.Add(Me.CHK_JointsOpen)
        Me.PAN_ROCK2.Controls.Add(Me.TXT_RockQu)
        Me.PAN_ROCK2.Controls.Add(Me.Label149)
        Me.PAN_ROCK2.Controls.Add(Me.Label150)
        Me.PAN_ROCK2.Controls.Add(Me.TXT_RQD)
        Me.PAN_ROCK2.Controls.Add(Me.LAB_S61)
        Me.PAN_ROCK2.Controls.Add(Me.Label151)
        Me.PAN_ROCK2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_ROCK2.Location = New System.Drawing.Point(3, 36)
        Me.PAN_ROCK2.Name = "PAN_ROCK2"
        Me.PAN_ROCK2.Size = New System.Drawing.Size(346, 43)
        Me.PAN_ROCK2.TabIndex = 57
        '
        'CHK_JointsOpen
        '
        Me.CHK_JointsOpen.AutoSize = True
        Me.CHK_JointsOpen.Location = New System.Drawing.Point(21, 27)
        Me.CHK_JointsOpen.Name = "CHK_JointsOpen"
        Me.CHK_JointsOpen.Size = New System.Drawing.Size(203, 17)
        Me.CHK_JointsOpen.TabIndex = 76
        Me.CHK_JointsOpen.Text = "Rock joints are open filled with gouge"
        Me.CHK_JointsOpen.UseVisualStyleBackColor = True
        '
        'TXT_RockQu
        '
        Me.TXT_RockQu.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RockQu.Location = New System.Drawing.Point(192, 3)
        Me.TXT_RockQu.Name = "TXT_RockQu"
        Me.TXT_RockQu.Size = New System.Drawing.Size(64, 20)
        Me.TXT_RockQu.TabIndex = 6
        Me.TXT_RockQu.Text = ".01"
        '
        'Label149
        '
        Me.Label149.Location = New System.Drawing.Point(170, 7)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(24, 16)
        Me.Label149.TabIndex = 10
        Me.Label149.Text = "u"
        '
        'Label150
        '
        Me.Label150.Location = New System.Drawing.Point(157, 1)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(24, 18)
        Me.Label150.TabIndex = 9
        Me.Label150.Text = "q"
        '
        'TXT_RQD
        '
        Me.TXT_RQD.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RQD.Location = New System.Drawing.Point(53, 4)
        Me.TXT_RQD.Name = "TXT_RQD"
        Me.TXT_RQD.Size = New System.Drawing.Size(64, 20)
        Me.TXT_RQD.TabIndex = 11
        Me.TXT_RQD.Text = ".01"
        '
        'LAB_S61
        '
        Me.LAB_S61.Location = New System.Drawing.Point(259, 5)
        Me.LAB_S61.Name = "LAB_S61"
        Me.LAB_S61.Size = New System.Drawing.Size(40, 16)
        Me.LAB_S61.TabIndex = 7
        Me.LAB_S61.Text = "psi"
        '
        'Label151
        '
        Me.Label151.Location = New System.Drawing.Point(4, 6)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(46, 16)
        Me.Label151.TabIndex = 12
        Me.Label151.Text = "RQD"
        Me.Label151.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_PYpile_Model_RockWeak
        '
        Me.RB_PYpile_Model_RockWeak.Id = "9c4f8c5c-67c7-403a-aa1a-c5925ff5261a"
        Me.RB_PYpile_Model_RockWeak.Location = New System.Drawing.Point(6, 14)
        Me.RB_PYpile_Model_RockWeak.Name = "RB_PYpile_Model_RockWeak"
        Me.RB_PYpile_Model_RockWeak.RadioGroupName = "PYpile_MODEL"
        Me.RB_PYpile_Model_RockWeak.Size = New System.Drawing.Size(124, 20)
        Me.RB_PYpile_Model_RockWeak.TabIndex = 0
        Me.RB_PYpile_Model_RockWeak.Tag = "5"
        Me.RB_PYpile_Model_RockWeak.Text = "Weak rock"
        '
        'GRB_PY_ClayOptions
        '
        Me.GRB_PY_ClayOptions.Controls.Add(Me.RB_PYpile_Model_ClaySoft)
        Me.GRB_PY_ClayOptions.Controls.Add(Me.RB_PYpile_Model_ClayW)
        Me.GRB_PY_ClayOptions.Controls.Add(Me.RB_PYpile_Model_ClayNW)
        Me.GRB_PY_ClayOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PY_ClayOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_PY_ClayOptions.Location = New System.Drawing.Point(3, 90)
        Me.GRB_PY_ClayOptions.Name = "GRB_PY_ClayOptions"
        Me.GRB_PY_ClayOptions.Size = New System.Drawing.Size(352, 61)
        Me.GRB_PY_ClayOptions.TabIndex = 2
        Me.GRB_PY_ClayOptions.TabStop = False
        Me.GRB_PY_ClayOptions.Text = "Available models for clay"
        Me.GRB_PY_ClayOptions.Visible = False
        '
        'RB_PYpile_Model_ClaySoft
        '
        Me.RB_PYpile_Model_ClaySoft.Id = "661d1da8-e00f-44a5-9959-b3d2b7359863"
        Me.RB_PYpile_Model_ClaySoft.Location = New System.Drawing.Point(6, 34)
        Me.RB_PYpile_Model_ClaySoft.Name = "RB_PYpile_Model_ClaySoft"
        Me.RB_PYpile_Model_ClaySoft.RadioGroupName = "PYpile_MODEL"
        Me.RB_PYpile_Model_ClaySoft.Size = New System.Drawing.Size(164, 20)
        Me.RB_PYpile_Model_ClaySoft.TabIndex = 2
        Me.RB_PYpile_Model_ClaySoft.Tag = "6"
        Me.RB_PYpile_Model_ClaySoft.Text = "Soft clay"
        '
        'RB_PYpile_Model_ClayW
        '
        Me.RB_PYpile_Model_ClayW.Id = "eb6d6166-a74d-4d77-a514-de5bcfee4c3e"
        Me.RB_PYpile_Model_ClayW.Location = New System.Drawing.Point(177, 14)
        Me.RB_PYpile_Model_ClayW.Name = "RB_PYpile_Model_ClayW"
        Me.RB_PYpile_Model_ClayW.RadioGroupName = "PYpile_MODEL"
        Me.RB_PYpile_Model_ClayW.Size = New System.Drawing.Size(164, 20)
        Me.RB_PYpile_Model_ClayW.TabIndex = 1
        Me.RB_PYpile_Model_ClayW.Tag = "4"
        Me.RB_PYpile_Model_ClayW.Text = "Stiff clay with free water"
        '
        'RB_PYpile_Model_ClayNW
        '
        Me.RB_PYpile_Model_ClayNW.Id = "9d9db0c3-ff44-4e60-b741-d7afb9b162d6"
        Me.RB_PYpile_Model_ClayNW.Location = New System.Drawing.Point(6, 14)
        Me.RB_PYpile_Model_ClayNW.Name = "RB_PYpile_Model_ClayNW"
        Me.RB_PYpile_Model_ClayNW.RadioGroupName = "PYpile_MODEL"
        Me.RB_PYpile_Model_ClayNW.Size = New System.Drawing.Size(162, 20)
        Me.RB_PYpile_Model_ClayNW.TabIndex = 0
        Me.RB_PYpile_Model_ClayNW.Tag = "3"
        Me.RB_PYpile_Model_ClayNW.Text = "Stiff clay with no free water"
        '
        'GRB_PY_SiltOptions
        '
        Me.GRB_PY_SiltOptions.Controls.Add(Me.RB_PYpile_Model_SILT)
        Me.GRB_PY_SiltOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PY_SiltOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_PY_SiltOptions.Location = New System.Drawing.Point(3, 53)
        Me.GRB_PY_SiltOptions.Name = "GRB_PY_SiltOptions"
        Me.GRB_PY_SiltOptions.Size = New System.Drawing.Size(352, 37)
        Me.GRB_PY_SiltOptions.TabIndex = 1
        Me.GRB_PY_SiltOptions.TabStop = False
        Me.GRB_PY_SiltOptions.Text = "Available models for silt"
        Me.GRB_PY_SiltOptions.Visible = False
        '
        'RB_PYpile_Model_SILT
        '
        Me.RB_PYpile_Model_SILT.Id = "29550a36-bb31-4df5-bcb1-82d545b82d96"
        Me.RB_PYpile_Model_SILT.Location = New System.Drawing.Point(6, 14)
        Me.RB_PYpile_Model_SILT.Name = "RB_PYpile_Model_SILT"
        Me.RB_PYpile_Model_SILT.RadioGroupName = "PYpile_MODEL"
        Me.RB_PYpile_Model_SILT.Size = New System.Drawing.Size(124, 20)
        Me.RB_PYpile_Model_SILT.TabIndex = 0
        Me.RB_PYpile_Model_SILT.Tag = "2"
        Me.RB_PYpile_Model_SILT.Text = "Silt"
        '
        'GRB_PY_SandOptions
        '
        Me.GRB_PY_SandOptions.Controls.Add(Me.RB_PYpile_Model_Sand_Reese)
        Me.GRB_PY_SandOptions.Controls.Add(Me.RB_PYpile_Model_Sand_API)
        Me.GRB_PY_SandOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PY_SandOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_PY_SandOptions.Location = New System.Drawing.Point(3, 16)
        Me.GRB_PY_SandOptions.Name = "GRB_PY_SandOptions"
        Me.GRB_PY_SandOptions.Size = New System.Drawing.Size(352, 37)
        Me.GRB_PY_SandOptions.TabIndex = 0
        Me.GRB_PY_SandOptions.TabStop = False
        Me.GRB_PY_SandOptions.Text = "Available models for sand"
        Me.GRB_PY_SandOptions.Visible = False
        '
        'RB_PYpile_Model_Sand_Reese
        '
        Me.RB_PYpile_Model_Sand_Reese.Id = "e431e984-eac7-4087-ae7f-e2c8a8a8c5bb"
        Me.RB_PYpile_Model_Sand_Reese.Location = New System.Drawing.Point(177, 14)
        Me.RB_PYpile_Model_Sand_Reese.Name = "RB_PYpile_Model_Sand_Reese"
        Me.RB_PYpile_Model_Sand_Reese.RadioGroupName = "PYpile_MODEL"
        Me.RB_PYpile_Model_Sand_Reese.Size = New System.Drawing.Size(124, 20)
        Me.RB_PYpile_Model_Sand_Reese.TabIndex = 1
        Me.RB_PYpile_Model_Sand_Reese.Tag = "1"
        Me.RB_PYpile_Model_Sand_Reese.Text = "Sand Reese"
        '
        'RB_PYpile_Model_Sand_API
        '
        Me.RB_PYpile_Model_Sand_API.Checked = True
        Me.RB_PYpile_Model_Sand_API.Id = "dda3f30f-1f2f-4792-b061-5bae8417967e"
        Me.RB_PYpile_Model_Sand_API.Location = New System.Drawing.Point(6, 14)
        Me.RB_PYpile_Model_Sand_API.Name = "RB_PYpile_Model_Sand_API"
        Me.RB_PYpile_Model_Sand_API.RadioGroupName = "PYpile_MODEL"
        Me.RB_PYpile_Model_Sand_API.Size = New System.Drawing.Size(124, 20)
        Me.RB_PYpile_Model_Sand_API.TabIndex = 0
        Me.RB_PYpile_Model_Sand_API.Tag = "0"
        Me.RB_PYpile_Model_Sand_API.Text = "Sand API"
        '
        'Label20
        '
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label20.Location = New System.Drawing.Point(3, 3)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(358, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "These parameters are utilized for the lateral analysis of pile foundations"
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.BTN_EnableElastoplastic)
        Me.EfgGroupBox1.Controls.Add(Me.BTN_New)
        Me.EfgGroupBox1.Controls.Add(Me.BTN_Copy)
        Me.EfgGroupBox1.Controls.Add(Me.BTN_Delete)
        Me.EfgGroupBox1.Controls.Add(Me.BTN_Paste)
        Me.EfgGroupBox1.Controls.Add(Me.CHK_Auto_KaKP)
        Me.EfgGroupBox1.Controls.Add(Me.BTN_Clone)
        Me.EfgGroupBox1.Controls.Add(Me.SoilList1)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(117, 654)
        Me.EfgGroupBox1.TabIndex = 70
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "Soil Types"
        '
        'BTN_EnableElastoplastic
        '
        Me.BTN_EnableElastoplastic.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_EnableElastoplastic.Id = "2a97fba1-cf23-48c7-9a9c-c74bf8f27f81"
        Me.BTN_EnableElastoplastic.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_EnableElastoplastic.Location = New System.Drawing.Point(3, 377)
        Me.BTN_EnableElastoplastic.Name = "BTN_EnableElastoplastic"
        Me.BTN_EnableElastoplastic.Size = New System.Drawing.Size(111, 32)
        Me.BTN_EnableElastoplastic.TabIndex = 72
        Me.BTN_EnableElastoplastic.Text = "Enable elastoplastic properties"
        Me.BTN_EnableElastoplastic.WordWrap = True
        '
        'BTN_Clone
        '
        Me.BTN_Clone.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Clone.Id = "e475dd1c-8022-4961-ac92-2fcb595c79fa"
        Me.BTN_Clone.Location = New System.Drawing.Point(3, 619)
        Me.BTN_Clone.Name = "BTN_Clone"
        Me.BTN_Clone.Size = New System.Drawing.Size(111, 32)
        Me.BTN_Clone.TabIndex = 15
        Me.BTN_Clone.Text = "Clone"
        Me.BTN_Clone.WordWrap = True
        '
        'SoilList1
        '
        Me.SoilList1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SoilList1.FormattingEnabled = True
        Me.SoilList1.Location = New System.Drawing.Point(3, 16)
        Me.SoilList1.Name = "SoilList1"
        Me.SoilList1.Size = New System.Drawing.Size(111, 290)
        Me.SoilList1.TabIndex = 16
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_PASS)
        Me.GroupBox3.Controls.Add(Me.CBX_KnownSoil)
        Me.GroupBox3.Controls.Add(Me.TOG_ShowTestData)
        Me.GroupBox3.Controls.Add(Me.TXTname)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.TXT_Describe)
        Me.GroupBox3.Controls.Add(Me.GroupBox8)
        Me.GroupBox3.Controls.Add(Me.GroupBox7)
        Me.GroupBox3.Controls.Add(Me.BTNColor)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(121, 1)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(372, 181)
        Me.GroupBox3.TabIndex = 71
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "1. Name and Basic Soil Type"
        '
        'BTN_PASS
        '
        Me.BTN_PASS.Id = "30153d86-8190-4e20-a614-9ad1b5fdbb10"
        Me.BTN_PASS.Location = New System.Drawing.Point(253, 124)
        Me.BTN_PASS.Name = "BTN_PASS"
        Me.BTN_PASS.Size = New System.Drawing.Size(116, 20)
        Me.BTN_PASS.TabIndex = 51
        Me.BTN_PASS.Text = "Pass parameters"
        '
        'CBX_KnownSoil
        '
        Me.CBX_KnownSoil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_KnownSoil.FormattingEnabled = True
        Me.CBX_KnownSoil.Location = New System.Drawing.Point(13, 122)
        Me.CBX_KnownSoil.Name = "CBX_KnownSoil"
        Me.CBX_KnownSoil.Size = New System.Drawing.Size(235, 21)
        Me.CBX_KnownSoil.TabIndex = 2
        '
        'TOG_ShowTestData
        '
        Me.TOG_ShowTestData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TOG_ShowTestData.Id = "2eb0abaf-545f-4056-b655-75cf305d6ef7"
        Me.TOG_ShowTestData.Location = New System.Drawing.Point(253, 58)
        Me.TOG_ShowTestData.Name = "TOG_ShowTestData"
        Me.TOG_ShowTestData.Pressed = True
        Me.TOG_ShowTestData.Size = New System.Drawing.Size(114, 46)
        Me.TOG_ShowTestData.TabIndex = 24
        Me.TOG_ShowTestData.Text = "Show test data (SPT, CPT, Etc)"
        Me.TOG_ShowTestData.WordWrap = True
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(4, 36)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 16)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Description"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CHK_Undrained)
        Me.GroupBox8.Controls.Add(Me.CHK_IsDrained)
        Me.GroupBox8.Location = New System.Drawing.Point(2, 146)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(366, 34)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "3. Default drained-undrained behavior for clays (See Theory Manual)"
        '
        'CHK_Undrained
        '
        Me.CHK_Undrained.Id = "79005346-0186-4b9e-8625-081993951703"
        Me.CHK_Undrained.Location = New System.Drawing.Point(7, 13)
        Me.CHK_Undrained.Name = "CHK_Undrained"
        Me.CHK_Undrained.RadioGroupName = "UNDRAINED"
        Me.CHK_Undrained.Size = New System.Drawing.Size(156, 18)
        Me.CHK_Undrained.TabIndex = 30
        Me.CHK_Undrained.Text = "Undrained"
        '
        'CHK_IsDrained
        '
        Me.CHK_IsDrained.Id = "d9ad902c-ca33-4abe-b0cd-60a5218a9924"
        Me.CHK_IsDrained.Location = New System.Drawing.Point(163, 14)
        Me.CHK_IsDrained.Name = "CHK_IsDrained"
        Me.CHK_IsDrained.RadioGroupName = "UNDRAINED"
        Me.CHK_IsDrained.Size = New System.Drawing.Size(172, 15)
        Me.CHK_IsDrained.TabIndex = 29
        Me.CHK_IsDrained.Text = "Drained"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CBX_RockStrengthType)
        Me.GroupBox7.Controls.Add(Me.CBX_CHARACTER)
        Me.GroupBox7.Controls.Add(Me.CBX_SoilType)
        Me.GroupBox7.Location = New System.Drawing.Point(2, 54)
        Me.GroupBox7.Name = "GroupBox7"
    End Sub

End Class
End Namespace
