Namespace DEEPEX2014
Partial Class FRM_3DWallItem
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SplitContainerProperties = New System.Windows.Forms.SplitContainer()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBoxDebug = New System.Windows.Forms.GroupBox()
        Me.ButtonOpenNewForm = New Elegant.Ui.Button()
        Me.TrackBarDtm = New System.Windows.Forms.TrackBar()
        Me.CheckBoxGraphs = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDtm = New System.Windows.Forms.CheckBox()
        Me.ButtonUpdatePositions = New System.Windows.Forms.Button()
        Me.ButtonLoadTest = New System.Windows.Forms.Button()
        Me.ButtonTest = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.CheckBoxDebugFrames = New System.Windows.Forms.CheckBox()
        Me.LabelFileCheck = New System.Windows.Forms.Label()
        Me.ButtonSaveTest = New System.Windows.Forms.Button()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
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
        Me.ButtonUpdateItem = New System.Windows.Forms.Button()
        Me.ComboBoxRelativeTags = New System.Windows.Forms.ComboBox()
        Me.ComboBoxRelativeTo = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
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
        Me.GRB_Naming = New System.Windows.Forms.GroupBox()
        Me.ButtonRenameWallItemsInSegment = New System.Windows.Forms.Button()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TextBoxStartNumbers = New System.Windows.Forms.TextBox()
        Me.CHK_ContinueNumbering = New System.Windows.Forms.CheckBox()
        Me.ButtonRenameWallItems = New System.Windows.Forms.Button()
        Me.PAN_SecondaryNames = New System.Windows.Forms.Panel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TextBoxSecondaryNames = New System.Windows.Forms.TextBox()
        Me.CHK_NameSecondary = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBoxNamePrimary = New System.Windows.Forms.TextBox()
        Me.LabelItemName = New System.Windows.Forms.Label()
        Me.TextBoxItemName = New System.Windows.Forms.TextBox()
        Me.ButtonAutoCompleteAllWallSegs = New System.Windows.Forms.Button()
        Me.CBX_WallSectionCustom = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ListBoxItems = New System.Windows.Forms.ListBox()
        Me.ButtonAutoComplete = New System.Windows.Forms.Button()
        Me.CheckBoxUseSingleSection = New System.Windows.Forms.CheckBox()
        Me.ButtonDeleteItem = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxPerimeters = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ComboBoxSegments = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.SplitContainerViewsVerical = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.CheckBoxDrawSupports = New System.Windows.Forms.CheckBox()
        Me.LabelMinElev = New System.Windows.Forms.Label()
        Me.TrackBarTop = New System.Windows.Forms.TrackBar()
        Me.LabelMaxElev = New System.Windows.Forms.Label()
        Me.CheckBoxItemConnections = New System.Windows.Forms.CheckBox()
        Me.TrackBarBottom = New System.Windows.Forms.TrackBar()
        Me.CheckBoxItemLabels = New System.Windows.Forms.CheckBox()
        Me.MyDrawingSections = New System.Windows.Forms.PictureBox()
        Me.SplitContainerViewsHorizontal = New System.Windows.Forms.SplitContainer()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.myDrawingPreview = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CHK_HideUnreinforcedPiles = New System.Windows.Forms.CheckBox()
        Me.CHK_SecantoHideConrete = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAutoZoom = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.MyDrawingSideView = New System.Windows.Forms.PictureBox()
        Me.BTNok = New Elegant.Ui.Button()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.SplitContainerProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerProperties.Panel1.SuspendLayout()
        Me.SplitContainerProperties.Panel2.SuspendLayout()
        Me.SplitContainerProperties.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GroupBoxDebug.SuspendLayout()
        CType(Me.TrackBarDtm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GRB_Naming.SuspendLayout()
        Me.PAN_SecondaryNames.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.SplitContainerViewsVerical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerViewsVerical.Panel1.SuspendLayout()
        Me.SplitContainerViewsVerical.Panel2.SuspendLayout()
        Me.SplitContainerViewsVerical.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.TrackBarTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyDrawingSections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerViewsHorizontal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerViewsHorizontal.Panel1.SuspendLayout()
        Me.SplitContainerViewsHorizontal.Panel2.SuspendLayout()
        Me.SplitContainerViewsHorizontal.SuspendLayout()
        CType(Me.myDrawingPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.MyDrawingSideView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1274, 733)
        Me.TabControl1.TabIndex = 9
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.SplitContainerProperties)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1266, 707)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "A. General"
        '
        'SplitContainerProperties
        '
        Me.SplitContainerProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerProperties.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainerProperties.IsSplitterFixed = True
        Me.SplitContainerProperties.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainerProperties.MinimumSize = New System.Drawing.Size(300, 0)
        Me.SplitContainerProperties.Name = "SplitContainerProperties"
        '
        'SplitContainerProperties.Panel1
        '
        Me.SplitContainerProperties.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.SplitContainerProperties.Panel1MinSize = 400
        '
        'SplitContainerProperties.Panel2
        '
        Me.SplitContainerProperties.Panel2.Controls.Add(Me.SplitContainerViewsVerical)
        Me.SplitContainerProperties.Size = New System.Drawing.Size(1260, 701)
        Me.SplitContainerProperties.SplitterDistance = 407
        Me.SplitContainerProperties.TabIndex = 0
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel5)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(407, 701)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.GroupBoxDebug)
        Me.Panel5.Controls.Add(Me.TabControl2)
        Me.Panel5.Controls.Add(Me.GroupBox4)
        Me.Panel5.Controls.Add(Me.GroupBox6)
        Me.Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(378, 939)
        Me.Panel5.TabIndex = 1
        '
        'GroupBoxDebug
        '
        Me.GroupBoxDebug.Controls.Add(Me.ButtonOpenNewForm)
        Me.GroupBoxDebug.Controls.Add(Me.TrackBarDtm)
        Me.GroupBoxDebug.Controls.Add(Me.CheckBoxGraphs)
        Me.GroupBoxDebug.Controls.Add(Me.CheckBoxDtm)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonUpdatePositions)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonLoadTest)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonTest)
        Me.GroupBoxDebug.Controls.Add(Me.Label45)
        Me.GroupBoxDebug.Controls.Add(Me.CheckBoxDebugFrames)
        Me.GroupBoxDebug.Controls.Add(Me.LabelFileCheck)
        Me.GroupBoxDebug.Controls.Add(Me.ButtonSaveTest)
        Me.GroupBoxDebug.Location = New System.Drawing.Point(4, 812)
        Me.GroupBoxDebug.Name = "GroupBoxDebug"
        Me.GroupBoxDebug.Size = New System.Drawing.Size(370, 127)
        Me.GroupBoxDebug.TabIndex = 39
        Me.GroupBoxDebug.TabStop = False
        Me.GroupBoxDebug.Text = "Debug Panel"
        Me.GroupBoxDebug.Visible = False
        '
        'ButtonOpenNewForm
        '
        Me.ButtonOpenNewForm.Id = "80ff591b-a7ec-4d19-b786-8ab323e2085e"
        Me.ButtonOpenNewForm.Location = New System.Drawing.Point(227, 15)
        Me.ButtonOpenNewForm.Name = "ButtonOpenNewForm"
        Me.ButtonOpenNewForm.Size = New System.Drawing.Size(113, 23)
        Me.ButtonOpenNewForm.TabIndex = 75
        Me.ButtonOpenNewForm.Text = "Open new form"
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
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(313, 1)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(54, 13)
        Me.Label45.TabIndex = 16
        Me.Label45.Text = "Segments"
        Me.Label45.Visible = False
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
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl2.Location = New System.Drawing.Point(0, 425)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(378, 385)
        Me.TabControl2.TabIndex = 38
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.CheckBoxAlternateUpdate)
        Me.TabPage6.Controls.Add(Me.LAB_L23)
        Me.TabPage6.Controls.Add(Me.LAB_L7)
        Me.TabPage6.Controls.Add(Me.TextBoxItemPrZ)
        Me.TabPage6.Controls.Add(Me.LAB_L20)
        Me.TabPage6.Controls.Add(Me.Label35)
        Me.TabPage6.Controls.Add(Me.Label11)
        Me.TabPage6.Controls.Add(Me.LAB_L22)
        Me.TabPage6.Controls.Add(Me.Label18)
        Me.TabPage6.Controls.Add(Me.LAB_L19)
        Me.TabPage6.Controls.Add(Me.LAB_L9)
        Me.TabPage6.Controls.Add(Me.LAB_L21)
        Me.TabPage6.Controls.Add(Me.Label10)
        Me.TabPage6.Controls.Add(Me.LAB_L17)
        Me.TabPage6.Controls.Add(Me.LAB_L8)
        Me.TabPage6.Controls.Add(Me.TextBoxItemZ)
        Me.TabPage6.Controls.Add(Me.Label36)
        Me.TabPage6.Controls.Add(Me.TextBoxItemY)
        Me.TabPage6.Controls.Add(Me.Label37)
        Me.TabPage6.Controls.Add(Me.LAB_L6)
        Me.TabPage6.Controls.Add(Me.Label30)
        Me.TabPage6.Controls.Add(Me.TextBoxItemX)
        Me.TabPage6.Controls.Add(Me.TextBoxItemDimZ)
        Me.TabPage6.Controls.Add(Me.LAB_L5)
        Me.TabPage6.Controls.Add(Me.TextBoxItemDimX)
        Me.TabPage6.Controls.Add(Me.Label42)
        Me.TabPage6.Controls.Add(Me.TextBoxItemDimY)
        Me.TabPage6.Controls.Add(Me.LAB_L1)
        Me.TabPage6.Controls.Add(Me.TextBoxItemDZ)
        Me.TabPage6.Controls.Add(Me.Label41)
        Me.TabPage6.Controls.Add(Me.TextBoxItemDX)
        Me.TabPage6.Controls.Add(Me.Label40)
        Me.TabPage6.Controls.Add(Me.TextBoxItemDY)
        Me.TabPage6.Controls.Add(Me.Label39)
        Me.TabPage6.Controls.Add(Me.Label31)
        Me.TabPage6.Controls.Add(Me.TextBoxItemPrX)
        Me.TabPage6.Controls.Add(Me.Label32)
        Me.TabPage6.Controls.Add(Me.TextBoxItemPrY)
        Me.TabPage6.Controls.Add(Me.Label33)
        Me.TabPage6.Controls.Add(Me.Label20)
        Me.TabPage6.Controls.Add(Me.Label15)
        Me.TabPage6.Controls.Add(Me.ButtonUpdateItem)
        Me.TabPage6.Controls.Add(Me.ComboBoxRelativeTags)
        Me.TabPage6.Controls.Add(Me.ComboBoxRelativeTo)
        Me.TabPage6.Controls.Add(Me.Label14)
        Me.TabPage6.Controls.Add(Me.Label12)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(370, 359)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Update item"
        '
        'CheckBoxAlternateUpdate
        '
        Me.CheckBoxAlternateUpdate.AutoSize = True
        Me.CheckBoxAlternateUpdate.Location = New System.Drawing.Point(27, 143)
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
        Me.LAB_L23.Location = New System.Drawing.Point(329, 121)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L23.TabIndex = 84
        Me.LAB_L23.Text = "ft"
        '
        'LAB_L7
        '
        Me.LAB_L7.AutoSize = True
        Me.LAB_L7.Location = New System.Drawing.Point(199, 234)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L7.TabIndex = 76
        Me.LAB_L7.Text = "ft"
        '
        'TextBoxItemPrZ
        '
        Me.TextBoxItemPrZ.Enabled = False
        Me.TextBoxItemPrZ.Location = New System.Drawing.Point(270, 231)
        Me.TextBoxItemPrZ.Name = "TextBoxItemPrZ"
        Me.TextBoxItemPrZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemPrZ.TabIndex = 69
        '
        'LAB_L20
        '
        Me.LAB_L20.AutoSize = True
        Me.LAB_L20.Location = New System.Drawing.Point(329, 78)
        Me.LAB_L20.Name = "LAB_L20"
        Me.LAB_L20.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L20.TabIndex = 83
        Me.LAB_L20.Text = "ft"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(28, 173)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(184, 13)
        Me.Label35.TabIndex = 26
        Me.Label35.Text = "Relative position to wall segment start"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(111, 192)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "dyr:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L22
        '
        Me.LAB_L22.AutoSize = True
        Me.LAB_L22.Location = New System.Drawing.Point(195, 121)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L22.TabIndex = 82
        Me.LAB_L22.Text = "ft"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(244, 192)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 13)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "dzr:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L19
        '
        Me.LAB_L19.AutoSize = True
        Me.LAB_L19.Location = New System.Drawing.Point(195, 78)
        Me.LAB_L19.Name = "LAB_L19"
        Me.LAB_L19.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L19.TabIndex = 81
        Me.LAB_L19.Text = "ft"
        '
        'LAB_L9
        '
        Me.LAB_L9.AutoSize = True
        Me.LAB_L9.Location = New System.Drawing.Point(331, 235)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L9.TabIndex = 78
        Me.LAB_L9.Text = "ft"
        '
        'LAB_L21
        '
        Me.LAB_L21.AutoSize = True
        Me.LAB_L21.Location = New System.Drawing.Point(88, 122)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L21.TabIndex = 80
        Me.LAB_L21.Text = "ft"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(2, 192)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "dxr:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L17
        '
        Me.LAB_L17.AutoSize = True
        Me.LAB_L17.Location = New System.Drawing.Point(88, 79)
        Me.LAB_L17.Name = "LAB_L17"
        Me.LAB_L17.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L17.TabIndex = 79
        Me.LAB_L17.Text = "ft"
        '
        'LAB_L8
        '
        Me.LAB_L8.AutoSize = True
        Me.LAB_L8.Location = New System.Drawing.Point(331, 192)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L8.TabIndex = 77
        Me.LAB_L8.Text = "ft"
        '
        'TextBoxItemZ
        '
        Me.TextBoxItemZ.Enabled = False
        Me.TextBoxItemZ.Location = New System.Drawing.Point(270, 189)
        Me.TextBoxItemZ.Name = "TextBoxItemZ"
        Me.TextBoxItemZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemZ.TabIndex = 30
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(15, 13)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(75, 13)
        Me.Label36.TabIndex = 62
        Me.Label36.Text = "Item reference"
        Me.Label36.Visible = False
        '
        'TextBoxItemY
        '
        Me.TextBoxItemY.Enabled = False
        Me.TextBoxItemY.Location = New System.Drawing.Point(136, 189)
        Me.TextBoxItemY.Name = "TextBoxItemY"
        Me.TextBoxItemY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemY.TabIndex = 17
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(141, 14)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(58, 13)
        Me.Label37.TabIndex = 62
        Me.Label37.Text = "Relative to"
        Me.Label37.Visible = False
        '
        'LAB_L6
        '
        Me.LAB_L6.AutoSize = True
        Me.LAB_L6.Location = New System.Drawing.Point(199, 192)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L6.TabIndex = 75
        Me.LAB_L6.Text = "ft"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(224, 120)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(41, 13)
        Me.Label30.TabIndex = 61
        Me.Label30.Text = "Height:"
        '
        'TextBoxItemX
        '
        Me.TextBoxItemX.Enabled = False
        Me.TextBoxItemX.Location = New System.Drawing.Point(27, 189)
        Me.TextBoxItemX.Name = "TextBoxItemX"
        Me.TextBoxItemX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemX.TabIndex = 0
        '
        'TextBoxItemDimZ
        '
        Me.TextBoxItemDimZ.Location = New System.Drawing.Point(267, 117)
        Me.TextBoxItemDimZ.Name = "TextBoxItemDimZ"
        Me.TextBoxItemDimZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDimZ.TabIndex = 60
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(87, 236)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L5.TabIndex = 74
        Me.LAB_L5.Text = "ft"
        '
        'TextBoxItemDimX
        '
        Me.TextBoxItemDimX.Location = New System.Drawing.Point(27, 117)
        Me.TextBoxItemDimX.Name = "TextBoxItemDimX"
        Me.TextBoxItemDimX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDimX.TabIndex = 56
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(28, 215)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(143, 13)
        Me.Label42.TabIndex = 68
        Me.Label42.Text = "Wall Item Global Coordinates"
        '
        'TextBoxItemDimY
        '
        Me.TextBoxItemDimY.Location = New System.Drawing.Point(133, 117)
        Me.TextBoxItemDimY.Name = "TextBoxItemDimY"
        Me.TextBoxItemDimY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDimY.TabIndex = 58
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(87, 193)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L1.TabIndex = 73
        Me.LAB_L1.Text = "ft"
        '
        'TextBoxItemDZ
        '
        Me.TextBoxItemDZ.Location = New System.Drawing.Point(267, 76)
        Me.TextBoxItemDZ.Name = "TextBoxItemDZ"
        Me.TextBoxItemDZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDZ.TabIndex = 32
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(119, 234)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(17, 13)
        Me.Label41.TabIndex = 67
        Me.Label41.Text = "Y:"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxItemDX
        '
        Me.TextBoxItemDX.Location = New System.Drawing.Point(27, 76)
        Me.TextBoxItemDX.Name = "TextBoxItemDX"
        Me.TextBoxItemDX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDX.TabIndex = 20
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(224, 234)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(47, 13)
        Me.Label40.TabIndex = 70
        Me.Label40.Text = "Elev. (Z)"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxItemDY
        '
        Me.TextBoxItemDY.Location = New System.Drawing.Point(133, 76)
        Me.TextBoxItemDY.Name = "TextBoxItemDY"
        Me.TextBoxItemDY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemDY.TabIndex = 22
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 234)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(17, 13)
        Me.Label39.TabIndex = 65
        Me.Label39.Text = "X:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(24, 99)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(82, 13)
        Me.Label31.TabIndex = 55
        Me.Label31.Text = "Item dimensions"
        '
        'TextBoxItemPrX
        '
        Me.TextBoxItemPrX.Enabled = False
        Me.TextBoxItemPrX.Location = New System.Drawing.Point(27, 231)
        Me.TextBoxItemPrX.Name = "TextBoxItemPrX"
        Me.TextBoxItemPrX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemPrX.TabIndex = 64
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(116, 120)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(16, 13)
        Me.Label32.TabIndex = 59
        Me.Label32.Text = "d:"
        '
        'TextBoxItemPrY
        '
        Me.TextBoxItemPrY.Enabled = False
        Me.TextBoxItemPrY.Location = New System.Drawing.Point(136, 231)
        Me.TextBoxItemPrY.Name = "TextBoxItemPrY"
        Me.TextBoxItemPrY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemPrY.TabIndex = 66
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(10, 120)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(16, 13)
        Me.Label33.TabIndex = 57
        Me.Label33.Text = "L:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(244, 79)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(21, 13)
        Me.Label20.TabIndex = 33
        Me.Label20.Text = "dz:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(24, 60)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(106, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Offset from reference"
        '
        'ButtonUpdateItem
        '
        Me.ButtonUpdateItem.Location = New System.Drawing.Point(288, 27)
        Me.ButtonUpdateItem.Name = "ButtonUpdateItem"
        Me.ButtonUpdateItem.Size = New System.Drawing.Size(75, 23)
        Me.ButtonUpdateItem.TabIndex = 19
        Me.ButtonUpdateItem.Text = "Update item"
        Me.ButtonUpdateItem.UseVisualStyleBackColor = True
        '
        'ComboBoxRelativeTags
        '
        Me.ComboBoxRelativeTags.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRelativeTags.FormattingEnabled = True
        Me.ComboBoxRelativeTags.Location = New System.Drawing.Point(137, 29)
        Me.ComboBoxRelativeTags.Name = "ComboBoxRelativeTags"
        Me.ComboBoxRelativeTags.Size = New System.Drawing.Size(133, 21)
        Me.ComboBoxRelativeTags.TabIndex = 25
        '
        'ComboBoxRelativeTo
        '
        Me.ComboBoxRelativeTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRelativeTo.FormattingEnabled = True
        Me.ComboBoxRelativeTo.Location = New System.Drawing.Point(9, 29)
        Me.ComboBoxRelativeTo.Name = "ComboBoxRelativeTo"
        Me.ComboBoxRelativeTo.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxRelativeTo.TabIndex = 24
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 79)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "dx:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(111, 79)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "dy:"
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.CheckBoxAlternate)
        Me.TabPage7.Controls.Add(Me.LAB_L16)
        Me.TabPage7.Controls.Add(Me.LAB_L15)
        Me.TabPage7.Controls.Add(Me.LAB_L14)
        Me.TabPage7.Controls.Add(Me.LAB_L13)
        Me.TabPage7.Controls.Add(Me.LAB_L12)
        Me.TabPage7.Controls.Add(Me.LAB_L11)
        Me.TabPage7.Controls.Add(Me.Label21)
        Me.TabPage7.Controls.Add(Me.LabelSelectedItem)
        Me.TabPage7.Controls.Add(Me.Label26)
        Me.TabPage7.Controls.Add(Me.TextBoxItemNewDimZ)
        Me.TabPage7.Controls.Add(Me.TextBoxItemNewDimX)
        Me.TabPage7.Controls.Add(Me.TextBoxItemNewDimY)
        Me.TabPage7.Controls.Add(Me.TextBoxNewDz)
        Me.TabPage7.Controls.Add(Me.TextBoxNewDx)
        Me.TabPage7.Controls.Add(Me.TextBoxNewDy)
        Me.TabPage7.Controls.Add(Me.TextBoxSelectedItem)
        Me.TabPage7.Controls.Add(Me.Label27)
        Me.TabPage7.Controls.Add(Me.Label28)
        Me.TabPage7.Controls.Add(Me.Label29)
        Me.TabPage7.Controls.Add(Me.ButtonAddItem)
        Me.TabPage7.Controls.Add(Me.Label22)
        Me.TabPage7.Controls.Add(Me.ComboBoxNewRelativeTo)
        Me.TabPage7.Controls.Add(Me.Label25)
        Me.TabPage7.Controls.Add(Me.Label23)
        Me.TabPage7.Controls.Add(Me.Label24)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(370, 359)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "Create Item"
        '
        'CheckBoxAlternate
        '
        Me.CheckBoxAlternate.AutoSize = True
        Me.CheckBoxAlternate.Location = New System.Drawing.Point(28, 146)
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
        Me.LAB_L16.Location = New System.Drawing.Point(335, 123)
        Me.LAB_L16.Name = "LAB_L16"
        Me.LAB_L16.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L16.TabIndex = 84
        Me.LAB_L16.Text = "ft"
        '
        'LAB_L15
        '
        Me.LAB_L15.AutoSize = True
        Me.LAB_L15.Location = New System.Drawing.Point(335, 83)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L15.TabIndex = 83
        Me.LAB_L15.Text = "ft"
        '
        'LAB_L14
        '
        Me.LAB_L14.AutoSize = True
        Me.LAB_L14.Location = New System.Drawing.Point(203, 123)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L14.TabIndex = 82
        Me.LAB_L14.Text = "ft"
        '
        'LAB_L13
        '
        Me.LAB_L13.AutoSize = True
        Me.LAB_L13.Location = New System.Drawing.Point(203, 83)
        Me.LAB_L13.Name = "LAB_L13"
        Me.LAB_L13.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L13.TabIndex = 81
        Me.LAB_L13.Text = "ft"
        '
        'LAB_L12
        '
        Me.LAB_L12.AutoSize = True
        Me.LAB_L12.Location = New System.Drawing.Point(91, 123)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L12.TabIndex = 80
        Me.LAB_L12.Text = "ft"
        '
        'LAB_L11
        '
        Me.LAB_L11.AutoSize = True
        Me.LAB_L11.Location = New System.Drawing.Point(91, 84)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L11.TabIndex = 79
        Me.LAB_L11.Text = "ft"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(31, 11)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(75, 13)
        Me.Label21.TabIndex = 63
        Me.Label21.Text = "Item reference"
        Me.Label21.Visible = False
        '
        'LabelSelectedItem
        '
        Me.LabelSelectedItem.AutoSize = True
        Me.LabelSelectedItem.Location = New System.Drawing.Point(157, 12)
        Me.LabelSelectedItem.Name = "LabelSelectedItem"
        Me.LabelSelectedItem.Size = New System.Drawing.Size(58, 13)
        Me.LabelSelectedItem.TabIndex = 64
        Me.LabelSelectedItem.Text = "Relative to"
        Me.LabelSelectedItem.Visible = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(231, 123)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(41, 13)
        Me.Label26.TabIndex = 54
        Me.Label26.Text = "Height:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxItemNewDimZ
        '
        Me.TextBoxItemNewDimZ.Location = New System.Drawing.Point(274, 120)
        Me.TextBoxItemNewDimZ.Name = "TextBoxItemNewDimZ"
        Me.TextBoxItemNewDimZ.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemNewDimZ.TabIndex = 53
        '
        'TextBoxItemNewDimX
        '
        Me.TextBoxItemNewDimX.Location = New System.Drawing.Point(29, 120)
        Me.TextBoxItemNewDimX.Name = "TextBoxItemNewDimX"
        Me.TextBoxItemNewDimX.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemNewDimX.TabIndex = 49
        '
        'TextBoxItemNewDimY
        '
        Me.TextBoxItemNewDimY.Location = New System.Drawing.Point(141, 120)
        Me.TextBoxItemNewDimY.Name = "TextBoxItemNewDimY"
        Me.TextBoxItemNewDimY.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxItemNewDimY.TabIndex = 51
        '
        'TextBoxNewDz
        '
        Me.TextBoxNewDz.Location = New System.Drawing.Point(274, 80)
        Me.TextBoxNewDz.Name = "TextBoxNewDz"
        Me.TextBoxNewDz.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxNewDz.TabIndex = 45
        Me.TextBoxNewDz.Text = "0"
        '
        'TextBoxNewDx
        '
        Me.TextBoxNewDx.Location = New System.Drawing.Point(29, 80)
        Me.TextBoxNewDx.Name = "TextBoxNewDx"
        Me.TextBoxNewDx.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxNewDx.TabIndex = 41
        Me.TextBoxNewDx.Text = "0"
        '
        'TextBoxNewDy
        '
        Me.TextBoxNewDy.Location = New System.Drawing.Point(141, 80)
        Me.TextBoxNewDy.Name = "TextBoxNewDy"
        Me.TextBoxNewDy.Size = New System.Drawing.Size(59, 20)
        Me.TextBoxNewDy.TabIndex = 43
        Me.TextBoxNewDy.Text = "0"
        '
        'TextBoxSelectedItem
        '
        Me.TextBoxSelectedItem.Enabled = False
        Me.TextBoxSelectedItem.Location = New System.Drawing.Point(156, 30)
        Me.TextBoxSelectedItem.Name = "TextBoxSelectedItem"
        Me.TextBoxSelectedItem.Size = New System.Drawing.Size(89, 20)
        Me.TextBoxSelectedItem.TabIndex = 29
        Me.TextBoxSelectedItem.Visible = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(27, 103)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(82, 13)
        Me.Label27.TabIndex = 48
        Me.Label27.Text = "Item dimensions"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(123, 123)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(16, 13)
        Me.Label28.TabIndex = 52
        Me.Label28.Text = "d:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(12, 123)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(16, 13)
        Me.Label29.TabIndex = 50
        Me.Label29.Text = "L:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonAddItem
        '
        Me.ButtonAddItem.Location = New System.Drawing.Point(251, 28)
        Me.ButtonAddItem.Name = "ButtonAddItem"
        Me.ButtonAddItem.Size = New System.Drawing.Size(103, 23)
        Me.ButtonAddItem.TabIndex = 47
        Me.ButtonAddItem.Text = "Add item"
        Me.ButtonAddItem.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(248, 83)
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
        Me.ComboBoxNewRelativeTo.Location = New System.Drawing.Point(29, 30)
        Me.ComboBoxNewRelativeTo.Name = "ComboBoxNewRelativeTo"
        Me.ComboBoxNewRelativeTo.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxNewRelativeTo.TabIndex = 25
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(26, 64)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(106, 13)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "Offset from reference"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(120, 83)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 13)
        Me.Label23.TabIndex = 44
        Me.Label23.Text = "dy:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(12, 83)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(21, 13)
        Me.Label24.TabIndex = 42
        Me.Label24.Text = "dx:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GRB_Naming)
        Me.GroupBox4.Controls.Add(Me.LabelItemName)
        Me.GroupBox4.Controls.Add(Me.TextBoxItemName)
        Me.GroupBox4.Controls.Add(Me.ButtonAutoCompleteAllWallSegs)
        Me.GroupBox4.Controls.Add(Me.CBX_WallSectionCustom)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.ListBoxItems)
        Me.GroupBox4.Controls.Add(Me.ButtonAutoComplete)
        Me.GroupBox4.Controls.Add(Me.CheckBoxUseSingleSection)
        Me.GroupBox4.Controls.Add(Me.ButtonDeleteItem)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 63)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(378, 362)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Segment Composition (Define wall items such as piles in segment)"
        '
        'GRB_Naming
        '
        Me.GRB_Naming.Controls.Add(Me.ButtonRenameWallItemsInSegment)
        Me.GRB_Naming.Controls.Add(Me.Label48)
        Me.GRB_Naming.Controls.Add(Me.TextBoxStartNumbers)
        Me.GRB_Naming.Controls.Add(Me.CHK_ContinueNumbering)
        Me.GRB_Naming.Controls.Add(Me.ButtonRenameWallItems)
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
        'ButtonRenameWallItemsInSegment
        '
        Me.ButtonRenameWallItemsInSegment.Location = New System.Drawing.Point(3, 141)
        Me.ButtonRenameWallItemsInSegment.Name = "ButtonRenameWallItemsInSegment"
        Me.ButtonRenameWallItemsInSegment.Size = New System.Drawing.Size(118, 43)
        Me.ButtonRenameWallItemsInSegment.TabIndex = 46
        Me.ButtonRenameWallItemsInSegment.Text = "Rename all wall items in wall segment"
        Me.ButtonRenameWallItemsInSegment.UseVisualStyleBackColor = True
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
        Me.ToolTip1.SetToolTip(Me.CHK_ContinueNumbering, "With this option all wall items will be named with the same starting number")
        Me.CHK_ContinueNumbering.UseVisualStyleBackColor = True
        '
        'ButtonRenameWallItems
        '
        Me.ButtonRenameWallItems.Location = New System.Drawing.Point(125, 141)
        Me.ButtonRenameWallItems.Name = "ButtonRenameWallItems"
        Me.ButtonRenameWallItems.Size = New System.Drawing.Size(118, 43)
        Me.ButtonRenameWallItems.TabIndex = 42
        Me.ButtonRenameWallItems.Text = "Rename all wall items in wall perimeter"
        Me.ButtonRenameWallItems.UseVisualStyleBackColor = True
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
        Me.ToolTip1.SetToolTip(Me.CHK_NameSecondary, "Secondary items for walls could be unreinforced piles in secant pile walls.")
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
        Me.ToolTip1.SetToolTip(Me.TextBoxNamePrimary, "Wall item name prefix used as the initial name with auto-generate buttons above")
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
        'TextBoxItemName
        '
        Me.TextBoxItemName.Location = New System.Drawing.Point(251, 54)
        Me.TextBoxItemName.Name = "TextBoxItemName"
        Me.TextBoxItemName.Size = New System.Drawing.Size(111, 20)
        Me.TextBoxItemName.TabIndex = 36
        '
        'ButtonAutoCompleteAllWallSegs
        '
        Me.ButtonAutoCompleteAllWallSegs.Location = New System.Drawing.Point(251, 80)
        Me.ButtonAutoCompleteAllWallSegs.Name = "ButtonAutoCompleteAllWallSegs"
        Me.ButtonAutoCompleteAllWallSegs.Size = New System.Drawing.Size(118, 52)
        Me.ButtonAutoCompleteAllWallSegs.TabIndex = 35
        Me.ButtonAutoCompleteAllWallSegs.Text = "Auto-Generate all wall items in wall perimeter"
        Me.ToolTip1.SetToolTip(Me.ButtonAutoCompleteAllWallSegs, "Generate automatically all individual wall items such as piles along the full wal" & _
        "l perimeter")
        Me.ButtonAutoCompleteAllWallSegs.UseVisualStyleBackColor = True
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
        'ButtonAutoComplete
        '
        Me.ButtonAutoComplete.Location = New System.Drawing.Point(127, 80)
        Me.ButtonAutoComplete.Name = "ButtonAutoComplete"
        Me.ButtonAutoComplete.Size = New System.Drawing.Size(118, 52)
        Me.ButtonAutoComplete.TabIndex = 15
        Me.ButtonAutoComplete.Text = "Auto-Generate wall items in wall segment"
        Me.ToolTip1.SetToolTip(Me.ButtonAutoComplete, "Generate automatically all individual wall items such as piles along a wall segme" & _
        "nt")
        Me.ButtonAutoComplete.UseVisualStyleBackColor = True
        '
        'CheckBoxUseSingleSection
        '
        Me.CheckBoxUseSingleSection.AutoSize = True
        Me.CheckBoxUseSingleSection.Location = New System.Drawing.Point(11, 19)
        Me.CheckBoxUseSingleSection.Name = "CheckBoxUseSingleSection"
        Me.CheckBoxUseSingleSection.Size = New System.Drawing.Size(264, 17)
        Me.CheckBoxUseSingleSection.TabIndex = 13
        Me.CheckBoxUseSingleSection.Text = "Do not define individual wall items on wall segment"
        Me.ToolTip1.SetToolTip(Me.CheckBoxUseSingleSection, "By defining individual wall items we can specify each soldier pile, sheet pile, e" & _
        "tc. wall item separately.")
        Me.CheckBoxUseSingleSection.UseVisualStyleBackColor = True
        '
        'ButtonDeleteItem
        '
        Me.ButtonDeleteItem.Location = New System.Drawing.Point(10, 298)
        Me.ButtonDeleteItem.Name = "ButtonDeleteItem"
        Me.ButtonDeleteItem.Size = New System.Drawing.Size(112, 23)
        Me.ButtonDeleteItem.TabIndex = 34
        Me.ButtonDeleteItem.Text = "Delete item"
        Me.ButtonDeleteItem.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ComboBoxPerimeters)
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.ComboBoxSegments)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(378, 63)
        Me.GroupBox6.TabIndex = 20
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Wall perimeter"
        '
        'ComboBoxPerimeters
        '
        Me.ComboBoxPerimeters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPerimeters.FormattingEnabled = True
        Me.ComboBoxPerimeters.Location = New System.Drawing.Point(10, 31)
        Me.ComboBoxPerimeters.Name = "ComboBoxPerimeters"
        Me.ComboBoxPerimeters.Size = New System.Drawing.Size(148, 21)
        Me.ComboBoxPerimeters.TabIndex = 18
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(10, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(95, 13)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "Selected perimeter"
        '
        'ComboBoxSegments
        '
        Me.ComboBoxSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSegments.FormattingEnabled = True
        Me.ComboBoxSegments.Location = New System.Drawing.Point(169, 31)
        Me.ComboBoxSegments.Name = "ComboBoxSegments"
        Me.ComboBoxSegments.Size = New System.Drawing.Size(187, 21)
        Me.ComboBoxSegments.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(169, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(95, 13)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Selected segment:"
        '
        'SplitContainerViewsVerical
        '
        Me.SplitContainerViewsVerical.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerViewsVerical.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainerViewsVerical.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerViewsVerical.Name = "SplitContainerViewsVerical"
        '
        'SplitContainerViewsVerical.Panel1
        '
        Me.SplitContainerViewsVerical.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainerViewsVerical.Panel2
        '
        Me.SplitContainerViewsVerical.Panel2.Controls.Add(Me.SplitContainerViewsHorizontal)
        Me.SplitContainerViewsVerical.Size = New System.Drawing.Size(849, 701)
        Me.SplitContainerViewsVerical.SplitterDistance = 168
        Me.SplitContainerViewsVerical.TabIndex = 2
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel7)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.MyDrawingSections)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.Size = New System.Drawing.Size(168, 701)
        Me.SplitContainer1.SplitterDistance = 171
        Me.SplitContainer1.TabIndex = 0
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label38)
        Me.Panel7.Controls.Add(Me.CheckBoxDrawSupports)
        Me.Panel7.Controls.Add(Me.LabelMinElev)
        Me.Panel7.Controls.Add(Me.TrackBarTop)
        Me.Panel7.Controls.Add(Me.LabelMaxElev)
        Me.Panel7.Controls.Add(Me.CheckBoxItemConnections)
        Me.Panel7.Controls.Add(Me.TrackBarBottom)
        Me.Panel7.Controls.Add(Me.CheckBoxItemLabels)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(168, 171)
        Me.Panel7.TabIndex = 3
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label38.Location = New System.Drawing.Point(3, 149)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(105, 20)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "Wall Sections"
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
        Me.MyDrawingSections.Size = New System.Drawing.Size(168, 526)
        Me.MyDrawingSections.TabIndex = 1
        Me.MyDrawingSections.TabStop = False
        '
        'SplitContainerViewsHorizontal
        '
        Me.SplitContainerViewsHorizontal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerViewsHorizontal.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainerViewsHorizontal.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerViewsHorizontal.Name = "SplitContainerViewsHorizontal"
        Me.SplitContainerViewsHorizontal.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerViewsHorizontal.Panel1
        '
        Me.SplitContainerViewsHorizontal.Panel1.Controls.Add(Me.Label43)
        Me.SplitContainerViewsHorizontal.Panel1.Controls.Add(Me.myDrawingPreview)
        '
        'SplitContainerViewsHorizontal.Panel2
        '
        Me.SplitContainerViewsHorizontal.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainerViewsHorizontal.Panel2.Controls.Add(Me.MyDrawingSideView)
        Me.SplitContainerViewsHorizontal.Size = New System.Drawing.Size(677, 701)
        Me.SplitContainerViewsHorizontal.SplitterDistance = 490
        Me.SplitContainerViewsHorizontal.TabIndex = 0
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Ivory
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label43.Location = New System.Drawing.Point(3, 4)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(78, 20)
        Me.Label43.TabIndex = 2
        Me.Label43.Text = "Plan View"
        '
        'myDrawingPreview
        '
        Me.myDrawingPreview.BackColor = System.Drawing.Color.White
        Me.myDrawingPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myDrawingPreview.Location = New System.Drawing.Point(0, 0)
        Me.myDrawingPreview.Name = "myDrawingPreview"
        Me.myDrawingPreview.Size = New System.Drawing.Size(677, 490)
        Me.myDrawingPreview.TabIndex = 0
        Me.myDrawingPreview.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_HideUnreinforcedPiles)
        Me.Panel1.Controls.Add(Me.CHK_SecantoHideConrete)
        Me.Panel1.Controls.Add(Me.CheckBoxAutoZoom)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(677, 26)
        Me.Panel1.TabIndex = 4
        '
        'CHK_HideUnreinforcedPiles
        '
        Me.CHK_HideUnreinforcedPiles.AutoSize = True
        Me.CHK_HideUnreinforcedPiles.BackColor = System.Drawing.Color.Transparent
        Me.CHK_HideUnreinforcedPiles.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_HideUnreinforcedPiles.Location = New System.Drawing.Point(314, 0)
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
        Me.CHK_SecantoHideConrete.Location = New System.Drawing.Point(197, 0)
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
        Me.CheckBoxAutoZoom.Location = New System.Drawing.Point(119, 0)
        Me.CheckBoxAutoZoom.Name = "CheckBoxAutoZoom"
        Me.CheckBoxAutoZoom.Size = New System.Drawing.Size(78, 26)
        Me.CheckBoxAutoZoom.TabIndex = 3
        Me.CheckBoxAutoZoom.Text = "Auto Zoom"
        Me.CheckBoxAutoZoom.UseVisualStyleBackColor = False
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Ivory
        Me.Label44.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label44.Location = New System.Drawing.Point(0, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(119, 26)
        Me.Label44.TabIndex = 2
        Me.Label44.Text = "Elevation View"
        '
        'MyDrawingSideView
        '
        Me.MyDrawingSideView.BackColor = System.Drawing.Color.Ivory
        Me.MyDrawingSideView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyDrawingSideView.Location = New System.Drawing.Point(0, 0)
        Me.MyDrawingSideView.Name = "MyDrawingSideView"
        Me.MyDrawingSideView.Size = New System.Drawing.Size(677, 207)
        Me.MyDrawingSideView.TabIndex = 0
        Me.MyDrawingSideView.TabStop = False
        '
        'BTNok
        '
        Me.BTNok.Id = "a972576d-3b05-47c0-a942-fb9c56e3094a"
        Me.BTNok.Location = New System.Drawing.Point(78, 6)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 23)
        Me.BTNok.TabIndex = 57
        Me.BTNok.Text = "OK"
        '
        'BTNcancel
        '
        Me.BTNcancel.Id = "8c39f838-de0e-406d-832f-da7591887f7f"
        Me.BTNcancel.Location = New System.Drawing.Point(166, 6)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNcancel.TabIndex = 58
        Me.BTNcancel.Text = "Cancel"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel6)
        Me.Panel3.Controls.Add(Me.ToolStrip1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 733)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1274, 62)
        Me.Panel3.TabIndex = 8
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BTNcancel)
        Me.Panel6.Controls.Add(Me.BTNok)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(1024, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(250, 37)
        Me.Panel6.TabIndex = 60
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 37)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1274, 25)
        Me.ToolStrip1.TabIndex = 59
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(87, 22)
        Me.StatusLabel.Text = "ToolStripLabel1"
        '
        'FRM_3DWallItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1274, 795)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "FRM_3DWallItem"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Wall perimeter designer"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.SplitContainerProperties.Panel1.ResumeLayout(False)
        Me.SplitContainerProperties.Panel1.PerformLayout()
        Me.SplitContainerProperties.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerProperties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerProperties.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.GroupBoxDebug.ResumeLayout(False)
        Me.GroupBoxDebug.PerformLayout()
        CType(Me.TrackBarDtm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GRB_Naming.ResumeLayout(False)
        Me.GRB_Naming.PerformLayout()
        Me.PAN_SecondaryNames.ResumeLayout(False)
        Me.PAN_SecondaryNames.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.SplitContainerViewsVerical.Panel1.ResumeLayout(False)
        Me.SplitContainerViewsVerical.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerViewsVerical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerViewsVerical.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.TrackBarTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyDrawingSections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerViewsHorizontal.Panel1.ResumeLayout(False)
        Me.SplitContainerViewsHorizontal.Panel1.PerformLayout()
        Me.SplitContainerViewsHorizontal.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerViewsHorizontal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerViewsHorizontal.ResumeLayout(False)
        CType(Me.myDrawingPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.MyDrawingSideView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
