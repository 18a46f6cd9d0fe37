Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ModelOptimizer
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_StartDepth = New System.Windows.Forms.TextBox()
        Me.TXT_EndDepth = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_DepthStep = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_WallDX = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHK_LimitDX = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BTN_OK1 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_SUP = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_UseEL = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_SUP_ELEVATION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_START_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_END_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_OPTS = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TXT_MaxThreads = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BTN_GEN_ALL = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.DGV_DIAPHRAGM = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DGV_SEC = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV_RC_SP = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGV_SP_H = New System.Windows.Forms.DataGridView()
        Me.COL_S = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_OptWallMode = New System.Windows.Forms.ComboBox()
        Me.CheckBoxMultiThreading = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CBX_WallSize = New System.Windows.Forms.ComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DGV_DIAPHRAGM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DGV_SEC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV_RC_SP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV_SP_H, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Starting depth"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StartDepth
        '
        Me.TXT_StartDepth.Location = New System.Drawing.Point(157, 16)
        Me.TXT_StartDepth.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TXT_StartDepth.Name = "TXT_StartDepth"
        Me.TXT_StartDepth.Size = New System.Drawing.Size(64, 20)
        Me.TXT_StartDepth.TabIndex = 1
        Me.TXT_StartDepth.Text = "2"
        '
        'TXT_EndDepth
        '
        Me.TXT_EndDepth.Location = New System.Drawing.Point(157, 39)
        Me.TXT_EndDepth.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TXT_EndDepth.Name = "TXT_EndDepth"
        Me.TXT_EndDepth.Size = New System.Drawing.Size(64, 20)
        Me.TXT_EndDepth.TabIndex = 3
        Me.TXT_EndDepth.Text = "14"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 44)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Ending depth"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_OK
        '
        Me.BTN_OK.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_OK.Location = New System.Drawing.Point(0, 0)
        Me.BTN_OK.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(174, 51)
        Me.BTN_OK.TabIndex = 4
        Me.BTN_OK.Text = "Optimize model"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button1.Location = New System.Drawing.Point(527, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 51)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(223, 17)
        Me.LAB_L1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 6
        Me.LAB_L1.Text = "Label3"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(224, 41)
        Me.LAB_L2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 7
        Me.LAB_L2.Text = "Label3"
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(331, 11)
        Me.LAB_L3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L3.TabIndex = 10
        Me.LAB_L3.Text = "Label3"
        '
        'TXT_DepthStep
        '
        Me.TXT_DepthStep.Location = New System.Drawing.Point(264, 10)
        Me.TXT_DepthStep.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TXT_DepthStep.Name = "TXT_DepthStep"
        Me.TXT_DepthStep.Size = New System.Drawing.Size(64, 20)
        Me.TXT_DepthStep.TabIndex = 9
        Me.TXT_DepthStep.Text = "0.5"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(120, 11)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Depth increment"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX1
        '
        Me.LAB_DX1.AutoSize = True
        Me.LAB_DX1.Location = New System.Drawing.Point(331, 41)
        Me.LAB_DX1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX1.TabIndex = 13
        Me.LAB_DX1.Text = "Label3"
        '
        'TXT_WallDX
        '
        Me.TXT_WallDX.Location = New System.Drawing.Point(264, 36)
        Me.TXT_WallDX.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TXT_WallDX.Name = "TXT_WallDX"
        Me.TXT_WallDX.Size = New System.Drawing.Size(64, 20)
        Me.TXT_WallDX.TabIndex = 12
        Me.TXT_WallDX.Text = "1.5"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(120, 38)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 15)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Limit Hor. Wall Dx"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_LimitDX
        '
        Me.CHK_LimitDX.Location = New System.Drawing.Point(11, 13)
        Me.CHK_LimitDX.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CHK_LimitDX.Name = "CHK_LimitDX"
        Me.CHK_LimitDX.Size = New System.Drawing.Size(124, 41)
        Me.CHK_LimitDX.TabIndex = 14
        Me.CHK_LimitDX.Text = "Control horizontal wall displacement"
        Me.CHK_LimitDX.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(637, 31)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "With this tool you can have DeepEX search for the optimal location of a support. T" & _
    "his analysis will take time once you select ""Optimize Model""."
        '
        'BTN_OK1
        '
        Me.BTN_OK1.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_OK1.Location = New System.Drawing.Point(417, 0)
        Me.BTN_OK1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.BTN_OK1.Name = "BTN_OK1"
        Me.BTN_OK1.Size = New System.Drawing.Size(76, 51)
        Me.BTN_OK1.TabIndex = 16
        Me.BTN_OK1.Text = "OK"
        Me.BTN_OK1.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.Location = New System.Drawing.Point(0, 31)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(637, 258)
        Me.TabControl1.TabIndex = 17
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.TXT_StartDepth)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.LAB_L2)
        Me.TabPage1.Controls.Add(Me.LAB_L1)
        Me.TabPage1.Controls.Add(Me.TXT_EndDepth)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage1.Size = New System.Drawing.Size(629, 232)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. For One Support"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.DGV)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage2.Size = New System.Drawing.Size(629, 232)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Multiple Supports"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_SUP, Me.COL_UseEL, Me.COL_SUP_ELEVATION, Me.COL_START_Z, Me.COL_END_Z, Me.COL_OPTS})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 3)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(507, 226)
        Me.DGV.TabIndex = 1
        '
        'COL_SUP
        '
        Me.COL_SUP.HeaderText = "Support"
        Me.COL_SUP.Name = "COL_SUP"
        '
        'COL_UseEL
        '
        Me.COL_UseEL.FalseValue = "0"
        Me.COL_UseEL.HeaderText = "Use Elevations"
        Me.COL_UseEL.IndeterminateValue = "-1"
        Me.COL_UseEL.Name = "COL_UseEL"
        Me.COL_UseEL.TrueValue = "1"
        Me.COL_UseEL.Width = 60
        '
        'COL_SUP_ELEVATION
        '
        Me.COL_SUP_ELEVATION.HeaderText = "Elevation"
        Me.COL_SUP_ELEVATION.Name = "COL_SUP_ELEVATION"
        Me.COL_SUP_ELEVATION.ReadOnly = True
        Me.COL_SUP_ELEVATION.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_SUP_ELEVATION.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_SUP_ELEVATION.Width = 60
        '
        'COL_START_Z
        '
        Me.COL_START_Z.HeaderText = "Start Depth or EL"
        Me.COL_START_Z.Name = "COL_START_Z"
        Me.COL_START_Z.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_START_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_START_Z.Width = 60
        '
        'COL_END_Z
        '
        Me.COL_END_Z.HeaderText = "End Depth or EL"
        Me.COL_END_Z.Name = "COL_END_Z"
        Me.COL_END_Z.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_END_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_END_Z.Width = 60
        '
        'COL_OPTS
        '
        Me.COL_OPTS.HeaderText = "Hor. Spacing and Angle"
        Me.COL_OPTS.Name = "COL_OPTS"
        Me.COL_OPTS.ReadOnly = True
        Me.COL_OPTS.Text = "Edit Options"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TXT_MaxThreads)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.BTN_GEN_ALL)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(510, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(116, 226)
        Me.Panel1.TabIndex = 0
        '
        'TXT_MaxThreads
        '
        Me.TXT_MaxThreads.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_MaxThreads.Location = New System.Drawing.Point(0, 58)
        Me.TXT_MaxThreads.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TXT_MaxThreads.Name = "TXT_MaxThreads"
        Me.TXT_MaxThreads.Size = New System.Drawing.Size(116, 20)
        Me.TXT_MaxThreads.TabIndex = 18
        Me.TXT_MaxThreads.Text = "0.5"
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Location = New System.Drawing.Point(0, 43)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 15)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Maximum threads"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_GEN_ALL
        '
        Me.BTN_GEN_ALL.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_GEN_ALL.Location = New System.Drawing.Point(0, 0)
        Me.BTN_GEN_ALL.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.BTN_GEN_ALL.Name = "BTN_GEN_ALL"
        Me.BTN_GEN_ALL.Size = New System.Drawing.Size(116, 43)
        Me.BTN_GEN_ALL.TabIndex = 17
        Me.BTN_GEN_ALL.Text = "Generate for all supports"
        Me.BTN_GEN_ALL.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.Panel4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage3.Size = New System.Drawing.Size(629, 232)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "3. Preffered Wall Sizes"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.DGV_DIAPHRAGM)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox5.Location = New System.Drawing.Point(351, 37)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(116, 192)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Wall Size for Diaphragm Walls"
        '
        'DGV_DIAPHRAGM
        '
        Me.DGV_DIAPHRAGM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_DIAPHRAGM.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3})
        Me.DGV_DIAPHRAGM.Location = New System.Drawing.Point(6, 32)
        Me.DGV_DIAPHRAGM.Name = "DGV_DIAPHRAGM"
        Me.DGV_DIAPHRAGM.RowHeadersVisible = False
        Me.DGV_DIAPHRAGM.Size = New System.Drawing.Size(96, 158)
        Me.DGV_DIAPHRAGM.TabIndex = 3
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn3.HeaderText = "Size"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 80
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DGV_SEC)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox4.Location = New System.Drawing.Point(232, 37)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(119, 192)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Drilled hole size for Secant Piles"
        '
        'DGV_SEC
        '
        Me.DGV_SEC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SEC.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2})
        Me.DGV_SEC.Location = New System.Drawing.Point(6, 32)
        Me.DGV_SEC.Name = "DGV_SEC"
        Me.DGV_SEC.RowHeadersVisible = False
        Me.DGV_SEC.Size = New System.Drawing.Size(96, 158)
        Me.DGV_SEC.TabIndex = 2
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn2.HeaderText = "Size"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 80
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGV_RC_SP)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(113, 37)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(119, 192)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Drilled hole size for RC soldier piles"
        '
        'DGV_RC_SP
        '
        Me.DGV_RC_SP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_RC_SP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        Me.DGV_RC_SP.Location = New System.Drawing.Point(6, 32)
        Me.DGV_RC_SP.Name = "DGV_RC_SP"
        Me.DGV_RC_SP.RowHeadersVisible = False
        Me.DGV_RC_SP.Size = New System.Drawing.Size(96, 158)
        Me.DGV_RC_SP.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "Size"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 80
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGV_SP_H)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(3, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(110, 192)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Drilled hole size for H soldier piles"
        '
        'DGV_SP_H
        '
        Me.DGV_SP_H.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SP_H.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_S})
        Me.DGV_SP_H.Location = New System.Drawing.Point(5, 32)
        Me.DGV_SP_H.Name = "DGV_SP_H"
        Me.DGV_SP_H.RowHeadersVisible = False
        Me.DGV_SP_H.Size = New System.Drawing.Size(96, 158)
        Me.DGV_SP_H.TabIndex = 0
        '
        'COL_S
        '
        Me.COL_S.FillWeight = 80.0!
        Me.COL_S.HeaderText = "Size"
        Me.COL_S.Name = "COL_S"
        Me.COL_S.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_S.Width = 80
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_OptWallMode)
        Me.GroupBox1.Controls.Add(Me.CheckBoxMultiThreading)
        Me.GroupBox1.Controls.Add(Me.LAB_DX1)
        Me.GroupBox1.Controls.Add(Me.CHK_LimitDX)
        Me.GroupBox1.Controls.Add(Me.TXT_WallDX)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.LAB_L3)
        Me.GroupBox1.Controls.Add(Me.TXT_DepthStep)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 289)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(637, 88)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "3. Optimization Options"
        '
        'CBX_OptWallMode
        '
        Me.CBX_OptWallMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_OptWallMode.FormattingEnabled = True
        Me.CBX_OptWallMode.Items.AddRange(New Object() {"Don't optimize wall section for each run", "Full wall optimization for each run"})
        Me.CBX_OptWallMode.Location = New System.Drawing.Point(11, 61)
        Me.CBX_OptWallMode.Name = "CBX_OptWallMode"
        Me.CBX_OptWallMode.Size = New System.Drawing.Size(278, 21)
        Me.CBX_OptWallMode.TabIndex = 21
        '
        'CheckBoxMultiThreading
        '
        Me.CheckBoxMultiThreading.AutoSize = True
        Me.CheckBoxMultiThreading.Location = New System.Drawing.Point(401, 18)
        Me.CheckBoxMultiThreading.Name = "CheckBoxMultiThreading"
        Me.CheckBoxMultiThreading.Size = New System.Drawing.Size(101, 30)
        Me.CheckBoxMultiThreading.TabIndex = 20
        Me.CheckBoxMultiThreading.Text = "Perform Multi " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Thread Iteration"
        Me.CheckBoxMultiThreading.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_OK1)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.BTN_OK)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 383)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(637, 51)
        Me.Panel2.TabIndex = 19
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(493, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(34, 51)
        Me.Panel3.TabIndex = 17
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.CBX_WallSize)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(623, 34)
        Me.Panel4.TabIndex = 4
        '
        'CBX_WallSize
        '
        Me.CBX_WallSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSize.FormattingEnabled = True
        Me.CBX_WallSize.Items.AddRange(New Object() {"Keep original wall sizes for drilled holes", "Wall sizes within limits below for each wall type"})
        Me.CBX_WallSize.Location = New System.Drawing.Point(7, 7)
        Me.CBX_WallSize.Name = "CBX_WallSize"
        Me.CBX_WallSize.Size = New System.Drawing.Size(443, 21)
        Me.CBX_WallSize.TabIndex = 0
        '
        'FRM_ModelOptimizer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(637, 434)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ModelOptimizer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Model Optimizer"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.DGV_DIAPHRAGM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DGV_SEC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGV_RC_SP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV_SP_H, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_StartDepth As System.Windows.Forms.TextBox
    Friend WithEvents TXT_EndDepth As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_DepthStep As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_WallDX As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CHK_LimitDX As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BTN_OK1 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_GEN_ALL As System.Windows.Forms.Button
    Friend WithEvents CheckBoxMultiThreading As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_MaxThreads As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_SP_H As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_DIAPHRAGM As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_SEC As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_RC_SP As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_S As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SUP As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_UseEL As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_SUP_ELEVATION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_START_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_END_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_OPTS As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents CBX_OptWallMode As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents CBX_WallSize As System.Windows.Forms.ComboBox
End Class
End Namespace
