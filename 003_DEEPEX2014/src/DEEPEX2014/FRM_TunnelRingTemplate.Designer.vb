Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TunnelRingTemplate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_LST = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.BTN_DELETE = New Elegant.Ui.Button()
        Me.BTN_Clone = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.GRB_DRAW = New System.Windows.Forms.GroupBox()
        Me.PBX = New System.Windows.Forms.PictureBox()
        Me.PBX_TOP_VIEW = New System.Windows.Forms.PictureBox()
        Me.PBX_LAYOUT = New System.Windows.Forms.PictureBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_GEN_VERTICAL_TAPER = New Elegant.Ui.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_PrefferedAngle = New System.Windows.Forms.TextBox()
        Me.BTN_GEN_UNIVERSAL = New Elegant.Ui.Button()
        Me.BTN_GEN_RECT_AND_TAPPERED = New Elegant.Ui.Button()
        Me.BTN_GEN_TAPPERED = New Elegant.Ui.Button()
        Me.BTN_GEN_RECT = New Elegant.Ui.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_THETA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_THETA1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_THETA2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_SEG = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_Reverse = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_Edit = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PAN_BOLTS = New System.Windows.Forms.Panel()
        Me.BTN_Bolt_EditAdd = New Elegant.Ui.Button()
        Me.CBX_Bolt = New System.Windows.Forms.ComboBox()
        Me.TXT_NoBolts = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CHK_UseBolts = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_Gasket = New System.Windows.Forms.ComboBox()
        Me.PAN_TAPER_DIRECTION = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_TaperDirection = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_D2 = New System.Windows.Forms.Label()
        Me.TXT_T = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_MinRotation = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PAN_TAPER_ANGLE = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_TaperAngle = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PAN_TAPER_OFFSET = New System.Windows.Forms.Panel()
        Me.BTN_ComputeOffset = New Elegant.Ui.Button()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.TXT_TaperOffset = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_minRadius = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_L = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_TAPER = New System.Windows.Forms.ComboBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_BoltAngle = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GRB_LST.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.GRB_DRAW.SuspendLayout()
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBX_TOP_VIEW, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBX_LAYOUT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.PAN_BOLTS.SuspendLayout()
        Me.PAN_TAPER_DIRECTION.SuspendLayout()
        Me.PAN_TAPER_ANGLE.SuspendLayout()
        Me.PAN_TAPER_OFFSET.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 689)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1276, 31)
        Me.Panel1.TabIndex = 79
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "34ba28fe-4f22-4445-a0fa-2e4b203953ba"
        Me.BTNOk.Location = New System.Drawing.Point(1100, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1175, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 31)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "1294e2ba-8b21-4f39-8b47-9f5c0116db4c"
        Me.BTNCancel.Location = New System.Drawing.Point(1201, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_LST
        '
        Me.GRB_LST.Controls.Add(Me.LST)
        Me.GRB_LST.Controls.Add(Me.BTN_ADD)
        Me.GRB_LST.Controls.Add(Me.BTN_DELETE)
        Me.GRB_LST.Controls.Add(Me.BTN_Clone)
        Me.GRB_LST.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_LST.Location = New System.Drawing.Point(0, 0)
        Me.GRB_LST.Name = "GRB_LST"
        Me.GRB_LST.Size = New System.Drawing.Size(141, 689)
        Me.GRB_LST.TabIndex = 80
        Me.GRB_LST.TabStop = False
        Me.GRB_LST.Text = "List"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(135, 583)
        Me.LST.TabIndex = 0
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "2159a36e-cd83-4113-abe0-0eb15fe4c9a1"
        Me.BTN_ADD.Location = New System.Drawing.Point(3, 599)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(135, 29)
        Me.BTN_ADD.TabIndex = 45
        Me.BTN_ADD.Text = "Add"
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE.Enabled = False
        Me.BTN_DELETE.Id = "22cd053c-52c9-4180-b683-43c13b527f2a"
        Me.BTN_DELETE.Location = New System.Drawing.Point(3, 628)
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Size = New System.Drawing.Size(135, 29)
        Me.BTN_DELETE.TabIndex = 44
        Me.BTN_DELETE.Text = "Delete"
        '
        'BTN_Clone
        '
        Me.BTN_Clone.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Clone.Enabled = False
        Me.BTN_Clone.Id = "a6323324-ea8f-4569-8c6d-2ccaaa25fd45"
        Me.BTN_Clone.Location = New System.Drawing.Point(3, 657)
        Me.BTN_Clone.Name = "BTN_Clone"
        Me.BTN_Clone.Size = New System.Drawing.Size(135, 29)
        Me.BTN_Clone.TabIndex = 46
        Me.BTN_Clone.Text = "Clone"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.GRB_DRAW)
        Me.GRB.Controls.Add(Me.Panel5)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(141, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(1135, 689)
        Me.GRB.TabIndex = 81
        Me.GRB.TabStop = False
        Me.GRB.Text = "Segmental Ring Templates"
        '
        'GRB_DRAW
        '
        Me.GRB_DRAW.Controls.Add(Me.PBX)
        Me.GRB_DRAW.Controls.Add(Me.PBX_TOP_VIEW)
        Me.GRB_DRAW.Controls.Add(Me.PBX_LAYOUT)
        Me.GRB_DRAW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_DRAW.Location = New System.Drawing.Point(582, 16)
        Me.GRB_DRAW.Name = "GRB_DRAW"
        Me.GRB_DRAW.Size = New System.Drawing.Size(550, 670)
        Me.GRB_DRAW.TabIndex = 131
        Me.GRB_DRAW.TabStop = False
        Me.GRB_DRAW.Text = "Drawing"
        '
        'PBX
        '
        Me.PBX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBX.Location = New System.Drawing.Point(3, 16)
        Me.PBX.Name = "PBX"
        Me.PBX.Size = New System.Drawing.Size(544, 430)
        Me.PBX.TabIndex = 0
        Me.PBX.TabStop = False
        '
        'PBX_TOP_VIEW
        '
        Me.PBX_TOP_VIEW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBX_TOP_VIEW.Location = New System.Drawing.Point(3, 446)
        Me.PBX_TOP_VIEW.Name = "PBX_TOP_VIEW"
        Me.PBX_TOP_VIEW.Size = New System.Drawing.Size(544, 117)
        Me.PBX_TOP_VIEW.TabIndex = 2
        Me.PBX_TOP_VIEW.TabStop = False
        '
        'PBX_LAYOUT
        '
        Me.PBX_LAYOUT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBX_LAYOUT.Location = New System.Drawing.Point(3, 563)
        Me.PBX_LAYOUT.Name = "PBX_LAYOUT"
        Me.PBX_LAYOUT.Size = New System.Drawing.Size(544, 104)
        Me.PBX_LAYOUT.TabIndex = 1
        Me.PBX_LAYOUT.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.GroupBox1)
        Me.Panel5.Controls.Add(Me.Panel4)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(579, 670)
        Me.Panel5.TabIndex = 130
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 245)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(579, 425)
        Me.GroupBox1.TabIndex = 128
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Segmental Panel Arrangement"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_GEN_VERTICAL_TAPER)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.TXT_PrefferedAngle)
        Me.Panel3.Controls.Add(Me.BTN_GEN_UNIVERSAL)
        Me.Panel3.Controls.Add(Me.BTN_GEN_RECT_AND_TAPPERED)
        Me.Panel3.Controls.Add(Me.BTN_GEN_TAPPERED)
        Me.Panel3.Controls.Add(Me.BTN_GEN_RECT)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 318)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(573, 104)
        Me.Panel3.TabIndex = 79
        '
        'BTN_GEN_VERTICAL_TAPER
        '
        Me.BTN_GEN_VERTICAL_TAPER.Id = "15bd094c-8503-45dc-9599-c236e2ac51cb"
        Me.BTN_GEN_VERTICAL_TAPER.Location = New System.Drawing.Point(242, 52)
        Me.BTN_GEN_VERTICAL_TAPER.Name = "BTN_GEN_VERTICAL_TAPER"
        Me.BTN_GEN_VERTICAL_TAPER.Size = New System.Drawing.Size(136, 49)
        Me.BTN_GEN_VERTICAL_TAPER.TabIndex = 124
        Me.BTN_GEN_VERTICAL_TAPER.Text = "Generate typical tappered panel arrangment with vertical taper"
        Me.BTN_GEN_VERTICAL_TAPER.WordWrap = True
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(383, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(81, 28)
        Me.Label12.TabIndex = 123
        Me.Label12.Text = "Preferred main panel angle"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(519, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 16)
        Me.Label10.TabIndex = 121
        Me.Label10.Text = "deg"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_PrefferedAngle
        '
        Me.TXT_PrefferedAngle.Location = New System.Drawing.Point(470, 6)
        Me.TXT_PrefferedAngle.Name = "TXT_PrefferedAngle"
        Me.TXT_PrefferedAngle.Size = New System.Drawing.Size(46, 20)
        Me.TXT_PrefferedAngle.TabIndex = 122
        Me.TXT_PrefferedAngle.Text = "67.5"
        '
        'BTN_GEN_UNIVERSAL
        '
        Me.BTN_GEN_UNIVERSAL.Id = "d021e336-54dc-479a-8770-dbfee56015ea"
        Me.BTN_GEN_UNIVERSAL.Location = New System.Drawing.Point(242, 0)
        Me.BTN_GEN_UNIVERSAL.Name = "BTN_GEN_UNIVERSAL"
        Me.BTN_GEN_UNIVERSAL.Size = New System.Drawing.Size(136, 52)
        Me.BTN_GEN_UNIVERSAL.TabIndex = 49
        Me.BTN_GEN_UNIVERSAL.Text = "Generate rhomboidal tappared panel arrangement"
        Me.BTN_GEN_UNIVERSAL.WordWrap = True
        '
        'BTN_GEN_RECT_AND_TAPPERED
        '
        Me.BTN_GEN_RECT_AND_TAPPERED.Id = "94334b1a-9d91-4d0b-9357-01284967d452"
        Me.BTN_GEN_RECT_AND_TAPPERED.Location = New System.Drawing.Point(136, 0)
        Me.BTN_GEN_RECT_AND_TAPPERED.Name = "BTN_GEN_RECT_AND_TAPPERED"
        Me.BTN_GEN_RECT_AND_TAPPERED.Size = New System.Drawing.Size(106, 52)
        Me.BTN_GEN_RECT_AND_TAPPERED.TabIndex = 48
        Me.BTN_GEN_RECT_AND_TAPPERED.Text = "Generate rectangular and tappered arrangement"
        Me.BTN_GEN_RECT_AND_TAPPERED.WordWrap = True
        '
        'BTN_GEN_TAPPERED
        '
        Me.BTN_GEN_TAPPERED.Id = "a1a9e945-dabb-44b1-ad21-8f00b54c9e5a"
        Me.BTN_GEN_TAPPERED.Location = New System.Drawing.Point(0, 52)
        Me.BTN_GEN_TAPPERED.Name = "BTN_GEN_TAPPERED"
        Me.BTN_GEN_TAPPERED.Size = New System.Drawing.Size(136, 49)
        Me.BTN_GEN_TAPPERED.TabIndex = 47
        Me.BTN_GEN_TAPPERED.Text = "Generate typical tappered panel arrangment with horizontal taper"
        Me.BTN_GEN_TAPPERED.WordWrap = True
        '
        'BTN_GEN_RECT
        '
        Me.BTN_GEN_RECT.Id = "0f85b31c-193a-4d3c-8d1e-5cc0a652dbc3"
        Me.BTN_GEN_RECT.Location = New System.Drawing.Point(0, 0)
        Me.BTN_GEN_RECT.Name = "BTN_GEN_RECT"
        Me.BTN_GEN_RECT.Size = New System.Drawing.Size(136, 52)
        Me.BTN_GEN_RECT.TabIndex = 46
        Me.BTN_GEN_RECT.Text = "Generate typical rectangular panels and ring"
        Me.BTN_GEN_RECT.WordWrap = True
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_THETA, Me.COL_THETA1, Me.COL_THETA2, Me.COL_SEG, Me.COL_Reverse, Me.COL_Edit})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(573, 300)
        Me.DGV.TabIndex = 78
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.Width = 80
        '
        'COL_THETA
        '
        Me.COL_THETA.HeaderText = "Center angle (deg)"
        Me.COL_THETA.Name = "COL_THETA"
        Me.COL_THETA.Width = 80
        '
        'COL_THETA1
        '
        Me.COL_THETA1.HeaderText = "Start angle (deg)"
        Me.COL_THETA1.Name = "COL_THETA1"
        Me.COL_THETA1.ReadOnly = True
        Me.COL_THETA1.Width = 60
        '
        'COL_THETA2
        '
        Me.COL_THETA2.HeaderText = "End angle (deg)"
        Me.COL_THETA2.Name = "COL_THETA2"
        Me.COL_THETA2.ReadOnly = True
        Me.COL_THETA2.Width = 60
        '
        'COL_SEG
        '
        Me.COL_SEG.HeaderText = "Segment Section"
        Me.COL_SEG.Name = "COL_SEG"
        Me.COL_SEG.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_SEG.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'COL_Reverse
        '
        Me.COL_Reverse.FalseValue = "0"
        Me.COL_Reverse.HeaderText = "Reverse"
        Me.COL_Reverse.IndeterminateValue = "-1"
        Me.COL_Reverse.Name = "COL_Reverse"
        Me.COL_Reverse.TrueValue = "1"
        Me.COL_Reverse.Width = 60
        '
        'COL_Edit
        '
        Me.COL_Edit.HeaderText = "Edit Segment"
        Me.COL_Edit.Name = "COL_Edit"
        Me.COL_Edit.Width = 60
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PAN_BOLTS)
        Me.Panel4.Controls.Add(Me.CHK_UseBolts)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Controls.Add(Me.CBX_Gasket)
        Me.Panel4.Controls.Add(Me.PAN_TAPER_DIRECTION)
        Me.Panel4.Controls.Add(Me.LAB_D2)
        Me.Panel4.Controls.Add(Me.TXT_T)
        Me.Panel4.Controls.Add(Me.Label11)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.TXT_MinRotation)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.PAN_TAPER_ANGLE)
        Me.Panel4.Controls.Add(Me.PAN_TAPER_OFFSET)
        Me.Panel4.Controls.Add(Me.LAB_L2)
        Me.Panel4.Controls.Add(Me.TXT_L)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.CBX_TAPER)
        Me.Panel4.Controls.Add(Me.LAB_L1)
        Me.Panel4.Controls.Add(Me.TXT_D)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.TXT_Name)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(579, 245)
        Me.Panel4.TabIndex = 129
        '
        'PAN_BOLTS
        '
        Me.PAN_BOLTS.Controls.Add(Me.Label18)
        Me.PAN_BOLTS.Controls.Add(Me.TXT_BoltAngle)
        Me.PAN_BOLTS.Controls.Add(Me.Label19)
        Me.PAN_BOLTS.Controls.Add(Me.BTN_Bolt_EditAdd)
        Me.PAN_BOLTS.Controls.Add(Me.CBX_Bolt)
        Me.PAN_BOLTS.Controls.Add(Me.TXT_NoBolts)
        Me.PAN_BOLTS.Controls.Add(Me.Label17)
        Me.PAN_BOLTS.Location = New System.Drawing.Point(6, 220)
        Me.PAN_BOLTS.Name = "PAN_BOLTS"
        Me.PAN_BOLTS.Size = New System.Drawing.Size(569, 23)
        Me.PAN_BOLTS.TabIndex = 135
        Me.PAN_BOLTS.Visible = False
        '
        'BTN_Bolt_EditAdd
        '
        Me.BTN_Bolt_EditAdd.Id = "14383cd5-b696-43fa-bac3-f53a482ec65e"
        Me.BTN_Bolt_EditAdd.Location = New System.Drawing.Point(473, 2)
        Me.BTN_Bolt_EditAdd.Name = "BTN_Bolt_EditAdd"
        Me.BTN_Bolt_EditAdd.Size = New System.Drawing.Size(76, 19)
        Me.BTN_Bolt_EditAdd.TabIndex = 49
        Me.BTN_Bolt_EditAdd.Text = "Edit"
        Me.BTN_Bolt_EditAdd.WordWrap = True
        '
        'CBX_Bolt
        '
        Me.CBX_Bolt.FormattingEnabled = True
        Me.CBX_Bolt.Location = New System.Drawing.Point(346, 1)
        Me.CBX_Bolt.Name = "CBX_Bolt"
        Me.CBX_Bolt.Size = New System.Drawing.Size(123, 21)
        Me.CBX_Bolt.TabIndex = 133
        '
        'TXT_NoBolts
        '
        Me.TXT_NoBolts.Location = New System.Drawing.Point(125, 2)
        Me.TXT_NoBolts.Name = "TXT_NoBolts"
        Me.TXT_NoBolts.Size = New System.Drawing.Size(49, 20)
        Me.TXT_NoBolts.TabIndex = 131
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(21, 5)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 17)
        Me.Label17.TabIndex = 130
        Me.Label17.Text = "Number of bolts"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseBolts
        '
        Me.CHK_UseBolts.Location = New System.Drawing.Point(389, 198)
        Me.CHK_UseBolts.Name = "CHK_UseBolts"
        Me.CHK_UseBolts.Size = New System.Drawing.Size(112, 20)
        Me.CHK_UseBolts.TabIndex = 134
        Me.CHK_UseBolts.Text = "Specify bolts"
        Me.CHK_UseBolts.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(47, 200)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 16)
        Me.Label16.TabIndex = 133
        Me.Label16.Text = "Seal Gasket"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Gasket
        '
        Me.CBX_Gasket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Gasket.FormattingEnabled = True
        Me.CBX_Gasket.Location = New System.Drawing.Point(131, 198)
        Me.CBX_Gasket.Name = "CBX_Gasket"
        Me.CBX_Gasket.Size = New System.Drawing.Size(156, 21)
        Me.CBX_Gasket.TabIndex = 132
        '
        'PAN_TAPER_DIRECTION
        '
        Me.PAN_TAPER_DIRECTION.Controls.Add(Me.Label13)
        Me.PAN_TAPER_DIRECTION.Controls.Add(Me.TXT_TaperDirection)
        Me.PAN_TAPER_DIRECTION.Controls.Add(Me.Label14)
        Me.PAN_TAPER_DIRECTION.Location = New System.Drawing.Point(3, 148)
        Me.PAN_TAPER_DIRECTION.Name = "PAN_TAPER_DIRECTION"
        Me.PAN_TAPER_DIRECTION.Size = New System.Drawing.Size(542, 26)
        Me.PAN_TAPER_DIRECTION.TabIndex = 131
        Me.PAN_TAPER_DIRECTION.Visible = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(478, 5)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 16)
        Me.Label13.TabIndex = 120
        Me.Label13.Text = "deg"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperDirection
        '
        Me.TXT_TaperDirection.Location = New System.Drawing.Point(386, 3)
        Me.TXT_TaperDirection.Name = "TXT_TaperDirection"
        Me.TXT_TaperDirection.Size = New System.Drawing.Size(88, 20)
        Me.TXT_TaperDirection.TabIndex = 119
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(107, 4)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(273, 16)
        Me.Label14.TabIndex = 118
        Me.Label14.Text = "Taper direction to smaller size from vertical"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D2
        '
        Me.LAB_D2.Location = New System.Drawing.Point(481, 179)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D2.TabIndex = 130
        Me.LAB_D2.Text = "ft"
        Me.LAB_D2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_T
        '
        Me.TXT_T.Location = New System.Drawing.Point(389, 177)
        Me.TXT_T.Name = "TXT_T"
        Me.TXT_T.Size = New System.Drawing.Size(88, 20)
        Me.TXT_T.TabIndex = 129
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(304, 179)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 16)
        Me.Label11.TabIndex = 128
        Me.Label11.Text = "thickness"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(222, 177)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 16)
        Me.Label3.TabIndex = 127
        Me.Label3.Text = "deg"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_MinRotation
        '
        Me.TXT_MinRotation.Location = New System.Drawing.Point(131, 175)
        Me.TXT_MinRotation.Name = "TXT_MinRotation"
        Me.TXT_MinRotation.Size = New System.Drawing.Size(88, 20)
        Me.TXT_MinRotation.TabIndex = 126
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(46, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 16)
        Me.Label5.TabIndex = 125
        Me.Label5.Text = "Rotation step"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_TAPER_ANGLE
        '
        Me.PAN_TAPER_ANGLE.Controls.Add(Me.Label7)
        Me.PAN_TAPER_ANGLE.Controls.Add(Me.TXT_TaperAngle)
        Me.PAN_TAPER_ANGLE.Controls.Add(Me.Label9)
        Me.PAN_TAPER_ANGLE.Location = New System.Drawing.Point(283, 123)
        Me.PAN_TAPER_ANGLE.Name = "PAN_TAPER_ANGLE"
        Me.PAN_TAPER_ANGLE.Size = New System.Drawing.Size(263, 26)
        Me.PAN_TAPER_ANGLE.TabIndex = 124
        Me.PAN_TAPER_ANGLE.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(195, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 16)
        Me.Label7.TabIndex = 120
        Me.Label7.Text = "deg"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperAngle
        '
        Me.TXT_TaperAngle.Location = New System.Drawing.Point(104, 3)
        Me.TXT_TaperAngle.Name = "TXT_TaperAngle"
        Me.TXT_TaperAngle.Size = New System.Drawing.Size(88, 20)
        Me.TXT_TaperAngle.TabIndex = 119
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(19, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 16)
        Me.Label9.TabIndex = 118
        Me.Label9.Text = "Taper angle"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_TAPER_OFFSET
        '
        Me.PAN_TAPER_OFFSET.Controls.Add(Me.BTN_ComputeOffset)
        Me.PAN_TAPER_OFFSET.Controls.Add(Me.LAB_D1)
        Me.PAN_TAPER_OFFSET.Controls.Add(Me.TXT_TaperOffset)
        Me.PAN_TAPER_OFFSET.Controls.Add(Me.Label6)
        Me.PAN_TAPER_OFFSET.Controls.Add(Me.LAB_L4)
        Me.PAN_TAPER_OFFSET.Controls.Add(Me.TXT_minRadius)
        Me.PAN_TAPER_OFFSET.Controls.Add(Me.Label15)
        Me.PAN_TAPER_OFFSET.Location = New System.Drawing.Point(3, 78)
        Me.PAN_TAPER_OFFSET.Name = "PAN_TAPER_OFFSET"
        Me.PAN_TAPER_OFFSET.Size = New System.Drawing.Size(542, 44)
        Me.PAN_TAPER_OFFSET.TabIndex = 123
        Me.PAN_TAPER_OFFSET.Visible = False
        '
        'BTN_ComputeOffset
        '
        Me.BTN_ComputeOffset.Id = "6a12d7af-12a0-4fcb-aa59-5e90071a433f"
        Me.BTN_ComputeOffset.Location = New System.Drawing.Point(280, 19)
        Me.BTN_ComputeOffset.Name = "BTN_ComputeOffset"
        Me.BTN_ComputeOffset.Size = New System.Drawing.Size(192, 23)
        Me.BTN_ComputeOffset.TabIndex = 128
        Me.BTN_ComputeOffset.Text = "Compute total offset"
        Me.BTN_ComputeOffset.WordWrap = True
        '
        'LAB_D1
        '
        Me.LAB_D1.Location = New System.Drawing.Point(220, 5)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(65, 16)
        Me.LAB_D1.TabIndex = 120
        Me.LAB_D1.Text = "LAB_DX1"
        Me.LAB_D1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperOffset
        '
        Me.TXT_TaperOffset.Location = New System.Drawing.Point(128, 3)
        Me.TXT_TaperOffset.Name = "TXT_TaperOffset"
        Me.TXT_TaperOffset.Size = New System.Drawing.Size(88, 20)
        Me.TXT_TaperOffset.TabIndex = 119
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(43, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 16)
        Me.Label6.TabIndex = 118
        Me.Label6.Text = "Taper offset"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(219, 25)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(65, 16)
        Me.LAB_L4.TabIndex = 125
        Me.LAB_L4.Text = "deg"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_minRadius
        '
        Me.TXT_minRadius.Location = New System.Drawing.Point(128, 24)
        Me.TXT_minRadius.Name = "TXT_minRadius"
        Me.TXT_minRadius.Size = New System.Drawing.Size(88, 20)
        Me.TXT_minRadius.TabIndex = 126
        Me.TXT_minRadius.Text = "197"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(0, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(123, 17)
        Me.Label15.TabIndex = 127
        Me.Label15.Text = "Min. Turn Radius"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(480, 31)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L2.TabIndex = 122
        Me.LAB_L2.Text = "ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_L
        '
        Me.TXT_L.Location = New System.Drawing.Point(389, 29)
        Me.TXT_L.Name = "TXT_L"
        Me.TXT_L.Size = New System.Drawing.Size(88, 20)
        Me.TXT_L.TabIndex = 121
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(304, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 16)
        Me.Label4.TabIndex = 120
        Me.Label4.Text = "Center Length"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(47, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 16)
        Me.Label2.TabIndex = 119
        Me.Label2.Text = "Taper"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TAPER
        '
        Me.CBX_TAPER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TAPER.FormattingEnabled = True
        Me.CBX_TAPER.Items.AddRange(New Object() {"Ring is rectangular", "Ring is tapered with offset definition", "Right is tapered with angle definition"})
        Me.CBX_TAPER.Location = New System.Drawing.Point(131, 55)
        Me.CBX_TAPER.Name = "CBX_TAPER"
        Me.CBX_TAPER.Size = New System.Drawing.Size(346, 21)
        Me.CBX_TAPER.TabIndex = 118
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(223, 31)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L1.TabIndex = 117
        Me.LAB_L1.Text = "ft"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_D
        '
        Me.TXT_D.Location = New System.Drawing.Point(131, 29)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(88, 20)
        Me.TXT_D.TabIndex = 80
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(46, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 16)
        Me.Label1.TabIndex = 79
        Me.Label1.Text = "Diameter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(47, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 77
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(131, 3)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(369, 20)
        Me.TXT_Name.TabIndex = 76
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(281, 3)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(55, 16)
        Me.Label18.TabIndex = 136
        Me.Label18.Text = "deg"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_BoltAngle
        '
        Me.TXT_BoltAngle.Location = New System.Drawing.Point(234, 2)
        Me.TXT_BoltAngle.Name = "TXT_BoltAngle"
        Me.TXT_BoltAngle.Size = New System.Drawing.Size(45, 20)
        Me.TXT_BoltAngle.TabIndex = 135
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(180, 4)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(50, 16)
        Me.Label19.TabIndex = 134
        Me.Label19.Text = "Angle"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_TunnelRingTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1276, 720)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GRB_LST)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TunnelRingTemplate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Segmental Tunnel Ring Template"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_LST.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB_DRAW.ResumeLayout(False)
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBX_TOP_VIEW, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBX_LAYOUT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.PAN_BOLTS.ResumeLayout(False)
        Me.PAN_BOLTS.PerformLayout()
        Me.PAN_TAPER_DIRECTION.ResumeLayout(False)
        Me.PAN_TAPER_DIRECTION.PerformLayout()
        Me.PAN_TAPER_ANGLE.ResumeLayout(False)
        Me.PAN_TAPER_ANGLE.PerformLayout()
        Me.PAN_TAPER_OFFSET.ResumeLayout(False)
        Me.PAN_TAPER_OFFSET.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_LST As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE As Elegant.Ui.Button
    Friend WithEvents BTN_Clone As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents TXT_D As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_TAPER As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_L As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PAN_TAPER_OFFSET As System.Windows.Forms.Panel
    Friend WithEvents LAB_D1 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PAN_TAPER_ANGLE As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperAngle As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinRotation As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_GEN_UNIVERSAL As Elegant.Ui.Button
    Friend WithEvents BTN_GEN_RECT_AND_TAPPERED As Elegant.Ui.Button
    Friend WithEvents BTN_GEN_TAPPERED As Elegant.Ui.Button
    Friend WithEvents BTN_GEN_RECT As Elegant.Ui.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LAB_D2 As System.Windows.Forms.Label
    Friend WithEvents TXT_T As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_PrefferedAngle As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GRB_DRAW As System.Windows.Forms.GroupBox
    Friend WithEvents PBX As System.Windows.Forms.PictureBox
    Friend WithEvents PBX_LAYOUT As System.Windows.Forms.PictureBox
    Friend WithEvents PBX_TOP_VIEW As System.Windows.Forms.PictureBox
    Friend WithEvents COL_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_THETA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_THETA1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_THETA2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SEG As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_Reverse As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_Edit As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents BTN_GEN_VERTICAL_TAPER As Elegant.Ui.Button
    Friend WithEvents PAN_TAPER_DIRECTION As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperDirection As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_minRadius As System.Windows.Forms.TextBox
    Friend WithEvents BTN_ComputeOffset As Elegant.Ui.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CBX_Gasket As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_BOLTS As System.Windows.Forms.Panel
    Friend WithEvents TXT_NoBolts As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CHK_UseBolts As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_Bolt_EditAdd As Elegant.Ui.Button
    Friend WithEvents CBX_Bolt As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltAngle As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
End Class
End Namespace
