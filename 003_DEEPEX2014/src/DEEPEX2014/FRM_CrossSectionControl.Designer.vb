Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_CrossSectionControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_CrossSectionControl))
        Me.MTXT_Command = New System.Windows.Forms.MaskedTextBox()
        Me.STB = New System.Windows.Forms.StatusBar()
        Me.Stage = New System.Windows.Forms.StatusBarPanel()
        Me.X = New System.Windows.Forms.StatusBarPanel()
        Me.Y = New System.Windows.Forms.StatusBarPanel()
        Me.Command = New System.Windows.Forms.StatusBarPanel()
        Me.MouseIsOver = New System.Windows.Forms.StatusBarPanel()
        Me.UNITS = New System.Windows.Forms.StatusBarPanel()
        Me.ScaleBP = New System.Windows.Forms.StatusBarPanel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PAN_OPTS = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Btn_Save = New Elegant.Ui.Button()
        Me.HScrollBar3 = New Elegant.Ui.HorizontalScrollBar()
        Me.HScrollBar4 = New Elegant.Ui.HorizontalScrollBar()
        Me.HScrollBar2 = New Elegant.Ui.HorizontalScrollBar()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.HScrollBar1 = New Elegant.Ui.HorizontalScrollBar()
        Me.Txtbox_Transparency = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtbox_lengthtop = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtbox_lengthbottom = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DropDownButton1 = New Elegant.Ui.DropDown()
        Me.CHK_FENCE_DIAGRAM = New System.Windows.Forms.CheckBox()
        Me.CHK_CPT = New System.Windows.Forms.CheckBox()
        Me.CHK_SPT = New System.Windows.Forms.CheckBox()
        Me.CHK_Show_GeologicalUnits = New System.Windows.Forms.CheckBox()
        Me.CHK_ShowLayers = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_TurnPoints = New System.Windows.Forms.CheckBox()
        Me.CHK_xAxis = New System.Windows.Forms.CheckBox()
        Me.CHK_Axis_EL = New System.Windows.Forms.CheckBox()
        Me.PAN_SCALE_m = New System.Windows.Forms.Panel()
        Me.TXT_Scale = New Elegant.Ui.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.CBX_Scale = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TOG_FILTERS = New Elegant.Ui.ToggleButton()
        Me.CNTM_RightLine = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetSlopeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.Stage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.X, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Command, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MouseIsOver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UNITS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScaleBP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PAN_OPTS.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_SCALE_m.SuspendLayout()
        Me.CNTM_RightLine.SuspendLayout()
        Me.SuspendLayout()
        '
        'MTXT_Command
        '
        Me.MTXT_Command.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MTXT_Command.BackColor = System.Drawing.Color.White
        Me.MTXT_Command.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.MTXT_Command.Location = New System.Drawing.Point(22, 27)
        Me.MTXT_Command.Margin = New System.Windows.Forms.Padding(0)
        Me.MTXT_Command.Name = "MTXT_Command"
        Me.MTXT_Command.Size = New System.Drawing.Size(1039, 13)
        Me.MTXT_Command.TabIndex = 24
        '
        'STB
        '
        Me.STB.Location = New System.Drawing.Point(0, 4)
        Me.STB.Name = "STB"
        Me.STB.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Stage, Me.X, Me.Y, Me.Command, Me.MouseIsOver, Me.UNITS, Me.ScaleBP})
        Me.STB.ShowPanels = True
        Me.STB.Size = New System.Drawing.Size(1193, 20)
        Me.STB.SizingGrip = False
        Me.STB.TabIndex = 23
        '
        'Stage
        '
        Me.Stage.Name = "Stage"
        Me.Stage.Width = 70
        '
        'X
        '
        Me.X.Name = "X"
        Me.X.Text = "X"
        Me.X.Width = 60
        '
        'Y
        '
        Me.Y.Name = "Y"
        Me.Y.Text = "Y"
        Me.Y.Width = 60
        '
        'Command
        '
        Me.Command.Name = "Command"
        Me.Command.Width = 330
        '
        'MouseIsOver
        '
        Me.MouseIsOver.Name = "MouseIsOver"
        Me.MouseIsOver.Width = 300
        '
        'UNITS
        '
        Me.UNITS.MinWidth = 30
        Me.UNITS.Name = "UNITS"
        Me.UNITS.Width = 80
        '
        'ScaleBP
        '
        Me.ScaleBP.MinWidth = 20
        Me.ScaleBP.Name = "Scale"
        Me.ScaleBP.Text = "SCL: "
        Me.ScaleBP.Width = 60
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 24)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1193, 18)
        Me.StatusStrip1.TabIndex = 25
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(23, 13)
        Me.ToolStripStatusLabel1.Text = ">>"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.MTXT_Command)
        Me.Panel1.Controls.Add(Me.STB)
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 509)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1193, 42)
        Me.Panel1.TabIndex = 26
        '
        'PAN_OPTS
        '
        Me.PAN_OPTS.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.PAN_OPTS.Controls.Add(Me.GroupBox3)
        Me.PAN_OPTS.Controls.Add(Me.GroupBox2)
        Me.PAN_OPTS.Controls.Add(Me.GroupBox1)
        Me.PAN_OPTS.Controls.Add(Me.PAN_SCALE_m)
        Me.PAN_OPTS.Controls.Add(Me.CBX_Scale)
        Me.PAN_OPTS.Controls.Add(Me.Label1)
        Me.PAN_OPTS.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_OPTS.Location = New System.Drawing.Point(0, 0)
        Me.PAN_OPTS.Name = "PAN_OPTS"
        Me.PAN_OPTS.Size = New System.Drawing.Size(201, 509)
        Me.PAN_OPTS.TabIndex = 27
        Me.PAN_OPTS.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Btn_Save)
        Me.GroupBox3.Controls.Add(Me.HScrollBar3)
        Me.GroupBox3.Controls.Add(Me.HScrollBar4)
        Me.GroupBox3.Controls.Add(Me.HScrollBar2)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.HScrollBar1)
        Me.GroupBox3.Controls.Add(Me.Txtbox_Transparency)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtbox_lengthtop)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.txtbox_lengthbottom)
        Me.GroupBox3.Controls.Add(Me.TextBox1)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.GroupBox3.Location = New System.Drawing.Point(0, 250)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(201, 259)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Visible = False
        '
        'Btn_Save
        '
        Me.Btn_Save.Id = "038a2a9e-60ef-4449-ba4a-e95ad585424f"
        Me.Btn_Save.Location = New System.Drawing.Point(9, 215)
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.Size = New System.Drawing.Size(181, 23)
        Me.Btn_Save.TabIndex = 30
        Me.Btn_Save.Text = "Done"
        '
        'HScrollBar3
        '
        Me.HScrollBar3.LargeChange = 2
        Me.HScrollBar3.Location = New System.Drawing.Point(3, 180)
        Me.HScrollBar3.Maximum = 100
        Me.HScrollBar3.Minimum = 0
        Me.HScrollBar3.Name = "HScrollBar3"
        Me.HScrollBar3.Size = New System.Drawing.Size(149, 17)
        Me.HScrollBar3.SmallChange = 1
        Me.HScrollBar3.TabIndex = 33
        Me.HScrollBar3.Text = "HorizontalScrollBar1"
        Me.HScrollBar3.Value = 0
        '
        'HScrollBar4
        '
        Me.HScrollBar4.LargeChange = 2
        Me.HScrollBar4.Location = New System.Drawing.Point(3, 23)
        Me.HScrollBar4.Maximum = 100
        Me.HScrollBar4.Minimum = 0
        Me.HScrollBar4.Name = "HScrollBar4"
        Me.HScrollBar4.Size = New System.Drawing.Size(149, 17)
        Me.HScrollBar4.SmallChange = 1
        Me.HScrollBar4.TabIndex = 30
        Me.HScrollBar4.Text = "HorizontalScrollBar1"
        Me.HScrollBar4.Value = 0
        '
        'HScrollBar2
        '
        Me.HScrollBar2.LargeChange = 1
        Me.HScrollBar2.Location = New System.Drawing.Point(3, 136)
        Me.HScrollBar2.Maximum = 5
        Me.HScrollBar2.Minimum = -5
        Me.HScrollBar2.Name = "HScrollBar2"
        Me.HScrollBar2.Size = New System.Drawing.Size(149, 17)
        Me.HScrollBar2.SmallChange = 1
        Me.HScrollBar2.TabIndex = 32
        Me.HScrollBar2.Text = "HorizontalScrollBar1"
        Me.HScrollBar2.Value = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label10.Location = New System.Drawing.Point(0, 160)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Transparency"
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 2
        Me.HScrollBar1.Location = New System.Drawing.Point(3, 94)
        Me.HScrollBar1.Maximum = 100
        Me.HScrollBar1.Minimum = 0
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(149, 17)
        Me.HScrollBar1.SmallChange = 1
        Me.HScrollBar1.TabIndex = 31
        Me.HScrollBar1.Text = "HorizontalScrollBar1"
        Me.HScrollBar1.Value = 0
        '
        'Txtbox_Transparency
        '
        Me.Txtbox_Transparency.Location = New System.Drawing.Point(164, 178)
        Me.Txtbox_Transparency.Name = "Txtbox_Transparency"
        Me.Txtbox_Transparency.Size = New System.Drawing.Size(29, 20)
        Me.Txtbox_Transparency.TabIndex = 17
        Me.Txtbox_Transparency.Text = "0"
        Me.Txtbox_Transparency.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label9.Location = New System.Drawing.Point(158, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(31, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Slant"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label8.Location = New System.Drawing.Point(3, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Overlap"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label7.Location = New System.Drawing.Point(6, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(93, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Layer interpolation"
        '
        'txtbox_lengthtop
        '
        Me.txtbox_lengthtop.Location = New System.Drawing.Point(164, 91)
        Me.txtbox_lengthtop.Name = "txtbox_lengthtop"
        Me.txtbox_lengthtop.Size = New System.Drawing.Size(29, 20)
        Me.txtbox_lengthtop.TabIndex = 12
        Me.txtbox_lengthtop.Text = "50"
        Me.txtbox_lengthtop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label6.Location = New System.Drawing.Point(158, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Ratio %"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label5.Location = New System.Drawing.Point(127, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Size"
        '
        'txtbox_lengthbottom
        '
        Me.txtbox_lengthbottom.Location = New System.Drawing.Point(164, 134)
        Me.txtbox_lengthbottom.Name = "txtbox_lengthbottom"
        Me.txtbox_lengthbottom.Size = New System.Drawing.Size(29, 20)
        Me.txtbox_lengthbottom.TabIndex = 9
        Me.txtbox_lengthbottom.Text = "0"
        Me.txtbox_lengthbottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(164, 21)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(29, 20)
        Me.TextBox1.TabIndex = 7
        Me.TextBox1.Text = "0"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label4.Location = New System.Drawing.Point(147, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Location"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label2.Location = New System.Drawing.Point(3, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Height"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DropDownButton1)
        Me.GroupBox2.Controls.Add(Me.CHK_FENCE_DIAGRAM)
        Me.GroupBox2.Controls.Add(Me.CHK_CPT)
        Me.GroupBox2.Controls.Add(Me.CHK_SPT)
        Me.GroupBox2.Controls.Add(Me.CHK_Show_GeologicalUnits)
        Me.GroupBox2.Controls.Add(Me.CHK_ShowLayers)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 137)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(201, 113)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "View Options"
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Id = "d7414bf1-0e56-42b1-b1e2-ea6463ead746"
        Me.DropDownButton1.Location = New System.Drawing.Point(137, 84)
        Me.DropDownButton1.Name = "DropDownButton1"
        Me.DropDownButton1.Size = New System.Drawing.Size(59, 23)
        Me.DropDownButton1.TabIndex = 31
        Me.DropDownButton1.Text = "Settings"
        '
        'CHK_FENCE_DIAGRAM
        '
        Me.CHK_FENCE_DIAGRAM.AutoSize = True
        Me.CHK_FENCE_DIAGRAM.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_FENCE_DIAGRAM.Location = New System.Drawing.Point(3, 84)
        Me.CHK_FENCE_DIAGRAM.Name = "CHK_FENCE_DIAGRAM"
        Me.CHK_FENCE_DIAGRAM.Size = New System.Drawing.Size(128, 26)
        Me.CHK_FENCE_DIAGRAM.TabIndex = 5
        Me.CHK_FENCE_DIAGRAM.Text = "Show Fence Diagram"
        Me.CHK_FENCE_DIAGRAM.UseVisualStyleBackColor = True
        '
        'CHK_CPT
        '
        Me.CHK_CPT.AutoSize = True
        Me.CHK_CPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_CPT.Location = New System.Drawing.Point(3, 67)
        Me.CHK_CPT.Name = "CHK_CPT"
        Me.CHK_CPT.Size = New System.Drawing.Size(195, 17)
        Me.CHK_CPT.TabIndex = 2
        Me.CHK_CPT.Text = "Show CPT"
        Me.CHK_CPT.UseVisualStyleBackColor = True
        '
        'CHK_SPT
        '
        Me.CHK_SPT.AutoSize = True
        Me.CHK_SPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SPT.Location = New System.Drawing.Point(3, 50)
        Me.CHK_SPT.Name = "CHK_SPT"
        Me.CHK_SPT.Size = New System.Drawing.Size(195, 17)
        Me.CHK_SPT.TabIndex = 1
        Me.CHK_SPT.Text = "Show SPT"
        Me.CHK_SPT.UseVisualStyleBackColor = True
        '
        'CHK_Show_GeologicalUnits
        '
        Me.CHK_Show_GeologicalUnits.AutoSize = True
        Me.CHK_Show_GeologicalUnits.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Show_GeologicalUnits.Location = New System.Drawing.Point(3, 33)
        Me.CHK_Show_GeologicalUnits.Name = "CHK_Show_GeologicalUnits"
        Me.CHK_Show_GeologicalUnits.Size = New System.Drawing.Size(195, 17)
        Me.CHK_Show_GeologicalUnits.TabIndex = 4
        Me.CHK_Show_GeologicalUnits.Text = "Show geological units"
        Me.CHK_Show_GeologicalUnits.UseVisualStyleBackColor = True
        '
        'CHK_ShowLayers
        '
        Me.CHK_ShowLayers.AutoSize = True
        Me.CHK_ShowLayers.Checked = True
        Me.CHK_ShowLayers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ShowLayers.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ShowLayers.Location = New System.Drawing.Point(3, 16)
        Me.CHK_ShowLayers.Name = "CHK_ShowLayers"
        Me.CHK_ShowLayers.Size = New System.Drawing.Size(195, 17)
        Me.CHK_ShowLayers.TabIndex = 3
        Me.CHK_ShowLayers.Text = "Show Layers"
        Me.CHK_ShowLayers.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_TurnPoints)
        Me.GroupBox1.Controls.Add(Me.CHK_xAxis)
        Me.GroupBox1.Controls.Add(Me.CHK_Axis_EL)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(201, 80)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Axis Options"
        '
        'CHK_TurnPoints
        '
        Me.CHK_TurnPoints.AutoSize = True
        Me.CHK_TurnPoints.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_TurnPoints.Location = New System.Drawing.Point(3, 50)
        Me.CHK_TurnPoints.Name = "CHK_TurnPoints"
        Me.CHK_TurnPoints.Size = New System.Drawing.Size(195, 17)
        Me.CHK_TurnPoints.TabIndex = 2
        Me.CHK_TurnPoints.Text = "Turn points"
        Me.CHK_TurnPoints.UseVisualStyleBackColor = True
        '
        'CHK_xAxis
        '
        Me.CHK_xAxis.AutoSize = True
        Me.CHK_xAxis.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_xAxis.Location = New System.Drawing.Point(3, 33)
        Me.CHK_xAxis.Name = "CHK_xAxis"
        Me.CHK_xAxis.Size = New System.Drawing.Size(195, 17)
        Me.CHK_xAxis.TabIndex = 1
        Me.CHK_xAxis.Text = "x Axis"
        Me.CHK_xAxis.UseVisualStyleBackColor = True
        '
        'CHK_Axis_EL
        '
        Me.CHK_Axis_EL.AutoSize = True
        Me.CHK_Axis_EL.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Axis_EL.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Axis_EL.Name = "CHK_Axis_EL"
        Me.CHK_Axis_EL.Size = New System.Drawing.Size(195, 17)
        Me.CHK_Axis_EL.TabIndex = 0
        Me.CHK_Axis_EL.Text = "Elevation Axis"
        Me.CHK_Axis_EL.UseVisualStyleBackColor = True
        '
        'PAN_SCALE_m
        '
        Me.PAN_SCALE_m.Controls.Add(Me.TXT_Scale)
        Me.PAN_SCALE_m.Controls.Add(Me.Label3)
        Me.PAN_SCALE_m.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SCALE_m.Location = New System.Drawing.Point(0, 34)
        Me.PAN_SCALE_m.Name = "PAN_SCALE_m"
        Me.PAN_SCALE_m.Size = New System.Drawing.Size(201, 23)
        Me.PAN_SCALE_m.TabIndex = 2
        Me.PAN_SCALE_m.Visible = False
        '
        'TXT_Scale
        '
        Me.TXT_Scale.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Scale.Id = "8dee8ecc-bae0-4056-b013-2f6d42e62817"
        Me.TXT_Scale.Location = New System.Drawing.Point(103, 1)
        Me.TXT_Scale.Name = "TXT_Scale"
        Me.TXT_Scale.Size = New System.Drawing.Size(49, 21)
        Me.TXT_Scale.TabIndex = 28
        Me.TXT_Scale.Text = "1"
        Me.TXT_Scale.TextEditorWidth = 43
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 21)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "ScaleX times"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Scale
        '
        Me.CBX_Scale.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Scale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Scale.FormattingEnabled = True
        Me.CBX_Scale.Items.AddRange(New Object() {"Automatic", "Same scale as y", "Scale x = m x Scale y "})
        Me.CBX_Scale.Location = New System.Drawing.Point(0, 13)
        Me.CBX_Scale.Name = "CBX_Scale"
        Me.CBX_Scale.Size = New System.Drawing.Size(201, 21)
        Me.CBX_Scale.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Horizontal scale options"
        '
        'TOG_FILTERS
        '
        Me.TOG_FILTERS.Dock = System.Windows.Forms.DockStyle.Left
        Me.TOG_FILTERS.Id = "f4ab5fe1-8cf5-49a0-b83b-77975e8b3e53"
        Me.TOG_FILTERS.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_FILTERS.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_FILTERS.Location = New System.Drawing.Point(201, 0)
        Me.TOG_FILTERS.Name = "TOG_FILTERS"
        Me.TOG_FILTERS.Size = New System.Drawing.Size(20, 509)
        Me.TOG_FILTERS.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_FILTERS.SmallImages.Images"), System.Drawing.Image))})
        Me.TOG_FILTERS.TabIndex = 29
        '
        'CNTM_RightLine
        '
        Me.CNTM_RightLine.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetSlopeToolStripMenuItem, Me.SetLevelToolStripMenuItem, Me.MoveVerticalToolStripMenuItem})
        Me.CNTM_RightLine.Name = "CNTM_RightLine"
        Me.CNTM_RightLine.Size = New System.Drawing.Size(146, 70)
        '
        'SetSlopeToolStripMenuItem
        '
        Me.SetSlopeToolStripMenuItem.Name = "SetSlopeToolStripMenuItem"
        Me.SetSlopeToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.SetSlopeToolStripMenuItem.Text = "Set slope"
        '
        'SetLevelToolStripMenuItem
        '
        Me.SetLevelToolStripMenuItem.Name = "SetLevelToolStripMenuItem"
        Me.SetLevelToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.SetLevelToolStripMenuItem.Text = "Set level"
        '
        'MoveVerticalToolStripMenuItem
        '
        Me.MoveVerticalToolStripMenuItem.Name = "MoveVerticalToolStripMenuItem"
        Me.MoveVerticalToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.MoveVerticalToolStripMenuItem.Text = "Move vertical"
        '
        'FRM_CrossSectionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.TOG_FILTERS)
        Me.Controls.Add(Me.PAN_OPTS)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FRM_CrossSectionControl"
        Me.Size = New System.Drawing.Size(1193, 551)
        CType(Me.Stage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.X, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Command, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MouseIsOver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UNITS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScaleBP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PAN_OPTS.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_SCALE_m.ResumeLayout(False)
        Me.PAN_SCALE_m.PerformLayout()
        Me.CNTM_RightLine.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MTXT_Command As MaskedTextBox
    Friend WithEvents STB As StatusBar
    Friend WithEvents Stage As StatusBarPanel
    Friend WithEvents X As StatusBarPanel
    Friend WithEvents Y As StatusBarPanel
    Friend WithEvents Command As StatusBarPanel
    Friend WithEvents MouseIsOver As StatusBarPanel
    Friend WithEvents UNITS As StatusBarPanel
    Friend WithEvents ScaleBP As StatusBarPanel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PAN_OPTS As Panel
    Friend WithEvents TOG_FILTERS As Elegant.Ui.ToggleButton
    Friend WithEvents PAN_SCALE_m As Panel
    Friend WithEvents CBX_Scale As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_Scale As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CHK_TurnPoints As CheckBox
    Friend WithEvents CHK_xAxis As CheckBox
    Friend WithEvents CHK_Axis_EL As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CHK_CPT As CheckBox
    Friend WithEvents CHK_SPT As CheckBox
    Friend WithEvents CHK_Show_GeologicalUnits As CheckBox
    Friend WithEvents CHK_ShowLayers As CheckBox
    Friend WithEvents CHK_FENCE_DIAGRAM As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtbox_lengthbottom As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtbox_lengthtop As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Txtbox_Transparency As TextBox
    Friend WithEvents DropDownButton1 As Elegant.Ui.DropDown
    Friend WithEvents HScrollBar4 As Elegant.Ui.HorizontalScrollBar
    Friend WithEvents HScrollBar1 As Elegant.Ui.HorizontalScrollBar
    Friend WithEvents HScrollBar2 As Elegant.Ui.HorizontalScrollBar
    Friend WithEvents HScrollBar3 As Elegant.Ui.HorizontalScrollBar
    Friend WithEvents Btn_Save As Elegant.Ui.Button
    Friend WithEvents CNTM_RightLine As ContextMenuStrip
    Friend WithEvents SetSlopeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetLevelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MoveVerticalToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
