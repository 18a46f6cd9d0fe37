Namespace DEEPEX2014
Partial Class CTRL_3DWallItemNew
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TabControlWallPerimeter = New Elegant.Ui.TabControl()
        Me.TabPageGeneral = New Elegant.Ui.TabPage()
        Me.SplitContainerProperties = New Elegant.Ui.SplitContainer()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.PanelComposition = New System.Windows.Forms.Panel()
        Me.GroupBoxDebug = New System.Windows.Forms.GroupBox()
        Me.TrackBarDtm = New System.Windows.Forms.TrackBar()
        Me.CheckBoxGraphs = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDtm = New System.Windows.Forms.CheckBox()
        Me.ButtonUpdatePositions = New System.Windows.Forms.Button()
        Me.ButtonLoadTest = New System.Windows.Forms.Button()
        Me.ButtonTest = New System.Windows.Forms.Button()
        Me.CheckBoxDebugFrames = New System.Windows.Forms.CheckBox()
        Me.LabelFileCheck = New System.Windows.Forms.Label()
        Me.ButtonSaveTest = New System.Windows.Forms.Button()
        Me.ComboBoxRelativeTags = New Elegant.Ui.ComboBox()
        Me.ComboBoxRelativeTo = New Elegant.Ui.ComboBox()
        Me.ButtonUpdateItem = New Elegant.Ui.Button()
        Me.CheckBoxAlternateUpdate = New System.Windows.Forms.CheckBox()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.TextBoxItemPrZ = New System.Windows.Forms.TextBox()
        Me.LAB_L20 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_L19 = New System.Windows.Forms.Label()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_L17 = New System.Windows.Forms.Label()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.TextBoxItemZ = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TextBoxItemY = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TextBoxItemX = New System.Windows.Forms.TextBox()
        Me.TextBoxItemDimZ = New System.Windows.Forms.TextBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TextBoxItemDimX = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextBoxItemDimY = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TextBoxItemDZ = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TextBoxItemDX = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBoxItemDY = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TextBoxItemPrX = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TextBoxItemPrY = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CheckBoxAlternate = New System.Windows.Forms.CheckBox()
        Me.LAB_L16 = New System.Windows.Forms.Label()
        Me.LAB_L15 = New System.Windows.Forms.Label()
        Me.LAB_L14 = New System.Windows.Forms.Label()
        Me.LAB_L13 = New System.Windows.Forms.Label()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LabelSelectedItem = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBoxItemNewDimZ = New System.Windows.Forms.TextBox()
        Me.TextBoxItemNewDimX = New System.Windows.Forms.TextBox()
        Me.TextBoxItemNewDimY = New System.Windows.Forms.TextBox()
        Me.TextBoxNewDz = New System.Windows.Forms.TextBox()
        Me.TextBoxNewDx = New System.Windows.Forms.TextBox()
        Me.TextBoxNewDy = New System.Windows.Forms.TextBox()
        Me.TextBoxSelectedItem = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.ButtonAddItem = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ComboBoxNewRelativeTo = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBoxItemName = New System.Windows.Forms.TextBox()
        Me.CheckBoxUseSingleSection = New Elegant.Ui.CheckBox()
        Me.ButtonDeleteItem = New Elegant.Ui.Button()
        Me.ButtonAutoCompleteAllWallSegs = New Elegant.Ui.Button()
        Me.ButtonAutoComplete = New Elegant.Ui.Button()
        Me.GRB_Naming = New System.Windows.Forms.GroupBox()
        Me.ButtonRenameWallItems = New Elegant.Ui.Button()
        Me.Button1 = New Elegant.Ui.Button()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TextBoxStartNumbers = New System.Windows.Forms.TextBox()
        Me.CHK_ContinueNumbering = New System.Windows.Forms.CheckBox()
        Me.PAN_SecondaryNames = New System.Windows.Forms.Panel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TextBoxSecondaryNames = New System.Windows.Forms.TextBox()
        Me.CHK_NameSecondary = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBoxNamePrimary = New System.Windows.Forms.TextBox()
        Me.LabelItemName = New System.Windows.Forms.Label()
        Me.CBX_WallSectionCustom = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ListBoxItems = New System.Windows.Forms.ListBox()
        Me.ComboBoxSegments = New Elegant.Ui.ComboBox()
        Me.ComboBoxPerimeters = New Elegant.Ui.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PanelPlanViewOptions = New System.Windows.Forms.Panel()
        Me.CheckBoxDrawSupports = New System.Windows.Forms.CheckBox()
        Me.LabelMinElev = New System.Windows.Forms.Label()
        Me.TrackBarTop = New System.Windows.Forms.TrackBar()
        Me.LabelMaxElev = New System.Windows.Forms.Label()
        Me.CheckBoxItemConnections = New System.Windows.Forms.CheckBox()
        Me.TrackBarBottom = New System.Windows.Forms.TrackBar()
        Me.CheckBoxItemLabels = New System.Windows.Forms.CheckBox()
        Me.MyDrawingSections = New System.Windows.Forms.PictureBox()
        Me.myDrawingPreview = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CHK_HideUnreinforcedPiles = New System.Windows.Forms.CheckBox()
        Me.CHK_SecantoHideConrete = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutoZoom = New System.Windows.Forms.CheckBox()
        Me.MyDrawingSideView = New System.Windows.Forms.PictureBox()
        Me.CheckBoxItemSelection = New Elegant.Ui.CheckBox()
        Me.TabControlViews = New Elegant.Ui.TabControl()
        Me.TabPagePlanView = New Elegant.Ui.TabPage()
        Me.TabPageElevationView = New Elegant.Ui.TabPage()
        Me.TabPageSections = New Elegant.Ui.TabPage()
        Me.ToggleButtonPlanViewOptions = New Elegant.Ui.ToggleButton()
        Me.ToggleButtonUpdateItem = New Elegant.Ui.ToggleButton()
        Me.PanelUpdateItem = New Elegant.Ui.Panel()
        Me.ToggleButtonCreateItem = New Elegant.Ui.ToggleButton()
        Me.PanelCreateItem = New Elegant.Ui.Panel()
        Me.ToggleButtonComposition = New Elegant.Ui.ToggleButton()
        Me.ToggleButtonWizards = New Elegant.Ui.ToggleButton()
        Me.ToggleButtonDebug = New Elegant.Ui.ToggleButton()
        Me.PanelWizards = New Elegant.Ui.Panel()
        Me.PanelHeader = New Elegant.Ui.Panel()
        Me.ToggleButtonPerimeter = New Elegant.Ui.ToggleButton()
        Me.PanelPerimeter = New Elegant.Ui.Panel()
        CType(Me.TabControlWallPerimeter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGeneral.SuspendLayout()
        Me.SplitContainerProperties.Panel1.SuspendLayout()
        Me.SplitContainerProperties.Panel2.SuspendLayout()
        Me.SplitContainerProperties.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.PanelComposition.SuspendLayout()
        Me.GroupBoxDebug.SuspendLayout()
        CType(Me.TrackBarDtm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GRB_Naming.SuspendLayout()
        Me.PAN_SecondaryNames.SuspendLayout()
        Me.PanelPlanViewOptions.SuspendLayout()
        CType(Me.TrackBarTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyDrawingSections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.myDrawingPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.MyDrawingSideView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControlViews, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPagePlanView.SuspendLayout()
        Me.TabPageElevationView.SuspendLayout()
        Me.TabPageSections.SuspendLayout()
        Me.PanelUpdateItem.SuspendLayout()
        Me.PanelCreateItem.SuspendLayout()
        Me.PanelPerimeter.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlWallPerimeter
        '
        Me.TabControlWallPerimeter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlWallPerimeter.Location = New System.Drawing.Point(0, 0)
        Me.TabControlWallPerimeter.Name = "TabControlWallPerimeter"
        Me.TabControlWallPerimeter.SelectedTabPage = Me.TabPageGeneral
        Me.TabControlWallPerimeter.Size = New System.Drawing.Size(1219, 918)
        Me.TabControlWallPerimeter.TabIndex = 1
        Me.TabControlWallPerimeter.TabPages.AddRange(New Elegant.Ui.TabPage() {Me.TabPageGeneral})
        Me.TabControlWallPerimeter.Text = "Wall perimeter Designer"
        '
        'TabPageGeneral
        '
        Me.TabPageGeneral.ActiveControl = Nothing
        Me.TabPageGeneral.Controls.Add(Me.SplitContainerProperties)
        Me.TabPageGeneral.KeyTip = Nothing
        Me.TabPageGeneral.Name = "TabPageGeneral"
        Me.TabPageGeneral.Size = New System.Drawing.Size(1217, 897)
        Me.TabPageGeneral.TabIndex = 0
        Me.TabPageGeneral.Text = "General"
        '
        'SplitContainerProperties
        '
        Me.SplitContainerProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerProperties.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainerProperties.Id = "70bf7245-d220-42c5-9a77-40081a1640de"
        Me.SplitContainerProperties.IsSplitterFixed = True
        Me.SplitContainerProperties.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerProperties.Name = "SplitContainerProperties"
        '
        'SplitContainerProperties.Panel1
        '
        Me.SplitContainerProperties.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        '
        'SplitContainerProperties.Panel2
        '
        Me.SplitContainerProperties.Panel2.Controls.Add(Me.TabControlViews)
        Me.SplitContainerProperties.Panel2MinSize = 0
        Me.SplitContainerProperties.Size = New System.Drawing.Size(1217, 897)
        Me.SplitContainerProperties.SplitterDistance = 410
        Me.SplitContainerProperties.SplitterWidth = 8
        Me.SplitContainerProperties.TabIndex = 1
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.PanelHeader)
        Me.FlowLayoutPanel1.Controls.Add(Me.ToggleButtonPerimeter)
        Me.FlowLayoutPanel1.Controls.Add(Me.PanelPerimeter)
        Me.FlowLayoutPanel1.Controls.Add(Me.ToggleButtonComposition)
        Me.FlowLayoutPanel1.Controls.Add(Me.PanelComposition)
        Me.FlowLayoutPanel1.Controls.Add(Me.ToggleButtonWizards)
        Me.FlowLayoutPanel1.Controls.Add(Me.PanelWizards)
        Me.FlowLayoutPanel1.Controls.Add(Me.ToggleButtonUpdateItem)
        Me.FlowLayoutPanel1.Controls.Add(Me.PanelUpdateItem)
        Me.FlowLayoutPanel1.Controls.Add(Me.ToggleButtonCreateItem)
        Me.FlowLayoutPanel1.Controls.Add(Me.PanelCreateItem)
        Me.FlowLayoutPanel1.Controls.Add(Me.ToggleButtonDebug)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBoxDebug)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(410, 897)
        Me.FlowLayoutPanel1.TabIndex = 2
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'PanelComposition
        '
        Me.PanelComposition.Controls.Add(Me.GroupBox4)
        Me.PanelComposition.Location = New System.Drawing.Point(3, 138)
        Me.PanelComposition.Name = "PanelComposition"
        Me.PanelComposition.Size = New System.Drawing.Size(383, 375)
        Me.PanelComposition.TabIndex = 1
        Me.PanelComposition.Visible = False
        '
        'GroupBoxDebug
        '
        Me.GroupBoxDebug.Controls.Add(Me.TrackBarDtm)
        Me.GroupBoxDebug.Controls.Add(Me.CheckBoxGraphs)
        Me.GroupBoxDebug.Controls.Add(Me.CheckBoxDtm)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonUpdatePositions)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonLoadTest)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonTest)
        Me.GroupBoxDebug.Controls.Add(Me.CheckBoxDebugFrames)
        Me.GroupBoxDebug.Controls.Add(Me.LabelFileCheck)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonSaveTest)
        Me.GroupBoxDebug.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxDebug.Location = New System.Drawing.Point(3, 1169)
        Me.GroupBoxDebug.Name = "GroupBoxDebug"
        Me.GroupBoxDebug.Size = New System.Drawing.Size(384, 127)
        Me.GroupBoxDebug.TabIndex = 39
        Me.GroupBoxDebug.TabStop = False
        Me.GroupBoxDebug.Text = "Debug Panel"
        Me.GroupBoxDebug.Visible = False
        '
        'TrackBarDtm
        '
        Me.TrackBarDtm.Location = New System.Drawing.Point(120, 67)
        Me.TrackBarDtm.Name = "TrackBarDtm"
        Me.TrackBarDtm.Size = New System.Drawing.Size(79, 45)
        Me.TrackBarDtm.TabIndex = 74
        Me.TrackBarDtm.Visible = False
        '
        'CheckBoxGraphs
        '
        Me.CheckBoxGraphs.AutoSize = True
        Me.CheckBoxGraphs.Location = New System.Drawing.Point(15, 90)
        Me.CheckBoxGraphs.Name = "CheckBoxGraphs"
        Me.CheckBoxGraphs.Size = New System.Drawing.Size(98, 17)
        Me.CheckBoxGraphs.TabIndex = 73
        Me.CheckBoxGraphs.Text = "Render Graphs"
        Me.CheckBoxGraphs.UseVisualStyleBackColor = True
        '
        'CheckBoxDtm
        '
        Me.CheckBoxDtm.AutoSize = True
        Me.CheckBoxDtm.Location = New System.Drawing.Point(15, 67)
        Me.CheckBoxDtm.Name = "CheckBoxDtm"
        Me.CheckBoxDtm.Size = New System.Drawing.Size(88, 17)
        Me.CheckBoxDtm.TabIndex = 73
        Me.CheckBoxDtm.Text = "Render DTM"
        Me.CheckBoxDtm.UseVisualStyleBackColor = True
        '
        'ButtonUpdatePositions
        '
        Me.ButtonUpdatePositions.Location = New System.Drawing.Point(94, 15)
        Me.ButtonUpdatePositions.Name = "ButtonUpdatePositions"
        Me.ButtonUpdatePositions.Size = New System.Drawing.Size(118, 23)
        Me.ButtonUpdatePositions.TabIndex = 15
        Me.ButtonUpdatePositions.Text = "Update positions"
        Me.ButtonUpdatePositions.UseVisualStyleBackColor = True
        '
        'ButtonLoadTest
        '
        Me.ButtonLoadTest.Location = New System.Drawing.Point(287, 72)
        Me.ButtonLoadTest.Name = "ButtonLoadTest"
        Me.ButtonLoadTest.Size = New System.Drawing.Size(53, 23)
        Me.ButtonLoadTest.TabIndex = 2
        Me.ButtonLoadTest.Text = "Load"
        Me.ButtonLoadTest.UseVisualStyleBackColor = True
        '
        'ButtonTest
        '
        Me.ButtonTest.Location = New System.Drawing.Point(13, 15)
        Me.ButtonTest.Name = "ButtonTest"
        Me.ButtonTest.Size = New System.Drawing.Size(75, 23)
        Me.ButtonTest.TabIndex = 71
        Me.ButtonTest.Text = "Test button"
        Me.ButtonTest.UseVisualStyleBackColor = True
        '
        'CheckBoxDebugFrames
        '
        Me.CheckBoxDebugFrames.AutoSize = True
        Me.CheckBoxDebugFrames.Location = New System.Drawing.Point(15, 44)
        Me.CheckBoxDebugFrames.Name = "CheckBoxDebugFrames"
        Me.CheckBoxDebugFrames.Size = New System.Drawing.Size(128, 17)
        Me.CheckBoxDebugFrames.TabIndex = 72
        Me.CheckBoxDebugFrames.Text = "Render debug frames"
        Me.CheckBoxDebugFrames.UseVisualStyleBackColor = True
        '
        'LabelFileCheck
        '
        Me.LabelFileCheck.AutoSize = True
        Me.LabelFileCheck.Location = New System.Drawing.Point(232, 56)
        Me.LabelFileCheck.Name = "LabelFileCheck"
        Me.LabelFileCheck.Size = New System.Drawing.Size(82, 13)
        Me.LabelFileCheck.TabIndex = 0
        Me.LabelFileCheck.Text = "Save file status:"
        '
        'ButtonSaveTest
        '
        Me.ButtonSaveTest.Location = New System.Drawing.Point(228, 72)
        Me.ButtonSaveTest.Name = "ButtonSaveTest"
        Me.ButtonSaveTest.Size = New System.Drawing.Size(53, 23)
        Me.ButtonSaveTest.TabIndex = 1
        Me.ButtonSaveTest.Text = "Save"
        Me.ButtonSaveTest.UseVisualStyleBackColor = True
        '
        'ComboBoxRelativeTags
        '
        Me.ComboBoxRelativeTags.FormattingEnabled = False
        Me.ComboBoxRelativeTags.Id = "a447e63b-22a1-4f1a-b399-59c5555c7995"
        Me.ComboBoxRelativeTags.Location = New System.Drawing.Point(138, 21)
        Me.ComboBoxRelativeTags.Name = "ComboBoxRelativeTags"
        Me.ComboBoxRelativeTags.Size = New System.Drawing.Size(133, 21)
        Me.ComboBoxRelativeTags.TabIndex = 89
        Me.ComboBoxRelativeTags.TextEditorWidth = 114
        '
        'ComboBoxRelativeTo
        '
        Me.ComboBoxRelativeTo.FormattingEnabled = False
        Me.ComboBoxRelativeTo.Id = "d06c271a-d1e3-45dc-af43-0d18b79b9560"
        Me.ComboBoxRelativeTo.Location = New System.Drawing.Point(9, 21)
        Me.ComboBoxRelativeTo.Name = "ComboBoxRelativeTo"
        Me.ComboBoxRelativeTo.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxRelativeTo.TabIndex = 88
        Me.ComboBoxRelativeTo.TextEditorWidth = 102
        '
        'ButtonUpdateItem
        '
        Me.ButtonUpdateItem.Id = "3c8f90b0-deda-499e-85cd-d1370794922b"
        Me.ButtonUpdateItem.Location = New System.Drawing.Point(283, 21)
        Me.ButtonUpdateItem.Name = "ButtonUpdateItem"
        Me.ButtonUpdateItem.Size = New System.Drawing.Size(75, 21)
        Me.ButtonUpdateItem.TabIndex = 87
        Me.ButtonUpdateItem.Text = "Update item"
        '
        'CheckBoxAlternateUpdate
        '
        Me.CheckBoxAlternateUpdate.AutoSize = True
        Me.CheckBoxAlternateUpdate.Location = New System.Drawing.Point(27, 135)
        Me.CheckBoxAlternateUpdate.Name = "CheckBoxAlternateUpdate"
        Me.CheckBoxAlternateUpdate.Size = New System.Drawing.Size(91, 17)
        Me.CheckBoxAlternateUpdate.TabIndex = 86
        Me.CheckBoxAlternateUpdate.Text = "Alternate form"
        Me.CheckBoxAlternateUpdate.UseVisualStyleBackColor = True
        Me.CheckBoxAlternateUpdate.Visible = False
        '
        'LAB_L23
        '
        Me.LAB_L23.AutoSize = True
        Me.LAB_L23.Location = New System.Drawing.Point(329, 113)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L23.TabIndex = 84
        Me.LAB_L23.Text = "ft"
        '
        'LAB_L7
        '
        Me.LAB_L7.AutoSize = True
        Me.LAB_L7.Location = New System.Drawing.Point(199, 226)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L7.TabIndex = 76
        Me.LAB_L7.Text = "ft"
        '
        'TextBoxItemPrZ
        '
        Me.TextBoxItemPrZ.Enabled = False
        Me.TextBoxItemPrZ.Location = New System.Drawing.Point(270, 223)
        Me.TextBoxItemPrZ.Name = "TextBoxItemPrZ"
        Me.TextBoxItemPrZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemPrZ.TabIndex = 69
        '
        'LAB_L20
        '
        Me.LAB_L20.AutoSize = True
        Me.LAB_L20.Location = New System.Drawing.Point(329, 70)
        Me.LAB_L20.Name = "LAB_L20"
        Me.LAB_L20.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L20.TabIndex = 83
        Me.LAB_L20.Text = "ft"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(28, 165)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(184, 13)
        Me.Label35.TabIndex = 26
        Me.Label35.Text = "Relative position to wall segment start"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(111, 184)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "dyr:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L22
        '
        Me.LAB_L22.AutoSize = True
        Me.LAB_L22.Location = New System.Drawing.Point(195, 113)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L22.TabIndex = 82
        Me.LAB_L22.Text = "ft"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(244, 184)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 13)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "dzr:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L19
        '
        Me.LAB_L19.AutoSize = True
        Me.LAB_L19.Location = New System.Drawing.Point(195, 70)
        Me.LAB_L19.Name = "LAB_L19"
        Me.LAB_L19.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L19.TabIndex = 81
        Me.LAB_L19.Text = "ft"
        '
        'LAB_L9
        '
        Me.LAB_L9.AutoSize = True
        Me.LAB_L9.Location = New System.Drawing.Point(331, 227)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L9.TabIndex = 78
        Me.LAB_L9.Text = "ft"
        '
        'LAB_L21
        '
        Me.LAB_L21.AutoSize = True
        Me.LAB_L21.Location = New System.Drawing.Point(88, 114)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L21.TabIndex = 80
        Me.LAB_L21.Text = "ft"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(2, 184)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "dxr:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L17
        '
        Me.LAB_L17.AutoSize = True
        Me.LAB_L17.Location = New System.Drawing.Point(88, 71)
        Me.LAB_L17.Name = "LAB_L17"
        Me.LAB_L17.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L17.TabIndex = 79
        Me.LAB_L17.Text = "ft"
        '
        'LAB_L8
        '
        Me.LAB_L8.AutoSize = True
        Me.LAB_L8.Location = New System.Drawing.Point(331, 184)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L8.TabIndex = 77
        Me.LAB_L8.Text = "ft"
        '
        'TextBoxItemZ
        '
        Me.TextBoxItemZ.Enabled = False
        Me.TextBoxItemZ.Location = New System.Drawing.Point(270, 181)
        Me.TextBoxItemZ.Name = "TextBoxItemZ"
        Me.TextBoxItemZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemZ.TabIndex = 30
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(15, 5)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(75, 13)
        Me.Label36.TabIndex = 62
        Me.Label36.Text = "Item reference"
        Me.Label36.Visible = False
        '
        'TextBoxItemY
        '
        Me.TextBoxItemY.Enabled = False
        Me.TextBoxItemY.Location = New System.Drawing.Point(136, 181)
        Me.TextBoxItemY.Name = "TextBoxItemY"
        Me.TextBoxItemY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemY.TabIndex = 17
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(141, 6)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(58, 13)
        Me.Label37.TabIndex = 62
        Me.Label37.Text = "Relative to"
        Me.Label37.Visible = False
        '
        'LAB_L6
        '
        Me.LAB_L6.AutoSize = True
        Me.LAB_L6.Location = New System.Drawing.Point(199, 184)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L6.TabIndex = 75
        Me.LAB_L6.Text = "ft"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(224, 112)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(41, 13)
        Me.Label30.TabIndex = 61
        Me.Label30.Text = "Height:"
        '
        'TextBoxItemX
        '
        Me.TextBoxItemX.Enabled = False
        Me.TextBoxItemX.Location = New System.Drawing.Point(27, 181)
        Me.TextBoxItemX.Name = "TextBoxItemX"
        Me.TextBoxItemX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemX.TabIndex = 0
        '
        'TextBoxItemDimZ
        '
        Me.TextBoxItemDimZ.Location = New System.Drawing.Point(267, 109)
        Me.TextBoxItemDimZ.Name = "TextBoxItemDimZ"
        Me.TextBoxItemDimZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDimZ.TabIndex = 60
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(87, 228)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L5.TabIndex = 74
        Me.LAB_L5.Text = "ft"
        '
        'TextBoxItemDimX
        '
        Me.TextBoxItemDimX.Location = New System.Drawing.Point(27, 109)
        Me.TextBoxItemDimX.Name = "TextBoxItemDimX"
        Me.TextBoxItemDimX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDimX.TabIndex = 56
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(28, 207)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(143, 13)
        Me.Label42.TabIndex = 68
        Me.Label42.Text = "Wall Item Global Coordinates"
        '
        'TextBoxItemDimY
        '
        Me.TextBoxItemDimY.Location = New System.Drawing.Point(133, 109)
        Me.TextBoxItemDimY.Name = "TextBoxItemDimY"
        Me.TextBoxItemDimY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDimY.TabIndex = 58
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(87, 185)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L1.TabIndex = 73
        Me.LAB_L1.Text = "ft"
        '
        'TextBoxItemDZ
        '
        Me.TextBoxItemDZ.Location = New System.Drawing.Point(267, 68)
        Me.TextBoxItemDZ.Name = "TextBoxItemDZ"
        Me.TextBoxItemDZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDZ.TabIndex = 32
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(119, 226)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(17, 13)
        Me.Label41.TabIndex = 67
        Me.Label41.Text = "Y:"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxItemDX
        '
        Me.TextBoxItemDX.Location = New System.Drawing.Point(27, 68)
        Me.TextBoxItemDX.Name = "TextBoxItemDX"
        Me.TextBoxItemDX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDX.TabIndex = 20
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(224, 226)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(47, 13)
        Me.Label40.TabIndex = 70
        Me.Label40.Text = "Elev. (Z)"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxItemDY
        '
        Me.TextBoxItemDY.Location = New System.Drawing.Point(133, 68)
        Me.TextBoxItemDY.Name = "TextBoxItemDY"
        Me.TextBoxItemDY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDY.TabIndex = 22
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 226)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(17, 13)
        Me.Label39.TabIndex = 65
        Me.Label39.Text = "X:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(24, 91)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(82, 13)
        Me.Label31.TabIndex = 55
        Me.Label31.Text = "Item dimensions"
        '
        'TextBoxItemPrX
        '
        Me.TextBoxItemPrX.Enabled = False
        Me.TextBoxItemPrX.Location = New System.Drawing.Point(27, 223)
        Me.TextBoxItemPrX.Name = "TextBoxItemPrX"
        Me.TextBoxItemPrX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemPrX.TabIndex = 64
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(116, 112)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(16, 13)
        Me.Label32.TabIndex = 59
        Me.Label32.Text = "d:"
        '
        'TextBoxItemPrY
        '
        Me.TextBoxItemPrY.Enabled = False
        Me.TextBoxItemPrY.Location = New System.Drawing.Point(136, 223)
        Me.TextBoxItemPrY.Name = "TextBoxItemPrY"
        Me.TextBoxItemPrY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemPrY.TabIndex = 66
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(10, 112)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(16, 13)
        Me.Label33.TabIndex = 57
        Me.Label33.Text = "L:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(244, 71)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(21, 13)
        Me.Label20.TabIndex = 33
        Me.Label20.Text = "dz:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(24, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(106, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Offset from reference"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 71)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "dx:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(111, 71)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "dy:"
        '
        'CheckBoxAlternate
        '
        Me.CheckBoxAlternate.AutoSize = True
        Me.CheckBoxAlternate.Location = New System.Drawing.Point(24, 151)
        Me.CheckBoxAlternate.Name = "CheckBoxAlternate"
        Me.CheckBoxAlternate.Size = New System.Drawing.Size(91, 17)
        Me.CheckBoxAlternate.TabIndex = 85
        Me.CheckBoxAlternate.Text = "Alternate form"
        Me.CheckBoxAlternate.UseVisualStyleBackColor = True
        Me.CheckBoxAlternate.Visible = False
        '
        'LAB_L16
        '
        Me.LAB_L16.AutoSize = True
        Me.LAB_L16.Location = New System.Drawing.Point(331, 128)
        Me.LAB_L16.Name = "LAB_L16"
        Me.LAB_L16.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L16.TabIndex = 84
        Me.LAB_L16.Text = "ft"
        '
        'LAB_L15
        '
        Me.LAB_L15.AutoSize = True
        Me.LAB_L15.Location = New System.Drawing.Point(331, 88)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L15.TabIndex = 83
        Me.LAB_L15.Text = "ft"
        '
        'LAB_L14
        '
        Me.LAB_L14.AutoSize = True
        Me.LAB_L14.Location = New System.Drawing.Point(199, 128)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L14.TabIndex = 82
        Me.LAB_L14.Text = "ft"
        '
        'LAB_L13
        '
        Me.LAB_L13.AutoSize = True
        Me.LAB_L13.Location = New System.Drawing.Point(199, 88)
        Me.LAB_L13.Name = "LAB_L13"
        Me.LAB_L13.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L13.TabIndex = 81
        Me.LAB_L13.Text = "ft"
        '
        'LAB_L12
        '
        Me.LAB_L12.AutoSize = True
        Me.LAB_L12.Location = New System.Drawing.Point(87, 128)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L12.TabIndex = 80
        Me.LAB_L12.Text = "ft"
        '
        'LAB_L11
        '
        Me.LAB_L11.AutoSize = True
        Me.LAB_L11.Location = New System.Drawing.Point(87, 89)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L11.TabIndex = 79
        Me.LAB_L11.Text = "ft"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(27, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(75, 13)
        Me.Label21.TabIndex = 63
        Me.Label21.Text = "Item reference"
        Me.Label21.Visible = False
        '
        'LabelSelectedItem
        '
        Me.LabelSelectedItem.AutoSize = True
        Me.LabelSelectedItem.Location = New System.Drawing.Point(153, 17)
        Me.LabelSelectedItem.Name = "LabelSelectedItem"
        Me.LabelSelectedItem.Size = New System.Drawing.Size(58, 13)
        Me.LabelSelectedItem.TabIndex = 64
        Me.LabelSelectedItem.Text = "Relative to"
        Me.LabelSelectedItem.Visible = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(227, 128)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(41, 13)
        Me.Label26.TabIndex = 54
        Me.Label26.Text = "Height:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxItemNewDimZ
        '
        Me.TextBoxItemNewDimZ.Location = New System.Drawing.Point(270, 125)
        Me.TextBoxItemNewDimZ.Name = "TextBoxItemNewDimZ"
        Me.TextBoxItemNewDimZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemNewDimZ.TabIndex = 53
        '
        'TextBoxItemNewDimX
        '
        Me.TextBoxItemNewDimX.Location = New System.Drawing.Point(25, 125)
        Me.TextBoxItemNewDimX.Name = "TextBoxItemNewDimX"
        Me.TextBoxItemNewDimX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemNewDimX.TabIndex = 49
        '
        'TextBoxItemNewDimY
        '
        Me.TextBoxItemNewDimY.Location = New System.Drawing.Point(137, 125)
        Me.TextBoxItemNewDimY.Name = "TextBoxItemNewDimY"
        Me.TextBoxItemNewDimY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemNewDimY.TabIndex = 51
        '
        'TextBoxNewDz
        '
        Me.TextBoxNewDz.Location = New System.Drawing.Point(270, 85)
        Me.TextBoxNewDz.Name = "TextBoxNewDz"
        Me.TextBoxNewDz.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxNewDz.TabIndex = 45
        Me.TextBoxNewDz.Text = "0"
        '
        'TextBoxNewDx
        '
        Me.TextBoxNewDx.Location = New System.Drawing.Point(25, 85)
        Me.TextBoxNewDx.Name = "TextBoxNewDx"
        Me.TextBoxNewDx.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxNewDx.TabIndex = 41
        Me.TextBoxNewDx.Text = "0"
        '
        'TextBoxNewDy
        '
        Me.TextBoxNewDy.Location = New System.Drawing.Point(137, 85)
        Me.TextBoxNewDy.Name = "TextBoxNewDy"
        Me.TextBoxNewDy.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxNewDy.TabIndex = 43
        Me.TextBoxNewDy.Text = "0"
        '
        'TextBoxSelectedItem
        '
        Me.TextBoxSelectedItem.Enabled = False
        Me.TextBoxSelectedItem.Location = New System.Drawing.Point(152, 35)
        Me.TextBoxSelectedItem.Name = "TextBoxSelectedItem"
        Me.TextBoxSelectedItem.Size = New System.Drawing.Size(89, 20)
        Me.TextBoxSelectedItem.TabIndex = 29
        Me.TextBoxSelectedItem.Visible = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(23, 108)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(82, 13)
        Me.Label27.TabIndex = 48
        Me.Label27.Text = "Item dimensions"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(119, 128)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(16, 13)
        Me.Label28.TabIndex = 52
        Me.Label28.Text = "d:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 128)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(16, 13)
        Me.Label29.TabIndex = 50
        Me.Label29.Text = "L:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonAddItem
        '
        Me.ButtonAddItem.Location = New System.Drawing.Point(247, 33)
        Me.ButtonAddItem.Name = "ButtonAddItem"
        Me.ButtonAddItem.Size = New System.Drawing.Size(103, 23)
        Me.ButtonAddItem.TabIndex = 47
        Me.ButtonAddItem.Text = "Add item"
        Me.ButtonAddItem.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(244, 88)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(21, 13)
        Me.Label22.TabIndex = 46
        Me.Label22.Text = "dz:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxNewRelativeTo
        '
        Me.ComboBoxNewRelativeTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxNewRelativeTo.FormattingEnabled = True
        Me.ComboBoxNewRelativeTo.Location = New System.Drawing.Point(25, 35)
        Me.ComboBoxNewRelativeTo.Name = "ComboBoxNewRelativeTo"
        Me.ComboBoxNewRelativeTo.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxNewRelativeTo.TabIndex = 25
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(22, 69)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(106, 13)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "Offset from reference"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(116, 88)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 13)
        Me.Label23.TabIndex = 44
        Me.Label23.Text = "dy:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 88)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(21, 13)
        Me.Label24.TabIndex = 42
        Me.Label24.Text = "dx:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBoxItemName)
        Me.GroupBox4.Controls.Add(Me.CheckBoxUseSingleSection)
        Me.GroupBox4.Controls.Add(Me.ButtonDeleteItem)
        Me.GroupBox4.Controls.Add(Me.ButtonAutoCompleteAllWallSegs)
        Me.GroupBox4.Controls.Add(Me.ButtonAutoComplete)
        Me.GroupBox4.Controls.Add(Me.GRB_Naming)
        Me.GroupBox4.Controls.Add(Me.LabelItemName)
        Me.GroupBox4.Controls.Add(Me.CBX_WallSectionCustom)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.ListBoxItems)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(383, 362)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "(Define wall items such as piles in segment)"
        '
        'TextBoxItemName
        '
        Me.TextBoxItemName.Location = New System.Drawing.Point(257, 52)
        Me.TextBoxItemName.Name = "TextBoxItemName"
        Me.TextBoxItemName.Size = New System.Drawing.Size(111, 20)
        Me.TextBoxItemName.TabIndex = 43
        '
        'CheckBoxUseSingleSection
        '
        Me.CheckBoxUseSingleSection.Id = "b5464089-b257-4787-9ea5-995edf1ade2c"
        Me.CheckBoxUseSingleSection.Location = New System.Drawing.Point(9, 16)
        Me.CheckBoxUseSingleSection.Name = "CheckBoxUseSingleSection"
        Me.CheckBoxUseSingleSection.Size = New System.Drawing.Size(264, 24)
        Me.CheckBoxUseSingleSection.TabIndex = 42
        Me.CheckBoxUseSingleSection.Text = "Do not define individual wall items on wall segment"
        '
        'ButtonDeleteItem
        '
        Me.ButtonDeleteItem.Id = "4aba9413-dede-49d1-9c01-41c15443ce41"
        Me.ButtonDeleteItem.Location = New System.Drawing.Point(9, 300)
        Me.ButtonDeleteItem.Name = "ButtonDeleteItem"
        Me.ButtonDeleteItem.Size = New System.Drawing.Size(113, 23)
        Me.ButtonDeleteItem.TabIndex = 41
        Me.ButtonDeleteItem.Text = "Delete item"
        '
        'ButtonAutoCompleteAllWallSegs
        '
        Me.ButtonAutoCompleteAllWallSegs.Id = "b0d599a2-9db6-438a-9d7c-4a26ad7c9d4a"
        Me.ButtonAutoCompleteAllWallSegs.Location = New System.Drawing.Point(253, 80)
        Me.ButtonAutoCompleteAllWallSegs.Name = "ButtonAutoCompleteAllWallSegs"
        Me.ButtonAutoCompleteAllWallSegs.Size = New System.Drawing.Size(118, 52)
        Me.ButtonAutoCompleteAllWallSegs.TabIndex = 40
        Me.ButtonAutoCompleteAllWallSegs.Text = "Auto-Generate all wall items in wall perimeter"
        Me.ButtonAutoCompleteAllWallSegs.WordWrap = True
        '
        'ButtonAutoComplete
        '
        Me.ButtonAutoComplete.Id = "5b02bb62-516c-4991-be80-37f4ac0673df"
        Me.ButtonAutoComplete.Location = New System.Drawing.Point(130, 80)
        Me.ButtonAutoComplete.Name = "ButtonAutoComplete"
        Me.ButtonAutoComplete.Size = New System.Drawing.Size(118, 52)
        Me.ButtonAutoComplete.TabIndex = 39
        Me.ButtonAutoComplete.Text = "Auto-Generate wall items in wall segment"
        Me.ButtonAutoComplete.WordWrap = True
        '
        'GRB_Naming
        '
        Me.GRB_Naming.Controls.Add(Me.ButtonRenameWallItems)
        Me.GRB_Naming.Controls.Add(Me.Button1)
        Me.GRB_Naming.Controls.Add(Me.Label48)
        Me.GRB_Naming.Controls.Add(Me.TextBoxStartNumbers)
        Me.GRB_Naming.Controls.Add(Me.CHK_ContinueNumbering)
        Me.GRB_Naming.Controls.Add(Me.PAN_SecondaryNames)
        Me.GRB_Naming.Controls.Add(Me.CHK_NameSecondary)
        Me.GRB_Naming.Controls.Add(Me.Label46)
        Me.GRB_Naming.Controls.Add(Me.TextBoxNamePrimary)
        Me.GRB_Naming.Location = New System.Drawing.Point(128, 135)
        Me.GRB_Naming.Name = "GRB_Naming"
        Me.GRB_Naming.Size = New System.Drawing.Size(248, 190)
        Me.GRB_Naming.TabIndex = 38
        Me.GRB_Naming.TabStop = False
        Me.GRB_Naming.Text = "Naming conventions (for autocomplete)"
        '
        'ButtonRenameWallItems
        '
        Me.ButtonRenameWallItems.Id = "e6efb7e0-06cf-4ef3-9302-9862e4394f10"
        Me.ButtonRenameWallItems.Location = New System.Drawing.Point(125, 141)
        Me.ButtonRenameWallItems.Name = "ButtonRenameWallItems"
        Me.ButtonRenameWallItems.Size = New System.Drawing.Size(118, 42)
        Me.ButtonRenameWallItems.TabIndex = 46
        Me.ButtonRenameWallItems.Text = "Rename all wall items in wall perimeter"
        Me.ButtonRenameWallItems.WordWrap = True
        '
        'Button1
        '
        Me.Button1.Id = "022cd6db-3ffc-476e-a8f0-ea19c0aaefbc"
        Me.Button1.Location = New System.Drawing.Point(2, 141)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(118, 42)
        Me.Button1.TabIndex = 41
        Me.Button1.Text = "Rename all wall items in wall segment"
        Me.Button1.WordWrap = True
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(10, 62)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(118, 17)
        Me.Label48.TabIndex = 45
        Me.Label48.Text = "Start item number"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxStartNumbers
        '
        Me.TextBoxStartNumbers.Location = New System.Drawing.Point(130, 61)
        Me.TextBoxStartNumbers.Name = "TextBoxStartNumbers"
        Me.TextBoxStartNumbers.Size = New System.Drawing.Size(111, 20)
        Me.TextBoxStartNumbers.TabIndex = 44
        Me.TextBoxStartNumbers.Text = "1"
        '
        'CHK_ContinueNumbering
        '
        Me.CHK_ContinueNumbering.AutoSize = True
        Me.CHK_ContinueNumbering.Location = New System.Drawing.Point(3, 41)
        Me.CHK_ContinueNumbering.Name = "CHK_ContinueNumbering"
        Me.CHK_ContinueNumbering.Size = New System.Drawing.Size(160, 17)
        Me.CHK_ContinueNumbering.TabIndex = 43
        Me.CHK_ContinueNumbering.Text = "Uniform perimeter numbering"
        Me.CHK_ContinueNumbering.UseVisualStyleBackColor = True
        '
        'PAN_SecondaryNames
        '
        Me.PAN_SecondaryNames.Controls.Add(Me.Label47)
        Me.PAN_SecondaryNames.Controls.Add(Me.TextBoxSecondaryNames)
        Me.PAN_SecondaryNames.Location = New System.Drawing.Point(10, 118)
        Me.PAN_SecondaryNames.Name = "PAN_SecondaryNames"
        Me.PAN_SecondaryNames.Size = New System.Drawing.Size(233, 23)
        Me.PAN_SecondaryNames.TabIndex = 41
        Me.PAN_SecondaryNames.Visible = False
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(0, 3)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(118, 17)
        Me.Label47.TabIndex = 41
        Me.Label47.Text = "Secondary item prefix"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxSecondaryNames
        '
        Me.TextBoxSecondaryNames.Location = New System.Drawing.Point(121, 1)
        Me.TextBoxSecondaryNames.Name = "TextBoxSecondaryNames"
        Me.TextBoxSecondaryNames.Size = New System.Drawing.Size(111, 20)
        Me.TextBoxSecondaryNames.TabIndex = 40
        Me.TextBoxSecondaryNames.Text = "SecItem"
        '
        'CHK_NameSecondary
        '
        Me.CHK_NameSecondary.AutoSize = True
        Me.CHK_NameSecondary.Location = New System.Drawing.Point(5, 99)
        Me.CHK_NameSecondary.Name = "CHK_NameSecondary"
        Me.CHK_NameSecondary.Size = New System.Drawing.Size(231, 17)
        Me.CHK_NameSecondary.TabIndex = 40
        Me.CHK_NameSecondary.Text = "Name secondary items with different system"
        Me.CHK_NameSecondary.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(8, 17)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(118, 17)
        Me.Label46.TabIndex = 39
        Me.Label46.Text = "Item name prefix"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxNamePrimary
        '
        Me.TextBoxNamePrimary.Location = New System.Drawing.Point(129, 15)
        Me.TextBoxNamePrimary.Name = "TextBoxNamePrimary"
        Me.TextBoxNamePrimary.Size = New System.Drawing.Size(111, 20)
        Me.TextBoxNamePrimary.TabIndex = 38
        Me.TextBoxNamePrimary.Text = "Item"
        '
        'LabelItemName
        '
        Me.LabelItemName.Location = New System.Drawing.Point(130, 55)
        Me.LabelItemName.Name = "LabelItemName"
        Me.LabelItemName.Size = New System.Drawing.Size(118, 17)
        Me.LabelItemName.TabIndex = 37
        Me.LabelItemName.Text = "Wall item name"
        Me.LabelItemName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallSectionCustom
        '
        Me.CBX_WallSectionCustom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSectionCustom.FormattingEnabled = True
        Me.CBX_WallSectionCustom.Location = New System.Drawing.Point(127, 331)
        Me.CBX_WallSectionCustom.Name = "CBX_WallSectionCustom"
        Me.CBX_WallSectionCustom.Size = New System.Drawing.Size(243, 21)
        Me.CBX_WallSectionCustom.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(10, 331)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(110, 18)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Selected wall section"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Items"
        '
        'ListBoxItems
        '
        Me.ListBoxItems.FormattingEnabled = True
        Me.ListBoxItems.Location = New System.Drawing.Point(11, 59)
        Me.ListBoxItems.Name = "ListBoxItems"
        Me.ListBoxItems.Size = New System.Drawing.Size(111, 238)
        Me.ListBoxItems.TabIndex = 14
        '
        'ComboBoxSegments
        '
        Me.ComboBoxSegments.FormattingEnabled = False
        Me.ComboBoxSegments.Id = "ad302dc3-adc5-4bb8-a123-0fb28a881941"
        Me.ComboBoxSegments.Location = New System.Drawing.Point(177, 22)
        Me.ComboBoxSegments.Name = "ComboBoxSegments"
        Me.ComboBoxSegments.Size = New System.Drawing.Size(187, 21)
        Me.ComboBoxSegments.TabIndex = 42
        Me.ComboBoxSegments.TextEditorWidth = 168
        '
        'ComboBoxPerimeters
        '
        Me.ComboBoxPerimeters.FormattingEnabled = False
        Me.ComboBoxPerimeters.Id = "d9c4faa5-8f97-4c8c-a376-4d7d49723172"
        Me.ComboBoxPerimeters.Location = New System.Drawing.Point(14, 22)
        Me.ComboBoxPerimeters.Name = "ComboBoxPerimeters"
        Me.ComboBoxPerimeters.Size = New System.Drawing.Size(148, 21)
        Me.ComboBoxPerimeters.TabIndex = 41
        Me.ComboBoxPerimeters.TextEditorWidth = 129
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(15, 7)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(95, 13)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "Selected perimeter"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(174, 7)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(95, 13)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Selected segment:"
        '
        'PanelPlanViewOptions
        '
        Me.PanelPlanViewOptions.Controls.Add(Me.CheckBoxDrawSupports)
        Me.PanelPlanViewOptions.Controls.Add(Me.LabelMinElev)
        Me.PanelPlanViewOptions.Controls.Add(Me.TrackBarTop)
        Me.PanelPlanViewOptions.Controls.Add(Me.LabelMaxElev)
        Me.PanelPlanViewOptions.Controls.Add(Me.CheckBoxItemConnections)
        Me.PanelPlanViewOptions.Controls.Add(Me.TrackBarBottom)
        Me.PanelPlanViewOptions.Controls.Add(Me.CheckBoxItemLabels)
        Me.PanelPlanViewOptions.Location = New System.Drawing.Point(0, 26)
        Me.PanelPlanViewOptions.Name = "PanelPlanViewOptions"
        Me.PanelPlanViewOptions.Size = New System.Drawing.Size(177, 191)
        Me.PanelPlanViewOptions.TabIndex = 3
        Me.PanelPlanViewOptions.Visible = False
        '
        'CheckBoxDrawSupports
        '
        Me.CheckBoxDrawSupports.Checked = True
        Me.CheckBoxDrawSupports.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxDrawSupports.Location = New System.Drawing.Point(3, 66)
        Me.CheckBoxDrawSupports.Name = "CheckBoxDrawSupports"
        Me.CheckBoxDrawSupports.Size = New System.Drawing.Size(84, 21)
        Me.CheckBoxDrawSupports.TabIndex = 72
        Me.CheckBoxDrawSupports.Text = "Supports"
        Me.CheckBoxDrawSupports.UseVisualStyleBackColor = True
        '
        'LabelMinElev
        '
        Me.LabelMinElev.AutoSize = True
        Me.LabelMinElev.Location = New System.Drawing.Point(20, 126)
        Me.LabelMinElev.Name = "LabelMinElev"
        Me.LabelMinElev.Size = New System.Drawing.Size(33, 13)
        Me.LabelMinElev.TabIndex = 75
        Me.LabelMinElev.Text = "Min - "
        '
        'TrackBarTop
        '
        Me.TrackBarTop.Location = New System.Drawing.Point(84, 6)
        Me.TrackBarTop.Name = "TrackBarTop"
        Me.TrackBarTop.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBarTop.Size = New System.Drawing.Size(45, 140)
        Me.TrackBarTop.TabIndex = 73
        '
        'LabelMaxElev
        '
        Me.LabelMaxElev.AutoSize = True
        Me.LabelMaxElev.Location = New System.Drawing.Point(20, 6)
        Me.LabelMaxElev.Name = "LabelMaxElev"
        Me.LabelMaxElev.Size = New System.Drawing.Size(36, 13)
        Me.LabelMaxElev.TabIndex = 74
        Me.LabelMaxElev.Text = "Max - "
        '
        'CheckBoxItemConnections
        '
        Me.CheckBoxItemConnections.Checked = True
        Me.CheckBoxItemConnections.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxItemConnections.Location = New System.Drawing.Point(3, 47)
        Me.CheckBoxItemConnections.Name = "CheckBoxItemConnections"
        Me.CheckBoxItemConnections.Size = New System.Drawing.Size(100, 22)
        Me.CheckBoxItemConnections.TabIndex = 29
        Me.CheckBoxItemConnections.Text = "Item relations"
        Me.CheckBoxItemConnections.UseVisualStyleBackColor = True
        '
        'TrackBarBottom
        '
        Me.TrackBarBottom.Location = New System.Drawing.Point(123, 6)
        Me.TrackBarBottom.Name = "TrackBarBottom"
        Me.TrackBarBottom.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBarBottom.Size = New System.Drawing.Size(45, 140)
        Me.TrackBarBottom.TabIndex = 73
        Me.TrackBarBottom.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'CheckBoxItemLabels
        '
        Me.CheckBoxItemLabels.Checked = True
        Me.CheckBoxItemLabels.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxItemLabels.Location = New System.Drawing.Point(3, 31)
        Me.CheckBoxItemLabels.Name = "CheckBoxItemLabels"
        Me.CheckBoxItemLabels.Size = New System.Drawing.Size(84, 18)
        Me.CheckBoxItemLabels.TabIndex = 29
        Me.CheckBoxItemLabels.Text = "Item labels"
        Me.CheckBoxItemLabels.UseVisualStyleBackColor = True
        '
        'MyDrawingSections
        '
        Me.MyDrawingSections.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.MyDrawingSections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyDrawingSections.Location = New System.Drawing.Point(0, 0)
        Me.MyDrawingSections.Name = "MyDrawingSections"
        Me.MyDrawingSections.Size = New System.Drawing.Size(464, 297)
        Me.MyDrawingSections.TabIndex = 1
        Me.MyDrawingSections.TabStop = False
        '
        'myDrawingPreview
        '
        Me.myDrawingPreview.BackColor = System.Drawing.Color.White
        Me.myDrawingPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myDrawingPreview.Location = New System.Drawing.Point(0, 0)
        Me.myDrawingPreview.Name = "myDrawingPreview"
        Me.myDrawingPreview.Size = New System.Drawing.Size(797, 876)
        Me.myDrawingPreview.TabIndex = 0
        Me.myDrawingPreview.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CHK_HideUnreinforcedPiles)
        Me.Panel3.Controls.Add(Me.CHK_SecantoHideConrete)
        Me.Panel3.Controls.Add(Me.CheckBoxAutoZoom)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(800, 26)
        Me.Panel3.TabIndex = 4
        '
        'CHK_HideUnreinforcedPiles
        '
        Me.CHK_HideUnreinforcedPiles.AutoSize = True
        Me.CHK_HideUnreinforcedPiles.BackColor = System.Drawing.Color.Transparent
        Me.CHK_HideUnreinforcedPiles.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_HideUnreinforcedPiles.Location = New System.Drawing.Point(195, 0)
        Me.CHK_HideUnreinforcedPiles.Name = "CHK_HideUnreinforcedPiles"
        Me.CHK_HideUnreinforcedPiles.Size = New System.Drawing.Size(124, 26)
        Me.CHK_HideUnreinforcedPiles.TabIndex = 5
        Me.CHK_HideUnreinforcedPiles.Text = "Hide secondary piles"
        Me.CHK_HideUnreinforcedPiles.UseVisualStyleBackColor = False
        '
        'CHK_SecantoHideConrete
        '
        Me.CHK_SecantoHideConrete.AutoSize = True
        Me.CHK_SecantoHideConrete.BackColor = System.Drawing.Color.Transparent
        Me.CHK_SecantoHideConrete.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_SecantoHideConrete.Location = New System.Drawing.Point(78, 0)
        Me.CHK_SecantoHideConrete.Name = "CHK_SecantoHideConrete"
        Me.CHK_SecantoHideConrete.Size = New System.Drawing.Size(117, 26)
        Me.CHK_SecantoHideConrete.TabIndex = 4
        Me.CHK_SecantoHideConrete.Text = "Hide concrete piles"
        Me.CHK_SecantoHideConrete.UseVisualStyleBackColor = False
        '
        'CheckBoxAutoZoom
        '
        Me.CheckBoxAutoZoom.AutoSize = True
        Me.CheckBoxAutoZoom.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxAutoZoom.Checked = True
        Me.CheckBoxAutoZoom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxAutoZoom.Dock = System.Windows.Forms.DockStyle.Left
        Me.CheckBoxAutoZoom.Location = New System.Drawing.Point(0, 0)
        Me.CheckBoxAutoZoom.Name = "CheckBoxAutoZoom"
        Me.CheckBoxAutoZoom.Size = New System.Drawing.Size(78, 26)
        Me.CheckBoxAutoZoom.TabIndex = 3
        Me.CheckBoxAutoZoom.Text = "Auto Zoom"
        Me.CheckBoxAutoZoom.UseVisualStyleBackColor = False
        '
        'MyDrawingSideView
        '
        Me.MyDrawingSideView.BackColor = System.Drawing.Color.Ivory
        Me.MyDrawingSideView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyDrawingSideView.Location = New System.Drawing.Point(0, 26)
        Me.MyDrawingSideView.Name = "MyDrawingSideView"
        Me.MyDrawingSideView.Size = New System.Drawing.Size(800, 850)
        Me.MyDrawingSideView.TabIndex = 0
        Me.MyDrawingSideView.TabStop = False
        '
        'CheckBoxItemSelection
        '
        Me.CheckBoxItemSelection.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxItemSelection.Id = "f7475c05-02b0-4bc1-bd7f-e787533c9705"
        Me.CheckBoxItemSelection.Location = New System.Drawing.Point(64, 0)
        Me.CheckBoxItemSelection.Name = "CheckBoxItemSelection"
        Me.CheckBoxItemSelection.Size = New System.Drawing.Size(131, 24)
        Me.CheckBoxItemSelection.TabIndex = 44
        Me.CheckBoxItemSelection.Text = "Select Wall Items"
        '
        'TabControlViews
        '
        Me.TabControlViews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlViews.Location = New System.Drawing.Point(0, 0)
        Me.TabControlViews.Name = "TabControlViews"
        Me.TabControlViews.SelectedTabPage = Me.TabPagePlanView
        Me.TabControlViews.Size = New System.Drawing.Size(799, 897)
        Me.TabControlViews.TabIndex = 3
        Me.TabControlViews.TabPages.AddRange(New Elegant.Ui.TabPage() {Me.TabPagePlanView, Me.TabPageElevationView, Me.TabPageSections})
        Me.TabControlViews.Text = "TabControlViews"
        '
        'TabPagePlanView
        '
        Me.TabPagePlanView.ActiveControl = Nothing
        Me.TabPagePlanView.Controls.Add(Me.CheckBoxItemSelection)
        Me.TabPagePlanView.Controls.Add(Me.ToggleButtonPlanViewOptions)
        Me.TabPagePlanView.Controls.Add(Me.PanelPlanViewOptions)
        Me.TabPagePlanView.Controls.Add(Me.myDrawingPreview)
        Me.TabPagePlanView.KeyTip = Nothing
        Me.TabPagePlanView.Name = "TabPagePlanView"
        Me.TabPagePlanView.Size = New System.Drawing.Size(797, 876)
        Me.TabPagePlanView.TabIndex = 0
        Me.TabPagePlanView.Text = "Plan View"
        '
        'TabPageElevationView
        '
        Me.TabPageElevationView.ActiveControl = Nothing
        Me.TabPageElevationView.Controls.Add(Me.MyDrawingSideView)
        Me.TabPageElevationView.Controls.Add(Me.Panel3)
        Me.TabPageElevationView.KeyTip = Nothing
        Me.TabPageElevationView.Name = "TabPageElevationView"
        Me.TabPageElevationView.Size = New System.Drawing.Size(800, 876)
        Me.TabPageElevationView.TabIndex = 1
        Me.TabPageElevationView.Text = "Elevation View"
        '
        'TabPageSections
        '
        Me.TabPageSections.ActiveControl = Nothing
        Me.TabPageSections.Controls.Add(Me.MyDrawingSections)
        Me.TabPageSections.KeyTip = Nothing
        Me.TabPageSections.Name = "TabPageSections"
        Me.TabPageSections.Size = New System.Drawing.Size(464, 297)
        Me.TabPageSections.TabIndex = 2
        Me.TabPageSections.Text = "Wall Sections (temp page)"
        '
        'ToggleButtonPlanViewOptions
        '
        Me.ToggleButtonPlanViewOptions.Id = "45130173-7887-45dd-a65d-82ac4a0ff8ef"
        Me.ToggleButtonPlanViewOptions.Location = New System.Drawing.Point(3, 1)
        Me.ToggleButtonPlanViewOptions.Name = "ToggleButtonPlanViewOptions"
        Me.ToggleButtonPlanViewOptions.Size = New System.Drawing.Size(53, 23)
        Me.ToggleButtonPlanViewOptions.TabIndex = 4
        Me.ToggleButtonPlanViewOptions.Text = "Options"
        '
        'ToggleButtonUpdateItem
        '
        Me.ToggleButtonUpdateItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToggleButtonUpdateItem.Id = "bb87b440-aa14-46a2-957e-8e66626b90bc"
        Me.ToggleButtonUpdateItem.Location = New System.Drawing.Point(0, 639)
        Me.ToggleButtonUpdateItem.Name = "ToggleButtonUpdateItem"
        Me.ToggleButtonUpdateItem.Size = New System.Drawing.Size(390, 23)
        Me.ToggleButtonUpdateItem.TabIndex = 3
        Me.ToggleButtonUpdateItem.Text = "Update Item"
        '
        'PanelUpdateItem
        '
        Me.PanelUpdateItem.Controls.Add(Me.ComboBoxRelativeTags)
        Me.PanelUpdateItem.Controls.Add(Me.Label36)
        Me.PanelUpdateItem.Controls.Add(Me.ComboBoxRelativeTo)
        Me.PanelUpdateItem.Controls.Add(Me.Label12)
        Me.PanelUpdateItem.Controls.Add(Me.ButtonUpdateItem)
        Me.PanelUpdateItem.Controls.Add(Me.Label14)
        Me.PanelUpdateItem.Controls.Add(Me.CheckBoxAlternateUpdate)
        Me.PanelUpdateItem.Controls.Add(Me.Label15)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L23)
        Me.PanelUpdateItem.Controls.Add(Me.Label20)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L7)
        Me.PanelUpdateItem.Controls.Add(Me.Label33)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemPrZ)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemPrY)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L20)
        Me.PanelUpdateItem.Controls.Add(Me.Label32)
        Me.PanelUpdateItem.Controls.Add(Me.Label35)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemPrX)
        Me.PanelUpdateItem.Controls.Add(Me.Label11)
        Me.PanelUpdateItem.Controls.Add(Me.Label31)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L22)
        Me.PanelUpdateItem.Controls.Add(Me.Label39)
        Me.PanelUpdateItem.Controls.Add(Me.Label18)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemDY)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L19)
        Me.PanelUpdateItem.Controls.Add(Me.Label40)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L9)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemDX)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L21)
        Me.PanelUpdateItem.Controls.Add(Me.Label41)
        Me.PanelUpdateItem.Controls.Add(Me.Label10)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemDZ)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L17)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L1)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L8)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemDimY)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemZ)
        Me.PanelUpdateItem.Controls.Add(Me.Label42)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemDimX)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemY)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L5)
        Me.PanelUpdateItem.Controls.Add(Me.Label37)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemDimZ)
        Me.PanelUpdateItem.Controls.Add(Me.LAB_L6)
        Me.PanelUpdateItem.Controls.Add(Me.TextBoxItemX)
        Me.PanelUpdateItem.Controls.Add(Me.Label30)
        Me.PanelUpdateItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelUpdateItem.Location = New System.Drawing.Point(0, 662)
        Me.PanelUpdateItem.Name = "PanelUpdateItem"
        Me.PanelUpdateItem.Size = New System.Drawing.Size(390, 275)
        Me.PanelUpdateItem.TabIndex = 40
        Me.PanelUpdateItem.Text = "PanelUpdateItem"
        Me.PanelUpdateItem.Visible = False
        '
        'ToggleButtonCreateItem
        '
        Me.ToggleButtonCreateItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToggleButtonCreateItem.Id = "f32137cf-3b0c-45e8-abf1-8a89bc2c325e"
        Me.ToggleButtonCreateItem.Location = New System.Drawing.Point(0, 937)
        Me.ToggleButtonCreateItem.Name = "ToggleButtonCreateItem"
        Me.ToggleButtonCreateItem.Size = New System.Drawing.Size(390, 23)
        Me.ToggleButtonCreateItem.TabIndex = 41
        Me.ToggleButtonCreateItem.Text = "Create Item"
        '
        'PanelCreateItem
        '
        Me.PanelCreateItem.Controls.Add(Me.CheckBoxAlternate)
        Me.PanelCreateItem.Controls.Add(Me.Label21)
        Me.PanelCreateItem.Controls.Add(Me.LAB_L16)
        Me.PanelCreateItem.Controls.Add(Me.Label24)
        Me.PanelCreateItem.Controls.Add(Me.LAB_L15)
        Me.PanelCreateItem.Controls.Add(Me.Label23)
        Me.PanelCreateItem.Controls.Add(Me.LAB_L14)
        Me.PanelCreateItem.Controls.Add(Me.Label25)
        Me.PanelCreateItem.Controls.Add(Me.LAB_L13)
        Me.PanelCreateItem.Controls.Add(Me.ComboBoxNewRelativeTo)
        Me.PanelCreateItem.Controls.Add(Me.LAB_L12)
        Me.PanelCreateItem.Controls.Add(Me.Label22)
        Me.PanelCreateItem.Controls.Add(Me.LAB_L11)
        Me.PanelCreateItem.Controls.Add(Me.ButtonAddItem)
        Me.PanelCreateItem.Controls.Add(Me.Label29)
        Me.PanelCreateItem.Controls.Add(Me.LabelSelectedItem)
        Me.PanelCreateItem.Controls.Add(Me.Label28)
        Me.PanelCreateItem.Controls.Add(Me.Label26)
        Me.PanelCreateItem.Controls.Add(Me.Label27)
        Me.PanelCreateItem.Controls.Add(Me.TextBoxItemNewDimZ)
        Me.PanelCreateItem.Controls.Add(Me.TextBoxSelectedItem)
        Me.PanelCreateItem.Controls.Add(Me.TextBoxItemNewDimX)
        Me.PanelCreateItem.Controls.Add(Me.TextBoxNewDy)
        Me.PanelCreateItem.Controls.Add(Me.TextBoxItemNewDimY)
        Me.PanelCreateItem.Controls.Add(Me.TextBoxNewDx)
        Me.PanelCreateItem.Controls.Add(Me.TextBoxNewDz)
        Me.PanelCreateItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelCreateItem.Location = New System.Drawing.Point(0, 960)
        Me.PanelCreateItem.Name = "PanelCreateItem"
        Me.PanelCreateItem.Size = New System.Drawing.Size(390, 183)
        Me.PanelCreateItem.TabIndex = 40
        Me.PanelCreateItem.Text = "PanelCreateItem"
        Me.PanelCreateItem.Visible = False
        '
        'ToggleButtonComposition
        '
        Me.ToggleButtonComposition.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToggleButtonComposition.Id = "ce3e06a0-1db3-41f1-b549-8726578289c0"
        Me.ToggleButtonComposition.Location = New System.Drawing.Point(0, 112)
        Me.ToggleButtonComposition.Name = "ToggleButtonComposition"
        Me.ToggleButtonComposition.Size = New System.Drawing.Size(390, 23)
        Me.ToggleButtonComposition.TabIndex = 42
        Me.ToggleButtonComposition.Text = "Segment Composition"
        '
        'ToggleButtonWizards
        '
        Me.ToggleButtonWizards.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToggleButtonWizards.Id = "c52006ba-4a25-4395-8a42-2bb5035de8a6"
        Me.ToggleButtonWizards.Location = New System.Drawing.Point(0, 516)
        Me.ToggleButtonWizards.Name = "ToggleButtonWizards"
        Me.ToggleButtonWizards.Size = New System.Drawing.Size(390, 23)
        Me.ToggleButtonWizards.TabIndex = 43
        Me.ToggleButtonWizards.Text = "Wizards"
        '
        'ToggleButtonDebug
        '
        Me.ToggleButtonDebug.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToggleButtonDebug.Id = "10a5ad68-8b2e-4839-806c-70bf9c0eb3b8"
        Me.ToggleButtonDebug.Location = New System.Drawing.Point(0, 1143)
        Me.ToggleButtonDebug.Name = "ToggleButtonDebug"
        Me.ToggleButtonDebug.Size = New System.Drawing.Size(390, 23)
        Me.ToggleButtonDebug.TabIndex = 44
        Me.ToggleButtonDebug.Text = "Debug Options"
        '
        'PanelWizards
        '
        Me.PanelWizards.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelWizards.Location = New System.Drawing.Point(0, 539)
        Me.PanelWizards.Name = "PanelWizards"
        Me.PanelWizards.Size = New System.Drawing.Size(390, 100)
        Me.PanelWizards.TabIndex = 5
        Me.PanelWizards.Text = "Panel1"
        Me.PanelWizards.Visible = False
        '
        'PanelHeader
        '
        Me.PanelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHeader.Location = New System.Drawing.Point(0, 0)
        Me.PanelHeader.MinimumSize = New System.Drawing.Size(390, 0)
        Me.PanelHeader.Name = "PanelHeader"
        Me.PanelHeader.Size = New System.Drawing.Size(390, 23)
        Me.PanelHeader.TabIndex = 5
        Me.PanelHeader.Text = "Panel1"
        '
        'ToggleButtonPerimeter
        '
        Me.ToggleButtonPerimeter.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToggleButtonPerimeter.Id = "e8cf6406-7bdd-443b-99f3-d0ab1e86f75c"
        Me.ToggleButtonPerimeter.Location = New System.Drawing.Point(0, 23)
        Me.ToggleButtonPerimeter.Name = "ToggleButtonPerimeter"
        Me.ToggleButtonPerimeter.Size = New System.Drawing.Size(390, 23)
        Me.ToggleButtonPerimeter.TabIndex = 45
        Me.ToggleButtonPerimeter.Text = "Wall Perimeters"
        '
        'PanelPerimeter
        '
        Me.PanelPerimeter.Controls.Add(Me.ComboBoxSegments)
        Me.PanelPerimeter.Controls.Add(Me.Label34)
        Me.PanelPerimeter.Controls.Add(Me.ComboBoxPerimeters)
        Me.PanelPerimeter.Controls.Add(Me.Label16)
        Me.PanelPerimeter.Location = New System.Drawing.Point(0, 46)
        Me.PanelPerimeter.Name = "PanelPerimeter"
        Me.PanelPerimeter.Size = New System.Drawing.Size(383, 66)
        Me.PanelPerimeter.TabIndex = 21
        Me.PanelPerimeter.Text = "Panel1"
        Me.PanelPerimeter.Visible = False
        '
        'CTRL_3DWallItemNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Controls.Add(Me.TabControlWallPerimeter)
        Me.Name = "CTRL_3DWallItemNew"
        Me.Size = New System.Drawing.Size(1219, 918)
        CType(Me.TabControlWallPerimeter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGeneral.ResumeLayout(False)
        Me.SplitContainerProperties.Panel1.ResumeLayout(False)
        Me.SplitContainerProperties.Panel1.PerformLayout()
        Me.SplitContainerProperties.Panel2.ResumeLayout(False)
        Me.SplitContainerProperties.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.PanelComposition.ResumeLayout(False)
        Me.GroupBoxDebug.ResumeLayout(False)
        Me.GroupBoxDebug.PerformLayout()
        CType(Me.TrackBarDtm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GRB_Naming.ResumeLayout(False)
        Me.GRB_Naming.PerformLayout()
        Me.PAN_SecondaryNames.ResumeLayout(False)
        Me.PAN_SecondaryNames.PerformLayout()
        Me.PanelPlanViewOptions.ResumeLayout(False)
        Me.PanelPlanViewOptions.PerformLayout()
        CType(Me.TrackBarTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyDrawingSections, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.myDrawingPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.MyDrawingSideView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControlViews, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPagePlanView.ResumeLayout(False)
        Me.TabPageElevationView.ResumeLayout(False)
        Me.TabPageSections.ResumeLayout(False)
        Me.PanelUpdateItem.ResumeLayout(False)
        Me.PanelUpdateItem.PerformLayout()
        Me.PanelCreateItem.ResumeLayout(False)
        Me.PanelCreateItem.PerformLayout()
        Me.PanelPerimeter.ResumeLayout(False)
        Me.PanelPerimeter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
