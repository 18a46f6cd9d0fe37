Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Tunnel3D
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_IncludeCost = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_Method = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_Purpose = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_LINE = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_SECTION = New System.Windows.Forms.ComboBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_PassPropToAll = New System.Windows.Forms.CheckBox()
        Me.CBX_SettlementOpts = New System.Windows.Forms.ComboBox()
        Me.CHK_GenerateGeoSection = New System.Windows.Forms.CheckBox()
        Me.BTN_STAGE_PROP = New Elegant.Ui.Button()
        Me.BTNColor = New System.Windows.Forms.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ELEV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT_STAGE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Insert = New Elegant.Ui.Button()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PAN_INSTALL_TEMPLATE = New System.Windows.Forms.Panel()
        Me.BTN_INSTALL_TEMP_ADD = New Elegant.Ui.Button()
        Me.BTN_INSTALL_TEMP_EDIT_ADD = New Elegant.Ui.Button()
        Me.CBX_InstallTemplate = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.PAN_VOL_LOSS = New System.Windows.Forms.Panel()
        Me.LAB_P1 = New System.Windows.Forms.Label()
        Me.TXT_VOL_LOSS = New System.Windows.Forms.TextBox()
        Me.CHK_VolumeLoss = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.PAN_TBM_PRESS = New System.Windows.Forms.Panel()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.TXT_TBM_PRESS = New System.Windows.Forms.TextBox()
        Me.CHK_SET_TBM_PRESS = New System.Windows.Forms.CheckBox()
        Me.DGV_C = New System.Windows.Forms.DataGridView()
        Me.COL_CALC_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_CALC_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_CALC_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_CALC_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_CALC_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_START_STAGE = New System.Windows.Forms.TextBox()
        Me.BTN_CALCITEMS_REGEN = New Elegant.Ui.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_DLFEM = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_FEM_METHOD = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GRB_BOLTS = New System.Windows.Forms.GroupBox()
        Me.BTN_REGEN_BOLTS_SEGMENT = New Elegant.Ui.Button()
        Me.DGV_BOLTS = New System.Windows.Forms.DataGridView()
        Me.COL_BOLT_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ITEM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TB = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_TB_ANGLE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TB_LFREE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TB_LFIX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CBX_TB = New System.Windows.Forms.ComboBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_BOLT_SPACING = New Elegant.Ui.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Lfix = New Elegant.Ui.TextBox()
        Me.LabelLfix = New System.Windows.Forms.Label()
        Me.TXT_Lfree = New Elegant.Ui.TextBox()
        Me.LabelLFree = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_INSTALL_TEMPLATE.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.PAN_VOL_LOSS.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PAN_TBM_PRESS.SuspendLayout()
        CType(Me.DGV_C, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GRB_BOLTS.SuspendLayout()
        CType(Me.DGV_BOLTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_IncludeCost)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CBX_Method)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CBX_Purpose)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CBX_LINE)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.CBX_SECTION)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(859, 73)
        Me.GroupBox1.TabIndex = 71
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Name and section type"
        '
        'CHK_IncludeCost
        '
        Me.CHK_IncludeCost.AutoSize = True
        Me.CHK_IncludeCost.Location = New System.Drawing.Point(376, 17)
        Me.CHK_IncludeCost.Name = "CHK_IncludeCost"
        Me.CHK_IncludeCost.Size = New System.Drawing.Size(145, 17)
        Me.CHK_IncludeCost.TabIndex = 78
        Me.CHK_IncludeCost.Text = "Include in cost estimation"
        Me.CHK_IncludeCost.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(579, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 16)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "Method"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Method
        '
        Me.CBX_Method.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Method.FormattingEnabled = True
        Me.CBX_Method.Items.AddRange(New Object() {"Not defined", "Conventional/NATM", "Mixed", "TBM Hard Rock", "TBM Soft Rock, Ground (shield machines, EPB)", "Microtunnel"})
        Me.CBX_Method.Location = New System.Drawing.Point(661, 44)
        Me.CBX_Method.Name = "CBX_Method"
        Me.CBX_Method.Size = New System.Drawing.Size(169, 21)
        Me.CBX_Method.TabIndex = 76
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(579, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 16)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "Purpose"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Purpose
        '
        Me.CBX_Purpose.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Purpose.FormattingEnabled = True
        Me.CBX_Purpose.Items.AddRange(New Object() {"Subway", "Water", "Highway", "Microtunnel"})
        Me.CBX_Purpose.Location = New System.Drawing.Point(661, 12)
        Me.CBX_Purpose.Name = "CBX_Purpose"
        Me.CBX_Purpose.Size = New System.Drawing.Size(169, 21)
        Me.CBX_Purpose.TabIndex = 74
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(296, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 16)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "Segment"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_LINE
        '
        Me.CBX_LINE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LINE.FormattingEnabled = True
        Me.CBX_LINE.Location = New System.Drawing.Point(377, 44)
        Me.CBX_LINE.Name = "CBX_LINE"
        Me.CBX_LINE.Size = New System.Drawing.Size(195, 21)
        Me.CBX_LINE.TabIndex = 72
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(7, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 16)
        Me.Label9.TabIndex = 71
        Me.Label9.Text = "Section"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Tunnel name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SECTION
        '
        Me.CBX_SECTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SECTION.FormattingEnabled = True
        Me.CBX_SECTION.Location = New System.Drawing.Point(91, 45)
        Me.CBX_SECTION.Name = "CBX_SECTION"
        Me.CBX_SECTION.Size = New System.Drawing.Size(195, 21)
        Me.CBX_SECTION.TabIndex = 69
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(91, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 8
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_PassPropToAll)
        Me.GroupBox2.Controls.Add(Me.CBX_SettlementOpts)
        Me.GroupBox2.Controls.Add(Me.CHK_GenerateGeoSection)
        Me.GroupBox2.Controls.Add(Me.BTN_STAGE_PROP)
        Me.GroupBox2.Controls.Add(Me.BTNColor)
        Me.GroupBox2.Controls.Add(Me.DGV)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(845, 406)
        Me.GroupBox2.TabIndex = 72
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coordinates"
        '
        'CHK_PassPropToAll
        '
        Me.CHK_PassPropToAll.Location = New System.Drawing.Point(657, 126)
        Me.CHK_PassPropToAll.Name = "CHK_PassPropToAll"
        Me.CHK_PassPropToAll.Size = New System.Drawing.Size(166, 50)
        Me.CHK_PassPropToAll.TabIndex = 74
        Me.CHK_PassPropToAll.Text = "Pass General Stage Properties to all tunnel segments in this alignment"
        Me.CHK_PassPropToAll.UseVisualStyleBackColor = True
        '
        'CBX_SettlementOpts
        '
        Me.CBX_SettlementOpts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SettlementOpts.FormattingEnabled = True
        Me.CBX_SettlementOpts.Items.AddRange(New Object() {"From stage defined properties", "From 2D design sections", "Ignored"})
        Me.CBX_SettlementOpts.Location = New System.Drawing.Point(654, 234)
        Me.CBX_SettlementOpts.Name = "CBX_SettlementOpts"
        Me.CBX_SettlementOpts.Size = New System.Drawing.Size(169, 21)
        Me.CBX_SettlementOpts.TabIndex = 73
        '
        'CHK_GenerateGeoSection
        '
        Me.CHK_GenerateGeoSection.Location = New System.Drawing.Point(661, 296)
        Me.CHK_GenerateGeoSection.Name = "CHK_GenerateGeoSection"
        Me.CHK_GenerateGeoSection.Size = New System.Drawing.Size(165, 63)
        Me.CHK_GenerateGeoSection.TabIndex = 71
        Me.CHK_GenerateGeoSection.Text = "Create a geotechnical section along tunnel segment alignment when the form is clo" & _
    "sed (if one does not exist)"
        Me.CHK_GenerateGeoSection.UseVisualStyleBackColor = True
        '
        'BTN_STAGE_PROP
        '
        Me.BTN_STAGE_PROP.Id = "3e3058b8-8255-4862-848e-5d01eeae19c1"
        Me.BTN_STAGE_PROP.Location = New System.Drawing.Point(655, 55)
        Me.BTN_STAGE_PROP.Name = "BTN_STAGE_PROP"
        Me.BTN_STAGE_PROP.Size = New System.Drawing.Size(171, 62)
        Me.BTN_STAGE_PROP.TabIndex = 70
        Me.BTN_STAGE_PROP.Text = "Edit stage properties (soil losses etc. for 3D tunnel at a specific stage)"
        Me.BTN_STAGE_PROP.WordWrap = True
        '
        'BTNColor
        '
        Me.BTNColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNColor.Location = New System.Drawing.Point(655, 19)
        Me.BTNColor.Name = "BTNColor"
        Me.BTNColor.Size = New System.Drawing.Size(171, 22)
        Me.BTNColor.TabIndex = 22
        Me.BTNColor.Text = "Color"
        Me.BTNColor.UseVisualStyleBackColor = False
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_X, Me.COL_Y, Me.COL_ELEV, Me.COL_EDIT_STAGE})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(646, 349)
        Me.DGV.TabIndex = 1
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Point Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ELEV
        '
        Me.COL_ELEV.HeaderText = "Elevation"
        Me.COL_ELEV.Name = "COL_ELEV"
        Me.COL_ELEV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EDIT_STAGE
        '
        Me.COL_EDIT_STAGE.HeaderText = "Stage Properties"
        Me.COL_EDIT_STAGE.Name = "COL_EDIT_STAGE"
        Me.COL_EDIT_STAGE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_EDIT_STAGE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.COL_EDIT_STAGE.Text = "Edit"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Insert)
        Me.Panel1.Controls.Add(Me.BTN_ADD)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 365)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(839, 38)
        Me.Panel1.TabIndex = 0
        '
        'BTN_Insert
        '
        Me.BTN_Insert.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_Insert.Id = "2f17befb-ffe6-42e5-bfd3-6088cb41eaf7"
        Me.BTN_Insert.Location = New System.Drawing.Point(75, 0)
        Me.BTN_Insert.Name = "BTN_Insert"
        Me.BTN_Insert.Size = New System.Drawing.Size(75, 38)
        Me.BTN_Insert.TabIndex = 70
        Me.BTN_Insert.Text = "Insert point"
        Me.BTN_Insert.WordWrap = True
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ADD.Id = "f375291f-1ce1-47a4-9f0b-1d9d8548a6da"
        Me.BTN_ADD.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(75, 38)
        Me.BTN_ADD.TabIndex = 69
        Me.BTN_ADD.Text = "Add point"
        Me.BTN_ADD.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 511)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(859, 34)
        Me.Panel3.TabIndex = 84
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "5379f41d-376a-4ce3-afef-9bba69900eaa"
        Me.BTNOk.Location = New System.Drawing.Point(690, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(765, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "293e56e9-4c79-49e8-b7b2-02c760ab6ffd"
        Me.BTNCancel.Location = New System.Drawing.Point(784, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 73)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(859, 438)
        Me.TabControl1.TabIndex = 85
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(851, 412)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Coordinates"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(851, 412)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. General Stage Parameters"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.CBX_FEM_METHOD)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(851, 412)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "3. 3D FEM Options"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.DGV_C)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.Location = New System.Drawing.Point(3, 34)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(845, 375)
        Me.GroupBox3.TabIndex = 125
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "FEM Staging Items"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PAN_INSTALL_TEMPLATE)
        Me.GroupBox4.Controls.Add(Me.Panel6)
        Me.GroupBox4.Controls.Add(Me.Panel5)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(454, 58)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(388, 168)
        Me.GroupBox4.TabIndex = 128
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Quick TBM Options (used with regenerate option)"
        '
        'PAN_INSTALL_TEMPLATE
        '
        Me.PAN_INSTALL_TEMPLATE.Controls.Add(Me.BTN_INSTALL_TEMP_ADD)
        Me.PAN_INSTALL_TEMPLATE.Controls.Add(Me.BTN_INSTALL_TEMP_EDIT_ADD)
        Me.PAN_INSTALL_TEMPLATE.Controls.Add(Me.CBX_InstallTemplate)
        Me.PAN_INSTALL_TEMPLATE.Controls.Add(Me.Label7)
        Me.PAN_INSTALL_TEMPLATE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_INSTALL_TEMPLATE.Location = New System.Drawing.Point(3, 70)
        Me.PAN_INSTALL_TEMPLATE.Name = "PAN_INSTALL_TEMPLATE"
        Me.PAN_INSTALL_TEMPLATE.Size = New System.Drawing.Size(382, 59)
        Me.PAN_INSTALL_TEMPLATE.TabIndex = 132
        Me.PAN_INSTALL_TEMPLATE.Visible = False
        '
        'BTN_INSTALL_TEMP_ADD
        '
        Me.BTN_INSTALL_TEMP_ADD.Id = "75bb57fe-876f-49fe-9e15-a2ee62233a80"
        Me.BTN_INSTALL_TEMP_ADD.Location = New System.Drawing.Point(278, 35)
        Me.BTN_INSTALL_TEMP_ADD.Name = "BTN_INSTALL_TEMP_ADD"
        Me.BTN_INSTALL_TEMP_ADD.Size = New System.Drawing.Size(94, 21)
        Me.BTN_INSTALL_TEMP_ADD.TabIndex = 133
        Me.BTN_INSTALL_TEMP_ADD.Text = "Add template"
        Me.BTN_INSTALL_TEMP_ADD.WordWrap = True
        '
        'BTN_INSTALL_TEMP_EDIT_ADD
        '
        Me.BTN_INSTALL_TEMP_EDIT_ADD.Id = "cc7f26a6-d4e2-4446-adb4-0085f24aecf6"
        Me.BTN_INSTALL_TEMP_EDIT_ADD.Location = New System.Drawing.Point(278, 9)
        Me.BTN_INSTALL_TEMP_EDIT_ADD.Name = "BTN_INSTALL_TEMP_EDIT_ADD"
        Me.BTN_INSTALL_TEMP_EDIT_ADD.Size = New System.Drawing.Size(94, 21)
        Me.BTN_INSTALL_TEMP_EDIT_ADD.TabIndex = 132
        Me.BTN_INSTALL_TEMP_EDIT_ADD.Text = "Edit template"
        Me.BTN_INSTALL_TEMP_EDIT_ADD.WordWrap = True
        '
        'CBX_InstallTemplate
        '
        Me.CBX_InstallTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_InstallTemplate.FormattingEnabled = True
        Me.CBX_InstallTemplate.Items.AddRange(New Object() {"Basic stage sequencing", "Full stage sequencing with intermediate point generations"})
        Me.CBX_InstallTemplate.Location = New System.Drawing.Point(121, 9)
        Me.CBX_InstallTemplate.Name = "CBX_InstallTemplate"
        Me.CBX_InstallTemplate.Size = New System.Drawing.Size(154, 21)
        Me.CBX_InstallTemplate.TabIndex = 130
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(-7, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(125, 16)
        Me.Label7.TabIndex = 131
        Me.Label7.Text = "Installation template"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.PAN_VOL_LOSS)
        Me.Panel6.Controls.Add(Me.CHK_VolumeLoss)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(3, 43)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(382, 27)
        Me.Panel6.TabIndex = 129
        '
        'PAN_VOL_LOSS
        '
        Me.PAN_VOL_LOSS.Controls.Add(Me.LAB_P1)
        Me.PAN_VOL_LOSS.Controls.Add(Me.TXT_VOL_LOSS)
        Me.PAN_VOL_LOSS.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_VOL_LOSS.Location = New System.Drawing.Point(197, 0)
        Me.PAN_VOL_LOSS.Name = "PAN_VOL_LOSS"
        Me.PAN_VOL_LOSS.Size = New System.Drawing.Size(185, 27)
        Me.PAN_VOL_LOSS.TabIndex = 129
        Me.PAN_VOL_LOSS.Visible = False
        '
        'LAB_P1
        '
        Me.LAB_P1.Location = New System.Drawing.Point(95, 5)
        Me.LAB_P1.Name = "LAB_P1"
        Me.LAB_P1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_P1.TabIndex = 128
        Me.LAB_P1.Text = "%"
        Me.LAB_P1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_VOL_LOSS
        '
        Me.TXT_VOL_LOSS.Location = New System.Drawing.Point(3, 4)
        Me.TXT_VOL_LOSS.Name = "TXT_VOL_LOSS"
        Me.TXT_VOL_LOSS.Size = New System.Drawing.Size(88, 20)
        Me.TXT_VOL_LOSS.TabIndex = 127
        Me.TXT_VOL_LOSS.Text = "0.5"
        '
        'CHK_VolumeLoss
        '
        Me.CHK_VolumeLoss.AutoSize = True
        Me.CHK_VolumeLoss.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_VolumeLoss.Location = New System.Drawing.Point(0, 0)
        Me.CHK_VolumeLoss.Name = "CHK_VolumeLoss"
        Me.CHK_VolumeLoss.Size = New System.Drawing.Size(114, 27)
        Me.CHK_VolumeLoss.TabIndex = 127
        Me.CHK_VolumeLoss.Text = "Set volumetric loss"
        Me.CHK_VolumeLoss.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.PAN_TBM_PRESS)
        Me.Panel5.Controls.Add(Me.CHK_SET_TBM_PRESS)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(382, 27)
        Me.Panel5.TabIndex = 128
        '
        'PAN_TBM_PRESS
        '
        Me.PAN_TBM_PRESS.Controls.Add(Me.LAB_S1)
        Me.PAN_TBM_PRESS.Controls.Add(Me.TXT_TBM_PRESS)
        Me.PAN_TBM_PRESS.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_TBM_PRESS.Location = New System.Drawing.Point(197, 0)
        Me.PAN_TBM_PRESS.Name = "PAN_TBM_PRESS"
        Me.PAN_TBM_PRESS.Size = New System.Drawing.Size(185, 27)
        Me.PAN_TBM_PRESS.TabIndex = 128
        Me.PAN_TBM_PRESS.Visible = False
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(95, 5)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_S1.TabIndex = 128
        Me.LAB_S1.Text = "mm"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TBM_PRESS
        '
        Me.TXT_TBM_PRESS.Location = New System.Drawing.Point(3, 4)
        Me.TXT_TBM_PRESS.Name = "TXT_TBM_PRESS"
        Me.TXT_TBM_PRESS.Size = New System.Drawing.Size(88, 20)
        Me.TXT_TBM_PRESS.TabIndex = 127
        Me.TXT_TBM_PRESS.Text = "0"
        '
        'CHK_SET_TBM_PRESS
        '
        Me.CHK_SET_TBM_PRESS.AutoSize = True
        Me.CHK_SET_TBM_PRESS.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_SET_TBM_PRESS.Location = New System.Drawing.Point(0, 0)
        Me.CHK_SET_TBM_PRESS.Name = "CHK_SET_TBM_PRESS"
        Me.CHK_SET_TBM_PRESS.Size = New System.Drawing.Size(111, 27)
        Me.CHK_SET_TBM_PRESS.TabIndex = 127
        Me.CHK_SET_TBM_PRESS.Text = "Set TBM pressure"
        Me.CHK_SET_TBM_PRESS.UseVisualStyleBackColor = True
        '
        'DGV_C
        '
        Me.DGV_C.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_C.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CALC_NAME, Me.COL_CALC_X, Me.COL_CALC_Y, Me.COL_CALC_Z, Me.COL_CALC_EDIT})
        Me.DGV_C.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_C.Location = New System.Drawing.Point(3, 58)
        Me.DGV_C.Name = "DGV_C"
        Me.DGV_C.Size = New System.Drawing.Size(451, 314)
        Me.DGV_C.TabIndex = 1
        '
        'COL_CALC_NAME
        '
        Me.COL_CALC_NAME.HeaderText = "Item Segment"
        Me.COL_CALC_NAME.Name = "COL_CALC_NAME"
        '
        'COL_CALC_X
        '
        Me.COL_CALC_X.HeaderText = "x"
        Me.COL_CALC_X.Name = "COL_CALC_X"
        Me.COL_CALC_X.Width = 60
        '
        'COL_CALC_Y
        '
        Me.COL_CALC_Y.HeaderText = "y"
        Me.COL_CALC_Y.Name = "COL_CALC_Y"
        Me.COL_CALC_Y.Width = 60
        '
        'COL_CALC_Z
        '
        Me.COL_CALC_Z.HeaderText = "Elev."
        Me.COL_CALC_Z.Name = "COL_CALC_Z"
        Me.COL_CALC_Z.Width = 60
        '
        'COL_CALC_EDIT
        '
        Me.COL_CALC_EDIT.HeaderText = "Edit"
        Me.COL_CALC_EDIT.Name = "COL_CALC_EDIT"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.TXT_START_STAGE)
        Me.Panel2.Controls.Add(Me.BTN_CALCITEMS_REGEN)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.LAB_L1)
        Me.Panel2.Controls.Add(Me.TXT_DLFEM)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(839, 42)
        Me.Panel2.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(593, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(133, 16)
        Me.Label5.TabIndex = 125
        Me.Label5.Text = "Start stage"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_START_STAGE
        '
        Me.TXT_START_STAGE.Location = New System.Drawing.Point(732, 9)
        Me.TXT_START_STAGE.Name = "TXT_START_STAGE"
        Me.TXT_START_STAGE.Size = New System.Drawing.Size(88, 20)
        Me.TXT_START_STAGE.TabIndex = 126
        Me.TXT_START_STAGE.Text = "1"
        '
        'BTN_CALCITEMS_REGEN
        '
        Me.BTN_CALCITEMS_REGEN.Id = "41006469-72da-4664-9312-6d02e31a2b14"
        Me.BTN_CALCITEMS_REGEN.Location = New System.Drawing.Point(366, 3)
        Me.BTN_CALCITEMS_REGEN.Name = "BTN_CALCITEMS_REGEN"
        Me.BTN_CALCITEMS_REGEN.Size = New System.Drawing.Size(196, 30)
        Me.BTN_CALCITEMS_REGEN.TabIndex = 124
        Me.BTN_CALCITEMS_REGEN.Text = "Regenerate advanced staging items"
        Me.BTN_CALCITEMS_REGEN.WordWrap = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(73, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(133, 16)
        Me.Label6.TabIndex = 121
        Me.Label6.Text = "Typical segment length"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(304, 9)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L1.TabIndex = 123
        Me.LAB_L1.Text = "mm"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_DLFEM
        '
        Me.TXT_DLFEM.Location = New System.Drawing.Point(212, 7)
        Me.TXT_DLFEM.Name = "TXT_DLFEM"
        Me.TXT_DLFEM.Size = New System.Drawing.Size(88, 20)
        Me.TXT_DLFEM.TabIndex = 122
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(87, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 16)
        Me.Label4.TabIndex = 78
        Me.Label4.Text = "Modeling approach"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FEM_METHOD
        '
        Me.CBX_FEM_METHOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FEM_METHOD.FormattingEnabled = True
        Me.CBX_FEM_METHOD.Items.AddRange(New Object() {"Basic stage sequencing", "Use specified installation template"})
        Me.CBX_FEM_METHOD.Location = New System.Drawing.Point(218, 7)
        Me.CBX_FEM_METHOD.Name = "CBX_FEM_METHOD"
        Me.CBX_FEM_METHOD.Size = New System.Drawing.Size(350, 21)
        Me.CBX_FEM_METHOD.TabIndex = 77
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GRB_BOLTS)
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(851, 412)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "4. Bolts"
        '
        'GRB_BOLTS
        '
        Me.GRB_BOLTS.Controls.Add(Me.BTN_REGEN_BOLTS_SEGMENT)
        Me.GRB_BOLTS.Controls.Add(Me.DGV_BOLTS)
        Me.GRB_BOLTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_BOLTS.Location = New System.Drawing.Point(3, 72)
        Me.GRB_BOLTS.Name = "GRB_BOLTS"
        Me.GRB_BOLTS.Size = New System.Drawing.Size(845, 337)
        Me.GRB_BOLTS.TabIndex = 1
        Me.GRB_BOLTS.TabStop = False
        Me.GRB_BOLTS.Text = "List of bolts on segment"
        '
        'BTN_REGEN_BOLTS_SEGMENT
        '
        Me.BTN_REGEN_BOLTS_SEGMENT.Id = "bdcb6986-c5aa-40f0-ad15-7679f80bf91a"
        Me.BTN_REGEN_BOLTS_SEGMENT.Location = New System.Drawing.Point(485, 16)
        Me.BTN_REGEN_BOLTS_SEGMENT.Name = "BTN_REGEN_BOLTS_SEGMENT"
        Me.BTN_REGEN_BOLTS_SEGMENT.Size = New System.Drawing.Size(196, 30)
        Me.BTN_REGEN_BOLTS_SEGMENT.TabIndex = 125
        Me.BTN_REGEN_BOLTS_SEGMENT.Text = "Automatically generate for segment"
        Me.BTN_REGEN_BOLTS_SEGMENT.WordWrap = True
        '
        'DGV_BOLTS
        '
        Me.DGV_BOLTS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_BOLTS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_BOLT_NAME, Me.COL_ITEM, Me.COL_TB, Me.COL_TB_ANGLE, Me.COL_TB_LFREE, Me.COL_TB_LFIX})
        Me.DGV_BOLTS.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_BOLTS.Location = New System.Drawing.Point(3, 16)
        Me.DGV_BOLTS.Name = "DGV_BOLTS"
        Me.DGV_BOLTS.Size = New System.Drawing.Size(470, 318)
        Me.DGV_BOLTS.TabIndex = 0
        '
        'COL_BOLT_NAME
        '
        Me.COL_BOLT_NAME.HeaderText = "Name"
        Me.COL_BOLT_NAME.Name = "COL_BOLT_NAME"
        Me.COL_BOLT_NAME.Width = 60
        '
        'COL_ITEM
        '
        Me.COL_ITEM.HeaderText = "Connected Item"
        Me.COL_ITEM.Name = "COL_ITEM"
        Me.COL_ITEM.Width = 60
        '
        'COL_TB
        '
        Me.COL_TB.HeaderText = "Section"
        Me.COL_TB.Name = "COL_TB"
        Me.COL_TB.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_TB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'COL_TB_ANGLE
        '
        Me.COL_TB_ANGLE.HeaderText = "Local Angle"
        Me.COL_TB_ANGLE.Name = "COL_TB_ANGLE"
        Me.COL_TB_ANGLE.Width = 60
        '
        'COL_TB_LFREE
        '
        Me.COL_TB_LFREE.HeaderText = "Lfree"
        Me.COL_TB_LFREE.Name = "COL_TB_LFREE"
        Me.COL_TB_LFREE.Width = 60
        '
        'COL_TB_LFIX
        '
        Me.COL_TB_LFIX.HeaderText = "Lfix"
        Me.COL_TB_LFIX.Name = "COL_TB_LFIX"
        Me.COL_TB_LFIX.Width = 60
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.CBX_TB)
        Me.Panel4.Controls.Add(Me.LAB_L4)
        Me.Panel4.Controls.Add(Me.TXT_BOLT_SPACING)
        Me.Panel4.Controls.Add(Me.Label10)
        Me.Panel4.Controls.Add(Me.LAB_L2)
        Me.Panel4.Controls.Add(Me.LAB_L3)
        Me.Panel4.Controls.Add(Me.TXT_Lfix)
        Me.Panel4.Controls.Add(Me.LabelLfix)
        Me.Panel4.Controls.Add(Me.TXT_Lfree)
        Me.Panel4.Controls.Add(Me.LabelLFree)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(845, 69)
        Me.Panel4.TabIndex = 0
        '
        'CBX_TB
        '
        Me.CBX_TB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TB.FormattingEnabled = True
        Me.CBX_TB.Location = New System.Drawing.Point(370, 15)
        Me.CBX_TB.Name = "CBX_TB"
        Me.CBX_TB.Size = New System.Drawing.Size(195, 21)
        Me.CBX_TB.TabIndex = 73
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(326, 46)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L4.TabIndex = 26
        Me.LAB_L4.Text = "m"
        '
        'TXT_BOLT_SPACING
        '
        Me.TXT_BOLT_SPACING.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BOLT_SPACING.Id = "c717b70a-8429-408e-90b4-17df48a57abc"
        Me.TXT_BOLT_SPACING.Location = New System.Drawing.Point(250, 41)
        Me.TXT_BOLT_SPACING.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_BOLT_SPACING.Name = "TXT_BOLT_SPACING"
        Me.TXT_BOLT_SPACING.Size = New System.Drawing.Size(74, 21)
        Me.TXT_BOLT_SPACING.TabIndex = 25
        Me.TXT_BOLT_SPACING.Text = "5"
        Me.TXT_BOLT_SPACING.TextEditorWidth = 68
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(165, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Spacing"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(326, 20)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L2.TabIndex = 23
        Me.LAB_L2.Text = "m"
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(162, 20)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L3.TabIndex = 22
        Me.LAB_L3.Text = "m"
        '
        'TXT_Lfix
        '
        Me.TXT_Lfix.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lfix.Id = "9524fa5c-4ee7-4047-a127-247e8d59d1bb"
        Me.TXT_Lfix.Location = New System.Drawing.Point(250, 15)
        Me.TXT_Lfix.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Lfix.Name = "TXT_Lfix"
        Me.TXT_Lfix.Size = New System.Drawing.Size(74, 21)
        Me.TXT_Lfix.TabIndex = 21
        Me.TXT_Lfix.TextEditorWidth = 68
        '
        'LabelLfix
        '
        Me.LabelLfix.AutoSize = True
        Me.LabelLfix.Location = New System.Drawing.Point(223, 18)
        Me.LabelLfix.Name = "LabelLfix"
        Me.LabelLfix.Size = New System.Drawing.Size(23, 13)
        Me.LabelLfix.TabIndex = 20
        Me.LabelLfix.Text = "Lfix"
        '
        'TXT_Lfree
        '
        Me.TXT_Lfree.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lfree.Id = "ae3277d7-989e-4c5f-984e-e0eecc20a810"
        Me.TXT_Lfree.Location = New System.Drawing.Point(84, 15)
        Me.TXT_Lfree.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Lfree.Name = "TXT_Lfree"
        Me.TXT_Lfree.Size = New System.Drawing.Size(75, 21)
        Me.TXT_Lfree.TabIndex = 19
        Me.TXT_Lfree.Text = "0"
        '
        'LabelLFree
        '
        Me.LabelLFree.Location = New System.Drawing.Point(13, 18)
        Me.LabelLFree.Name = "LabelLFree"
        Me.LabelLFree.Size = New System.Drawing.Size(67, 13)
        Me.LabelLFree.TabIndex = 18
        Me.LabelLFree.Text = "Lfree"
        Me.LabelLFree.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_Tunnel3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(859, 545)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Tunnel3D"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Tunnel"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.PAN_INSTALL_TEMPLATE.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.PAN_VOL_LOSS.ResumeLayout(False)
        Me.PAN_VOL_LOSS.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.PAN_TBM_PRESS.ResumeLayout(False)
        Me.PAN_TBM_PRESS.PerformLayout()
        CType(Me.DGV_C, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GRB_BOLTS.ResumeLayout(False)
        CType(Me.DGV_BOLTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

    Friend WithEvents CBX_SECTION As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Private WithEvents BTN_Insert As Elegant.Ui.Button
    Private WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents CBX_LINE As System.Windows.Forms.ComboBox
    Friend WithEvents BTNColor As System.Windows.Forms.Button
    Friend WithEvents COL_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ELEV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT_STAGE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Private WithEvents BTN_STAGE_PROP As Elegant.Ui.Button
    Friend WithEvents CHK_GenerateGeoSection As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_SettlementOpts As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_PassPropToAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_Purpose As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_Method As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_IncludeCost As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_FEM_METHOD As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_DLFEM As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_C As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_START_STAGE As System.Windows.Forms.TextBox
    Private WithEvents BTN_CALCITEMS_REGEN As Elegant.Ui.Button
    Friend WithEvents COL_CALC_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CALC_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CALC_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CALC_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CALC_EDIT As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GRB_BOLTS As System.Windows.Forms.GroupBox
    Private WithEvents BTN_REGEN_BOLTS_SEGMENT As Elegant.Ui.Button
    Friend WithEvents DGV_BOLTS As System.Windows.Forms.DataGridView
    Friend WithEvents COL_BOLT_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ITEM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TB As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_TB_ANGLE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TB_LFREE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TB_LFIX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CBX_TB As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_BOLT_SPACING As Elegant.Ui.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lfix As Elegant.Ui.TextBox
    Friend WithEvents LabelLfix As System.Windows.Forms.Label
    Friend WithEvents TXT_Lfree As Elegant.Ui.TextBox
    Friend WithEvents LabelLFree As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents CHK_VolumeLoss As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents PAN_TBM_PRESS As System.Windows.Forms.Panel
    Friend WithEvents CHK_SET_TBM_PRESS As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_VOL_LOSS As System.Windows.Forms.Panel
    Friend WithEvents LAB_P1 As System.Windows.Forms.Label
    Friend WithEvents TXT_VOL_LOSS As System.Windows.Forms.TextBox
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents TXT_TBM_PRESS As System.Windows.Forms.TextBox
    Friend WithEvents PAN_INSTALL_TEMPLATE As System.Windows.Forms.Panel
    Private WithEvents BTN_INSTALL_TEMP_EDIT_ADD As Elegant.Ui.Button
    Friend WithEvents CBX_InstallTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents BTN_INSTALL_TEMP_ADD As Elegant.Ui.Button
End Class
End Namespace
