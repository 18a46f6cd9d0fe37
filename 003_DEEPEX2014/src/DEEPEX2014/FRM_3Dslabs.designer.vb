Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3Dslabs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.GRB_1 = New System.Windows.Forms.GroupBox()
        Me.CHK_Model3D = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Tab1 = New System.Windows.Forms.TabPage()
        Me.DGV_CUTS = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_CUT_Active = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_ADD_CUT = New Elegant.Ui.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGV_AreaLoads = New System.Windows.Forms.DataGridView()
        Me.COL_ALOAD_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT_ALOAD = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_ADD_AREALOAD = New Elegant.Ui.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.DGV_LoadGroups = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBoxLD = New System.Windows.Forms.GroupBox()
        Me.BTN_importPointLoads = New Elegant.Ui.Button()
        Me.BTN_addLoad = New Elegant.Ui.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DGV_LinearLoads = New System.Windows.Forms.DataGridView()
        Me.COL_LINELOAD_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT_LINELOAD = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BTN_AddLinearLoad = New Elegant.Ui.Button()
        Me.CBX_ConnectionType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_VerticalConnection = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_SEAL_AFTER_STAGE = New System.Windows.Forms.ComboBox()
        Me.CHK_IsBaseSlab = New System.Windows.Forms.CheckBox()
        Me.PAN_INP = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_ELEV = New System.Windows.Forms.Panel()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Zoff = New Elegant.Ui.TextBox()
        Me.TXT_Z = New Elegant.Ui.TextBox()
        Me.LST_Allign = New Elegant.Ui.ComboBox()
        Me.LabelZOffset = New System.Windows.Forms.Label()
        Me.CHK_UserZ = New Elegant.Ui.CheckBox()
        Me.PAN_UseDS = New System.Windows.Forms.Panel()
        Me.CBX_SUP = New Elegant.Ui.ComboBox()
        Me.LabelSupport = New System.Windows.Forms.Label()
        Me.CBX_DS = New Elegant.Ui.ComboBox()
        Me.LabelDesignSection = New System.Windows.Forms.Label()
        Me.CHK_Zds = New Elegant.Ui.CheckBox()
        Me.CHK_UseDS = New Elegant.Ui.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelSurfaceIncludePerimeter = New System.Windows.Forms.Label()
        Me.CHK_UseSurACT = New Elegant.Ui.CheckBox()
        Me.CBX_SUR = New Elegant.Ui.ComboBox()
        Me.RB_SUR = New Elegant.Ui.RadioButton()
        Me.CBX_PER = New Elegant.Ui.ComboBox()
        Me.RB_PER = New Elegant.Ui.RadioButton()
        Me.Pan_name = New System.Windows.Forms.Panel()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.LabelSlabSection = New System.Windows.Forms.Label()
        Me.CBX_Index = New Elegant.Ui.ComboBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BTNdelete = New Elegant.Ui.Button()
        Me.BTNNew = New Elegant.Ui.Button()
        Me.Label3DSlabs_ = New System.Windows.Forms.Label()
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.CHK_userAct = New Elegant.Ui.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GRB_1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Tab1.SuspendLayout()
        CType(Me.DGV_CUTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV_AreaLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        CType(Me.DGV_LoadGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxLD.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGV_LinearLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.PAN_INP.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_ELEV.SuspendLayout()
        Me.PAN_UseDS.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Pan_name.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GRB_Act.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Top
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(0, 13)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(106, 316)
        Me.LST.TabIndex = 35
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.SystemColors.ControlDark
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT})
        Me.DGR_ACT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_ACT.Location = New System.Drawing.Point(3, 55)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(134, 546)
        Me.DGR_ACT.TabIndex = 48
        '
        'COL_ACT
        '
        Me.COL_ACT.FalseValue = "0"
        Me.COL_ACT.HeaderText = "Stage"
        Me.COL_ACT.IndeterminateValue = "-1"
        Me.COL_ACT.Name = "COL_ACT"
        Me.COL_ACT.TrueValue = "1"
        Me.COL_ACT.Width = 60
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GRB_1)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.GRB_Act)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(738, 631)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Text = "Panel1"
        '
        'GRB_1
        '
        Me.GRB_1.BackColor = System.Drawing.Color.Transparent
        Me.GRB_1.Controls.Add(Me.CHK_Model3D)
        Me.GRB_1.Controls.Add(Me.TabControl1)
        Me.GRB_1.Controls.Add(Me.CBX_ConnectionType)
        Me.GRB_1.Controls.Add(Me.Label3)
        Me.GRB_1.Controls.Add(Me.Label4)
        Me.GRB_1.Controls.Add(Me.CBX_VerticalConnection)
        Me.GRB_1.Controls.Add(Me.Label2)
        Me.GRB_1.Controls.Add(Me.CBX_SEAL_AFTER_STAGE)
        Me.GRB_1.Controls.Add(Me.CHK_IsBaseSlab)
        Me.GRB_1.Controls.Add(Me.PAN_INP)
        Me.GRB_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_1.Location = New System.Drawing.Point(106, 0)
        Me.GRB_1.Name = "GRB_1"
        Me.GRB_1.Size = New System.Drawing.Size(492, 604)
        Me.GRB_1.TabIndex = 55
        Me.GRB_1.TabStop = False
        Me.GRB_1.Text = "3D Slab Data"
        '
        'CHK_Model3D
        '
        Me.CHK_Model3D.AutoSize = True
        Me.CHK_Model3D.Location = New System.Drawing.Point(152, 319)
        Me.CHK_Model3D.Name = "CHK_Model3D"
        Me.CHK_Model3D.Size = New System.Drawing.Size(204, 17)
        Me.CHK_Model3D.TabIndex = 74
        Me.CHK_Model3D.Text = "Model with volume element in FEM3D"
        Me.CHK_Model3D.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Tab1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(3, 421)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(486, 180)
        Me.TabControl1.TabIndex = 73
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.DGV_CUTS)
        Me.Tab1.Controls.Add(Me.BTN_ADD_CUT)
        Me.Tab1.Location = New System.Drawing.Point(4, 22)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab1.Size = New System.Drawing.Size(478, 154)
        Me.Tab1.TabIndex = 0
        Me.Tab1.Text = "Cuts"
        Me.Tab1.UseVisualStyleBackColor = True
        '
        'DGV_CUTS
        '
        Me.DGV_CUTS.AllowUserToAddRows = False
        Me.DGV_CUTS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_CUTS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.CHK_CUT_Active, Me.DataGridViewButtonColumn1})
        Me.DGV_CUTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_CUTS.Location = New System.Drawing.Point(3, 3)
        Me.DGV_CUTS.Name = "DGV_CUTS"
        Me.DGV_CUTS.Size = New System.Drawing.Size(472, 125)
        Me.DGV_CUTS.TabIndex = 71
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Cut name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 120
        '
        'CHK_CUT_Active
        '
        Me.CHK_CUT_Active.FalseValue = "0"
        Me.CHK_CUT_Active.HeaderText = "Active"
        Me.CHK_CUT_Active.IndeterminateValue = "-1"
        Me.CHK_CUT_Active.Name = "CHK_CUT_Active"
        Me.CHK_CUT_Active.TrueValue = "1"
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.HeaderText = "Edit"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.Text = "Edit"
        Me.DataGridViewButtonColumn1.Width = 80
        '
        'BTN_ADD_CUT
        '
        Me.BTN_ADD_CUT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_CUT.Id = "6113e1b1-ac6c-447c-9b8e-88906bc0062d"
        Me.BTN_ADD_CUT.Location = New System.Drawing.Point(3, 128)
        Me.BTN_ADD_CUT.Name = "BTN_ADD_CUT"
        Me.BTN_ADD_CUT.Size = New System.Drawing.Size(472, 23)
        Me.BTN_ADD_CUT.TabIndex = 72
        Me.BTN_ADD_CUT.Text = "Add cut on 3d slab"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DGV_AreaLoads)
        Me.TabPage2.Controls.Add(Me.BTN_ADD_AREALOAD)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(470, 138)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Area loads"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DGV_AreaLoads
        '
        Me.DGV_AreaLoads.AllowUserToAddRows = False
        Me.DGV_AreaLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_AreaLoads.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ALOAD_NAME, Me.COL_EDIT_ALOAD})
        Me.DGV_AreaLoads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_AreaLoads.Location = New System.Drawing.Point(3, 3)
        Me.DGV_AreaLoads.Name = "DGV_AreaLoads"
        Me.DGV_AreaLoads.Size = New System.Drawing.Size(464, 109)
        Me.DGV_AreaLoads.TabIndex = 42
        '
        'COL_ALOAD_NAME
        '
        Me.COL_ALOAD_NAME.HeaderText = "Area load name"
        Me.COL_ALOAD_NAME.Name = "COL_ALOAD_NAME"
        Me.COL_ALOAD_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ALOAD_NAME.Width = 120
        '
        'COL_EDIT_ALOAD
        '
        Me.COL_EDIT_ALOAD.HeaderText = "Edit Load"
        Me.COL_EDIT_ALOAD.Name = "COL_EDIT_ALOAD"
        Me.COL_EDIT_ALOAD.Text = "Edit"
        Me.COL_EDIT_ALOAD.Width = 120
        '
        'BTN_ADD_AREALOAD
        '
        Me.BTN_ADD_AREALOAD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_AREALOAD.Id = "15ff55a9-4264-4360-a215-b545cd6bbd80"
        Me.BTN_ADD_AREALOAD.Location = New System.Drawing.Point(3, 112)
        Me.BTN_ADD_AREALOAD.Name = "BTN_ADD_AREALOAD"
        Me.BTN_ADD_AREALOAD.Size = New System.Drawing.Size(464, 23)
        Me.BTN_ADD_AREALOAD.TabIndex = 43
        Me.BTN_ADD_AREALOAD.Text = "Add area load"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DGV_LoadGroups)
        Me.TabPage1.Controls.Add(Me.GroupBoxLD)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(470, 138)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Point loads"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'DGV_LoadGroups
        '
        Me.DGV_LoadGroups.AllowUserToAddRows = False
        Me.DGV_LoadGroups.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_LoadGroups.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewButtonColumn2})
        Me.DGV_LoadGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_LoadGroups.Location = New System.Drawing.Point(3, 3)
        Me.DGV_LoadGroups.Name = "DGV_LoadGroups"
        Me.DGV_LoadGroups.Size = New System.Drawing.Size(464, 86)
        Me.DGV_LoadGroups.TabIndex = 6
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Load Name"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "x"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 60
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "y"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 60
        '
        'DataGridViewButtonColumn2
        '
        Me.DataGridViewButtonColumn2.HeaderText = "Edit Loads"
        Me.DataGridViewButtonColumn2.Name = "DataGridViewButtonColumn2"
        '
        'GroupBoxLD
        '
        Me.GroupBoxLD.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBoxLD.Controls.Add(Me.BTN_importPointLoads)
        Me.GroupBoxLD.Controls.Add(Me.BTN_addLoad)
        Me.GroupBoxLD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBoxLD.Location = New System.Drawing.Point(3, 89)
        Me.GroupBoxLD.Name = "GroupBoxLD"
        Me.GroupBoxLD.Size = New System.Drawing.Size(464, 46)
        Me.GroupBoxLD.TabIndex = 7
        Me.GroupBoxLD.TabStop = False
        Me.GroupBoxLD.Text = "Add load group"
        '
        'BTN_importPointLoads
        '
        Me.BTN_importPointLoads.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_importPointLoads.Id = "f514b98f-743a-4af4-b12d-f9372cf8579d"
        Me.BTN_importPointLoads.Location = New System.Drawing.Point(92, 16)
        Me.BTN_importPointLoads.Name = "BTN_importPointLoads"
        Me.BTN_importPointLoads.Size = New System.Drawing.Size(134, 27)
        Me.BTN_importPointLoads.TabIndex = 43
        Me.BTN_importPointLoads.Text = "Import from Tab file"
        '
        'BTN_addLoad
        '
        Me.BTN_addLoad.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_addLoad.Id = "a634c679-74a7-489d-a6cd-1546e46f0c5c"
        Me.BTN_addLoad.Location = New System.Drawing.Point(3, 16)
        Me.BTN_addLoad.Name = "BTN_addLoad"
        Me.BTN_addLoad.Size = New System.Drawing.Size(89, 27)
        Me.BTN_addLoad.TabIndex = 40
        Me.BTN_addLoad.Text = "Add load group"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.DGV_LinearLoads)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(478, 138)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Linear Loads"
        '
        'DGV_LinearLoads
        '
        Me.DGV_LinearLoads.AllowUserToAddRows = False
        Me.DGV_LinearLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_LinearLoads.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_LINELOAD_NAME, Me.COL_EDIT_LINELOAD})
        Me.DGV_LinearLoads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_LinearLoads.Location = New System.Drawing.Point(3, 3)
        Me.DGV_LinearLoads.Name = "DGV_LinearLoads"
        Me.DGV_LinearLoads.Size = New System.Drawing.Size(472, 90)
        Me.DGV_LinearLoads.TabIndex = 9
        '
        'COL_LINELOAD_NAME
        '
        Me.COL_LINELOAD_NAME.HeaderText = "Linear Load Name"
        Me.COL_LINELOAD_NAME.Name = "COL_LINELOAD_NAME"
        Me.COL_LINELOAD_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_LINELOAD_NAME.Width = 120
        '
        'COL_EDIT_LINELOAD
        '
        Me.COL_EDIT_LINELOAD.HeaderText = "Edit Load"
        Me.COL_EDIT_LINELOAD.Name = "COL_EDIT_LINELOAD"
        Me.COL_EDIT_LINELOAD.Width = 120
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.BTN_AddLinearLoad)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox5.Location = New System.Drawing.Point(3, 93)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(472, 42)
        Me.GroupBox5.TabIndex = 10
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Add linear load"
        '
        'BTN_AddLinearLoad
        '
        Me.BTN_AddLinearLoad.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddLinearLoad.Id = "ed15b92e-ee0c-4c3e-b29a-fec16a4ec4ca"
        Me.BTN_AddLinearLoad.Location = New System.Drawing.Point(3, 16)
        Me.BTN_AddLinearLoad.Name = "BTN_AddLinearLoad"
        Me.BTN_AddLinearLoad.Size = New System.Drawing.Size(221, 23)
        Me.BTN_AddLinearLoad.TabIndex = 40
        Me.BTN_AddLinearLoad.Text = "Add Linear Load (force, moment)"
        '
        'CBX_ConnectionType
        '
        Me.CBX_ConnectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConnectionType.FormattingEnabled = True
        Me.CBX_ConnectionType.Items.AddRange(New Object() {"Pin connected to walls", "Fixed connection to walls", "Partial fixity connection to walls", "Not connected"})
        Me.CBX_ConnectionType.Location = New System.Drawing.Point(152, 369)
        Me.CBX_ConnectionType.Name = "CBX_ConnectionType"
        Me.CBX_ConnectionType.Size = New System.Drawing.Size(198, 21)
        Me.CBX_ConnectionType.TabIndex = 67
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 359)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 40)
        Me.Label3.TabIndex = 68
        Me.Label3.Text = "Connection to walls"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 394)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 21)
        Me.Label4.TabIndex = 70
        Me.Label4.Text = "Vertical connection"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_VerticalConnection
        '
        Me.CBX_VerticalConnection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_VerticalConnection.FormattingEnabled = True
        Me.CBX_VerticalConnection.Items.AddRange(New Object() {"Connected", "Free"})
        Me.CBX_VerticalConnection.Location = New System.Drawing.Point(152, 394)
        Me.CBX_VerticalConnection.Name = "CBX_VerticalConnection"
        Me.CBX_VerticalConnection.Size = New System.Drawing.Size(198, 21)
        Me.CBX_VerticalConnection.TabIndex = 69
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 346)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(227, 13)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "Seal base slab after stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SEAL_AFTER_STAGE
        '
        Me.CBX_SEAL_AFTER_STAGE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEAL_AFTER_STAGE.FormattingEnabled = True
        Me.CBX_SEAL_AFTER_STAGE.Location = New System.Drawing.Point(238, 342)
        Me.CBX_SEAL_AFTER_STAGE.Name = "CBX_SEAL_AFTER_STAGE"
        Me.CBX_SEAL_AFTER_STAGE.Size = New System.Drawing.Size(110, 21)
        Me.CBX_SEAL_AFTER_STAGE.TabIndex = 63
        '
        'CHK_IsBaseSlab
        '
        Me.CHK_IsBaseSlab.AutoSize = True
        Me.CHK_IsBaseSlab.Location = New System.Drawing.Point(4, 321)
        Me.CHK_IsBaseSlab.Name = "CHK_IsBaseSlab"
        Me.CHK_IsBaseSlab.Size = New System.Drawing.Size(82, 17)
        Me.CHK_IsBaseSlab.TabIndex = 62
        Me.CHK_IsBaseSlab.Text = "Is base slab"
        Me.CHK_IsBaseSlab.UseVisualStyleBackColor = True
        '
        'PAN_INP
        '
        Me.PAN_INP.BackColor = System.Drawing.Color.Transparent
        Me.PAN_INP.Controls.Add(Me.Panel2)
        Me.PAN_INP.Controls.Add(Me.PAN_UseDS)
        Me.PAN_INP.Controls.Add(Me.CHK_UseDS)
        Me.PAN_INP.Controls.Add(Me.GroupBox1)
        Me.PAN_INP.Controls.Add(Me.Pan_name)
        Me.PAN_INP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_INP.Location = New System.Drawing.Point(3, 16)
        Me.PAN_INP.Name = "PAN_INP"
        Me.PAN_INP.Size = New System.Drawing.Size(486, 301)
        Me.PAN_INP.TabIndex = 61
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_ELEV)
        Me.Panel2.Controls.Add(Me.CHK_UserZ)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 226)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(486, 71)
        Me.Panel2.TabIndex = 66
        '
        'PAN_ELEV
        '
        Me.PAN_ELEV.Controls.Add(Me.LAB_L2)
        Me.PAN_ELEV.Controls.Add(Me.LAB_L1)
        Me.PAN_ELEV.Controls.Add(Me.Label1)
        Me.PAN_ELEV.Controls.Add(Me.TXT_Zoff)
        Me.PAN_ELEV.Controls.Add(Me.TXT_Z)
        Me.PAN_ELEV.Controls.Add(Me.LST_Allign)
        Me.PAN_ELEV.Controls.Add(Me.LabelZOffset)
        Me.PAN_ELEV.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ELEV.Location = New System.Drawing.Point(0, 23)
        Me.PAN_ELEV.Name = "PAN_ELEV"
        Me.PAN_ELEV.Size = New System.Drawing.Size(486, 45)
        Me.PAN_ELEV.TabIndex = 64
        Me.PAN_ELEV.Visible = False
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(260, 27)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 67
        Me.LAB_L2.Text = "Label2"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(174, 4)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 66
        Me.LAB_L1.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "Elevation"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Zoff
        '
        Me.TXT_Zoff.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Zoff.Id = "100d81d3-3120-4c3a-bab2-0d6473a62b47"
        Me.TXT_Zoff.Location = New System.Drawing.Point(182, 23)
        Me.TXT_Zoff.Name = "TXT_Zoff"
        Me.TXT_Zoff.Size = New System.Drawing.Size(75, 21)
        Me.TXT_Zoff.TabIndex = 56
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Z.Id = "279821fa-e71d-4a25-8c70-2ebc111f2d38"
        Me.TXT_Z.Location = New System.Drawing.Point(96, 0)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(75, 21)
        Me.TXT_Z.TabIndex = 56
        Me.TXT_Z.TextEditorWidth = 69
        '
        'LST_Allign
        '
        Me.LST_Allign.BackColor = System.Drawing.SystemColors.Window
        Me.LST_Allign.Editable = False
        Me.LST_Allign.FormattingEnabled = False
        Me.LST_Allign.Id = "e798253e-87df-4c58-99d0-e9164aea1832"
        Me.LST_Allign.Items.AddRange(New Object() {"User", "Top", "Center", "Bottom"})
        Me.LST_Allign.Location = New System.Drawing.Point(96, 24)
        Me.LST_Allign.Name = "LST_Allign"
        Me.LST_Allign.Size = New System.Drawing.Size(75, 21)
        Me.LST_Allign.TabIndex = 56
        Me.LST_Allign.TextEditorWidth = 56
        '
        'LabelZOffset
        '
        Me.LabelZOffset.Location = New System.Drawing.Point(14, 28)
        Me.LabelZOffset.Name = "LabelZOffset"
        Me.LabelZOffset.Size = New System.Drawing.Size(82, 13)
        Me.LabelZOffset.TabIndex = 64
        Me.LabelZOffset.Text = "Z offset"
        Me.LabelZOffset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UserZ
        '
        Me.CHK_UserZ.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UserZ.Id = "e0b23f27-9fd3-49f5-bd7c-5fc246fb105f"
        Me.CHK_UserZ.Location = New System.Drawing.Point(0, 0)
        Me.CHK_UserZ.Name = "CHK_UserZ"
        Me.CHK_UserZ.Size = New System.Drawing.Size(486, 23)
        Me.CHK_UserZ.TabIndex = 63
        Me.CHK_UserZ.Text = "Use Elevation Z"
        '
        'PAN_UseDS
        '
        Me.PAN_UseDS.Controls.Add(Me.CBX_SUP)
        Me.PAN_UseDS.Controls.Add(Me.LabelSupport)
        Me.PAN_UseDS.Controls.Add(Me.CBX_DS)
        Me.PAN_UseDS.Controls.Add(Me.LabelDesignSection)
        Me.PAN_UseDS.Controls.Add(Me.CHK_Zds)
        Me.PAN_UseDS.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_UseDS.Location = New System.Drawing.Point(0, 170)
        Me.PAN_UseDS.Name = "PAN_UseDS"
        Me.PAN_UseDS.Size = New System.Drawing.Size(486, 56)
        Me.PAN_UseDS.TabIndex = 65
        Me.PAN_UseDS.Visible = False
        '
        'CBX_SUP
        '
        Me.CBX_SUP.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SUP.Editable = False
        Me.CBX_SUP.FormattingEnabled = False
        Me.CBX_SUP.Id = "20e88986-811a-49b6-9331-5853dd084007"
        Me.CBX_SUP.Location = New System.Drawing.Point(96, 30)
        Me.CBX_SUP.Name = "CBX_SUP"
        Me.CBX_SUP.Size = New System.Drawing.Size(92, 21)
        Me.CBX_SUP.TabIndex = 56
        Me.CBX_SUP.TextEditorWidth = 73
        '
        'LabelSupport
        '
        Me.LabelSupport.Location = New System.Drawing.Point(11, 32)
        Me.LabelSupport.Name = "LabelSupport"
        Me.LabelSupport.Size = New System.Drawing.Size(75, 19)
        Me.LabelSupport.TabIndex = 61
        Me.LabelSupport.Text = "Support"
        Me.LabelSupport.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_DS
        '
        Me.CBX_DS.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_DS.Editable = False
        Me.CBX_DS.FormattingEnabled = False
        Me.CBX_DS.Id = "d1e9b0c0-3e9f-413c-886e-595bcfccfad5"
        Me.CBX_DS.Location = New System.Drawing.Point(96, 5)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(196, 21)
        Me.CBX_DS.TabIndex = 56
        Me.CBX_DS.TextEditorWidth = 177
        '
        'LabelDesignSection
        '
        Me.LabelDesignSection.Location = New System.Drawing.Point(7, 5)
        Me.LabelDesignSection.Name = "LabelDesignSection"
        Me.LabelDesignSection.Size = New System.Drawing.Size(85, 21)
        Me.LabelDesignSection.TabIndex = 60
        Me.LabelDesignSection.Text = "DesignSection"
        Me.LabelDesignSection.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CHK_Zds
        '
        Me.CHK_Zds.Id = "ce723d41-fa1d-43e6-93ab-0a06baa1faa1"
        Me.CHK_Zds.Location = New System.Drawing.Point(195, 33)
        Me.CHK_Zds.Name = "CHK_Zds"
        Me.CHK_Zds.Size = New System.Drawing.Size(150, 18)
        Me.CHK_Zds.TabIndex = 62
        Me.CHK_Zds.Text = "Use Support Z"
        '
        'CHK_UseDS
        '
        Me.CHK_UseDS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseDS.Id = "13781658-0a21-4df6-aec5-0de8a7c86bf9"
        Me.CHK_UseDS.Location = New System.Drawing.Point(0, 150)
        Me.CHK_UseDS.Name = "CHK_UseDS"
        Me.CHK_UseDS.Size = New System.Drawing.Size(486, 20)
        Me.CHK_UseDS.TabIndex = 59
        Me.CHK_UseDS.Text = "Relate to Design Section and Support"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelSurfaceIncludePerimeter)
        Me.GroupBox1.Controls.Add(Me.CHK_UseSurACT)
        Me.GroupBox1.Controls.Add(Me.CBX_SUR)
        Me.GroupBox1.Controls.Add(Me.RB_SUR)
        Me.GroupBox1.Controls.Add(Me.CBX_PER)
        Me.GroupBox1.Controls.Add(Me.RB_PER)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(486, 100)
        Me.GroupBox1.TabIndex = 58
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Slab Nodes - Relations"
        '
        'LabelSurfaceIncludePerimeter
        '
        Me.LabelSurfaceIncludePerimeter.AutoSize = True
        Me.LabelSurfaceIncludePerimeter.Location = New System.Drawing.Point(19, 84)
        Me.LabelSurfaceIncludePerimeter.Name = "LabelSurfaceIncludePerimeter"
        Me.LabelSurfaceIncludePerimeter.Size = New System.Drawing.Size(162, 13)
        Me.LabelSurfaceIncludePerimeter.TabIndex = 61
        Me.LabelSurfaceIncludePerimeter.Text = "Surface Must include a perimeter"
        '
        'CHK_UseSurACT
        '
        Me.CHK_UseSurACT.Id = "3e631a87-d144-4924-8e32-71c897715666"
        Me.CHK_UseSurACT.Location = New System.Drawing.Point(22, 62)
        Me.CHK_UseSurACT.Name = "CHK_UseSurACT"
        Me.CHK_UseSurACT.Size = New System.Drawing.Size(168, 23)
        Me.CHK_UseSurACT.TabIndex = 60
        Me.CHK_UseSurACT.Text = "Use surface Activations"
        '
        'CBX_SUR
        '
        Me.CBX_SUR.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SUR.Editable = False
        Me.CBX_SUR.FormattingEnabled = False
        Me.CBX_SUR.Id = "03e39d4d-165d-42e8-8daf-c15f1811760d"
        Me.CBX_SUR.Location = New System.Drawing.Point(98, 41)
        Me.CBX_SUR.Name = "CBX_SUR"
        Me.CBX_SUR.Size = New System.Drawing.Size(196, 21)
        Me.CBX_SUR.TabIndex = 59
        Me.CBX_SUR.TextEditorWidth = 177
        '
        'RB_SUR
        '
        Me.RB_SUR.Id = "1772d719-2906-42a3-90ac-99d8b7fe2325"
        Me.RB_SUR.Location = New System.Drawing.Point(3, 38)
        Me.RB_SUR.Name = "RB_SUR"
        Me.RB_SUR.Size = New System.Drawing.Size(94, 23)
        Me.RB_SUR.TabIndex = 57
        Me.RB_SUR.Text = "3D Surface"
        '
        'CBX_PER
        '
        Me.CBX_PER.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_PER.Editable = False
        Me.CBX_PER.FormattingEnabled = False
        Me.CBX_PER.Id = "341b1009-4c51-49d1-953f-785d8e4dcacd"
        Me.CBX_PER.Location = New System.Drawing.Point(98, 17)
        Me.CBX_PER.Name = "CBX_PER"
        Me.CBX_PER.Size = New System.Drawing.Size(196, 21)
        Me.CBX_PER.TabIndex = 56
        Me.CBX_PER.TextEditorWidth = 177
        Me.CBX_PER.Visible = False
        '
        'RB_PER
        '
        Me.RB_PER.Id = "6c51cb27-b5e3-4fa3-9e12-906d7caec7b8"
        Me.RB_PER.Location = New System.Drawing.Point(3, 14)
        Me.RB_PER.Name = "RB_PER"
        Me.RB_PER.Size = New System.Drawing.Size(94, 23)
        Me.RB_PER.TabIndex = 0
        Me.RB_PER.Text = "3D Perimeter"
        '
        'Pan_name
        '
        Me.Pan_name.Controls.Add(Me.TXT_Name)
        Me.Pan_name.Controls.Add(Me.LabelName)
        Me.Pan_name.Controls.Add(Me.LabelSlabSection)
        Me.Pan_name.Controls.Add(Me.CBX_Index)
        Me.Pan_name.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pan_name.Location = New System.Drawing.Point(0, 0)
        Me.Pan_name.Name = "Pan_name"
        Me.Pan_name.Size = New System.Drawing.Size(486, 50)
        Me.Pan_name.TabIndex = 0
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "0edd10f1-55b4-4102-b3a4-5695205abda3"
        Me.TXT_Name.Location = New System.Drawing.Point(101, 2)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 21)
        Me.TXT_Name.TabIndex = 56
        Me.TXT_Name.TextEditorWidth = 190
        '
        'LabelName
        '
        Me.LabelName.Location = New System.Drawing.Point(39, 6)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(58, 13)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Name"
        Me.LabelName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelSlabSection
        '
        Me.LabelSlabSection.Location = New System.Drawing.Point(3, 31)
        Me.LabelSlabSection.Name = "LabelSlabSection"
        Me.LabelSlabSection.Size = New System.Drawing.Size(96, 13)
        Me.LabelSlabSection.TabIndex = 57
        Me.LabelSlabSection.Text = "Slab Section"
        Me.LabelSlabSection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Index
        '
        Me.CBX_Index.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Index.Editable = False
        Me.CBX_Index.FormattingEnabled = False
        Me.CBX_Index.Id = "d8e0ff16-3337-4c30-9483-8e5a2a26aa19"
        Me.CBX_Index.Location = New System.Drawing.Point(101, 27)
        Me.CBX_Index.Name = "CBX_Index"
        Me.CBX_Index.Size = New System.Drawing.Size(196, 21)
        Me.CBX_Index.TabIndex = 56
        Me.CBX_Index.TextEditorWidth = 177
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.BTNdelete)
        Me.Panel5.Controls.Add(Me.BTNNew)
        Me.Panel5.Controls.Add(Me.LST)
        Me.Panel5.Controls.Add(Me.Label3DSlabs_)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(106, 604)
        Me.Panel5.TabIndex = 62
        '
        'BTNdelete
        '
        Me.BTNdelete.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTNdelete.Id = "3b61f46f-5456-415d-ad0a-f73287a681d1"
        Me.BTNdelete.Location = New System.Drawing.Point(0, 352)
        Me.BTNdelete.Name = "BTNdelete"
        Me.BTNdelete.Size = New System.Drawing.Size(106, 23)
        Me.BTNdelete.TabIndex = 58
        Me.BTNdelete.Text = "Delete"
        '
        'BTNNew
        '
        Me.BTNNew.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTNNew.Id = "5b0b588e-382c-4781-b62b-54e84d6177b8"
        Me.BTNNew.Location = New System.Drawing.Point(0, 329)
        Me.BTNNew.Name = "BTNNew"
        Me.BTNNew.Size = New System.Drawing.Size(106, 23)
        Me.BTNNew.TabIndex = 57
        Me.BTNNew.Text = "New"
        '
        'Label3DSlabs_
        '
        Me.Label3DSlabs_.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label3DSlabs_.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3DSlabs_.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label3DSlabs_.Location = New System.Drawing.Point(0, 0)
        Me.Label3DSlabs_.Name = "Label3DSlabs_"
        Me.Label3DSlabs_.Size = New System.Drawing.Size(106, 13)
        Me.Label3DSlabs_.TabIndex = 54
        Me.Label3DSlabs_.Text = "3D Slabs"
        '
        'GRB_Act
        '
        Me.GRB_Act.BackColor = System.Drawing.Color.Transparent
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.Controls.Add(Me.CHK_userAct)
        Me.GRB_Act.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_Act.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Act.Location = New System.Drawing.Point(598, 0)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(140, 604)
        Me.GRB_Act.TabIndex = 56
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate"
        '
        'CHK_userAct
        '
        Me.CHK_userAct.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_userAct.Id = "e363a641-0788-49bd-b5c7-eda2d42b0822"
        Me.CHK_userAct.Location = New System.Drawing.Point(3, 16)
        Me.CHK_userAct.Name = "CHK_userAct"
        Me.CHK_userAct.Size = New System.Drawing.Size(134, 39)
        Me.CHK_userAct.TabIndex = 0
        Me.CHK_userAct.Text = "Use user defined activations"
        Me.CHK_userAct.Visible = False
        Me.CHK_userAct.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 604)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(738, 27)
        Me.Panel3.TabIndex = 61
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "7239fe28-e80a-4947-8004-27498f41b9c9"
        Me.BTNOk.Location = New System.Drawing.Point(603, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(48, 27)
        Me.BTNOk.TabIndex = 59
        Me.BTNOk.Text = "OK"
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(651, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(28, 27)
        Me.Panel4.TabIndex = 61
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "f117092e-d26f-4833-a2d3-bc5df8c5f933"
        Me.BTNCancel.Location = New System.Drawing.Point(679, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(59, 27)
        Me.BTNCancel.TabIndex = 60
        Me.BTNCancel.Text = "Cancel"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_3Dslabs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(738, 631)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3Dslabs"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Slabs (Concrete)"
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GRB_1.ResumeLayout(False)
        Me.GRB_1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.Tab1.ResumeLayout(False)
        CType(Me.DGV_CUTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGV_AreaLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        CType(Me.DGV_LoadGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxLD.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGV_LinearLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.PAN_INP.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PAN_ELEV.ResumeLayout(False)
        Me.PAN_ELEV.PerformLayout()
        Me.PAN_UseDS.ResumeLayout(False)
        Me.PAN_UseDS.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Pan_name.ResumeLayout(False)
        Me.Pan_name.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.GRB_Act.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents GRB_1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents Label3DSlabs_ As System.Windows.Forms.Label
    Friend WithEvents CBX_Index As Elegant.Ui.ComboBox
    Friend WithEvents LabelSlabSection As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents CHK_UseDS As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSurfaceIncludePerimeter As System.Windows.Forms.Label
    Friend WithEvents CHK_UseSurACT As Elegant.Ui.CheckBox
    Friend WithEvents CBX_SUR As Elegant.Ui.ComboBox
    Friend WithEvents RB_SUR As Elegant.Ui.RadioButton
    Friend WithEvents CBX_PER As Elegant.Ui.ComboBox
    Friend WithEvents RB_PER As Elegant.Ui.RadioButton
    Friend WithEvents TXT_Z As Elegant.Ui.TextBox
    Friend WithEvents CHK_UserZ As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Zds As Elegant.Ui.CheckBox
    Friend WithEvents CBX_SUP As Elegant.Ui.ComboBox
    Friend WithEvents LabelSupport As System.Windows.Forms.Label
    Friend WithEvents CBX_DS As Elegant.Ui.ComboBox
    Friend WithEvents LabelDesignSection As System.Windows.Forms.Label
    Friend WithEvents LabelZOffset As System.Windows.Forms.Label
    Friend WithEvents TXT_Zoff As Elegant.Ui.TextBox
    Friend WithEvents LST_Allign As Elegant.Ui.ComboBox
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_userAct As Elegant.Ui.CheckBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNdelete As Elegant.Ui.Button
    Friend WithEvents BTNNew As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents PAN_INP As System.Windows.Forms.Panel
    Friend WithEvents Pan_name As System.Windows.Forms.Panel
    Friend WithEvents PAN_UseDS As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_ELEV As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents CHK_IsBaseSlab As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_SEAL_AFTER_STAGE As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_ConnectionType As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_VerticalConnection As System.Windows.Forms.ComboBox
    Friend WithEvents DGV_CUTS As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHK_CUT_Active As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents BTN_ADD_CUT As Elegant.Ui.Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents Tab1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents DGV_AreaLoads As DataGridView
    Friend WithEvents COL_ALOAD_NAME As DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT_ALOAD As DataGridViewButtonColumn
    Friend WithEvents BTN_ADD_AREALOAD As Elegant.Ui.Button
    Friend WithEvents CHK_Model3D As CheckBox
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents DGV_LoadGroups As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn2 As DataGridViewButtonColumn
    Friend WithEvents GroupBoxLD As GroupBox
    Friend WithEvents BTN_importPointLoads As Elegant.Ui.Button
    Friend WithEvents BTN_addLoad As Elegant.Ui.Button
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents DGV_LinearLoads As DataGridView
    Friend WithEvents COL_LINELOAD_NAME As DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT_LINELOAD As DataGridViewButtonColumn
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents BTN_AddLinearLoad As Elegant.Ui.Button
End Class
End Namespace
