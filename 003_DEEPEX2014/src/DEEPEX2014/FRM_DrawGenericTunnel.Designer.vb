Namespace DEEPEX2014
Partial Class FRM_DrawGenericTunnel
    Inherits Form

#Region "Windows Form Designer generated code"
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Panel3 = New Panel
        BTNOk = New Elegant.Ui.Button
        Panel8 = New Panel
        BTNCancel = New Elegant.Ui.Button
        GroupBox1 = New GroupBox
        FlowLayoutPanel1 = New FlowLayoutPanel
        Button5 = New Button
        Button9 = New Button
        GroupBox3 = New GroupBox
        Button17 = New Button
        Button16 = New Button
        Button18 = New Button
        Button6 = New Button
        PictureBox5 = New PictureBox
        Button11 = New Button
        Button12 = New Button
        Button10 = New Button
        Button13 = New Button
        Button4 = New Button
        Button20 = New Button
        Button3 = New Button
        PictureBox4 = New PictureBox
        Button2 = New Button
        Button14 = New Button
        PictureBox3 = New PictureBox
        NewPoint = New Button
        PictureBox2 = New PictureBox
        PictureBox1 = New PictureBox
        GroupBox5 = New GroupBox
        CadPoint = New Label
        cady = New Label
        cadx = New Label
        DrawWindow = New PictureBox
        GroupBox4 = New GroupBox
        Button7 = New Button
        RichTextBox1 = New RichTextBox
        Button8 = New Button
        Button15 = New Button
        GroupBox6 = New GroupBox
        Button19 = New Button
        GroupBox2 = New GroupBox
        TabControl1 = New TabControl
        TabPage1 = New TabPage
        BTN_EX_deletep = New Elegant.Ui.Button
        BTN_EX_addpoint = New Elegant.Ui.Button
        DGV_externalR = New DataGridView
        x = New DataGridViewTextBoxColumn
        y = New DataGridViewTextBoxColumn
        DGV_EX_type = New DataGridViewComboBoxColumn
        xint = New DataGridViewTextBoxColumn
        yint = New DataGridViewTextBoxColumn
        TabPage2 = New TabPage
        DGV_segments = New DataGridView
        DataGridViewTextBoxColumn5 = New DataGridViewTextBoxColumn
        DataGridViewTextBoxColumn6 = New DataGridViewTextBoxColumn
        BTN_SEG_delete = New Elegant.Ui.Button
        GRPB_segmentId = New GroupBox
        BTN_IN_deletep = New Elegant.Ui.Button
        BTN_IN_addpoint = New Elegant.Ui.Button
        DGV_internalR = New DataGridView
        DataGridViewTextBoxColumn1 = New DataGridViewTextBoxColumn
        DataGridViewTextBoxColumn2 = New DataGridViewTextBoxColumn
        DataGridViewComboBoxColumn1 = New DataGridViewComboBoxColumn
        DataGridViewTextBoxColumn3 = New DataGridViewTextBoxColumn
        DataGridViewTextBoxColumn4 = New DataGridViewTextBoxColumn
        BTN_SEG_add = New Elegant.Ui.Button
        Button1 = New Elegant.Ui.Button
        OpenFileDialog1 = New OpenFileDialog
        Panel3.SuspendLayout()
        GroupBox1.SuspendLayout()
        FlowLayoutPanel1.SuspendLayout()
        GroupBox3.SuspendLayout()
        CType(PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupBox5.SuspendLayout()
        CType(DrawWindow, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupBox4.SuspendLayout()
        GroupBox6.SuspendLayout()
        GroupBox2.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        CType(DGV_externalR, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPage2.SuspendLayout()
        CType(DGV_segments, System.ComponentModel.ISupportInitialize).BeginInit()
        GRPB_segmentId.SuspendLayout()
        CType(DGV_internalR, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Panel3
        ' 
        Panel3.Controls.Add(BTNOk)
        Panel3.Controls.Add(Panel8)
        Panel3.Controls.Add(BTNCancel)
        Panel3.Dock = DockStyle.Bottom
        Panel3.Location = New Point(0, 663)
        Panel3.Name = "Panel3"
        Panel3.Size = New Size(1323, 34)
        Panel3.TabIndex = 84
        ' 
        ' BTNOk
        ' 
        BTNOk.Dock = DockStyle.Right
        BTNOk.Id = "aa8983c0-8b6e-4c6c-ad69-3089057fe8a9"
        BTNOk.Location = New Point(1154, 0)
        BTNOk.Name = "BTNOk"
        BTNOk.Size = New Size(75, 34)
        BTNOk.TabIndex = 68
        BTNOk.Text = "OK"
        ' 
        ' Panel8
        ' 
        Panel8.Dock = DockStyle.Right
        Panel8.Location = New Point(1229, 0)
        Panel8.Name = "Panel8"
        Panel8.Size = New Size(19, 34)
        Panel8.TabIndex = 71
        ' 
        ' BTNCancel
        ' 
        BTNCancel.Dock = DockStyle.Right
        BTNCancel.Id = "f35eb1ca-78d0-4efb-8b34-07508812188f"
        BTNCancel.Location = New Point(1248, 0)
        BTNCancel.Name = "BTNCancel"
        BTNCancel.Size = New Size(75, 34)
        BTNCancel.TabIndex = 69
        BTNCancel.Text = "Cancel"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(FlowLayoutPanel1)
        GroupBox1.Controls.Add(GroupBox3)
        GroupBox1.Controls.Add(GroupBox5)
        GroupBox1.Controls.Add(GroupBox4)
        GroupBox1.Controls.Add(GroupBox6)
        GroupBox1.Dock = DockStyle.Fill
        GroupBox1.Location = New Point(463, 0)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(860, 663)
        GroupBox1.TabIndex = 95
        GroupBox1.TabStop = False
        ' 
        ' FlowLayoutPanel1
        ' 
        FlowLayoutPanel1.BackColor = Color.SteelBlue
        FlowLayoutPanel1.Controls.Add(Button5)
        FlowLayoutPanel1.Controls.Add(Button9)
        FlowLayoutPanel1.Location = New Point(231, 74)
        FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        FlowLayoutPanel1.Size = New Size(41, 0)
        FlowLayoutPanel1.TabIndex = 86
        ' 
        ' Button5
        ' 
        Button5.BackColor = Color.LightSkyBlue
        Button5.BackgroundImage = My.Resources.Resources._3pointsselected
        Button5.BackgroundImageLayout = ImageLayout.Stretch
        Button5.Cursor = Cursors.Hand
        Button5.FlatStyle = FlatStyle.Popup
        Button5.Location = New Point(3, 3)
        Button5.Name = "Button5"
        Button5.Size = New Size(35, 32)
        Button5.TabIndex = 87
        Button5.TextAlign = ContentAlignment.TopCenter
        Button5.UseVisualStyleBackColor = False
        ' 
        ' Button9
        ' 
        Button9.BackColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button9.BackgroundImage = My.Resources.Resources._2pointsCenter
        Button9.BackgroundImageLayout = ImageLayout.Stretch
        Button9.Cursor = Cursors.Hand
        Button9.FlatStyle = FlatStyle.Popup
        Button9.ForeColor = SystemColors.ControlLight
        Button9.Location = New Point(3, 41)
        Button9.Name = "Button9"
        Button9.Size = New Size(35, 30)
        Button9.TabIndex = 88
        Button9.TextAlign = ContentAlignment.TopCenter
        Button9.UseVisualStyleBackColor = False
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(Button17)
        GroupBox3.Controls.Add(Button16)
        GroupBox3.Controls.Add(Button18)
        GroupBox3.Controls.Add(Button6)
        GroupBox3.Controls.Add(PictureBox5)
        GroupBox3.Controls.Add(Button11)
        GroupBox3.Controls.Add(Button12)
        GroupBox3.Controls.Add(Button10)
        GroupBox3.Controls.Add(Button13)
        GroupBox3.Controls.Add(Button4)
        GroupBox3.Controls.Add(Button20)
        GroupBox3.Controls.Add(Button3)
        GroupBox3.Controls.Add(PictureBox4)
        GroupBox3.Controls.Add(Button2)
        GroupBox3.Controls.Add(Button14)
        GroupBox3.Controls.Add(PictureBox3)
        GroupBox3.Controls.Add(NewPoint)
        GroupBox3.Controls.Add(PictureBox2)
        GroupBox3.Controls.Add(PictureBox1)
        GroupBox3.Dock = DockStyle.Top
        GroupBox3.Location = New Point(128, 16)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(729, 57)
        GroupBox3.TabIndex = 103
        GroupBox3.TabStop = False
        GroupBox3.Text = "Drawing Options"
        ' 
        ' Button17
        ' 
        Button17.BackColor = Color.SteelBlue
        Button17.BackgroundImage = My.Resources.Resources.imagesee
        Button17.BackgroundImageLayout = ImageLayout.Stretch
        Button17.Cursor = Cursors.Hand
        Button17.FlatStyle = FlatStyle.Flat
        Button17.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button17.Location = New Point(407, 23)
        Button17.Name = "Button17"
        Button17.Size = New Size(30, 30)
        Button17.TabIndex = 104
        Button17.TextAlign = ContentAlignment.TopCenter
        Button17.UseVisualStyleBackColor = False
        ' 
        ' Button16
        ' 
        Button16.BackColor = Color.SteelBlue
        Button16.BackgroundImage = My.Resources.Resources.imagesee
        Button16.BackgroundImageLayout = ImageLayout.Stretch
        Button16.Cursor = Cursors.Hand
        Button16.Enabled = False
        Button16.FlatStyle = FlatStyle.Flat
        Button16.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button16.Location = New Point(364, 22)
        Button16.Name = "Button16"
        Button16.Size = New Size(30, 30)
        Button16.TabIndex = 103
        Button16.TextAlign = ContentAlignment.TopCenter
        Button16.UseVisualStyleBackColor = False
        ' 
        ' Button18
        ' 
        Button18.BackColor = Color.Transparent
        Button18.BackgroundImage = My.Resources.Resources.dropdown3
        Button18.BackgroundImageLayout = ImageLayout.Stretch
        Button18.FlatStyle = FlatStyle.Flat
        Button18.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button18.Location = New Point(120, 43)
        Button18.Name = "Button18"
        Button18.Size = New Size(20, 14)
        Button18.TabIndex = 87
        Button18.UseVisualStyleBackColor = False
        ' 
        ' Button6
        ' 
        Button6.BackColor = Color.Transparent
        Button6.BackgroundImage = My.Resources.Resources.undo21
        Button6.BackgroundImageLayout = ImageLayout.Stretch
        Button6.FlatStyle = FlatStyle.Flat
        Button6.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button6.Location = New Point(17, 23)
        Button6.Name = "Button6"
        Button6.Size = New Size(30, 30)
        Button6.TabIndex = 93
        Button6.UseVisualStyleBackColor = False
        ' 
        ' PictureBox5
        ' 
        PictureBox5.BackColor = Color.DimGray
        PictureBox5.Location = New Point(513, 18)
        PictureBox5.Name = "PictureBox5"
        PictureBox5.Size = New Size(2, 38)
        PictureBox5.TabIndex = 102
        PictureBox5.TabStop = False
        ' 
        ' Button11
        ' 
        Button11.BackColor = Color.Transparent
        Button11.BackgroundImage = My.Resources.Resources.snap_area
        Button11.BackgroundImageLayout = ImageLayout.Stretch
        Button11.Cursor = Cursors.Hand
        Button11.FlatStyle = FlatStyle.Flat
        Button11.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button11.Location = New Point(597, 22)
        Button11.Name = "Button11"
        Button11.Size = New Size(30, 30)
        Button11.TabIndex = 88
        Button11.TextAlign = ContentAlignment.TopCenter
        Button11.UseVisualStyleBackColor = False
        ' 
        ' Button12
        ' 
        Button12.BackColor = Color.Transparent
        Button12.BackgroundImage = My.Resources.Resources.imageadd
        Button12.BackgroundImageLayout = ImageLayout.Stretch
        Button12.Cursor = Cursors.Hand
        Button12.FlatStyle = FlatStyle.Flat
        Button12.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button12.Location = New Point(258, 22)
        Button12.Name = "Button12"
        Button12.Size = New Size(30, 30)
        Button12.TabIndex = 89
        Button12.TextAlign = ContentAlignment.TopCenter
        Button12.UseVisualStyleBackColor = False
        ' 
        ' Button10
        ' 
        Button10.BackColor = Color.Transparent
        Button10.BackgroundImage = My.Resources.Resources.Ortho
        Button10.BackgroundImageLayout = ImageLayout.Stretch
        Button10.Cursor = Cursors.Hand
        Button10.FlatStyle = FlatStyle.Flat
        Button10.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button10.Location = New Point(522, 22)
        Button10.Name = "Button10"
        Button10.Size = New Size(30, 30)
        Button10.TabIndex = 87
        Button10.TextAlign = ContentAlignment.TopCenter
        Button10.UseVisualStyleBackColor = False
        ' 
        ' Button13
        ' 
        Button13.BackColor = Color.Transparent
        Button13.BackgroundImage = My.Resources.Resources.scaleimageunselected
        Button13.BackgroundImageLayout = ImageLayout.Stretch
        Button13.Cursor = Cursors.Hand
        Button13.Enabled = False
        Button13.FlatStyle = FlatStyle.Flat
        Button13.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button13.Location = New Point(330, 22)
        Button13.Name = "Button13"
        Button13.Size = New Size(30, 30)
        Button13.TabIndex = 90
        Button13.TextAlign = ContentAlignment.TopCenter
        Button13.UseVisualStyleBackColor = False
        ' 
        ' Button4
        ' 
        Button4.BackColor = Color.Transparent
        Button4.BackgroundImage = My.Resources.Resources._3points
        Button4.BackgroundImageLayout = ImageLayout.Stretch
        Button4.Cursor = Cursors.Hand
        Button4.Enabled = False
        Button4.FlatStyle = FlatStyle.Flat
        Button4.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button4.Location = New Point(102, 22)
        Button4.Name = "Button4"
        Button4.Size = New Size(30, 30)
        Button4.TabIndex = 82
        Button4.UseVisualStyleBackColor = False
        ' 
        ' Button20
        ' 
        Button20.BackColor = Color.Transparent
        Button20.BackgroundImage = My.Resources.Resources.moveimageoff
        Button20.BackgroundImageLayout = ImageLayout.Stretch
        Button20.Cursor = Cursors.Hand
        Button20.Enabled = False
        Button20.FlatStyle = FlatStyle.Flat
        Button20.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button20.Location = New Point(294, 22)
        Button20.Name = "Button20"
        Button20.Size = New Size(30, 30)
        Button20.TabIndex = 101
        Button20.TextAlign = ContentAlignment.TopCenter
        Button20.UseVisualStyleBackColor = False
        ' 
        ' Button3
        ' 
        Button3.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Button3.BackColor = Color.Transparent
        Button3.BackgroundImage = My.Resources.Resources.line
        Button3.BackgroundImageLayout = ImageLayout.Stretch
        Button3.Cursor = Cursors.Hand
        Button3.Enabled = False
        Button3.FlatStyle = FlatStyle.Flat
        Button3.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button3.Location = New Point(66, 22)
        Button3.Name = "Button3"
        Button3.RightToLeft = RightToLeft.Yes
        Button3.Size = New Size(30, 30)
        Button3.TabIndex = 84
        Button3.UseVisualStyleBackColor = False
        ' 
        ' PictureBox4
        ' 
        PictureBox4.BackColor = Color.DimGray
        PictureBox4.Location = New Point(152, 18)
        PictureBox4.Name = "PictureBox4"
        PictureBox4.Size = New Size(2, 38)
        PictureBox4.TabIndex = 100
        PictureBox4.TabStop = False
        ' 
        ' Button2
        ' 
        Button2.BackColor = Color.Transparent
        Button2.BackgroundImage = My.Resources.Resources.closeloop2
        Button2.BackgroundImageLayout = ImageLayout.Stretch
        Button2.Cursor = Cursors.Arrow
        Button2.FlatStyle = FlatStyle.Flat
        Button2.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button2.Location = New Point(200, 22)
        Button2.Name = "Button2"
        Button2.Size = New Size(30, 30)
        Button2.TabIndex = 92
        Button2.TextImageRelation = TextImageRelation.ImageAboveText
        Button2.UseVisualStyleBackColor = False
        ' 
        ' Button14
        ' 
        Button14.BackColor = Color.SteelBlue
        Button14.BackgroundImage = My.Resources.Resources.snappointselected
        Button14.BackgroundImageLayout = ImageLayout.Stretch
        Button14.FlatStyle = FlatStyle.Flat
        Button14.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button14.Location = New Point(558, 22)
        Button14.Name = "Button14"
        Button14.Size = New Size(30, 30)
        Button14.TabIndex = 95
        Button14.UseVisualStyleBackColor = False
        ' 
        ' PictureBox3
        ' 
        PictureBox3.BackColor = Color.DimGray
        PictureBox3.Location = New Point(399, 19)
        PictureBox3.Name = "PictureBox3"
        PictureBox3.Size = New Size(2, 38)
        PictureBox3.TabIndex = 99
        PictureBox3.TabStop = False
        ' 
        ' NewPoint
        ' 
        NewPoint.BackColor = Color.Transparent
        NewPoint.BackgroundImage = My.Resources.Resources.addpoint2
        NewPoint.BackgroundImageLayout = ImageLayout.Stretch
        NewPoint.Enabled = False
        NewPoint.FlatStyle = FlatStyle.Flat
        NewPoint.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        NewPoint.Location = New Point(162, 22)
        NewPoint.Name = "NewPoint"
        NewPoint.Size = New Size(30, 30)
        NewPoint.TabIndex = 94
        NewPoint.UseVisualStyleBackColor = False
        ' 
        ' PictureBox2
        ' 
        PictureBox2.BackColor = Color.DimGray
        PictureBox2.Location = New Point(243, 18)
        PictureBox2.Name = "PictureBox2"
        PictureBox2.Size = New Size(2, 38)
        PictureBox2.TabIndex = 98
        PictureBox2.TabStop = False
        ' 
        ' PictureBox1
        ' 
        PictureBox1.BackColor = Color.DimGray
        PictureBox1.Location = New Point(55, 19)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New Size(2, 38)
        PictureBox1.TabIndex = 97
        PictureBox1.TabStop = False
        ' 
        ' GroupBox5
        ' 
        GroupBox5.AutoSize = True
        GroupBox5.Controls.Add(CadPoint)
        GroupBox5.Controls.Add(cady)
        GroupBox5.Controls.Add(cadx)
        GroupBox5.Controls.Add(DrawWindow)
        GroupBox5.Dock = DockStyle.Fill
        GroupBox5.ForeColor = SystemColors.ActiveCaptionText
        GroupBox5.Location = New Point(128, 16)
        GroupBox5.Margin = New Padding(0)
        GroupBox5.Name = "GroupBox5"
        GroupBox5.Size = New Size(729, 644)
        GroupBox5.TabIndex = 4
        GroupBox5.TabStop = False
        ' 
        ' CadPoint
        ' 
        CadPoint.AutoSize = True
        CadPoint.BackColor = Color.SteelBlue
        CadPoint.ForeColor = SystemColors.ButtonHighlight
        CadPoint.Location = New Point(265, 205)
        CadPoint.Name = "CadPoint"
        CadPoint.Size = New Size(0, 13)
        CadPoint.TabIndex = 3
        ' 
        ' cady
        ' 
        cady.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        cady.BackColor = Color.White
        cady.Location = New Point(6, 584)
        cady.Name = "cady"
        cady.Size = New Size(41, 27)
        cady.TabIndex = 2
        cady.Text = "y:"
        ' 
        ' cadx
        ' 
        cadx.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        cadx.BackColor = Color.White
        cadx.Location = New Point(6, 611)
        cadx.Name = "cadx"
        cadx.Size = New Size(41, 27)
        cadx.TabIndex = 1
        cadx.Text = "x:"
        ' 
        ' DrawWindow
        ' 
        DrawWindow.BackColor = Color.White
        DrawWindow.BorderStyle = BorderStyle.FixedSingle
        DrawWindow.Dock = DockStyle.Fill
        DrawWindow.Location = New Point(3, 16)
        DrawWindow.Name = "DrawWindow"
        DrawWindow.Size = New Size(723, 625)
        DrawWindow.TabIndex = 0
        DrawWindow.TabStop = False
        ' 
        ' GroupBox4
        ' 
        GroupBox4.Controls.Add(Button7)
        GroupBox4.Controls.Add(RichTextBox1)
        GroupBox4.Controls.Add(Button8)
        GroupBox4.Controls.Add(Button15)
        GroupBox4.Dock = DockStyle.Left
        GroupBox4.Location = New Point(28, 16)
        GroupBox4.Margin = New Padding(0)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Size = New Size(100, 644)
        GroupBox4.TabIndex = 3
        GroupBox4.TabStop = False
        GroupBox4.Text = "Drawing Tools"
        ' 
        ' Button7
        ' 
        Button7.BackColor = Color.Transparent
        Button7.BackgroundImage = My.Resources.Resources.expolynew
        Button7.BackgroundImageLayout = ImageLayout.Stretch
        Button7.Cursor = Cursors.Hand
        Button7.FlatStyle = FlatStyle.Flat
        Button7.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button7.Location = New Point(11, 18)
        Button7.Name = "Button7"
        Button7.Size = New Size(80, 82)
        Button7.TabIndex = 83
        Button7.TextAlign = ContentAlignment.TopCenter
        Button7.UseVisualStyleBackColor = False
        ' 
        ' RichTextBox1
        ' 
        RichTextBox1.BackColor = Color.LightCyan
        RichTextBox1.Location = New Point(1, 40)
        RichTextBox1.Name = "RichTextBox1"
        RichTextBox1.Size = New Size(95, 0)
        RichTextBox1.TabIndex = 91
        RichTextBox1.Text = ""
        ' 
        ' Button8
        ' 
        Button8.BackColor = Color.Transparent
        Button8.BackgroundImage = My.Resources.Resources.intpolynew
        Button8.BackgroundImageLayout = ImageLayout.Stretch
        Button8.Cursor = Cursors.Hand
        Button8.FlatStyle = FlatStyle.Flat
        Button8.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button8.Location = New Point(11, 111)
        Button8.Name = "Button8"
        Button8.Size = New Size(80, 82)
        Button8.TabIndex = 85
        Button8.TextAlign = ContentAlignment.TopCenter
        Button8.UseVisualStyleBackColor = False
        ' 
        ' Button15
        ' 
        Button15.BackColor = Color.Transparent
        Button15.BackgroundImage = My.Resources.Resources.selectiontool
        Button15.BackgroundImageLayout = ImageLayout.Stretch
        Button15.FlatStyle = FlatStyle.Flat
        Button15.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button15.Location = New Point(22, 213)
        Button15.Name = "Button15"
        Button15.Size = New Size(58, 54)
        Button15.TabIndex = 96
        Button15.UseVisualStyleBackColor = False
        ' 
        ' GroupBox6
        ' 
        GroupBox6.BackColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        GroupBox6.Controls.Add(Button19)
        GroupBox6.Dock = DockStyle.Left
        GroupBox6.Location = New Point(3, 16)
        GroupBox6.Name = "GroupBox6"
        GroupBox6.Size = New Size(25, 644)
        GroupBox6.TabIndex = 104
        GroupBox6.TabStop = False
        ' 
        ' Button19
        ' 
        Button19.BackColor = Color.Transparent
        Button19.BackgroundImage = My.Resources.Resources.menuon
        Button19.BackgroundImageLayout = ImageLayout.Stretch
        Button19.Cursor = Cursors.Hand
        Button19.FlatStyle = FlatStyle.Flat
        Button19.ForeColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        Button19.Location = New Point(0, 11)
        Button19.Name = "Button19"
        Button19.Size = New Size(25, 24)
        Button19.TabIndex = 97
        Button19.TextAlign = ContentAlignment.TopCenter
        Button19.UseVisualStyleBackColor = False
        ' 
        ' GroupBox2
        ' 
        GroupBox2.BackColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        GroupBox2.Controls.Add(TabControl1)
        GroupBox2.Dock = DockStyle.Left
        GroupBox2.Location = New Point(0, 0)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(463, 663)
        GroupBox2.TabIndex = 96
        GroupBox2.TabStop = False
        GroupBox2.Text = "Drawing Controls"
        ' 
        ' TabControl1
        ' 
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Dock = DockStyle.Fill
        TabControl1.Location = New Point(3, 16)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(457, 644)
        TabControl1.TabIndex = 0
        ' 
        ' TabPage1
        ' 
        TabPage1.BackColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        TabPage1.Controls.Add(BTN_EX_deletep)
        TabPage1.Controls.Add(BTN_EX_addpoint)
        TabPage1.Controls.Add(DGV_externalR)
        TabPage1.Location = New Point(4, 22)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(3)
        TabPage1.Size = New Size(449, 618)
        TabPage1.TabIndex = 0
        TabPage1.Text = "External Region"
        ' 
        ' BTN_EX_deletep
        ' 
        BTN_EX_deletep.Id = "e7dd068b-ef81-4dbf-93ab-0444677cb05f"
        BTN_EX_deletep.Location = New Point(228, 472)
        BTN_EX_deletep.Name = "BTN_EX_deletep"
        BTN_EX_deletep.Size = New Size(75, 26)
        BTN_EX_deletep.TabIndex = 70
        BTN_EX_deletep.Text = "Delete Point"
        ' 
        ' BTN_EX_addpoint
        ' 
        BTN_EX_addpoint.Id = "564c66ee-a675-4828-9f99-5a0d688243b9"
        BTN_EX_addpoint.Location = New Point(128, 472)
        BTN_EX_addpoint.Name = "BTN_EX_addpoint"
        BTN_EX_addpoint.Size = New Size(75, 26)
        BTN_EX_addpoint.TabIndex = 69
        BTN_EX_addpoint.Text = "Add Point"
        ' 
        ' DGV_externalR
        ' 
        DGV_externalR.AllowUserToAddRows = False
        DGV_externalR.AllowUserToDeleteRows = False
        DGV_externalR.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DGV_externalR.BackgroundColor = SystemColors.ButtonHighlight
        DGV_externalR.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DGV_externalR.Columns.AddRange(New DataGridViewColumn() {x, y, DGV_EX_type, xint, yint})
        DGV_externalR.GridColor = SystemColors.ButtonHighlight
        DGV_externalR.Location = New Point(3, 6)
        DGV_externalR.MultiSelect = False
        DGV_externalR.Name = "DGV_externalR"
        DGV_externalR.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        DGV_externalR.Size = New Size(440, 399)
        DGV_externalR.TabIndex = 0
        ' 
        ' x
        ' 
        x.HeaderText = "x (ft)"
        x.Name = "x"
        ' 
        ' y
        ' 
        y.HeaderText = "y (ft)"
        y.Name = "y"
        ' 
        ' DGV_EX_type
        ' 
        DGV_EX_type.HeaderText = "connection With Previous Point"
        DGV_EX_type.Items.AddRange(New Object() {"line", "arc"})
        DGV_EX_type.Name = "DGV_EX_type"
        ' 
        ' xint
        ' 
        xint.HeaderText = "xint (ft)"
        xint.Name = "xint"
        ' 
        ' yint
        ' 
        yint.HeaderText = "yint (ft)"
        yint.Name = "yint"
        ' 
        ' TabPage2
        ' 
        TabPage2.BackColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        TabPage2.Controls.Add(DGV_segments)
        TabPage2.Controls.Add(BTN_SEG_delete)
        TabPage2.Controls.Add(GRPB_segmentId)
        TabPage2.Controls.Add(BTN_SEG_add)
        TabPage2.Location = New Point(4, 22)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(3)
        TabPage2.Size = New Size(449, 618)
        TabPage2.TabIndex = 1
        TabPage2.Text = "Additional Segments"
        ' 
        ' DGV_segments
        ' 
        DGV_segments.AllowUserToAddRows = False
        DGV_segments.AllowUserToDeleteRows = False
        DGV_segments.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DGV_segments.BackgroundColor = SystemColors.ButtonHighlight
        DGV_segments.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DGV_segments.Columns.AddRange(New DataGridViewColumn() {DataGridViewTextBoxColumn5, DataGridViewTextBoxColumn6})
        DGV_segments.GridColor = SystemColors.ButtonHighlight
        DGV_segments.Location = New Point(6, 8)
        DGV_segments.MultiSelect = False
        DGV_segments.Name = "DGV_segments"
        DGV_segments.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        DGV_segments.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DGV_segments.Size = New Size(431, 145)
        DGV_segments.TabIndex = 73
        ' 
        ' DataGridViewTextBoxColumn5
        ' 
        DataGridViewTextBoxColumn5.HeaderText = "id"
        DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        ' 
        ' DataGridViewTextBoxColumn6
        ' 
        DataGridViewTextBoxColumn6.HeaderText = "name"
        DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        ' 
        ' BTN_SEG_delete
        ' 
        BTN_SEG_delete.Id = "65a89427-de34-4fee-8b77-9e9b305ceb8e"
        BTN_SEG_delete.Location = New Point(228, 156)
        BTN_SEG_delete.Name = "BTN_SEG_delete"
        BTN_SEG_delete.Size = New Size(84, 26)
        BTN_SEG_delete.TabIndex = 98
        BTN_SEG_delete.Text = "Delete Segment"
        ' 
        ' GRPB_segmentId
        ' 
        GRPB_segmentId.Controls.Add(BTN_IN_deletep)
        GRPB_segmentId.Controls.Add(BTN_IN_addpoint)
        GRPB_segmentId.Controls.Add(DGV_internalR)
        GRPB_segmentId.Enabled = False
        GRPB_segmentId.Location = New Point(6, 196)
        GRPB_segmentId.Name = "GRPB_segmentId"
        GRPB_segmentId.Size = New Size(437, 194)
        GRPB_segmentId.TabIndex = 3
        GRPB_segmentId.TabStop = False
        GRPB_segmentId.Text = "Segment i"
        ' 
        ' BTN_IN_deletep
        ' 
        BTN_IN_deletep.Id = "713b6357-4bce-46b2-b07d-2da0a8cd5888"
        BTN_IN_deletep.Location = New Point(231, 168)
        BTN_IN_deletep.Name = "BTN_IN_deletep"
        BTN_IN_deletep.Size = New Size(75, 26)
        BTN_IN_deletep.TabIndex = 72
        BTN_IN_deletep.Text = "Delete Point"
        ' 
        ' BTN_IN_addpoint
        ' 
        BTN_IN_addpoint.Id = "abf756bd-d937-4688-bda3-6a89037ff4c1"
        BTN_IN_addpoint.Location = New Point(131, 168)
        BTN_IN_addpoint.Name = "BTN_IN_addpoint"
        BTN_IN_addpoint.Size = New Size(75, 26)
        BTN_IN_addpoint.TabIndex = 71
        BTN_IN_addpoint.Text = "Add Point"
        ' 
        ' DGV_internalR
        ' 
        DGV_internalR.AllowUserToAddRows = False
        DGV_internalR.AllowUserToDeleteRows = False
        DGV_internalR.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DGV_internalR.BackgroundColor = SystemColors.ButtonHighlight
        DGV_internalR.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DGV_internalR.Columns.AddRange(New DataGridViewColumn() {DataGridViewTextBoxColumn1, DataGridViewTextBoxColumn2, DataGridViewComboBoxColumn1, DataGridViewTextBoxColumn3, DataGridViewTextBoxColumn4})
        DGV_internalR.GridColor = SystemColors.ButtonHighlight
        DGV_internalR.Location = New Point(0, 19)
        DGV_internalR.MultiSelect = False
        DGV_internalR.Name = "DGV_internalR"
        DGV_internalR.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        DGV_internalR.Size = New Size(431, 145)
        DGV_internalR.TabIndex = 1
        ' 
        ' DataGridViewTextBoxColumn1
        ' 
        DataGridViewTextBoxColumn1.HeaderText = "x (ft)"
        DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        ' 
        ' DataGridViewTextBoxColumn2
        ' 
        DataGridViewTextBoxColumn2.HeaderText = "y (ft)"
        DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        ' 
        ' DataGridViewComboBoxColumn1
        ' 
        DataGridViewComboBoxColumn1.HeaderText = "connection With Previous Point"
        DataGridViewComboBoxColumn1.Items.AddRange(New Object() {"line", "arc"})
        DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        ' 
        ' DataGridViewTextBoxColumn3
        ' 
        DataGridViewTextBoxColumn3.HeaderText = "xint(ft)"
        DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        ' 
        ' DataGridViewTextBoxColumn4
        ' 
        DataGridViewTextBoxColumn4.HeaderText = "yint(ft)"
        DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        ' 
        ' BTN_SEG_add
        ' 
        BTN_SEG_add.Id = "3a5cb7ee-3c17-45f6-beba-df6c9a551da8"
        BTN_SEG_add.Location = New Point(137, 156)
        BTN_SEG_add.Name = "BTN_SEG_add"
        BTN_SEG_add.Size = New Size(75, 26)
        BTN_SEG_add.TabIndex = 97
        BTN_SEG_add.Text = "Add Segment"
        ' 
        ' Button1
        ' 
        Button1.BackColor = Color.Transparent
        Button1.ForeColor = SystemColors.ControlText
        Button1.Id = "708d4718-0597-45d3-b95a-909616c4ae44"
        Button1.Location = New Point(3, 16)
        Button1.Name = "Button1"
        Button1.Size = New Size(71, 50)
        Button1.TabIndex = 70
        Button1.Text = "Draw ex Poly"
        ' 
        ' OpenFileDialog1
        ' 
        OpenFileDialog1.FileName = "OpenFileDialog1"
        ' 
        ' FRM_DrawGenericTunnel
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(212), CByte(228), CByte(242))
        ClientSize = New Size(1323, 697)
        Controls.Add(GroupBox1)
        Controls.Add(GroupBox2)
        Controls.Add(Panel3)
        MaximizeBox = False
        MinimizeBox = False
        Name = "FRM_DrawGenericTunnel"
        ShowIcon = False
        ShowInTaskbar = False
        Text = "Tunnel Properties"
        Panel3.ResumeLayout(False)
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        FlowLayoutPanel1.ResumeLayout(False)
        GroupBox3.ResumeLayout(False)
        CType(PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBox5.ResumeLayout(False)
        GroupBox5.PerformLayout()
        CType(DrawWindow, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBox4.ResumeLayout(False)
        GroupBox6.ResumeLayout(False)
        GroupBox2.ResumeLayout(False)
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        CType(DGV_externalR, System.ComponentModel.ISupportInitialize).EndInit()
        TabPage2.ResumeLayout(False)
        CType(DGV_segments, System.ComponentModel.ISupportInitialize).EndInit()
        GRPB_segmentId.ResumeLayout(False)
        CType(DGV_internalR, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
#End Region
End Class
End Namespace
