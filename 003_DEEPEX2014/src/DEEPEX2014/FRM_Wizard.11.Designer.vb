Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wizard))
        Me.TXT_m3.TabIndex = 43
        Me.TXT_m3.Text = "1.5"
        Me.TXT_m3.TextEditorWidth = 39
        Me.Label80.Location = New System.Drawing.Point(104, 30)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(122, 16)
        Me.Label80.TabIndex = 42
        Me.Label80.Text = "m2"
        Me.Label80.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_m2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_m2.Id = "2d64f487-e673-4f2e-8033-de8b06ecbe1b"
        Me.TXT_m2.Location = New System.Drawing.Point(128, 27)
        Me.TXT_m2.Name = "TXT_m2"
        Me.TXT_m2.Size = New System.Drawing.Size(45, 23)
        Me.TXT_m2.TabIndex = 41
        Me.TXT_m2.Text = "1.5"
        Me.TXT_m2.TextEditorWidth = 39
        Me.Label81.Location = New System.Drawing.Point(104, 7)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(122, 16)
        Me.Label81.TabIndex = 40
        Me.Label81.Text = "m1"
        Me.Label81.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_m1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_m1.Id = "bfbf0a44-1e48-4f24-b83d-8cbeef783a5d"
        Me.TXT_m1.Location = New System.Drawing.Point(128, 4)
        Me.TXT_m1.Name = "TXT_m1"
        Me.TXT_m1.Size = New System.Drawing.Size(45, 23)
        Me.TXT_m1.TabIndex = 39
        Me.TXT_m1.Text = "1.5"
        Me.TXT_m1.TextEditorWidth = 39
        Me.Label77.Location = New System.Drawing.Point(3, 54)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(122, 16)
        Me.Label77.TabIndex = 35
        Me.Label77.Text = "L3"
        Me.Label77.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_L62.Location = New System.Drawing.Point(74, 55)
        Me.LAB_L62.Name = "LAB_L62"
        Me.LAB_L62.Size = New System.Drawing.Size(28, 15)
        Me.LAB_L62.TabIndex = 34
        Me.LAB_L62.Text = "ft"
        Me.TXT_L3.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_L3.Id = "4c3eeabc-852b-4781-8328-70b3b533ddfd"
        Me.TXT_L3.Location = New System.Drawing.Point(27, 51)
        Me.TXT_L3.Name = "TXT_L3"
        Me.TXT_L3.Size = New System.Drawing.Size(45, 23)
        Me.TXT_L3.TabIndex = 33
        Me.TXT_L3.TextEditorWidth = 39
        Me.Label76.Location = New System.Drawing.Point(3, 30)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(122, 16)
        Me.Label76.TabIndex = 32
        Me.Label76.Text = "L2"
        Me.Label76.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_L61.Location = New System.Drawing.Point(74, 31)
        Me.LAB_L61.Name = "LAB_L61"
        Me.LAB_L61.Size = New System.Drawing.Size(28, 15)
        Me.LAB_L61.TabIndex = 31
        Me.LAB_L61.Text = "ft"
        Me.TXT_L2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_L2.Id = "bea5ff8c-0fa5-48d5-913b-b780c9d651c8"
        Me.TXT_L2.Location = New System.Drawing.Point(27, 27)
        Me.TXT_L2.Name = "TXT_L2"
        Me.TXT_L2.Size = New System.Drawing.Size(45, 23)
        Me.TXT_L2.TabIndex = 30
        Me.TXT_L2.TextEditorWidth = 39
        Me.Label74.Location = New System.Drawing.Point(3, 7)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(122, 16)
        Me.Label74.TabIndex = 29
        Me.Label74.Text = "L1"
        Me.Label74.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_L63.Location = New System.Drawing.Point(74, 8)
        Me.LAB_L63.Name = "LAB_L63"
        Me.LAB_L63.Size = New System.Drawing.Size(28, 15)
        Me.LAB_L63.TabIndex = 28
        Me.LAB_L63.Text = "ft"
        Me.TXT_L1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_L1.Id = "3e59993b-f69a-4c52-8ef5-35b494676423"
        Me.TXT_L1.Location = New System.Drawing.Point(27, 4)
        Me.TXT_L1.Name = "TXT_L1"
        Me.TXT_L1.Size = New System.Drawing.Size(45, 23)
        Me.TXT_L1.TabIndex = 27
        Me.TXT_L1.TextEditorWidth = 39
        Me.Label82.Location = New System.Drawing.Point(6, 124)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(122, 23)
        Me.Label82.TabIndex = 49
        Me.Label82.Text = "Base ground El."
        Me.Label82.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_L65.Location = New System.Drawing.Point(176, 128)
        Me.LAB_L65.Name = "LAB_L65"
        Me.LAB_L65.Size = New System.Drawing.Size(28, 15)
        Me.LAB_L65.TabIndex = 48
        Me.LAB_L65.Text = "ft"
        Me.TXT_BASE_GROUND_EL.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BASE_GROUND_EL.Id = "6ff6eebf-4295-411e-aa19-179b971bd381"
        Me.TXT_BASE_GROUND_EL.Location = New System.Drawing.Point(129, 124)
        Me.TXT_BASE_GROUND_EL.Name = "TXT_BASE_GROUND_EL"
        Me.TXT_BASE_GROUND_EL.Size = New System.Drawing.Size(45, 23)
        Me.TXT_BASE_GROUND_EL.TabIndex = 47
        Me.TXT_BASE_GROUND_EL.TextEditorWidth = 39
        Me.BTN_EditBreakwater.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_EditBreakwater.Id = "cd113c71-5af0-49a0-a027-de8b7d532069"
        Me.BTN_EditBreakwater.Location = New System.Drawing.Point(0, 177)
        Me.BTN_EditBreakwater.Name = "BTN_EditBreakwater"
        Me.BTN_EditBreakwater.Size = New System.Drawing.Size(221, 22)
        Me.BTN_EditBreakwater.TabIndex = 56
        Me.BTN_EditBreakwater.Text = "Edit breakwater parameters"
        Me.BTN_EditBreakwater.Visible = False
        Me.Panel8.Controls.Add(Me.GRB_StrutOpt)
        Me.Panel8.Controls.Add(Me.GRB_2)
        Me.Panel8.Location = New System.Drawing.Point(237, 640)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(679, 87)
        Me.Panel8.TabIndex = 31
        Me.GRB_StrutOpt.Controls.Add(Me.CBX_StrutType)
        Me.GRB_StrutOpt.Controls.Add(Me.PAN_HYD_WALERS)
        Me.GRB_StrutOpt.Controls.Add(Me.GRB_Temperature)
        Me.GRB_StrutOpt.Location = New System.Drawing.Point(4, 3)
        Me.GRB_StrutOpt.Name = "GRB_StrutOpt"
        Me.GRB_StrutOpt.Size = New System.Drawing.Size(649, 75)
        Me.GRB_StrutOpt.TabIndex = 3
        Me.GRB_StrutOpt.TabStop = False
        Me.GRB_StrutOpt.Text = "Advanced strut and raker options"
        Me.GRB_StrutOpt.Visible = False
        Me.CBX_StrutType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StrutType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_StrutType.Items.AddRange(New Object() {"General strut section", "Hydraulic or mechanical strut", "Timber strut section "})
        Me.CBX_StrutType.Location = New System.Drawing.Point(7, 16)
        Me.CBX_StrutType.Name = "CBX_StrutType"
        Me.CBX_StrutType.Size = New System.Drawing.Size(188, 23)
        Me.CBX_StrutType.TabIndex = 34
        Me.PAN_HYD_WALERS.Controls.Add(Me.BTN_EditHYDwale)
        Me.PAN_HYD_WALERS.Controls.Add(Me.CHK_useHYDwalers)
        Me.PAN_HYD_WALERS.Location = New System.Drawing.Point(6, 40)
        Me.PAN_HYD_WALERS.Name = "PAN_HYD_WALERS"
        Me.PAN_HYD_WALERS.Size = New System.Drawing.Size(189, 29)
        Me.PAN_HYD_WALERS.TabIndex = 33
        Me.PAN_HYD_WALERS.Visible = False
        Me.BTN_EditHYDwale.Id = "b4a5a18f-3b04-48b3-946e-5d3d5615f141"
        Me.BTN_EditHYDwale.Location = New System.Drawing.Point(133, 4)
        Me.BTN_EditHYDwale.Name = "BTN_EditHYDwale"
        Me.BTN_EditHYDwale.Size = New System.Drawing.Size(50, 16)
        Me.BTN_EditHYDwale.TabIndex = 34
        Me.BTN_EditHYDwale.Text = "Edit"
        Me.CHK_useHYDwalers.Id = "50769d26-f478-4cc8-a5f7-4b1531963d63"
        Me.CHK_useHYDwalers.Location = New System.Drawing.Point(5, 5)
        Me.CHK_useHYDwalers.Name = "CHK_useHYDwalers"
        Me.CHK_useHYDwalers.Size = New System.Drawing.Size(128, 23)
        Me.CHK_useHYDwalers.TabIndex = 33
        Me.CHK_useHYDwalers.Text = "Use hydraulic walers"
        Me.CHK_useHYDwalers.WordWrap = True
        Me.GRB_Temperature.Controls.Add(Me.LabelTempFactor)
        Me.GRB_Temperature.Controls.Add(Me.TXT_BetaTemp)
        Me.GRB_Temperature.Controls.Add(Me.LAB_TEMP)
        Me.GRB_Temperature.Controls.Add(Me.Label64)
        Me.GRB_Temperature.Controls.Add(Me.TXT_Temperature)
        Me.GRB_Temperature.Controls.Add(Me.Label65)
        Me.GRB_Temperature.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_Temperature.Location = New System.Drawing.Point(329, 16)
        Me.GRB_Temperature.Name = "GRB_Temperature"
        Me.GRB_Temperature.Size = New System.Drawing.Size(317, 56)
        Me.GRB_Temperature.TabIndex = 32
        Me.GRB_Temperature.TabStop = False
        Me.GRB_Temperature.Text = "Temperature design"
        Me.LabelTempFactor.Location = New System.Drawing.Point(4, 39)
        Me.LabelTempFactor.Name = "LabelTempFactor"
        Me.LabelTempFactor.Size = New System.Drawing.Size(209, 14)
        Me.LabelTempFactor.TabIndex = 35
        Me.LabelTempFactor.Text = "Temperature load correction factor"
        Me.LabelTempFactor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_BetaTemp.Location = New System.Drawing.Point(217, 36)
        Me.TXT_BetaTemp.Name = "TXT_BetaTemp"
        Me.TXT_BetaTemp.Size = New System.Drawing.Size(54, 18)
        Me.TXT_BetaTemp.TabIndex = 34
        Me.TXT_BetaTemp.Text = "0.7"
        Me.LAB_TEMP.Location = New System.Drawing.Point(280, 16)
        Me.LAB_TEMP.Name = "LAB_TEMP"
        Me.LAB_TEMP.Size = New System.Drawing.Size(32, 16)
        Me.LAB_TEMP.TabIndex = 32
        Me.LAB_TEMP.Text = "F"
        Me.LAB_TEMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label64.Location = New System.Drawing.Point(4, 18)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(209, 14)
        Me.Label64.TabIndex = 30
        Me.Label64.Text = "Change in Temperature"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_Temperature.Location = New System.Drawing.Point(217, 15)
        Me.TXT_Temperature.Name = "TXT_Temperature"
        Me.TXT_Temperature.Size = New System.Drawing.Size(54, 18)
        Me.TXT_Temperature.TabIndex = 29
        Me.TXT_Temperature.Text = "0"
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(273, 20)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(32, 16)
        Me.Label65.TabIndex = 33
        Me.Label65.Text = "0"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GRB_2.Controls.Add(Me.PAN_Tiebacks)
        Me.GRB_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_2.Location = New System.Drawing.Point(3, 75)
        Me.GRB_2.Name = "GRB_2"
        Me.GRB_2.Size = New System.Drawing.Size(640, 61)
        Me.GRB_2.TabIndex = 3
        Me.GRB_2.TabStop = False
        Me.GRB_2.Text = "C. Advanced tieback options"
        Me.PAN_Tiebacks.Controls.Add(Me.Label55)
        Me.PAN_Tiebacks.Controls.Add(Me.CHK_TB_EST)
        Me.PAN_Tiebacks.Controls.Add(Me.CHK_TBModelAsWires)
        Me.PAN_Tiebacks.Controls.Add(Me.Label32)
        Me.PAN_Tiebacks.Controls.Add(Me.TXT_TBprestress)
        Me.PAN_Tiebacks.Controls.Add(Me.Label33)
        Me.PAN_Tiebacks.Controls.Add(Me.CHK_IncludePrestressTiebacks)
        Me.PAN_Tiebacks.Controls.Add(Me.Label36)
        Me.PAN_Tiebacks.Controls.Add(Me.TXT_TBdesign)
        Me.PAN_Tiebacks.Controls.Add(Me.Label35)
        Me.PAN_Tiebacks.Location = New System.Drawing.Point(6, 11)
        Me.PAN_Tiebacks.Name = "PAN_Tiebacks"
        Me.PAN_Tiebacks.Size = New System.Drawing.Size(589, 50)
        Me.PAN_Tiebacks.TabIndex = 35
        Me.Label55.Location = New System.Drawing.Point(399, 5)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(46, 15)
        Me.Label55.TabIndex = 35
        Me.Label55.Text = "Pult="
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CHK_TB_EST.Checked = True
        Me.CHK_TB_EST.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_TB_EST.Id = "135b24aa-1f26-4dc0-81ba-7bc05be6846f"
        Me.CHK_TB_EST.Location = New System.Drawing.Point(4, 5)
        Me.CHK_TB_EST.Name = "CHK_TB_EST"
        Me.CHK_TB_EST.Size = New System.Drawing.Size(300, 18)
        Me.CHK_TB_EST.TabIndex = 30
        Me.CHK_TB_EST.Text = "Estimate structural properties for tiebacks"
        Me.CHK_TB_EST.WordWrap = True
        Me.CHK_TBModelAsWires.Checked = True
        Me.CHK_TBModelAsWires.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_TBModelAsWires.Id = "1ece76a3-caad-4301-9cc9-4ed834544e63"
        Me.CHK_TBModelAsWires.Location = New System.Drawing.Point(4, 60)
        Me.CHK_TBModelAsWires.Name = "CHK_TBModelAsWires"
        Me.CHK_TBModelAsWires.Size = New System.Drawing.Size(254, 57)
        Me.CHK_TBModelAsWires.TabIndex = 34
        Me.CHK_TBModelAsWires.Text = "Model tiebacks as Wires (No Yielding)"
        Me.CHK_TBModelAsWires.Visible = False
        Me.CHK_TBModelAsWires.WordWrap = True
        Me.Label32.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label32.Location = New System.Drawing.Point(502, 4)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(16, 15)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "g"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TXT_TBprestress.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TBprestress.Id = "f08fe114-15a5-4718-ab4a-76a0ab515fda"
        Me.TXT_TBprestress.Location = New System.Drawing.Point(449, 27)
        Me.TXT_TBprestress.Name = "TXT_TBprestress"
        Me.TXT_TBprestress.Size = New System.Drawing.Size(51, 23)
        Me.TXT_TBprestress.TabIndex = 33
        Me.TXT_TBprestress.Text = "0.18"
        Me.TXT_TBprestress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_TBprestress.TextEditorWidth = 45
        Me.Label33.Location = New System.Drawing.Point(515, 4)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(48, 15)
        Me.Label33.TabIndex = 7
        Me.Label33.Text = "x h x s"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CHK_IncludePrestressTiebacks.Checked = True
        Me.CHK_IncludePrestressTiebacks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_IncludePrestressTiebacks.Id = "1cbf8287-8cbb-4421-ace2-4cbd3a6cf74b"
        Me.CHK_IncludePrestressTiebacks.Location = New System.Drawing.Point(4, 31)
        Me.CHK_IncludePrestressTiebacks.Name = "CHK_IncludePrestressTiebacks"
        Me.CHK_IncludePrestressTiebacks.Size = New System.Drawing.Size(395, 17)
        Me.CHK_IncludePrestressTiebacks.TabIndex = 32
        Me.CHK_IncludePrestressTiebacks.Text = "Include prestress force for tiebacks (with beam-on-elastic foundations solution)."
        Me.CHK_IncludePrestressTiebacks.WordWrap = True
        Me.Label36.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label36.Location = New System.Drawing.Point(502, 31)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(16, 15)
        Me.Label36.TabIndex = 10
        Me.Label36.Text = "g"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TXT_TBdesign.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TBdesign.Id = "009469ab-ceb0-41b3-a8ef-27d128e7ef94"
        Me.TXT_TBdesign.Location = New System.Drawing.Point(449, 0)
        Me.TXT_TBdesign.Name = "TXT_TBdesign"
        Me.TXT_TBdesign.Size = New System.Drawing.Size(51, 23)
        Me.TXT_TBdesign.TabIndex = 31
        Me.TXT_TBdesign.Text = "0.40"
        Me.TXT_TBdesign.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_TBdesign.TextEditorWidth = 45
        Me.Label35.Location = New System.Drawing.Point(515, 31)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 15)
        Me.Label35.TabIndex = 11
        Me.Label35.Text = "x h x s"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TabPageSoils.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageSoils.Controls.Add(Me.PAN_QUAY_SOILS)
        Me.TabPageSoils.Controls.Add(Me.Label67)
        Me.TabPageSoils.Controls.Add(Me.CHK_DefineSoilsFromText)
        Me.TabPageSoils.Controls.Add(Me.Label44)
        Me.TabPageSoils.Controls.Add(Me.CBX_Borings)
        Me.TabPageSoils.Controls.Add(Me.Panel7)
        Me.TabPageSoils.Controls.Add(Me.Label60)
        Me.TabPageSoils.Controls.Add(Me.Label61)
        Me.TabPageSoils.Controls.Add(Me.Label62)
        Me.TabPageSoils.Controls.Add(Me.BTN_BORINGS)
        Me.TabPageSoils.Controls.Add(Me.Label63)
        Me.TabPageSoils.Controls.Add(Me.BTN_EDIT_SOIL_TYPES)
        Me.TabPageSoils.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSoils.Name = "TabPageSoils"
        Me.TabPageSoils.Size = New System.Drawing.Size(1202, 793)
        Me.TabPageSoils.TabIndex = 7
        Me.TabPageSoils.Text = "Soil layers"
        Me.PAN_QUAY_SOILS.Controls.Add(Me.CHK_QUAY_EXTEND_APRON)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.PAN_QUAY_APRON_EXTENSION)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.PAN_QUAY_EXC)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.CHK_QUAY_EXTEND_BASE)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.Panel11_DES)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.BTN_QUAY_SELECT_ADD_TYP)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.Label88)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.Label87)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.Label86)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.Label85)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.CBX_NATURAL_SOIL)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.CBX_BASE_SOIL)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.CBX_RELIEF_SOIL)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.CBX_FILL)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.Label84)
        Me.PAN_QUAY_SOILS.Controls.Add(Me.Label83)
        Me.PAN_QUAY_SOILS.Location = New System.Drawing.Point(0, 406)
        Me.PAN_QUAY_SOILS.Name = "PAN_QUAY_SOILS"
        Me.PAN_QUAY_SOILS.Size = New System.Drawing.Size(806, 196)
        Me.PAN_QUAY_SOILS.TabIndex = 11
        Me.PAN_QUAY_SOILS.Visible = False
        Me.CHK_QUAY_EXTEND_APRON.AutoSize = True
        Me.CHK_QUAY_EXTEND_APRON.Location = New System.Drawing.Point(347, 126)
        Me.CHK_QUAY_EXTEND_APRON.Name = "CHK_QUAY_EXTEND_APRON"
        Me.CHK_QUAY_EXTEND_APRON.Size = New System.Drawing.Size(216, 17)
        Me.CHK_QUAY_EXTEND_APRON.TabIndex = 9
        Me.CHK_QUAY_EXTEND_APRON.Text = "Extend apron base (base material cover)"
        Me.CHK_QUAY_EXTEND_APRON.UseVisualStyleBackColor = True
        Me.PAN_QUAY_APRON_EXTENSION.Controls.Add(Me.Label107)
        Me.PAN_QUAY_APRON_EXTENSION.Controls.Add(Me.LAB_L104)
        Me.PAN_QUAY_APRON_EXTENSION.Controls.Add(Me.TXT_QuayApronExtend)
        Me.PAN_QUAY_APRON_EXTENSION.Controls.Add(Me.Label109d)
        Me.PAN_QUAY_APRON_EXTENSION.Controls.Add(Me.LAB_L103)
        Me.PAN_QUAY_APRON_EXTENSION.Controls.Add(Me.TXT_QuayHapr)
        Me.PAN_QUAY_APRON_EXTENSION.Location = New System.Drawing.Point(347, 149)
        Me.PAN_QUAY_APRON_EXTENSION.Name = "PAN_QUAY_APRON_EXTENSION"
        Me.PAN_QUAY_APRON_EXTENSION.Size = New System.Drawing.Size(347, 47)
        Me.PAN_QUAY_APRON_EXTENSION.TabIndex = 11
        Me.PAN_QUAY_APRON_EXTENSION.Visible = False
        Me.Label107.Location = New System.Drawing.Point(94, 5)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(169, 23)
        Me.Label107.TabIndex = 32
        Me.Label107.Text = "Horizontal extension for apron"
        Me.Label107.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_L104.Location = New System.Drawing.Point(310, 27)
        Me.LAB_L104.Name = "LAB_L104"
        Me.LAB_L104.Size = New System.Drawing.Size(28, 15)
        Me.LAB_L104.TabIndex = 31
        Me.LAB_L104.Text = "ft"
        Me.TXT_QuayApronExtend.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_QuayApronExtend.Id = "784a8ea7-86a8-44f7-94b7-fec6b1f1a080"
        Me.TXT_QuayApronExtend.Location = New System.Drawing.Point(263, 5)
        Me.TXT_QuayApronExtend.Name = "TXT_QuayApronExtend"
        Me.TXT_QuayApronExtend.Size = New System.Drawing.Size(45, 23)
        Me.TXT_QuayApronExtend.TabIndex = 30
        Me.TXT_QuayApronExtend.Text = "1"
        Me.TXT_QuayApronExtend.TextEditorWidth = 39
        Me.Label109d.Location = New System.Drawing.Point(223, 0)
        Me.Label109d.Name = "Label109d"
        Me.Label109d.Size = New System.Drawing.Size(39, 23)
        Me.Label109d.TabIndex = 29
        Me.Label109d.Text = "hAPR"
        Me.Label109d.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_L103.Location = New System.Drawing.Point(310, 4)
        Me.LAB_L103.Name = "LAB_L103"
        Me.LAB_L103.Size = New System.Drawing.Size(28, 15)
        Me.LAB_L103.TabIndex = 28
        Me.LAB_L103.Text = "ft"
        Me.TXT_QuayHapr.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_QuayHapr.Id = "f96dab56-d5a6-417f-bf2f-a22219d9f80c"
        Me.TXT_QuayHapr.Location = New System.Drawing.Point(263, 0)
        Me.TXT_QuayHapr.Name = "TXT_QuayHapr"
        Me.TXT_QuayHapr.Size = New System.Drawing.Size(45, 23)
        Me.TXT_QuayHapr.TabIndex = 27
        Me.TXT_QuayHapr.Text = "1"
        Me.TXT_QuayHapr.TextEditorWidth = 39
        Me.PAN_QUAY_EXC.Controls.Add(Me.Label106)
        Me.PAN_QUAY_EXC.Controls.Add(Me.LAB_L102)
        Me.PAN_QUAY_EXC.Controls.Add(Me.TXT_QuayBaseExtend)
        Me.PAN_QUAY_EXC.Controls.Add(Me.Label106f)
        Me.PAN_QUAY_EXC.Controls.Add(Me.LAB_L101)
        Me.PAN_QUAY_EXC.Controls.Add(Me.TXT_QuayHexc)
        Me.PAN_QUAY_EXC.Location = New System.Drawing.Point(0, 149)
        Me.PAN_QUAY_EXC.Name = "PAN_QUAY_EXC"
        Me.PAN_QUAY_EXC.Size = New System.Drawing.Size(347, 47)
        Me.PAN_QUAY_EXC.TabIndex = 3
        Me.PAN_QUAY_EXC.Visible = False
        Me.Label106.Location = New System.Drawing.Point(94, 5)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(169, 23)
        Me.Label106.TabIndex = 32
        Me.Label106.Text = "Horizontal extension from slope"
        Me.Label106.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_L102.Location = New System.Drawing.Point(310, 27)
        Me.LAB_L102.Name = "LAB_L102"
        Me.LAB_L102.Size = New System.Drawing.Size(28, 15)
        Me.LAB_L102.TabIndex = 31
        Me.LAB_L102.Text = "ft"
        Me.TXT_QuayBaseExtend.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_QuayBaseExtend.Id = "7bf133e1-f2f7-499f-892e-ca57fb4420d2"
        Me.TXT_QuayBaseExtend.Location = New System.Drawing.Point(263, 5)
        Me.TXT_QuayBaseExtend.Name = "TXT_QuayBaseExtend"
        Me.TXT_QuayBaseExtend.Size = New System.Drawing.Size(45, 23)
        Me.TXT_QuayBaseExtend.TabIndex = 30
        Me.TXT_QuayBaseExtend.Text = "1"
        Me.TXT_QuayBaseExtend.TextEditorWidth = 39
        Me.Label106f.Location = New System.Drawing.Point(223, 0)
        Me.Label106f.Name = "Label106f"
        Me.Label106f.Size = New System.Drawing.Size(39, 23)
        Me.Label106f.TabIndex = 29
        Me.Label106f.Text = "h1"
        Me.Label106f.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_L101.Location = New System.Drawing.Point(310, 4)
        Me.LAB_L101.Name = "LAB_L101"
        Me.LAB_L101.Size = New System.Drawing.Size(28, 15)
        Me.LAB_L101.TabIndex = 28
        Me.LAB_L101.Text = "ft"
        Me.TXT_QuayHexc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_QuayHexc.Id = "792ece92-dca6-4ddc-a370-3395219fd124"
        Me.TXT_QuayHexc.Location = New System.Drawing.Point(263, 0)
        Me.TXT_QuayHexc.Name = "TXT_QuayHexc"
        Me.TXT_QuayHexc.Size = New System.Drawing.Size(45, 23)
        Me.TXT_QuayHexc.TabIndex = 27
        Me.TXT_QuayHexc.Text = "1"
        Me.TXT_QuayHexc.TextEditorWidth = 39
        Me.CHK_QUAY_EXTEND_BASE.AutoSize = True
        Me.CHK_QUAY_EXTEND_BASE.Location = New System.Drawing.Point(3, 126)
        Me.CHK_QUAY_EXTEND_BASE.Name = "CHK_QUAY_EXTEND_BASE"
        Me.CHK_QUAY_EXTEND_BASE.Size = New System.Drawing.Size(274, 17)
        Me.CHK_QUAY_EXTEND_BASE.TabIndex = 7
        Me.CHK_QUAY_EXTEND_BASE.Text = "Extend base soil with excavation into natural material"
        Me.CHK_QUAY_EXTEND_BASE.UseVisualStyleBackColor = True
        Me.Panel11_DES.BackgroundImage = CType(resources.GetObject("Panel11_DES.BackgroundImage"), System.Drawing.Image)
        Me.Panel11_DES.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel11_DES.Location = New System.Drawing.Point(639, 5)
        Me.Panel11_DES.Name = "Panel11_DES"
        Me.Panel11_DES.Size = New System.Drawing.Size(164, 116)
        Me.Panel11_DES.TabIndex = 1
        Me.BTN_QUAY_SELECT_ADD_TYP.Id = "9623fda8-57da-4a5f-bda6-72050b1750cc"
        Me.BTN_QUAY_SELECT_ADD_TYP.Location = New System.Drawing.Point(503, 47)
        Me.BTN_QUAY_SELECT_ADD_TYP.Name = "BTN_QUAY_SELECT_ADD_TYP"
        Me.BTN_QUAY_SELECT_ADD_TYP.Size = New System.Drawing.Size(119, 48)
        Me.BTN_QUAY_SELECT_ADD_TYP.TabIndex = 26
        Me.BTN_QUAY_SELECT_ADD_TYP.Text = "Select add typical soil types for relief prism and base."
        Me.BTN_QUAY_SELECT_ADD_TYP.WordWrap = True
        Me.Label88.Location = New System.Drawing.Point(106, 104)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(205, 21)
        Me.Label88.TabIndex = 21
        Me.Label88.Text = "Natural soil type below embankment"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label87.Location = New System.Drawing.Point(106, 77)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(205, 21)
        Me.Label87.TabIndex = 19
        Me.Label87.Text = "Soil type for embankment and base"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label86.Location = New System.Drawing.Point(142, 50)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(169, 21)
        Me.Label86.TabIndex = 17
        Me.Label86.Text = "Relief prism soil type"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label85.Location = New System.Drawing.Point(142, 23)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(169, 21)
        Me.Label85.TabIndex = 16
        Me.Label85.Text = "Fill soil type"
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CBX_NATURAL_SOIL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_NATURAL_SOIL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_NATURAL_SOIL.Location = New System.Drawing.Point(314, 101)
        Me.CBX_NATURAL_SOIL.Name = "CBX_NATURAL_SOIL"
        Me.CBX_NATURAL_SOIL.Size = New System.Drawing.Size(186, 23)
        Me.CBX_NATURAL_SOIL.TabIndex = 6
        Me.CBX_BASE_SOIL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BASE_SOIL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_BASE_SOIL.Location = New System.Drawing.Point(314, 74)
        Me.CBX_BASE_SOIL.Name = "CBX_BASE_SOIL"
        Me.CBX_BASE_SOIL.Size = New System.Drawing.Size(186, 23)
        Me.CBX_BASE_SOIL.TabIndex = 5
        Me.CBX_RELIEF_SOIL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RELIEF_SOIL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_RELIEF_SOIL.Location = New System.Drawing.Point(314, 47)
        Me.CBX_RELIEF_SOIL.Name = "CBX_RELIEF_SOIL"
        Me.CBX_RELIEF_SOIL.Size = New System.Drawing.Size(186, 23)
        Me.CBX_RELIEF_SOIL.TabIndex = 4
        Me.CBX_FILL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FILL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_FILL.Location = New System.Drawing.Point(314, 20)
        Me.CBX_FILL.Name = "CBX_FILL"
        Me.CBX_FILL.Size = New System.Drawing.Size(186, 23)
        Me.CBX_FILL.TabIndex = 3
        Me.Label84.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.Location = New System.Drawing.Point(78, 0)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(230, 23)
        Me.Label84.TabIndex = 14
        Me.Label84.Text = "Assign layers for quay wall fill zones"
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(3, 0)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(69, 55)
        Me.Label83.TabIndex = 6
        Me.Label83.Text = "4."
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.Location = New System.Drawing.Point(341, 58)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(475, 59)
        Me.Label67.TabIndex = 3
        Me.Label67.Text = "Note: For estimation only, you can describe your soil stratigraphy with simple la" & _
            "nguage. DeepEX will estimate all properties! Not a substitute for a thorough geo" & _
            "technical investigation1"
        Me.CHK_DefineSoilsFromText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_DefineSoilsFromText.Location = New System.Drawing.Point(344, 34)
        Me.CHK_DefineSoilsFromText.Name = "CHK_DefineSoilsFromText"
        Me.CHK_DefineSoilsFromText.Size = New System.Drawing.Size(436, 23)
        Me.CHK_DefineSoilsFromText.TabIndex = 2
        Me.CHK_DefineSoilsFromText.Text = "Define soils from text description"
        Me.CHK_DefineSoilsFromText.UseVisualStyleBackColor = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(326, 177)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(230, 23)
        Me.Label44.TabIndex = 3
        Me.Label44.Text = "Assign soil profile (borehole)"
        Me.CBX_Borings.Editable = False
        Me.CBX_Borings.FormattingEnabled = False
        Me.CBX_Borings.Id = "8743ed53-2a01-4e56-8611-698d277e0fe3"
        Me.CBX_Borings.Location = New System.Drawing.Point(324, 209)
        Me.CBX_Borings.Name = "CBX_Borings"
        Me.CBX_Borings.ScreenTip.Caption = "Used Boring (Soil Layers)"
        Me.CBX_Borings.ScreenTip.Text = "Select or change the used boring (soil layers) for the current design section."
        Me.CBX_Borings.Size = New System.Drawing.Size(232, 23)
        Me.CBX_Borings.TabIndex = 26
        Me.CBX_Borings.TextEditorWidth = 213
        Me.Panel7.Controls.Add(Me.CHK_SPT_ESTIMATES)
        Me.Panel7.Controls.Add(Me.Label56)
        Me.Panel7.Controls.Add(Me.CBX_SPTS)
        Me.Panel7.Controls.Add(Me.Label57)
        Me.Panel7.Controls.Add(Me.Label58)
        Me.Panel7.Controls.Add(Me.BTN_SPT)
        Me.Panel7.Location = New System.Drawing.Point(4, 242)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(621, 159)
        Me.Panel7.TabIndex = 25
        Me.CHK_SPT_ESTIMATES.Checked = True
        Me.CHK_SPT_ESTIMATES.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_SPT_ESTIMATES.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_SPT_ESTIMATES.Location = New System.Drawing.Point(313, 65)
        Me.CHK_SPT_ESTIMATES.Name = "CHK_SPT_ESTIMATES"
        Me.CHK_SPT_ESTIMATES.Size = New System.Drawing.Size(295, 68)
        Me.CHK_SPT_ESTIMATES.TabIndex = 3
        Me.CHK_SPT_ESTIMATES.Text = "If an SPT record is assigned, then use SPT to estimate as many different paramete" & _
            "rs along the pile depth."
        Me.CHK_SPT_ESTIMATES.UseVisualStyleBackColor = True
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(315, 8)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(230, 23)
        Me.Label56.TabIndex = 7
        Me.Label56.Text = "Assign an SPT record"
        Me.CBX_SPTS.Editable = False
        Me.CBX_SPTS.FormattingEnabled = False
        Me.CBX_SPTS.Id = "49b20954-b100-4e83-ae8a-b1a975fb5c93"
        Me.CBX_SPTS.Location = New System.Drawing.Point(313, 43)
        Me.CBX_SPTS.Name = "CBX_SPTS"
        Me.CBX_SPTS.ScreenTip.Caption = "Used Boring (Soil Layers)"
        Me.CBX_SPTS.ScreenTip.Text = "Select or change the used boring (soil layers) for the current design section."
        Me.CBX_SPTS.Size = New System.Drawing.Size(232, 23)
        Me.CBX_SPTS.TabIndex = 9
        Me.CBX_SPTS.TextEditorWidth = 213
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(7, 75)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(298, 59)
        Me.Label57.TabIndex = 8
        Me.Label57.Text = "When using SPT's you  still need to define the unit weights of each soil type. Ef" & _
            "fective cohesion for mixed soils cannot be estimated."
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(0, 5)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(69, 55)
        Me.Label58.TabIndex = 5
        Me.Label58.Text = "3."
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BTN_SPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_SPT.Id = "2870ea9d-8749-42b2-a5cb-b859175cedbd"
        Me.BTN_SPT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_SPT.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_SPT.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_SPT.Location = New System.Drawing.Point(75, 4)
        Me.BTN_SPT.Name = "BTN_SPT"
        Me.BTN_SPT.Size = New System.Drawing.Size(232, 60)
        Me.BTN_SPT.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_SPT.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_SPT.TabIndex = 4
        Me.BTN_SPT.Text = "Edit SPT records"
        Me.BTN_SPT.WordWrap = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(7, 128)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(526, 40)
        Me.Label60.TabIndex = 14
        Me.Label60.Text = "Please define an approximate soil layer stratigraphy (boring). A boring uses soil" & _
            " types and top of layer elevations."
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(12, 10)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(514, 16)
        Me.Label61.TabIndex = 13
        Me.Label61.Text = "Please define your basic soil types. Soil types are used in borehole records (bor" & _
            "ings)."
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(4, 175)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(69, 55)
        Me.Label62.TabIndex = 16
        Me.Label62.Text = "2."
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BTN_BORINGS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_BORINGS.Id = "11f4a60a-7bbc-471b-a1e0-2b5035ee5c92"
        Me.BTN_BORINGS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_BORINGS.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_BORINGS.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_BORINGS.Location = New System.Drawing.Point(86, 174)
        Me.BTN_BORINGS.Name = "BTN_BORINGS"
        Me.BTN_BORINGS.Size = New System.Drawing.Size(232, 60)
        Me.BTN_BORINGS.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_BORINGS.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_BORINGS.TabIndex = 15
        Me.BTN_BORINGS.Text = "Edit borings"
        Me.BTN_BORINGS.WordWrap = True
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(4, 53)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(69, 55)
        Me.Label63.TabIndex = 4
        Me.Label63.Text = "1."
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BTN_EDIT_SOIL_TYPES.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_EDIT_SOIL_TYPES.Id = "48181e8b-646e-4672-b985-63264b732478"
        Me.BTN_EDIT_SOIL_TYPES.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_EDIT_SOIL_TYPES.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_EDIT_SOIL_TYPES.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_EDIT_SOIL_TYPES.Location = New System.Drawing.Point(86, 48)
        Me.BTN_EDIT_SOIL_TYPES.Name = "BTN_EDIT_SOIL_TYPES"
        Me.BTN_EDIT_SOIL_TYPES.Size = New System.Drawing.Size(232, 60)
        Me.BTN_EDIT_SOIL_TYPES.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_EDIT_SOIL_TYPES.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_EDIT_SOIL_TYPES.TabIndex = 5
        Me.BTN_EDIT_SOIL_TYPES.Text = "Edit soil types"
        Me.BTN_EDIT_SOIL_TYPES.WordWrap = True
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.TabControl1)
        Me.TabPage6.Controls.Add(Me.GRB_WallSections)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(1202, 793)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "3. Wall Type"
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 50)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1202, 743)
        Me.TabControl1.TabIndex = 58
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.PIC_Draw1)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(1194, 717)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Wall Section Drawing (Plan)"
        Me.PIC_Draw1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PIC_Draw1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_Draw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw1.InitialImage = Nothing
        Me.PIC_Draw1.Location = New System.Drawing.Point(3, 3)
        Me.PIC_Draw1.Name = "PIC_Draw1"
        Me.PIC_Draw1.Size = New System.Drawing.Size(1188, 711)
        Me.PIC_Draw1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PIC_Draw1.TabIndex = 0
        Me.PIC_Draw1.TabStop = False
        Me.GRB_WallSections.Controls.Add(Me.PAN_RT_WALL)
        Me.GRB_WallSections.Controls.Add(Me.BTN_SectionData)
        Me.GRB_WallSections.Controls.Add(Me.CBX_WallSections)
        Me.GRB_WallSections.Controls.Add(Me.CHK_UseExistingWall)
        Me.GRB_WallSections.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_WallSections.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_WallSections.Location = New System.Drawing.Point(0, 0)
        Me.GRB_WallSections.Name = "GRB_WallSections"
        Me.GRB_WallSections.Size = New System.Drawing.Size(1202, 50)
        Me.GRB_WallSections.TabIndex = 4
        Me.GRB_WallSections.TabStop = False
        Me.GRB_WallSections.Text = "Please select or edit wall section"
        Me.PAN_RT_WALL.Controls.Add(Me.CBX_RT_WALL)
        Me.PAN_RT_WALL.Location = New System.Drawing.Point(551, 10)
        Me.PAN_RT_WALL.Name = "PAN_RT_WALL"
        Me.PAN_RT_WALL.Size = New System.Drawing.Size(378, 43)
End Sub

End Class
End Namespace
