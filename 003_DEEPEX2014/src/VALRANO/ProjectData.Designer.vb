Namespace DEEPEX2014
Partial Class ProjectData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_SectionName As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_Yangle As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTNcancel As Elegant.Ui.Button
    Friend WithEvents BTNok As Elegant.Ui.Button
    Friend WithEvents grpUnitOptions As System.Windows.Forms.GroupBox
    Friend WithEvents rbtMetric4 As Elegant.Ui.RadioButton
    Friend WithEvents rbtMetric3 As Elegant.Ui.RadioButton
    Friend WithEvents rbtMetric2 As Elegant.Ui.RadioButton
    Friend WithEvents rbtMetric1 As Elegant.Ui.RadioButton
    Friend WithEvents rbtMetric As Elegant.Ui.RadioButton
    Friend WithEvents lblRadioButtons As Elegant.Ui.Label
    Friend WithEvents rbtEnglish As Elegant.Ui.RadioButton
    Friend WithEvents lblDensity As Elegant.Ui.Label
    Friend WithEvents lblStress As Elegant.Ui.Label
    Friend WithEvents lblForce As Elegant.Ui.Label
    Friend WithEvents TXT_UnitsDS As Elegant.Ui.TextBox
    Friend WithEvents TXT_UnitsS As Elegant.Ui.TextBox
    Friend WithEvents TXT_UnitsF As Elegant.Ui.TextBox
    Friend WithEvents TXT_UnitsD As Elegant.Ui.TextBox
    Friend WithEvents TXT_UnitsL As Elegant.Ui.TextBox
    Friend WithEvents lblDisplacements As Elegant.Ui.Label
    Friend WithEvents lblLength As Elegant.Ui.Label
    Friend WithEvents grpProjectInfo As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_ProjectDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblAdditionalDescription As Elegant.Ui.Label
    Friend WithEvents TXT_Engineer As Elegant.Ui.TextBox
    Friend WithEvents TXT_FileNumber As Elegant.Ui.TextBox
    Friend WithEvents TXT_ProjectName As Elegant.Ui.TextBox
    Friend WithEvents lblPreparedBy As Elegant.Ui.Label
    Friend WithEvents lblFileNumber As Elegant.Ui.Label
    Friend WithEvents lblName As Elegant.Ui.Label
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseCode As Elegant.Ui.CheckBox
    Friend WithEvents CBX_CodeModeIndex As System.Windows.Forms.ComboBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectData))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TXT_SectionName = New System.Windows.Forms.TextBox()
        Me.TXT_Yangle = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_Bot = New System.Windows.Forms.TextBox()
        Me.TXT_Top = New System.Windows.Forms.TextBox()
        Me.TXT_Right = New System.Windows.Forms.TextBox()
        Me.TXT_Left = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.BTNok = New Elegant.Ui.Button()
        Me.grpUnitOptions = New System.Windows.Forms.GroupBox()
        Me.rbtMetric4 = New Elegant.Ui.RadioButton()
        Me.rbtMetric3 = New Elegant.Ui.RadioButton()
        Me.rbtMetric2 = New Elegant.Ui.RadioButton()
        Me.rbtMetric1 = New Elegant.Ui.RadioButton()
        Me.rbtMetric = New Elegant.Ui.RadioButton()
        Me.lblRadioButtons = New Elegant.Ui.Label()
        Me.rbtEnglish = New Elegant.Ui.RadioButton()
        Me.lblDensity = New Elegant.Ui.Label()
        Me.lblStress = New Elegant.Ui.Label()
        Me.lblForce = New Elegant.Ui.Label()
        Me.TXT_UnitsDS = New Elegant.Ui.TextBox()
        Me.TXT_UnitsS = New Elegant.Ui.TextBox()
        Me.TXT_UnitsF = New Elegant.Ui.TextBox()
        Me.TXT_UnitsD = New Elegant.Ui.TextBox()
        Me.TXT_UnitsL = New Elegant.Ui.TextBox()
        Me.lblDisplacements = New Elegant.Ui.Label()
        Me.lblLength = New Elegant.Ui.Label()
        Me.grpProjectInfo = New System.Windows.Forms.GroupBox()
        Me.TXT_ProjectDescription = New System.Windows.Forms.TextBox()
        Me.lblAdditionalDescription = New Elegant.Ui.Label()
        Me.TXT_Engineer = New Elegant.Ui.TextBox()
        Me.TXT_FileNumber = New Elegant.Ui.TextBox()
        Me.TXT_ProjectName = New Elegant.Ui.TextBox()
        Me.lblPreparedBy = New Elegant.Ui.Label()
        Me.lblFileNumber = New Elegant.Ui.Label()
        Me.lblName = New Elegant.Ui.Label()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_CodeModeIndex = New System.Windows.Forms.ComboBox()
        Me.CHK_UseCode = New Elegant.Ui.CheckBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.grpUnitOptions.SuspendLayout()
        Me.grpProjectInfo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXT_SectionName
        '
        Me.TXT_SectionName.Location = New System.Drawing.Point(96, 22)
        Me.TXT_SectionName.Name = "TXT_SectionName"
        Me.TXT_SectionName.Size = New System.Drawing.Size(187, 20)
        Me.TXT_SectionName.TabIndex = 16
        Me.TXT_SectionName.Text = "My Project"
        Me.ToolTip1.SetToolTip(Me.TXT_SectionName, "Enter the project name")
        '
        'TXT_Yangle
        '
        Me.TXT_Yangle.Location = New System.Drawing.Point(175, 49)
        Me.TXT_Yangle.Name = "TXT_Yangle"
        Me.TXT_Yangle.Size = New System.Drawing.Size(63, 20)
        Me.TXT_Yangle.TabIndex = 18
        Me.TXT_Yangle.Text = "0"
        Me.ToolTip1.SetToolTip(Me.TXT_Yangle, "This is the counterclockwise angle the design section makes with the y-y axis (su" & _
        "rface 3D)")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(244, 51)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(25, 13)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "deg"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(14, 41)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(155, 33)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "Angle in plane from y-y' axis"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(14, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(81, 33)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Design Section Name"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Bot
        '
        Me.TXT_Bot.Location = New System.Drawing.Point(220, 155)
        Me.TXT_Bot.Name = "TXT_Bot"
        Me.TXT_Bot.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Bot.TabIndex = 12
        Me.TXT_Bot.Text = "0"
        '
        'TXT_Top
        '
        Me.TXT_Top.Location = New System.Drawing.Point(220, 131)
        Me.TXT_Top.Name = "TXT_Top"
        Me.TXT_Top.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Top.TabIndex = 11
        Me.TXT_Top.Text = "200"
        '
        'TXT_Right
        '
        Me.TXT_Right.Location = New System.Drawing.Point(219, 107)
        Me.TXT_Right.Name = "TXT_Right"
        Me.TXT_Right.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Right.TabIndex = 10
        Me.TXT_Right.Text = "100"
        '
        'TXT_Left
        '
        Me.TXT_Left.Location = New System.Drawing.Point(219, 84)
        Me.TXT_Left.Name = "TXT_Left"
        Me.TXT_Left.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Left.TabIndex = 9
        Me.TXT_Left.Text = "-100"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(180, 155)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Bottom"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(180, 131)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 16)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Top"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(180, 107)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 16)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Right"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(180, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Left"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_Bot)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.TXT_Top)
        Me.GroupBox2.Controls.Add(Me.TXT_Right)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.TXT_Left)
        Me.GroupBox2.Controls.Add(Me.TXT_SectionName)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.TXT_Yangle)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Location = New System.Drawing.Point(396, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(334, 188)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        Me.GroupBox2.Visible = False
        '
        'BTNcancel
        '
        Me.BTNcancel.Id = "ee8aba0c-f3a6-4d2e-a24b-f8a05cb73e02"
        Me.BTNcancel.Location = New System.Drawing.Point(294, 190)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNcancel.TabIndex = 24
        Me.BTNcancel.Text = "Cancel"
        '
        'BTNok
        '
        Me.BTNok.Id = "81bf138c-ee0e-4db7-8fc0-3fcb3bddd4cb"
        Me.BTNok.Location = New System.Drawing.Point(210, 190)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 23)
        Me.BTNok.TabIndex = 25
        Me.BTNok.Text = "OK"
        '
        'grpUnitOptions
        '
        Me.grpUnitOptions.Controls.Add(Me.rbtMetric4)
        Me.grpUnitOptions.Controls.Add(Me.rbtMetric3)
        Me.grpUnitOptions.Controls.Add(Me.rbtMetric2)
        Me.grpUnitOptions.Controls.Add(Me.rbtMetric1)
        Me.grpUnitOptions.Controls.Add(Me.rbtMetric)
        Me.grpUnitOptions.Controls.Add(Me.lblRadioButtons)
        Me.grpUnitOptions.Controls.Add(Me.rbtEnglish)
        Me.grpUnitOptions.Controls.Add(Me.lblDensity)
        Me.grpUnitOptions.Controls.Add(Me.lblStress)
        Me.grpUnitOptions.Controls.Add(Me.lblForce)
        Me.grpUnitOptions.Controls.Add(Me.TXT_UnitsDS)
        Me.grpUnitOptions.Controls.Add(Me.TXT_UnitsS)
        Me.grpUnitOptions.Controls.Add(Me.TXT_UnitsF)
        Me.grpUnitOptions.Controls.Add(Me.TXT_UnitsD)
        Me.grpUnitOptions.Controls.Add(Me.TXT_UnitsL)
        Me.grpUnitOptions.Controls.Add(Me.lblDisplacements)
        Me.grpUnitOptions.Controls.Add(Me.lblLength)
        Me.grpUnitOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.grpUnitOptions.Location = New System.Drawing.Point(365, 285)
        Me.grpUnitOptions.Name = "grpUnitOptions"
        Me.grpUnitOptions.Size = New System.Drawing.Size(363, 205)
        Me.grpUnitOptions.TabIndex = 23
        Me.grpUnitOptions.TabStop = False
        Me.grpUnitOptions.Text = "Unit Options"
        Me.grpUnitOptions.Visible = False
        '
        'rbtMetric4
        '
        Me.rbtMetric4.Id = "1c8e45ee-54f2-465d-8396-b46bb28bb153"
        Me.rbtMetric4.Location = New System.Drawing.Point(6, 177)
        Me.rbtMetric4.Name = "rbtMetric4"
        Me.rbtMetric4.RadioGroupName = "UnitRadioGroup"
        Me.rbtMetric4.Size = New System.Drawing.Size(264, 20)
        Me.rbtMetric4.TabIndex = 16
        Me.rbtMetric4.Text = "Use Consistent SI (m, m, kN)"
        '
        'rbtMetric3
        '
        Me.rbtMetric3.Id = "330489d6-e156-4b71-9d61-9d2b664b88d7"
        Me.rbtMetric3.Location = New System.Drawing.Point(6, 161)
        Me.rbtMetric3.Name = "rbtMetric3"
        Me.rbtMetric3.RadioGroupName = "UnitRadioGroup"
        Me.rbtMetric3.Size = New System.Drawing.Size(264, 20)
        Me.rbtMetric3.TabIndex = 15
        Me.rbtMetric3.Text = "Use Engineering Metric Units (m, cm, kgf)"
        '
        'rbtMetric2
        '
        Me.rbtMetric2.Id = "c23d825a-1fa9-4b65-a156-8331791fb11d"
        Me.rbtMetric2.Location = New System.Drawing.Point(6, 145)
        Me.rbtMetric2.Name = "rbtMetric2"
        Me.rbtMetric2.RadioGroupName = "UnitRadioGroup"
        Me.rbtMetric2.Size = New System.Drawing.Size(264, 20)
        Me.rbtMetric2.TabIndex = 14
        Me.rbtMetric2.Text = "Use Engineering Metric Units (m, cm, Tons)"
        '
        'rbtMetric1
        '
        Me.rbtMetric1.Id = "f6ea6c88-c5d2-4989-a1de-8554dafbf1cc"
        Me.rbtMetric1.Location = New System.Drawing.Point(6, 129)
        Me.rbtMetric1.Name = "rbtMetric1"
        Me.rbtMetric1.RadioGroupName = "UnitRadioGroup"
        Me.rbtMetric1.Size = New System.Drawing.Size(264, 20)
        Me.rbtMetric1.TabIndex = 13
        Me.rbtMetric1.Text = "Use Metric Units (m, mm, N)"
        '
        'rbtMetric
        '
        Me.rbtMetric.Id = "a975ee73-e662-407f-a919-14f7cbb477c3"
        Me.rbtMetric.Location = New System.Drawing.Point(6, 113)
        Me.rbtMetric.Name = "rbtMetric"
        Me.rbtMetric.RadioGroupName = "UnitRadioGroup"
        Me.rbtMetric.Size = New System.Drawing.Size(264, 20)
        Me.rbtMetric.TabIndex = 12
        Me.rbtMetric.Text = "Use Metric Units (SI, standart, m, cm, kN)"
        '
        'lblRadioButtons
        '
        Me.lblRadioButtons.Id = "4aaeca93-5b64-40f0-8009-4cc5060a0b2a"
        Me.lblRadioButtons.Location = New System.Drawing.Point(6, 83)
        Me.lblRadioButtons.Name = "lblRadioButtons"
        Me.lblRadioButtons.Size = New System.Drawing.Size(212, 17)
        Me.lblRadioButtons.TabIndex = 11
        Me.lblRadioButtons.Text = "Basic Units (Length, Displacement, Force)"
        '
        'rbtEnglish
        '
        Me.rbtEnglish.Id = "647f3fde-6f6f-4105-a5ab-9cef3f8664a4"
        Me.rbtEnglish.Location = New System.Drawing.Point(6, 97)
        Me.rbtEnglish.Name = "rbtEnglish"
        Me.rbtEnglish.RadioGroupName = "UnitRadioGroup"
        Me.rbtEnglish.Size = New System.Drawing.Size(264, 20)
        Me.rbtEnglish.TabIndex = 10
        Me.rbtEnglish.Text = "Use English Units (ft, inch, kips)"
        '
        'lblDensity
        '
        Me.lblDensity.Id = "3e535657-eef5-4884-97f3-166bc54c9295"
        Me.lblDensity.Location = New System.Drawing.Point(232, 64)
        Me.lblDensity.Name = "lblDensity"
        Me.lblDensity.Size = New System.Drawing.Size(64, 14)
        Me.lblDensity.TabIndex = 9
        Me.lblDensity.Text = "Density"
        Me.lblDensity.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStress
        '
        Me.lblStress.Id = "a3692e5b-4b80-4e9b-9e7d-80647975b76c"
        Me.lblStress.Location = New System.Drawing.Point(246, 42)
        Me.lblStress.Name = "lblStress"
        Me.lblStress.Size = New System.Drawing.Size(50, 17)
        Me.lblStress.TabIndex = 8
        Me.lblStress.Text = "Stress"
        Me.lblStress.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblForce
        '
        Me.lblForce.Id = "7dd64085-1b3e-40a3-bc9e-a17adf4e8741"
        Me.lblForce.Location = New System.Drawing.Point(246, 20)
        Me.lblForce.Name = "lblForce"
        Me.lblForce.Size = New System.Drawing.Size(50, 17)
        Me.lblForce.TabIndex = 7
        Me.lblForce.Text = "Force"
        Me.lblForce.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_UnitsDS
        '
        Me.TXT_UnitsDS.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UnitsDS.Id = "ba3863d3-ce89-48ec-9517-f67ecd7e852d"
        Me.TXT_UnitsDS.Location = New System.Drawing.Point(297, 60)
        Me.TXT_UnitsDS.Name = "TXT_UnitsDS"
        Me.TXT_UnitsDS.Size = New System.Drawing.Size(60, 21)
        Me.TXT_UnitsDS.TabIndex = 6
        Me.TXT_UnitsDS.Text = "pcf"
        Me.TXT_UnitsDS.TextEditorWidth = 54
        '
        'TXT_UnitsS
        '
        Me.TXT_UnitsS.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UnitsS.Id = "67d0b6d3-1b35-424c-99a6-54a3b7eaff5e"
        Me.TXT_UnitsS.Location = New System.Drawing.Point(297, 38)
        Me.TXT_UnitsS.Name = "TXT_UnitsS"
        Me.TXT_UnitsS.Size = New System.Drawing.Size(60, 21)
        Me.TXT_UnitsS.TabIndex = 5
        Me.TXT_UnitsS.Text = "ksf"
        Me.TXT_UnitsS.TextEditorWidth = 54
        '
        'TXT_UnitsF
        '
        Me.TXT_UnitsF.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UnitsF.Id = "e48c8bd8-bbdf-498e-a47f-a1511f88db57"
        Me.TXT_UnitsF.Location = New System.Drawing.Point(297, 16)
        Me.TXT_UnitsF.Name = "TXT_UnitsF"
        Me.TXT_UnitsF.Size = New System.Drawing.Size(60, 21)
        Me.TXT_UnitsF.TabIndex = 4
        Me.TXT_UnitsF.Text = "kips"
        Me.TXT_UnitsF.TextEditorWidth = 54
        '
        'TXT_UnitsD
        '
        Me.TXT_UnitsD.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UnitsD.Id = "624ceb25-b7ed-46be-9d59-b917d20ef202"
        Me.TXT_UnitsD.Location = New System.Drawing.Point(84, 38)
        Me.TXT_UnitsD.Name = "TXT_UnitsD"
        Me.TXT_UnitsD.Size = New System.Drawing.Size(77, 21)
        Me.TXT_UnitsD.TabIndex = 3
        Me.TXT_UnitsD.Text = "in"
        Me.TXT_UnitsD.TextEditorWidth = 71
        '
        'TXT_UnitsL
        '
        Me.TXT_UnitsL.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UnitsL.Id = "5fa06aa6-8a12-4422-82b6-a7c4f3edbcf0"
        Me.TXT_UnitsL.Location = New System.Drawing.Point(84, 16)
        Me.TXT_UnitsL.Name = "TXT_UnitsL"
        Me.TXT_UnitsL.Size = New System.Drawing.Size(77, 21)
        Me.TXT_UnitsL.TabIndex = 2
        Me.TXT_UnitsL.Text = "ft"
        Me.TXT_UnitsL.TextEditorWidth = 71
        '
        'lblDisplacements
        '
        Me.lblDisplacements.Id = "654663b7-349f-43a4-bf07-89c6d01bc5df"
        Me.lblDisplacements.Location = New System.Drawing.Point(7, 42)
        Me.lblDisplacements.Name = "lblDisplacements"
        Me.lblDisplacements.Size = New System.Drawing.Size(69, 13)
        Me.lblDisplacements.TabIndex = 1
        Me.lblDisplacements.Text = "Displacements"
        '
        'lblLength
        '
        Me.lblLength.Id = "6425b982-1a51-4acc-b63c-b97518372ecf"
        Me.lblLength.Location = New System.Drawing.Point(7, 20)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(33, 13)
        Me.lblLength.TabIndex = 0
        Me.lblLength.Text = "Length"
        '
        'grpProjectInfo
        '
        Me.grpProjectInfo.Controls.Add(Me.TXT_ProjectDescription)
        Me.grpProjectInfo.Controls.Add(Me.lblAdditionalDescription)
        Me.grpProjectInfo.Controls.Add(Me.TXT_Engineer)
        Me.grpProjectInfo.Controls.Add(Me.TXT_FileNumber)
        Me.grpProjectInfo.Controls.Add(Me.TXT_ProjectName)
        Me.grpProjectInfo.Controls.Add(Me.lblPreparedBy)
        Me.grpProjectInfo.Controls.Add(Me.lblFileNumber)
        Me.grpProjectInfo.Controls.Add(Me.lblName)
        Me.grpProjectInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.grpProjectInfo.Location = New System.Drawing.Point(6, 3)
        Me.grpProjectInfo.Name = "grpProjectInfo"
        Me.grpProjectInfo.Size = New System.Drawing.Size(363, 184)
        Me.grpProjectInfo.TabIndex = 22
        Me.grpProjectInfo.TabStop = False
        Me.grpProjectInfo.Text = "ProjectInformation"
        '
        'TXT_ProjectDescription
        '
        Me.TXT_ProjectDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.TXT_ProjectDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_ProjectDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TXT_ProjectDescription.Location = New System.Drawing.Point(6, 98)
        Me.TXT_ProjectDescription.Multiline = True
        Me.TXT_ProjectDescription.Name = "TXT_ProjectDescription"
        Me.TXT_ProjectDescription.Size = New System.Drawing.Size(351, 80)
        Me.TXT_ProjectDescription.TabIndex = 8
        '
        'lblAdditionalDescription
        '
        Me.lblAdditionalDescription.Id = "93d9309c-ead5-4c85-bf70-6111dd731f58"
        Me.lblAdditionalDescription.Location = New System.Drawing.Point(7, 84)
        Me.lblAdditionalDescription.Name = "lblAdditionalDescription"
        Me.lblAdditionalDescription.Size = New System.Drawing.Size(102, 13)
        Me.lblAdditionalDescription.TabIndex = 6
        Me.lblAdditionalDescription.Text = "Additional Description"
        '
        'TXT_Engineer
        '
        Me.TXT_Engineer.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Engineer.Id = "66390c68-e0f2-450f-aac3-899b6eb7a184"
        Me.TXT_Engineer.Location = New System.Drawing.Point(94, 60)
        Me.TXT_Engineer.Name = "TXT_Engineer"
        Me.TXT_Engineer.Size = New System.Drawing.Size(263, 21)
        Me.TXT_Engineer.TabIndex = 5
        Me.TXT_Engineer.Text = "Engineer"
        Me.TXT_Engineer.TextEditorWidth = 257
        '
        'TXT_FileNumber
        '
        Me.TXT_FileNumber.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FileNumber.Id = "b8937af5-76e4-4e3f-93e0-95c3bbbef70e"
        Me.TXT_FileNumber.Location = New System.Drawing.Point(94, 38)
        Me.TXT_FileNumber.Name = "TXT_FileNumber"
        Me.TXT_FileNumber.Size = New System.Drawing.Size(263, 21)
        Me.TXT_FileNumber.TabIndex = 4
        Me.TXT_FileNumber.Text = "10000"
        Me.TXT_FileNumber.TextEditorWidth = 257
        '
        'TXT_ProjectName
        '
        Me.TXT_ProjectName.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ProjectName.Id = "033480b7-1403-486a-8e04-7fe1e850fbe0"
        Me.TXT_ProjectName.Location = New System.Drawing.Point(94, 16)
        Me.TXT_ProjectName.Name = "TXT_ProjectName"
        Me.TXT_ProjectName.Size = New System.Drawing.Size(263, 21)
        Me.TXT_ProjectName.TabIndex = 3
        Me.TXT_ProjectName.Text = "My Project"
        Me.TXT_ProjectName.TextEditorWidth = 257
        '
        'lblPreparedBy
        '
        Me.lblPreparedBy.Id = "c740490f-90f2-4c89-be1f-13f0d457c758"
        Me.lblPreparedBy.Location = New System.Drawing.Point(7, 64)
        Me.lblPreparedBy.Name = "lblPreparedBy"
        Me.lblPreparedBy.Size = New System.Drawing.Size(64, 13)
        Me.lblPreparedBy.TabIndex = 2
        Me.lblPreparedBy.Text = "Prepared By"
        '
        'lblFileNumber
        '
        Me.lblFileNumber.Id = "423c3771-f4f8-40cf-9d7f-44e24df51e45"
        Me.lblFileNumber.Location = New System.Drawing.Point(7, 42)
        Me.lblFileNumber.Name = "lblFileNumber"
        Me.lblFileNumber.Size = New System.Drawing.Size(64, 13)
        Me.lblFileNumber.TabIndex = 1
        Me.lblFileNumber.Text = "File Number"
        '
        'lblName
        '
        Me.lblName.Id = "4401404b-0c8f-40c0-ac80-51eb2858ba77"
        Me.lblName.Location = New System.Drawing.Point(7, 20)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(64, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Project Name"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_CodeModeIndex)
        Me.GroupBox1.Controls.Add(Me.CHK_UseCode)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(13, 424)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(363, 54)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Use Code Settings"
        Me.GroupBox1.Visible = False
        '
        'CBX_CodeModeIndex
        '
        Me.CBX_CodeModeIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CodeModeIndex.Enabled = False
        Me.CBX_CodeModeIndex.FormattingEnabled = True
        Me.CBX_CodeModeIndex.Location = New System.Drawing.Point(24, 35)
        Me.CBX_CodeModeIndex.Name = "CBX_CodeModeIndex"
        Me.CBX_CodeModeIndex.Size = New System.Drawing.Size(332, 21)
        Me.CBX_CodeModeIndex.TabIndex = 1
        '
        'CHK_UseCode
        '
        Me.CHK_UseCode.Id = "efe37a34-1283-429d-9901-7d064e5059be"
        Me.CHK_UseCode.Location = New System.Drawing.Point(9, 16)
        Me.CHK_UseCode.Name = "CHK_UseCode"
        Me.CHK_UseCode.Size = New System.Drawing.Size(327, 19)
        Me.CHK_UseCode.TabIndex = 0
        Me.CHK_UseCode.Text = "Run program in code mode (select code from list)"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "Manuals\Deep-Paratie.chm"
        '
        'ProjectData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(372, 217)
        Me.Controls.Add(Me.BTNcancel)
        Me.Controls.Add(Me.BTNok)
        Me.Controls.Add(Me.grpUnitOptions)
        Me.Controls.Add(Me.grpProjectInfo)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me, "project information")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProjectData"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.Text = "Project Information"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpUnitOptions.ResumeLayout(False)
        Me.grpUnitOptions.PerformLayout()
        Me.grpProjectInfo.ResumeLayout(False)
        Me.grpProjectInfo.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bot As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Top As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Right As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Left As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
End Namespace
