Namespace DEEPEX2014
Partial Class FRM_Settings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Settings))
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.Button1 = New Elegant.Ui.Button()
        Me.Button2 = New Elegant.Ui.Button()
        Me.CHK_ShowSummary = New Elegant.Ui.CheckBox()
        Me.EfgGroupBoxSAGF = New System.Windows.Forms.GroupBox()
        Me.BTN_ResetDefault = New Elegant.Ui.Button()
        Me.BTN_PARATIE = New Elegant.Ui.Button()
        Me.TXT_Paratie = New Elegant.Ui.TextBox()
        Me.Label9 = New Elegant.Ui.Label()
        Me.EfgGroupBoxUnits = New System.Windows.Forms.GroupBox()
        Me.RB_Metric4 = New Elegant.Ui.RadioButton()
        Me.RB_Metric3 = New Elegant.Ui.RadioButton()
        Me.RB_Metric2 = New Elegant.Ui.RadioButton()
        Me.RB_Metric1 = New Elegant.Ui.RadioButton()
        Me.RB_Metric = New Elegant.Ui.RadioButton()
        Me.RB_English = New Elegant.Ui.RadioButton()
        Me.lblLanguage = New Elegant.Ui.Label()
        Me.LST_Lang = New System.Windows.Forms.ListBox()
        Me.lblEngineer = New Elegant.Ui.Label()
        Me.TXT_DefaultEngineer = New Elegant.Ui.TextBox()
        Me.TXT_DefaultCompany = New Elegant.Ui.TextBox()
        Me.lblCompanyName = New Elegant.Ui.Label()
        Me.Button3 = New Elegant.Ui.Button()
        Me.Button4 = New Elegant.Ui.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.TXT_AutoSave = New Elegant.Ui.NumericUpDown()
        Me.CHK_AutoSave = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_SelectDirectory = New Elegant.Ui.Button()
        Me.TXT_DefaultDirectory = New Elegant.Ui.TextBox()
        Me.CHK_SaveInWorkDirectory = New System.Windows.Forms.CheckBox()
        Me.GRB1 = New System.Windows.Forms.GroupBox()
        Me.PIC_LOGO = New System.Windows.Forms.PictureBox()
        Me.BTN_SelectLogo = New Elegant.Ui.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.CBX_Graphs = New Elegant.Ui.ComboBox()
        Me.CBX_Pressure = New Elegant.Ui.ComboBox()
        Me.CBX_Moment = New Elegant.Ui.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CHK_ShowAssumptions = New Elegant.Ui.CheckBox()
        Me.CHK_ShowKaKp = New Elegant.Ui.CheckBox()
        Me.CHK_ShowBoringOnSide = New Elegant.Ui.CheckBox()
        Me.CHK_ShowSoilInfo = New Elegant.Ui.CheckBox()
        Me.CHK_ShowAxes = New Elegant.Ui.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TOG_FontLBold = New Elegant.Ui.ToggleButton()
        Me.Label2 = New Elegant.Ui.Label()
        Me.CBX_FontSizeL = New Elegant.Ui.ComboBox()
        Me.Label1 = New Elegant.Ui.Label()
        Me.CBX_FontSizeS = New Elegant.Ui.ComboBox()
        Me.TXT_Fonts = New Elegant.Ui.TextBox()
        Me.CBX_FontSizeR = New Elegant.Ui.ComboBox()
        Me.BTN_SelectFonts = New Elegant.Ui.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CBX_SizeStandard = New Elegant.Ui.ComboBox()
        Me.CHK_UseMetricSteelDatabase = New Elegant.Ui.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.RBTN_CONC_Code = New Elegant.Ui.DropDown()
        Me.PopupMenu2 = New Elegant.Ui.PopupMenu(Me.components)
        Me.RBTM_CONC_E207 = New Elegant.Ui.Button()
        Me.RBTM_CONC_EC2_1993 = New Elegant.Ui.Button()
        Me.Separator3 = New Elegant.Ui.Separator()
        Me.RBTM_CONC_ACI2008 = New Elegant.Ui.Button()
        Me.RBTM_CONC_ACI2002 = New Elegant.Ui.Button()
        Me.Separator5 = New Elegant.Ui.Separator()
        Me.RBTM_CONC_ITA2000_ULT = New Elegant.Ui.Button()
        Me.RBTM_CONC_ITA2000_ALL = New Elegant.Ui.Button()
        Me.RBTM_CONC_NTC2008 = New Elegant.Ui.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.RibbonDrop_SteelCode_Allow = New Elegant.Ui.DropDown()
        Me.PopupMenu3 = New Elegant.Ui.PopupMenu(Me.components)
        Me.RBTM_ALL_EC3_2007 = New Elegant.Ui.Button()
        Me.Separator6 = New Elegant.Ui.Separator()
        Me.RBTM_ALL_ASD9 = New Elegant.Ui.Button()
        Me.RBTM_ALL_LRFD13th = New Elegant.Ui.Button()
        Me.Separator8 = New Elegant.Ui.Separator()
        Me.RBTM_ALL_NTC2008 = New Elegant.Ui.Button()
        Me.RBTM_ALL_ITALIAN_UNI = New Elegant.Ui.Button()
        Me.Separator7 = New Elegant.Ui.Separator()
        Me.RBTM_ALL_BS_STEEL = New Elegant.Ui.Button()
        Me.Separator4 = New Elegant.Ui.Separator()
        Me.RBTM_ALLother_EC3_1993 = New Elegant.Ui.Button()
        Me.RBTM_ALLother_LRFD2nd = New Elegant.Ui.Button()
        Me.RBTM_ALLother_LRFD2000 = New Elegant.Ui.Button()
        Me.RBTM_ALLother_AASHTO_ULT00 = New Elegant.Ui.Button()
        Me.RBTM_ALLother_AASHTO_ASD = New Elegant.Ui.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.DROP_STR_CODES = New Elegant.Ui.DropDown()
        Me.PopupMenu1 = New Elegant.Ui.PopupMenu(Me.components)
        Me.BTN_STRC_EUR = New Elegant.Ui.Button()
        Me.Separator1 = New Elegant.Ui.Separator()
        Me.BTN_STRC_US_ALLOW = New Elegant.Ui.Button()
        Me.BTN_STRC_US_LRFD = New Elegant.Ui.Button()
        Me.Separator2 = New Elegant.Ui.Separator()
        Me.BTN_STRC_ITA = New Elegant.Ui.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CBX_CodeModeIndex = New System.Windows.Forms.ComboBox()
        Me.CHK_UseCode = New Elegant.Ui.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.EfgGroupBoxSAGF.SuspendLayout()
        Me.EfgGroupBoxUnits.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        CType(Me.TXT_AutoSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GRB1.SuspendLayout()
        CType(Me.PIC_LOGO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PopupMenu3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'Button1
        '
        Me.Button1.Id = "afd821d9-80b9-4f21-8407-9197c8116235"
        Me.Button1.Location = New System.Drawing.Point(9, 465)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(168, 23)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Set Current Project As Default"
        Me.Button1.WordWrap = True
        '
        'Button2
        '
        Me.Button2.Id = "e02ca6dd-45e7-4b8a-adea-2e6ddc1848d2"
        Me.Button2.Location = New System.Drawing.Point(280, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(58, 61)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Reset Current Project Engineer"
        Me.Button2.WordWrap = True
        '
        'CHK_ShowSummary
        '
        Me.CHK_ShowSummary.Id = "c894aa87-fef0-4f83-8461-15a54de223eb"
        Me.CHK_ShowSummary.Location = New System.Drawing.Point(7, 16)
        Me.CHK_ShowSummary.Name = "CHK_ShowSummary"
        Me.CHK_ShowSummary.Size = New System.Drawing.Size(256, 16)
        Me.CHK_ShowSummary.TabIndex = 9
        Me.CHK_ShowSummary.Text = "Show calculation summary at end of calculations"
        Me.CHK_ShowSummary.WordWrap = True
        '
        'EfgGroupBoxSAGF
        '
        Me.EfgGroupBoxSAGF.Controls.Add(Me.BTN_ResetDefault)
        Me.EfgGroupBoxSAGF.Controls.Add(Me.BTN_PARATIE)
        Me.EfgGroupBoxSAGF.Controls.Add(Me.TXT_Paratie)
        Me.EfgGroupBoxSAGF.Controls.Add(Me.Label9)
        Me.EfgGroupBoxSAGF.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBoxSAGF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBoxSAGF.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBoxSAGF.Name = "EfgGroupBoxSAGF"
        Me.EfgGroupBoxSAGF.Size = New System.Drawing.Size(361, 173)
        Me.EfgGroupBoxSAGF.TabIndex = 7
        Me.EfgGroupBoxSAGF.TabStop = False
        Me.EfgGroupBoxSAGF.Text = "Paratie Analysis Options"
        '
        'BTN_ResetDefault
        '
        Me.BTN_ResetDefault.Id = "aed7ac08-faf2-435e-af1c-1299b2568850"
        Me.BTN_ResetDefault.Location = New System.Drawing.Point(32, 86)
        Me.BTN_ResetDefault.Name = "BTN_ResetDefault"
        Me.BTN_ResetDefault.Size = New System.Drawing.Size(213, 20)
        Me.BTN_ResetDefault.TabIndex = 3
        Me.BTN_ResetDefault.Text = "Reset default location"
        '
        'BTN_PARATIE
        '
        Me.BTN_PARATIE.Id = "0f3f36fd-8861-479b-9832-25fcdd8f36d3"
        Me.BTN_PARATIE.Location = New System.Drawing.Point(32, 52)
        Me.BTN_PARATIE.Name = "BTN_PARATIE"
        Me.BTN_PARATIE.Size = New System.Drawing.Size(213, 20)
        Me.BTN_PARATIE.TabIndex = 2
        Me.BTN_PARATIE.Text = "Save folder location permanently"
        '
        'TXT_Paratie
        '
        Me.TXT_Paratie.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Paratie.Id = "b7071be5-d981-4443-a0ad-ef845a677fc6"
        Me.TXT_Paratie.Location = New System.Drawing.Point(7, 30)
        Me.TXT_Paratie.Name = "TXT_Paratie"
        Me.TXT_Paratie.Size = New System.Drawing.Size(265, 21)
        Me.TXT_Paratie.TabIndex = 1
        Me.TXT_Paratie.TextEditorWidth = 259
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(7, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(238, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Folder location of wgen.exe, ppara.exe, Pmain.exe"
        '
        'EfgGroupBoxUnits
        '
        Me.EfgGroupBoxUnits.Controls.Add(Me.RB_Metric4)
        Me.EfgGroupBoxUnits.Controls.Add(Me.RB_Metric3)
        Me.EfgGroupBoxUnits.Controls.Add(Me.RB_Metric2)
        Me.EfgGroupBoxUnits.Controls.Add(Me.RB_Metric1)
        Me.EfgGroupBoxUnits.Controls.Add(Me.RB_Metric)
        Me.EfgGroupBoxUnits.Controls.Add(Me.RB_English)
        Me.EfgGroupBoxUnits.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBoxUnits.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBoxUnits.Location = New System.Drawing.Point(3, 171)
        Me.EfgGroupBoxUnits.Name = "EfgGroupBoxUnits"
        Me.EfgGroupBoxUnits.Size = New System.Drawing.Size(355, 136)
        Me.EfgGroupBoxUnits.TabIndex = 6
        Me.EfgGroupBoxUnits.TabStop = False
        Me.EfgGroupBoxUnits.Text = "Units (Force, Length, Displacement)"
        '
        'RB_Metric4
        '
        Me.RB_Metric4.Id = "aa44e37a-790b-4907-9df8-f3d7e0aa053a"
        Me.RB_Metric4.Location = New System.Drawing.Point(7, 111)
        Me.RB_Metric4.Name = "RB_Metric4"
        Me.RB_Metric4.RadioGroupName = "UnitGroup"
        Me.RB_Metric4.Size = New System.Drawing.Size(245, 16)
        Me.RB_Metric4.TabIndex = 5
        Me.RB_Metric4.Text = "Use Consistent SI (kN, m, m)"
        '
        'RB_Metric3
        '
        Me.RB_Metric3.Id = "003799a9-ebf0-4860-b9a2-7fafbb7e0d98"
        Me.RB_Metric3.Location = New System.Drawing.Point(7, 92)
        Me.RB_Metric3.Name = "RB_Metric3"
        Me.RB_Metric3.RadioGroupName = "UnitGroup"
        Me.RB_Metric3.Size = New System.Drawing.Size(245, 16)
        Me.RB_Metric3.TabIndex = 4
        Me.RB_Metric3.Text = "Use Engineering Metric Units (kgf, m, cm)"
        '
        'RB_Metric2
        '
        Me.RB_Metric2.Id = "a68c963b-ffa4-4e03-bb0e-64bfc8c910ca"
        Me.RB_Metric2.Location = New System.Drawing.Point(7, 73)
        Me.RB_Metric2.Name = "RB_Metric2"
        Me.RB_Metric2.RadioGroupName = "UnitGroup"
        Me.RB_Metric2.Size = New System.Drawing.Size(245, 16)
        Me.RB_Metric2.TabIndex = 3
        Me.RB_Metric2.Text = "Use Engineering Metric Units (Tons, m, cm)"
        '
        'RB_Metric1
        '
        Me.RB_Metric1.Id = "d8852051-4257-4a68-b103-14b3e09adf75"
        Me.RB_Metric1.Location = New System.Drawing.Point(7, 54)
        Me.RB_Metric1.Name = "RB_Metric1"
        Me.RB_Metric1.RadioGroupName = "UnitGroup"
        Me.RB_Metric1.Size = New System.Drawing.Size(245, 16)
        Me.RB_Metric1.TabIndex = 2
        Me.RB_Metric1.Text = "Use Metric Units (N, m, mm)"
        '
        'RB_Metric
        '
        Me.RB_Metric.Id = "ad72fbdc-5ca7-4b64-a1a7-e62de6b87264"
        Me.RB_Metric.Location = New System.Drawing.Point(7, 35)
        Me.RB_Metric.Name = "RB_Metric"
        Me.RB_Metric.RadioGroupName = "UnitGroup"
        Me.RB_Metric.Size = New System.Drawing.Size(245, 16)
        Me.RB_Metric.TabIndex = 1
        Me.RB_Metric.Text = "Use Metric Units (kN, m, cm)"
        '
        'RB_English
        '
        Me.RB_English.Id = "afc8fe98-0188-491a-bcca-bc7986c75054"
        Me.RB_English.Location = New System.Drawing.Point(7, 16)
        Me.RB_English.Name = "RB_English"
        Me.RB_English.RadioGroupName = "UnitGroup"
        Me.RB_English.Size = New System.Drawing.Size(245, 16)
        Me.RB_English.TabIndex = 0
        Me.RB_English.Text = "Use English Units (kips, ft, inches)"
        '
        'lblLanguage
        '
        Me.lblLanguage.Location = New System.Drawing.Point(6, 64)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(75, 13)
        Me.lblLanguage.TabIndex = 5
        Me.lblLanguage.Text = "Language"
        Me.lblLanguage.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'LST_Lang
        '
        Me.LST_Lang.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.LST_Lang.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LST_Lang.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LST_Lang.FormattingEnabled = True
        Me.LST_Lang.Items.AddRange(New Object() {"English", "Italian", "French", "German", "Spanish", "Portuguise", "Greek", "Turkish", "Chinese"})
        Me.LST_Lang.Location = New System.Drawing.Point(87, 60)
        Me.LST_Lang.Name = "LST_Lang"
        Me.LST_Lang.Size = New System.Drawing.Size(110, 41)
        Me.LST_Lang.TabIndex = 4
        '
        'lblEngineer
        '
        Me.lblEngineer.Location = New System.Drawing.Point(6, 40)
        Me.lblEngineer.Name = "lblEngineer"
        Me.lblEngineer.Size = New System.Drawing.Size(75, 13)
        Me.lblEngineer.TabIndex = 3
        Me.lblEngineer.Text = "Engineer"
        Me.lblEngineer.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_DefaultEngineer
        '
        Me.TXT_DefaultEngineer.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DefaultEngineer.Id = "0bd8058d-2aff-4574-95b4-f098dfa8f193"
        Me.TXT_DefaultEngineer.Location = New System.Drawing.Point(87, 36)
        Me.TXT_DefaultEngineer.Name = "TXT_DefaultEngineer"
        Me.TXT_DefaultEngineer.Size = New System.Drawing.Size(183, 21)
        Me.TXT_DefaultEngineer.TabIndex = 2
        Me.TXT_DefaultEngineer.TextEditorWidth = 177
        '
        'TXT_DefaultCompany
        '
        Me.TXT_DefaultCompany.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DefaultCompany.Id = "f8fce994-db67-4f6b-9b07-fb723c7d7c6d"
        Me.TXT_DefaultCompany.Location = New System.Drawing.Point(87, 12)
        Me.TXT_DefaultCompany.Name = "TXT_DefaultCompany"
        Me.TXT_DefaultCompany.Size = New System.Drawing.Size(183, 21)
        Me.TXT_DefaultCompany.TabIndex = 1
        Me.TXT_DefaultCompany.TextEditorWidth = 177
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Location = New System.Drawing.Point(6, 16)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(75, 13)
        Me.lblCompanyName.TabIndex = 0
        Me.lblCompanyName.Text = "Company Name"
        Me.lblCompanyName.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'Button3
        '
        Me.Button3.Id = "de8e69e3-0302-4b1f-b3c5-ec5468129ddb"
        Me.Button3.Location = New System.Drawing.Point(210, 466)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "OK"
        '
        'Button4
        '
        Me.Button4.Id = "52db1512-ab13-4462-a421-c41da342079c"
        Me.Button4.Location = New System.Drawing.Point(290, 466)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "Cancel"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(3, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(369, 463)
        Me.TabControl1.TabIndex = 11
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox12)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.EfgGroupBoxUnits)
        Me.TabPage1.Controls.Add(Me.GRB1)
        Me.TabPage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(361, 437)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.TXT_AutoSave)
        Me.GroupBox12.Controls.Add(Me.CHK_AutoSave)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox12.Location = New System.Drawing.Point(3, 370)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(355, 63)
        Me.GroupBox12.TabIndex = 10
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Auto Save"
        '
        'TXT_AutoSave
        '
        Me.TXT_AutoSave.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoSave.BannerTextStyle = System.Drawing.FontStyle.Regular
        Me.TXT_AutoSave.Id = "6944c1a0-f813-4eab-bb1b-583ec534a43b"
        Me.TXT_AutoSave.InformativenessFixedLevel = "Elegant.Ui.NumericUpDownInformativenessLevel:NumericUpDownWithLabel"
        Me.TXT_AutoSave.LabelText = "Save file every (min)"
        Me.TXT_AutoSave.Location = New System.Drawing.Point(92, 35)
        Me.TXT_AutoSave.Maximum = New Decimal(New Integer() {1215752192, 23, 0, 0})
        Me.TXT_AutoSave.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TXT_AutoSave.Name = "TXT_AutoSave"
        Me.TXT_AutoSave.Size = New System.Drawing.Size(176, 21)
        Me.TXT_AutoSave.TabIndex = 3
        Me.TXT_AutoSave.TextEditorWidth = 55
        Me.TXT_AutoSave.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'CHK_AutoSave
        '
        Me.CHK_AutoSave.AutoSize = True
        Me.CHK_AutoSave.Location = New System.Drawing.Point(8, 16)
        Me.CHK_AutoSave.Name = "CHK_AutoSave"
        Me.CHK_AutoSave.Size = New System.Drawing.Size(127, 17)
        Me.CHK_AutoSave.TabIndex = 0
        Me.CHK_AutoSave.Text = "Auto Save project file"
        Me.CHK_AutoSave.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_SelectDirectory)
        Me.GroupBox1.Controls.Add(Me.TXT_DefaultDirectory)
        Me.GroupBox1.Controls.Add(Me.CHK_SaveInWorkDirectory)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 307)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(355, 63)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Work folder"
        '
        'BTN_SelectDirectory
        '
        Me.BTN_SelectDirectory.Enabled = False
        Me.BTN_SelectDirectory.Id = "5bb7318e-4873-403a-b663-d68b2846272c"
        Me.BTN_SelectDirectory.Location = New System.Drawing.Point(271, 36)
        Me.BTN_SelectDirectory.Name = "BTN_SelectDirectory"
        Me.BTN_SelectDirectory.Size = New System.Drawing.Size(25, 20)
        Me.BTN_SelectDirectory.TabIndex = 2
        Me.BTN_SelectDirectory.Text = "..."
        Me.BTN_SelectDirectory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_DefaultDirectory
        '
        Me.TXT_DefaultDirectory.BackColor = System.Drawing.SystemColors.Control
        Me.TXT_DefaultDirectory.Enabled = False
        Me.TXT_DefaultDirectory.Id = "2db902b2-9672-4411-b626-f810469fdef5"
        Me.TXT_DefaultDirectory.InformativenessFixedLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithLabel"
        Me.TXT_DefaultDirectory.LabelText = "Directory"
        Me.TXT_DefaultDirectory.Location = New System.Drawing.Point(41, 36)
        Me.TXT_DefaultDirectory.Name = "TXT_DefaultDirectory"
        Me.TXT_DefaultDirectory.ReadOnly = True
        Me.TXT_DefaultDirectory.Size = New System.Drawing.Size(227, 21)
        Me.TXT_DefaultDirectory.TabIndex = 1
        Me.TXT_DefaultDirectory.TextEditorWidth = 176
        '
        'CHK_SaveInWorkDirectory
        '
        Me.CHK_SaveInWorkDirectory.AutoSize = True
        Me.CHK_SaveInWorkDirectory.Location = New System.Drawing.Point(8, 16)
        Me.CHK_SaveInWorkDirectory.Name = "CHK_SaveInWorkDirectory"
        Me.CHK_SaveInWorkDirectory.Size = New System.Drawing.Size(161, 17)
        Me.CHK_SaveInWorkDirectory.TabIndex = 0
        Me.CHK_SaveInWorkDirectory.Text = "Save files in default directory"
        Me.CHK_SaveInWorkDirectory.UseVisualStyleBackColor = True
        '
        'GRB1
        '
        Me.GRB1.Controls.Add(Me.PIC_LOGO)
        Me.GRB1.Controls.Add(Me.BTN_SelectLogo)
        Me.GRB1.Controls.Add(Me.lblCompanyName)
        Me.GRB1.Controls.Add(Me.Button2)
        Me.GRB1.Controls.Add(Me.lblLanguage)
        Me.GRB1.Controls.Add(Me.LST_Lang)
        Me.GRB1.Controls.Add(Me.TXT_DefaultCompany)
        Me.GRB1.Controls.Add(Me.lblEngineer)
        Me.GRB1.Controls.Add(Me.TXT_DefaultEngineer)
        Me.GRB1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB1.Location = New System.Drawing.Point(3, 3)
        Me.GRB1.Name = "GRB1"
        Me.GRB1.Size = New System.Drawing.Size(355, 168)
        Me.GRB1.TabIndex = 9
        Me.GRB1.TabStop = False
        Me.GRB1.Text = "General"
        '
        'PIC_LOGO
        '
        Me.PIC_LOGO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_LOGO.Location = New System.Drawing.Point(8, 106)
        Me.PIC_LOGO.Name = "PIC_LOGO"
        Me.PIC_LOGO.Size = New System.Drawing.Size(267, 56)
        Me.PIC_LOGO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PIC_LOGO.TabIndex = 12
        Me.PIC_LOGO.TabStop = False
        '
        'BTN_SelectLogo
        '
        Me.BTN_SelectLogo.Id = "c6eab92e-3465-4662-95c5-8d59cc722be0"
        Me.BTN_SelectLogo.Location = New System.Drawing.Point(280, 106)
        Me.BTN_SelectLogo.Name = "BTN_SelectLogo"
        Me.BTN_SelectLogo.Size = New System.Drawing.Size(58, 48)
        Me.BTN_SelectLogo.TabIndex = 11
        Me.BTN_SelectLogo.Text = "Select Image"
        Me.BTN_SelectLogo.WordWrap = True
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.Controls.Add(Me.GroupBox11)
        Me.TabPage5.Controls.Add(Me.GroupBox6)
        Me.TabPage5.Controls.Add(Me.GroupBox5)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(361, 437)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Fonts/View"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CHK_ShowSummary)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(0, 365)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(361, 38)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Calculation Summary"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.CBX_Graphs)
        Me.GroupBox11.Controls.Add(Me.CBX_Pressure)
        Me.GroupBox11.Controls.Add(Me.CBX_Moment)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox11.Location = New System.Drawing.Point(0, 238)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(361, 127)
        Me.GroupBox11.TabIndex = 2
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "View Results on Model Options"
        '
        'CBX_Graphs
        '
        Me.CBX_Graphs.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Graphs.Editable = False
        Me.CBX_Graphs.FormattingEnabled = False
        Me.CBX_Graphs.Id = "8878821f-1f0b-441a-af38-4b8a2297dbae"
        Me.CBX_Graphs.InformativenessFixedLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBoxWithLabel"
        Me.CBX_Graphs.Items.AddRange(New Object() {"Currently presented", "Left and right of walls", "Left side of wall", "Right side of wall", "On top of each wall"})
        Me.CBX_Graphs.LabelText = "Show Graphs as"
        Me.CBX_Graphs.Location = New System.Drawing.Point(12, 71)
        Me.CBX_Graphs.Name = "CBX_Graphs"
        Me.CBX_Graphs.Size = New System.Drawing.Size(339, 21)
        Me.CBX_Graphs.TabIndex = 2
        Me.CBX_Graphs.TextEditorWidth = 140
        '
        'CBX_Pressure
        '
        Me.CBX_Pressure.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Pressure.Editable = False
        Me.CBX_Pressure.FormattingEnabled = False
        Me.CBX_Pressure.Id = "c975effa-9fc5-4710-afe6-c2c970573b23"
        Me.CBX_Pressure.InformativenessFixedLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBoxWithLabel"
        Me.CBX_Pressure.Items.AddRange(New Object() {"Lines only", "Lines with arrows", "Fill and arrows", "Fill only"})
        Me.CBX_Pressure.LabelText = "Show Pressure diagrams as"
        Me.CBX_Pressure.Location = New System.Drawing.Point(12, 45)
        Me.CBX_Pressure.Name = "CBX_Pressure"
        Me.CBX_Pressure.Size = New System.Drawing.Size(339, 21)
        Me.CBX_Pressure.TabIndex = 1
        Me.CBX_Pressure.TextEditorWidth = 140
        '
        'CBX_Moment
        '
        Me.CBX_Moment.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Moment.Editable = False
        Me.CBX_Moment.FormattingEnabled = False
        Me.CBX_Moment.Id = "a690412a-3fdb-4510-9fca-e22bb87a57c4"
        Me.CBX_Moment.InformativenessFixedLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBoxWithLabel"
        Me.CBX_Moment.Items.AddRange(New Object() {"Line graphs", "Shaded graphs", "Gradient"})
        Me.CBX_Moment.LabelText = "Show Moment and shear diagrams as"
        Me.CBX_Moment.Location = New System.Drawing.Point(12, 18)
        Me.CBX_Moment.Name = "CBX_Moment"
        Me.CBX_Moment.Size = New System.Drawing.Size(339, 21)
        Me.CBX_Moment.TabIndex = 0
        Me.CBX_Moment.TextEditorWidth = 140
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_ShowAssumptions)
        Me.GroupBox6.Controls.Add(Me.CHK_ShowKaKp)
        Me.GroupBox6.Controls.Add(Me.CHK_ShowBoringOnSide)
        Me.GroupBox6.Controls.Add(Me.CHK_ShowSoilInfo)
        Me.GroupBox6.Controls.Add(Me.CHK_ShowAxes)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(0, 118)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(361, 120)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "View Options"
        '
        'CHK_ShowAssumptions
        '
        Me.CHK_ShowAssumptions.Id = "ec1d83cf-d478-487c-9eba-a087aa6ad310"
        Me.CHK_ShowAssumptions.Location = New System.Drawing.Point(12, 95)
        Me.CHK_ShowAssumptions.Name = "CHK_ShowAssumptions"
        Me.CHK_ShowAssumptions.Size = New System.Drawing.Size(195, 20)
        Me.CHK_ShowAssumptions.TabIndex = 4
        Me.CHK_ShowAssumptions.Text = "Show Assumptions Table on Model"
        '
        'CHK_ShowKaKp
        '
        Me.CHK_ShowKaKp.Id = "ca40e32a-26a1-4da9-b421-ba741b9f6760"
        Me.CHK_ShowKaKp.Location = New System.Drawing.Point(12, 75)
        Me.CHK_ShowKaKp.Name = "CHK_ShowKaKp"
        Me.CHK_ShowKaKp.Size = New System.Drawing.Size(195, 20)
        Me.CHK_ShowKaKp.TabIndex = 3
        Me.CHK_ShowKaKp.Text = "Show Ka and Kp values next to wall"
        '
        'CHK_ShowBoringOnSide
        '
        Me.CHK_ShowBoringOnSide.Id = "89cd42f1-5d54-4143-ba70-e27cf49cc66c"
        Me.CHK_ShowBoringOnSide.Location = New System.Drawing.Point(12, 55)
        Me.CHK_ShowBoringOnSide.Name = "CHK_ShowBoringOnSide"
        Me.CHK_ShowBoringOnSide.Size = New System.Drawing.Size(195, 20)
        Me.CHK_ShowBoringOnSide.TabIndex = 2
        Me.CHK_ShowBoringOnSide.Text = "Show soil layers on left side of model"
        '
        'CHK_ShowSoilInfo
        '
        Me.CHK_ShowSoilInfo.Id = "140058b0-f7b9-44b6-b4d3-6291ed296c3d"
        Me.CHK_ShowSoilInfo.Location = New System.Drawing.Point(12, 35)
        Me.CHK_ShowSoilInfo.Name = "CHK_ShowSoilInfo"
        Me.CHK_ShowSoilInfo.Size = New System.Drawing.Size(148, 20)
        Me.CHK_ShowSoilInfo.TabIndex = 1
        Me.CHK_ShowSoilInfo.Text = "Show soil information"
        '
        'CHK_ShowAxes
        '
        Me.CHK_ShowAxes.Id = "f3031170-4edf-4580-98a8-1b228ccbf8fe"
        Me.CHK_ShowAxes.Location = New System.Drawing.Point(12, 16)
        Me.CHK_ShowAxes.Name = "CHK_ShowAxes"
        Me.CHK_ShowAxes.Size = New System.Drawing.Size(195, 20)
        Me.CHK_ShowAxes.TabIndex = 0
        Me.CHK_ShowAxes.Text = "Show axes"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TOG_FontLBold)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.CBX_FontSizeL)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.CBX_FontSizeS)
        Me.GroupBox5.Controls.Add(Me.TXT_Fonts)
        Me.GroupBox5.Controls.Add(Me.CBX_FontSizeR)
        Me.GroupBox5.Controls.Add(Me.BTN_SelectFonts)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(361, 118)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Fonts"
        '
        'TOG_FontLBold
        '
        Me.TOG_FontLBold.Id = "96d408dd-c130-41ad-b396-c9b80897422a"
        Me.TOG_FontLBold.Location = New System.Drawing.Point(255, 81)
        Me.TOG_FontLBold.Name = "TOG_FontLBold"
        Me.TOG_FontLBold.Size = New System.Drawing.Size(98, 21)
        Me.TOG_FontLBold.TabIndex = 7
        Me.TOG_FontLBold.Text = "Bold"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(59, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 19)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Large font size"
        Me.Label2.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FontSizeL
        '
        Me.CBX_FontSizeL.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_FontSizeL.Editable = False
        Me.CBX_FontSizeL.FormattingEnabled = False
        Me.CBX_FontSizeL.Id = "c7c9b125-72a9-4b04-8222-4c2489cc7a6b"
        Me.CBX_FontSizeL.InformativenessFixedLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBox"
        Me.CBX_FontSizeL.Items.AddRange(New Object() {"6", "7", "8", "8.25", "9", "10", "11", "12", "14", "16", "18", "22"})
        Me.CBX_FontSizeL.LabelText = "Small font size"
        Me.CBX_FontSizeL.Location = New System.Drawing.Point(203, 81)
        Me.CBX_FontSizeL.Name = "CBX_FontSizeL"
        Me.CBX_FontSizeL.Size = New System.Drawing.Size(48, 21)
        Me.CBX_FontSizeL.TabIndex = 5
        Me.CBX_FontSizeL.Text = "10"
        Me.CBX_FontSizeL.TextEditorWidth = 29
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(59, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 19)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Small font size"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FontSizeS
        '
        Me.CBX_FontSizeS.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_FontSizeS.Editable = False
        Me.CBX_FontSizeS.FormattingEnabled = False
        Me.CBX_FontSizeS.Id = "49c440f5-5394-4cd4-bc3f-7193d43c5f5e"
        Me.CBX_FontSizeS.InformativenessFixedLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBox"
        Me.CBX_FontSizeS.Items.AddRange(New Object() {"6", "7", "8", "8.25", "9", "10", "11", "12", "14"})
        Me.CBX_FontSizeS.LabelText = "Small font size"
        Me.CBX_FontSizeS.Location = New System.Drawing.Point(203, 52)
        Me.CBX_FontSizeS.Name = "CBX_FontSizeS"
        Me.CBX_FontSizeS.Size = New System.Drawing.Size(48, 21)
        Me.CBX_FontSizeS.TabIndex = 3
        Me.CBX_FontSizeS.Text = "10"
        Me.CBX_FontSizeS.TextEditorWidth = 29
        '
        'TXT_Fonts
        '
        Me.TXT_Fonts.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Fonts.Enabled = False
        Me.TXT_Fonts.Id = "7758aa4e-0a80-4a05-b247-1ac829951e6f"
        Me.TXT_Fonts.InformativenessFixedLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithLabel"
        Me.TXT_Fonts.LabelText = "Regular Size"
        Me.TXT_Fonts.Location = New System.Drawing.Point(12, 18)
        Me.TXT_Fonts.Name = "TXT_Fonts"
        Me.TXT_Fonts.Size = New System.Drawing.Size(188, 21)
        Me.TXT_Fonts.TabIndex = 2
        Me.TXT_Fonts.Text = "None"
        Me.TXT_Fonts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TXT_Fonts.TextEditorWidth = 119
        '
        'CBX_FontSizeR
        '
        Me.CBX_FontSizeR.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_FontSizeR.Editable = False
        Me.CBX_FontSizeR.FormattingEnabled = False
        Me.CBX_FontSizeR.Id = "932dcc26-97a7-4acc-a3a2-679e8f375148"
        Me.CBX_FontSizeR.Items.AddRange(New Object() {"6", "7", "8", "8.25", "9", "10", "11", "12", "14"})
        Me.CBX_FontSizeR.Location = New System.Drawing.Point(203, 18)
        Me.CBX_FontSizeR.Name = "CBX_FontSizeR"
        Me.CBX_FontSizeR.Size = New System.Drawing.Size(48, 21)
        Me.CBX_FontSizeR.TabIndex = 1
        Me.CBX_FontSizeR.Text = "10"
        Me.CBX_FontSizeR.TextEditorWidth = 29
        '
        'BTN_SelectFonts
        '
        Me.BTN_SelectFonts.Id = "87e8f11b-a42c-489b-b07e-acfa99b6070b"
        Me.BTN_SelectFonts.Location = New System.Drawing.Point(255, 18)
        Me.BTN_SelectFonts.Name = "BTN_SelectFonts"
        Me.BTN_SelectFonts.Size = New System.Drawing.Size(98, 21)
        Me.BTN_SelectFonts.TabIndex = 0
        Me.BTN_SelectFonts.Text = "Select Fonts"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(361, 437)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Soil/Properties"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBX_SizeStandard)
        Me.GroupBox3.Controls.Add(Me.CHK_UseMetricSteelDatabase)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(355, 100)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Steel Members - Database"
        '
        'CBX_SizeStandard
        '
        Me.CBX_SizeStandard.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SizeStandard.FormattingEnabled = False
        Me.CBX_SizeStandard.Id = "1e0e0cf2-55f0-4879-8811-9b2b0e3e72ee"
        Me.CBX_SizeStandard.InformativenessFixedLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBoxWithLabel"
        Me.CBX_SizeStandard.Items.AddRange(New Object() {"All (USA, European)", "USA AISC", "European Members", "Universal Beam System", "South Korean", "Chinese", "Australian"})
        Me.CBX_SizeStandard.LabelText = "Steel Members"
        Me.CBX_SizeStandard.Location = New System.Drawing.Point(50, 16)
        Me.CBX_SizeStandard.Name = "CBX_SizeStandard"
        Me.CBX_SizeStandard.Size = New System.Drawing.Size(230, 21)
        Me.CBX_SizeStandard.TabIndex = 10
        Me.CBX_SizeStandard.Text = "All"
        Me.CBX_SizeStandard.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CBX_SizeStandard.TextEditorWidth = 138
        '
        'CHK_UseMetricSteelDatabase
        '
        Me.CHK_UseMetricSteelDatabase.Id = "1e98ee88-c2b4-4db3-a3c0-5d48da99bcab"
        Me.CHK_UseMetricSteelDatabase.Location = New System.Drawing.Point(29, 54)
        Me.CHK_UseMetricSteelDatabase.Name = "CHK_UseMetricSteelDatabase"
        Me.CHK_UseMetricSteelDatabase.Size = New System.Drawing.Size(251, 28)
        Me.CHK_UseMetricSteelDatabase.TabIndex = 9
        Me.CHK_UseMetricSteelDatabase.Text = "Read steel members from metric database"
        Me.CHK_UseMetricSteelDatabase.WordWrap = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Controls.Add(Me.GroupBox10)
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(361, 437)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Design"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RBTN_CONC_Code)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(0, 223)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(361, 83)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Concrete Design Code"
        '
        'RBTN_CONC_Code
        '
        Me.RBTN_CONC_Code.Id = "4121033a-b4e1-4b94-bdbd-5a5e8b3c1376"
        Me.RBTN_CONC_Code.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RBTN_CONC_Code.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("RBTN_CONC_Code.LargeImages.Images"), System.Drawing.Image))})
        Me.RBTN_CONC_Code.Location = New System.Drawing.Point(12, 16)
        Me.RBTN_CONC_Code.Name = "RBTN_CONC_Code"
        Me.RBTN_CONC_Code.Popup = Me.PopupMenu2
        Me.RBTN_CONC_Code.Size = New System.Drawing.Size(329, 48)
        Me.RBTN_CONC_Code.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("RBTN_CONC_Code.SmallImages.Images"), System.Drawing.Image))})
        Me.RBTN_CONC_Code.TabIndex = 4
        Me.RBTN_CONC_Code.Tag = "Concrete-Design: "
        Me.RBTN_CONC_Code.Text = "Concrete-Design:  "
        Me.RBTN_CONC_Code.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'PopupMenu2
        '
        Me.PopupMenu2.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_CONC_E207, Me.RBTM_CONC_EC2_1993, Me.Separator3, Me.RBTM_CONC_ACI2008, Me.RBTM_CONC_ACI2002, Me.Separator5, Me.RBTM_CONC_ITA2000_ULT, Me.RBTM_CONC_ITA2000_ALL, Me.RBTM_CONC_NTC2008})
        Me.PopupMenu2.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu2.PlacementMode = Elegant.Ui.PopupPlacementMode.FromPointBottom
        Me.PopupMenu2.Size = New System.Drawing.Size(100, 100)
        '
        'RBTM_CONC_E207
        '
        Me.RBTM_CONC_E207.Id = "f3029570-b732-471c-8eb4-4a44cf040dc3"
        Me.RBTM_CONC_E207.Location = New System.Drawing.Point(2, 2)
        Me.RBTM_CONC_E207.Name = "RBTM_CONC_E207"
        Me.RBTM_CONC_E207.Size = New System.Drawing.Size(167, 23)
        Me.RBTM_CONC_E207.TabIndex = 3
        Me.RBTM_CONC_E207.Text = "Eurocode 2, 2005"
        '
        'RBTM_CONC_EC2_1993
        '
        Me.RBTM_CONC_EC2_1993.Id = "2fdf7b1f-a0a3-4ca7-80c7-7ab393309b31"
        Me.RBTM_CONC_EC2_1993.Location = New System.Drawing.Point(2, 25)
        Me.RBTM_CONC_EC2_1993.Name = "RBTM_CONC_EC2_1993"
        Me.RBTM_CONC_EC2_1993.Size = New System.Drawing.Size(167, 23)
        Me.RBTM_CONC_EC2_1993.TabIndex = 4
        Me.RBTM_CONC_EC2_1993.Text = "Eurocode 2, 1993"
        '
        'Separator3
        '
        Me.Separator3.Id = "d0ff7f3a-3209-49f4-a19b-a16140837c2e"
        Me.Separator3.Location = New System.Drawing.Point(2, 48)
        Me.Separator3.Name = "Separator3"
        Me.Separator3.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator3.Size = New System.Drawing.Size(167, 5)
        Me.Separator3.TabIndex = 9
        Me.Separator3.Text = "Separator3"
        '
        'RBTM_CONC_ACI2008
        '
        Me.RBTM_CONC_ACI2008.Id = "4ece082e-c5f8-4e6a-8e82-f4366808ace6"
        Me.RBTM_CONC_ACI2008.Location = New System.Drawing.Point(2, 53)
        Me.RBTM_CONC_ACI2008.Name = "RBTM_CONC_ACI2008"
        Me.RBTM_CONC_ACI2008.Size = New System.Drawing.Size(167, 23)
        Me.RBTM_CONC_ACI2008.TabIndex = 5
        Me.RBTM_CONC_ACI2008.Text = "ACI 318, 2008 (US)"
        '
        'RBTM_CONC_ACI2002
        '
        Me.RBTM_CONC_ACI2002.Id = "10c11db9-6f26-4161-882f-5a5fd355d4b3"
        Me.RBTM_CONC_ACI2002.Location = New System.Drawing.Point(2, 76)
        Me.RBTM_CONC_ACI2002.Name = "RBTM_CONC_ACI2002"
        Me.RBTM_CONC_ACI2002.Size = New System.Drawing.Size(167, 23)
        Me.RBTM_CONC_ACI2002.TabIndex = 6
        Me.RBTM_CONC_ACI2002.Text = "ACI 218, 2002 (US)"
        '
        'Separator5
        '
        Me.Separator5.Id = "6917e55b-faa7-44ea-a3d0-4768c41aec0c"
        Me.Separator5.Location = New System.Drawing.Point(2, 99)
        Me.Separator5.Name = "Separator5"
        Me.Separator5.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator5.Size = New System.Drawing.Size(167, 5)
        Me.Separator5.TabIndex = 11
        Me.Separator5.Text = "Separator5"
        '
        'RBTM_CONC_ITA2000_ULT
        '
        Me.RBTM_CONC_ITA2000_ULT.Id = "932c6a9e-cdc1-4038-a83f-fee4a5fd1095"
        Me.RBTM_CONC_ITA2000_ULT.Location = New System.Drawing.Point(2, 104)
        Me.RBTM_CONC_ITA2000_ULT.Name = "RBTM_CONC_ITA2000_ULT"
        Me.RBTM_CONC_ITA2000_ULT.Size = New System.Drawing.Size(167, 23)
        Me.RBTM_CONC_ITA2000_ULT.TabIndex = 8
        Me.RBTM_CONC_ITA2000_ULT.Text = "Italia 2000 - Service"
        Me.RBTM_CONC_ITA2000_ULT.Visible = False
        '
        'RBTM_CONC_ITA2000_ALL
        '
        Me.RBTM_CONC_ITA2000_ALL.Id = "11bfb4c9-0e90-4cf9-ac18-e7ef9656ff50"
        Me.RBTM_CONC_ITA2000_ALL.Location = New System.Drawing.Point(2, 127)
        Me.RBTM_CONC_ITA2000_ALL.Name = "RBTM_CONC_ITA2000_ALL"
        Me.RBTM_CONC_ITA2000_ALL.Size = New System.Drawing.Size(167, 23)
        Me.RBTM_CONC_ITA2000_ALL.TabIndex = 7
        Me.RBTM_CONC_ITA2000_ALL.Text = "Italia 2000 - Strength"
        Me.RBTM_CONC_ITA2000_ALL.Visible = False
        '
        'RBTM_CONC_NTC2008
        '
        Me.RBTM_CONC_NTC2008.Id = "80cfbcfe-d2c3-403e-aaa8-fdb69d4d089b"
        Me.RBTM_CONC_NTC2008.Location = New System.Drawing.Point(2, 150)
        Me.RBTM_CONC_NTC2008.Name = "RBTM_CONC_NTC2008"
        Me.RBTM_CONC_NTC2008.Size = New System.Drawing.Size(167, 23)
        Me.RBTM_CONC_NTC2008.TabIndex = 13
        Me.RBTM_CONC_NTC2008.Text = "NTC 2008 (ITA)"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.RibbonDrop_SteelCode_Allow)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 152)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(361, 71)
        Me.GroupBox9.TabIndex = 2
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Steel Design Code"
        '
        'RibbonDrop_SteelCode_Allow
        '
        Me.RibbonDrop_SteelCode_Allow.Id = "74e55ae3-b2e9-4814-9b25-e722fde8163d"
        Me.RibbonDrop_SteelCode_Allow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RibbonDrop_SteelCode_Allow.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("RibbonDrop_SteelCode_Allow.LargeImages.Images"), System.Drawing.Image))})
        Me.RibbonDrop_SteelCode_Allow.Location = New System.Drawing.Point(12, 16)
        Me.RibbonDrop_SteelCode_Allow.Name = "RibbonDrop_SteelCode_Allow"
        Me.RibbonDrop_SteelCode_Allow.Popup = Me.PopupMenu3
        Me.RibbonDrop_SteelCode_Allow.Size = New System.Drawing.Size(329, 44)
        Me.RibbonDrop_SteelCode_Allow.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("RibbonDrop_SteelCode_Allow.SmallImages.Images"), System.Drawing.Image))})
        Me.RibbonDrop_SteelCode_Allow.TabIndex = 1
        Me.RibbonDrop_SteelCode_Allow.Tag = "Steel-Design: "
        Me.RibbonDrop_SteelCode_Allow.Text = "Steel-Design:"
        Me.RibbonDrop_SteelCode_Allow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'PopupMenu3
        '
        Me.PopupMenu3.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_ALL_EC3_2007, Me.Separator6, Me.RBTM_ALL_ASD9, Me.RBTM_ALL_LRFD13th, Me.Separator8, Me.RBTM_ALL_NTC2008, Me.RBTM_ALL_ITALIAN_UNI, Me.Separator7, Me.RBTM_ALL_BS_STEEL, Me.Separator4, Me.RBTM_ALLother_EC3_1993, Me.RBTM_ALLother_LRFD2nd, Me.RBTM_ALLother_LRFD2000, Me.RBTM_ALLother_AASHTO_ULT00, Me.RBTM_ALLother_AASHTO_ASD})
        Me.PopupMenu3.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu3.PlacementMode = Elegant.Ui.PopupPlacementMode.FromPointBottom
        Me.PopupMenu3.Size = New System.Drawing.Size(100, 100)
        '
        'RBTM_ALL_EC3_2007
        '
        Me.RBTM_ALL_EC3_2007.Id = "5a605c98-aa69-4daf-955d-7af2927f2d02"
        Me.RBTM_ALL_EC3_2007.Location = New System.Drawing.Point(2, 2)
        Me.RBTM_ALL_EC3_2007.Name = "RBTM_ALL_EC3_2007"
        Me.RBTM_ALL_EC3_2007.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALL_EC3_2007.TabIndex = 3
        Me.RBTM_ALL_EC3_2007.Text = "Eurocode 3, 2005"
        '
        'Separator6
        '
        Me.Separator6.Id = "26e6832a-97b5-42d9-89fd-25ed5256a2a5"
        Me.Separator6.Location = New System.Drawing.Point(2, 25)
        Me.Separator6.Name = "Separator6"
        Me.Separator6.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator6.Size = New System.Drawing.Size(227, 5)
        Me.Separator6.TabIndex = 16
        Me.Separator6.Text = "Separator6"
        '
        'RBTM_ALL_ASD9
        '
        Me.RBTM_ALL_ASD9.Id = "b61053cb-fb47-47c9-95af-58297f871c3b"
        Me.RBTM_ALL_ASD9.Location = New System.Drawing.Point(2, 30)
        Me.RBTM_ALL_ASD9.Name = "RBTM_ALL_ASD9"
        Me.RBTM_ALL_ASD9.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALL_ASD9.TabIndex = 4
        Me.RBTM_ALL_ASD9.Text = "AISC ASD 9th (USA)"
        '
        'RBTM_ALL_LRFD13th
        '
        Me.RBTM_ALL_LRFD13th.Id = "b4ff0a3a-ae86-4b17-9b35-9fcc8c3e0ca2"
        Me.RBTM_ALL_LRFD13th.Location = New System.Drawing.Point(2, 53)
        Me.RBTM_ALL_LRFD13th.Name = "RBTM_ALL_LRFD13th"
        Me.RBTM_ALL_LRFD13th.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALL_LRFD13th.TabIndex = 14
        Me.RBTM_ALL_LRFD13th.Text = "LRFD 13th (USA)"
        Me.RBTM_ALL_LRFD13th.Visible = False
        '
        'Separator8
        '
        Me.Separator8.Id = "3a7a402e-9ec0-4e97-9fcd-6ed487caf6a6"
        Me.Separator8.Location = New System.Drawing.Point(2, 76)
        Me.Separator8.Name = "Separator8"
        Me.Separator8.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator8.Size = New System.Drawing.Size(227, 5)
        Me.Separator8.TabIndex = 19
        Me.Separator8.Text = "Separator8"
        '
        'RBTM_ALL_NTC2008
        '
        Me.RBTM_ALL_NTC2008.Id = "343691ce-0138-4415-be48-5972cf1d71ae"
        Me.RBTM_ALL_NTC2008.Location = New System.Drawing.Point(2, 81)
        Me.RBTM_ALL_NTC2008.Name = "RBTM_ALL_NTC2008"
        Me.RBTM_ALL_NTC2008.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALL_NTC2008.TabIndex = 18
        Me.RBTM_ALL_NTC2008.Text = "NTC 2008 (ITA)"
        '
        'RBTM_ALL_ITALIAN_UNI
        '
        Me.RBTM_ALL_ITALIAN_UNI.Id = "eb45c319-63a6-4e62-acea-26a7284702df"
        Me.RBTM_ALL_ITALIAN_UNI.Location = New System.Drawing.Point(2, 104)
        Me.RBTM_ALL_ITALIAN_UNI.Name = "RBTM_ALL_ITALIAN_UNI"
        Me.RBTM_ALL_ITALIAN_UNI.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALL_ITALIAN_UNI.TabIndex = 5
        Me.RBTM_ALL_ITALIAN_UNI.Text = "CNR UNI 10011, Italian SLU 1988"
        Me.RBTM_ALL_ITALIAN_UNI.Visible = False
        '
        'Separator7
        '
        Me.Separator7.Id = "fb02a88d-f878-498a-8460-ac2ab1015942"
        Me.Separator7.Location = New System.Drawing.Point(2, 127)
        Me.Separator7.Name = "Separator7"
        Me.Separator7.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator7.Size = New System.Drawing.Size(227, 5)
        Me.Separator7.TabIndex = 17
        Me.Separator7.Text = "Separator7"
        '
        'RBTM_ALL_BS_STEEL
        '
        Me.RBTM_ALL_BS_STEEL.Id = "e461303b-4764-4783-af24-95c1c0ce6338"
        Me.RBTM_ALL_BS_STEEL.Location = New System.Drawing.Point(2, 132)
        Me.RBTM_ALL_BS_STEEL.Name = "RBTM_ALL_BS_STEEL"
        Me.RBTM_ALL_BS_STEEL.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALL_BS_STEEL.TabIndex = 6
        Me.RBTM_ALL_BS_STEEL.Text = "BS 5950, 1990 (UK)"
        '
        'Separator4
        '
        Me.Separator4.Id = "b1fab06e-5bea-45b8-8d10-e6c5f288d179"
        Me.Separator4.Location = New System.Drawing.Point(2, 155)
        Me.Separator4.Name = "Separator4"
        Me.Separator4.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator4.Size = New System.Drawing.Size(227, 5)
        Me.Separator4.TabIndex = 12
        Me.Separator4.Text = "Separator4"
        '
        'RBTM_ALLother_EC3_1993
        '
        Me.RBTM_ALLother_EC3_1993.Id = "40ba9678-5ba7-4f81-9ac5-f6ea9ae32430"
        Me.RBTM_ALLother_EC3_1993.Location = New System.Drawing.Point(2, 160)
        Me.RBTM_ALLother_EC3_1993.Name = "RBTM_ALLother_EC3_1993"
        Me.RBTM_ALLother_EC3_1993.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALLother_EC3_1993.TabIndex = 7
        Me.RBTM_ALLother_EC3_1993.Text = "EC3-1993"
        Me.RBTM_ALLother_EC3_1993.Visible = False
        '
        'RBTM_ALLother_LRFD2nd
        '
        Me.RBTM_ALLother_LRFD2nd.Id = "341afc5b-b4b0-49bf-b142-f126c2a70ec8"
        Me.RBTM_ALLother_LRFD2nd.Location = New System.Drawing.Point(2, 183)
        Me.RBTM_ALLother_LRFD2nd.Name = "RBTM_ALLother_LRFD2nd"
        Me.RBTM_ALLother_LRFD2nd.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALLother_LRFD2nd.TabIndex = 8
        Me.RBTM_ALLother_LRFD2nd.Text = "LRFD 2nd, 2003"
        '
        'RBTM_ALLother_LRFD2000
        '
        Me.RBTM_ALLother_LRFD2000.Id = "79d70de9-7e4c-41d4-9a55-e2cbd08130d1"
        Me.RBTM_ALLother_LRFD2000.Location = New System.Drawing.Point(2, 206)
        Me.RBTM_ALLother_LRFD2000.Name = "RBTM_ALLother_LRFD2000"
        Me.RBTM_ALLother_LRFD2000.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALLother_LRFD2000.TabIndex = 9
        Me.RBTM_ALLother_LRFD2000.Text = "LRFD 1st, 2000"
        '
        'RBTM_ALLother_AASHTO_ULT00
        '
        Me.RBTM_ALLother_AASHTO_ULT00.Id = "1007bb8d-3796-4a4f-b5b6-bdf32fa41638"
        Me.RBTM_ALLother_AASHTO_ULT00.Location = New System.Drawing.Point(2, 229)
        Me.RBTM_ALLother_AASHTO_ULT00.Name = "RBTM_ALLother_AASHTO_ULT00"
        Me.RBTM_ALLother_AASHTO_ULT00.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALLother_AASHTO_ULT00.TabIndex = 11
        Me.RBTM_ALLother_AASHTO_ULT00.Text = "AASHTO Strength, 2000"
        '
        'RBTM_ALLother_AASHTO_ASD
        '
        Me.RBTM_ALLother_AASHTO_ASD.Id = "9547fcf8-9c8b-4086-af23-4fe535bb4679"
        Me.RBTM_ALLother_AASHTO_ASD.Location = New System.Drawing.Point(2, 252)
        Me.RBTM_ALLother_AASHTO_ASD.Name = "RBTM_ALLother_AASHTO_ASD"
        Me.RBTM_ALLother_AASHTO_ASD.Size = New System.Drawing.Size(227, 23)
        Me.RBTM_ALLother_AASHTO_ASD.TabIndex = 10
        Me.RBTM_ALLother_AASHTO_ASD.Text = "AASHTO ASD, 2000"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.DROP_STR_CODES)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox10.Location = New System.Drawing.Point(0, 73)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(361, 79)
        Me.GroupBox10.TabIndex = 3
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Select Structural Code Settings"
        '
        'DROP_STR_CODES
        '
        Me.DROP_STR_CODES.Id = "08810aea-d6af-45b8-abd3-8fdfca5de067"
        Me.DROP_STR_CODES.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DROP_STR_CODES.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("DROP_STR_CODES.LargeImages.Images"), System.Drawing.Image))})
        Me.DROP_STR_CODES.Location = New System.Drawing.Point(12, 16)
        Me.DROP_STR_CODES.Name = "DROP_STR_CODES"
        Me.DROP_STR_CODES.Popup = Me.PopupMenu1
        Me.DROP_STR_CODES.Size = New System.Drawing.Size(329, 50)
        Me.DROP_STR_CODES.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("DROP_STR_CODES.SmallImages.Images"), System.Drawing.Image))})
        Me.DROP_STR_CODES.TabIndex = 5
        Me.DROP_STR_CODES.Text = "Code Options"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_STRC_EUR, Me.Separator1, Me.BTN_STRC_US_ALLOW, Me.BTN_STRC_US_LRFD, Me.Separator2, Me.BTN_STRC_ITA})
        Me.PopupMenu1.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu1.PlacementMode = Elegant.Ui.PopupPlacementMode.FromPointBottom
        Me.PopupMenu1.Size = New System.Drawing.Size(100, 100)
        '
        'BTN_STRC_EUR
        '
        Me.BTN_STRC_EUR.Id = "1fbb5136-78b8-4c09-8276-bd02f2751866"
        Me.BTN_STRC_EUR.Location = New System.Drawing.Point(2, 2)
        Me.BTN_STRC_EUR.Name = "BTN_STRC_EUR"
        Me.BTN_STRC_EUR.Size = New System.Drawing.Size(211, 23)
        Me.BTN_STRC_EUR.TabIndex = 3
        Me.BTN_STRC_EUR.Tag = "0"
        Me.BTN_STRC_EUR.Text = "Use Eurocode 2, 3, Settings"
        '
        'Separator1
        '
        Me.Separator1.Id = "f19bdc7f-d197-433a-90b6-932a3b0d7921"
        Me.Separator1.Location = New System.Drawing.Point(2, 25)
        Me.Separator1.Name = "Separator1"
        Me.Separator1.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator1.Size = New System.Drawing.Size(211, 5)
        Me.Separator1.TabIndex = 4
        Me.Separator1.Text = "Separator1"
        '
        'BTN_STRC_US_ALLOW
        '
        Me.BTN_STRC_US_ALLOW.Id = "3c36811c-2c1c-449b-bf21-ba44564116fa"
        Me.BTN_STRC_US_ALLOW.Location = New System.Drawing.Point(2, 30)
        Me.BTN_STRC_US_ALLOW.Name = "BTN_STRC_US_ALLOW"
        Me.BTN_STRC_US_ALLOW.Size = New System.Drawing.Size(211, 23)
        Me.BTN_STRC_US_ALLOW.TabIndex = 5
        Me.BTN_STRC_US_ALLOW.Tag = "1"
        Me.BTN_STRC_US_ALLOW.Text = "Use US Allowable Settings"
        '
        'BTN_STRC_US_LRFD
        '
        Me.BTN_STRC_US_LRFD.Id = "50eeee6a-c4de-433b-b945-9ae75dad47e6"
        Me.BTN_STRC_US_LRFD.Location = New System.Drawing.Point(2, 53)
        Me.BTN_STRC_US_LRFD.Name = "BTN_STRC_US_LRFD"
        Me.BTN_STRC_US_LRFD.Size = New System.Drawing.Size(211, 23)
        Me.BTN_STRC_US_LRFD.TabIndex = 6
        Me.BTN_STRC_US_LRFD.Tag = "2"
        Me.BTN_STRC_US_LRFD.Text = "Use US LRFD Settings"
        '
        'Separator2
        '
        Me.Separator2.Id = "db59a18e-cff2-463f-be32-ea5dc6844dc6"
        Me.Separator2.Location = New System.Drawing.Point(2, 76)
        Me.Separator2.Name = "Separator2"
        Me.Separator2.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator2.Size = New System.Drawing.Size(211, 5)
        Me.Separator2.TabIndex = 7
        Me.Separator2.Text = "Separator2"
        '
        'BTN_STRC_ITA
        '
        Me.BTN_STRC_ITA.Id = "f07aa05b-b0c7-4972-a37a-ed98de7feb24"
        Me.BTN_STRC_ITA.Location = New System.Drawing.Point(2, 81)
        Me.BTN_STRC_ITA.Name = "BTN_STRC_ITA"
        Me.BTN_STRC_ITA.Size = New System.Drawing.Size(211, 23)
        Me.BTN_STRC_ITA.TabIndex = 8
        Me.BTN_STRC_ITA.Tag = "3"
        Me.BTN_STRC_ITA.Text = "Use Italian NTC 2008 Settings"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CBX_CodeModeIndex)
        Me.GroupBox7.Controls.Add(Me.CHK_UseCode)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(361, 73)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Code Mode"
        Me.GroupBox7.Visible = False
        '
        'CBX_CodeModeIndex
        '
        Me.CBX_CodeModeIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CodeModeIndex.Enabled = False
        Me.CBX_CodeModeIndex.FormattingEnabled = True
        Me.CBX_CodeModeIndex.Location = New System.Drawing.Point(22, 38)
        Me.CBX_CodeModeIndex.Name = "CBX_CodeModeIndex"
        Me.CBX_CodeModeIndex.Size = New System.Drawing.Size(319, 21)
        Me.CBX_CodeModeIndex.TabIndex = 3
        '
        'CHK_UseCode
        '
        Me.CHK_UseCode.Id = "54a63375-d18b-4f1d-8e1b-0dfd274ddd15"
        Me.CHK_UseCode.Location = New System.Drawing.Point(7, 17)
        Me.CHK_UseCode.Name = "CHK_UseCode"
        Me.CHK_UseCode.Size = New System.Drawing.Size(327, 19)
        Me.CHK_UseCode.TabIndex = 2
        Me.CHK_UseCode.Text = "Run program in code mode (select code from list)"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.EfgGroupBoxSAGF)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(361, 437)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Paratie Non-linear"
        '
        'FRM_Settings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(373, 495)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Settings"
        Me.ShowInTaskbar = False
        Me.Text = "Default Settings"
        Me.EfgGroupBoxSAGF.ResumeLayout(False)
        Me.EfgGroupBoxSAGF.PerformLayout()
        Me.EfgGroupBoxUnits.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        CType(Me.TXT_AutoSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GRB1.ResumeLayout(False)
        Me.GRB1.PerformLayout()
        CType(Me.PIC_LOGO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.PopupMenu3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
