Namespace DEEPEX2014
Partial Class FRM_TableResults
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LAB_TITL = New System.Windows.Forms.Label()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.CBX_DS = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_PerUL = New System.Windows.Forms.CheckBox()
        Me.CBX_StageN = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Wall = New System.Windows.Forms.ComboBox()
        Me.CNTM_Right = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PanelDatagrid = New Elegant.Ui.Panel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGR_Supports = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DGR_SliceResults = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DGR_WE = New System.Windows.Forms.DataGridView()
        Me.GRB_WE = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_WallElement = New System.Windows.Forms.ComboBox()
        Me.TabEnvelope = New System.Windows.Forms.TabPage()
        Me.DGRenvelope = New System.Windows.Forms.DataGridView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New Elegant.Ui.Panel()
        Me.LAB_F10 = New System.Windows.Forms.Label()
        Me.TXT_WaveR = New Elegant.Ui.TextBox()
        Me.Label12WF = New System.Windows.Forms.Label()
        Me.LAB_F8 = New System.Windows.Forms.Label()
        Me.LAB_F7 = New System.Windows.Forms.Label()
        Me.LAB_F6 = New System.Windows.Forms.Label()
        Me.LAB_F5 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Txt_SecRight = New Elegant.Ui.TextBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Txt_Water2 = New Elegant.Ui.TextBox()
        Me.Txt_FirstRight = New Elegant.Ui.TextBox()
        Me.Txt_EQ2 = New Elegant.Ui.TextBox()
        Me.Btn_CalcRight = New Elegant.Ui.Button()
        Me.Txt_Surch2 = New Elegant.Ui.TextBox()
        Me.Lbl_SecRight = New System.Windows.Forms.Label()
        Me.Txt_Soil2 = New Elegant.Ui.TextBox()
        Me.Lbl_FirstRight = New System.Windows.Forms.Label()
        Me.Lbl_WaterForce2 = New System.Windows.Forms.Label()
        Me.Lbl_EQforce2 = New System.Windows.Forms.Label()
        Me.Lbl_surchForce2 = New System.Windows.Forms.Label()
        Me.Lbl_Soilforce2 = New System.Windows.Forms.Label()
        Me.Label6 = New Elegant.Ui.Label()
        Me.Panel3 = New Elegant.Ui.Panel()
        Me.LAB_F9 = New System.Windows.Forms.Label()
        Me.TXT_WaveL = New Elegant.Ui.TextBox()
        Me.Label12W = New System.Windows.Forms.Label()
        Me.LAB_F4 = New System.Windows.Forms.Label()
        Me.LAB_F3 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Txt_SecLeft = New Elegant.Ui.TextBox()
        Me.Txt_FirstLeft = New Elegant.Ui.TextBox()
        Me.Txt_Water1 = New Elegant.Ui.TextBox()
        Me.Txt_EQ1 = New Elegant.Ui.TextBox()
        Me.Txt_Surch1 = New Elegant.Ui.TextBox()
        Me.Txt_Soil1 = New Elegant.Ui.TextBox()
        Me.Btn_CalcLeft = New Elegant.Ui.Button()
        Me.Lbl_SecLeft = New System.Windows.Forms.Label()
        Me.Lbl_FirstLeft = New System.Windows.Forms.Label()
        Me.Lbl_WaterForce1 = New System.Windows.Forms.Label()
        Me.Lbl_EQforce1 = New System.Windows.Forms.Label()
        Me.Lbl_surchForce1 = New System.Windows.Forms.Label()
        Me.Lbl_Soilforce1 = New System.Windows.Forms.Label()
        Me.Label5 = New Elegant.Ui.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.DGV_DZ = New System.Windows.Forms.DataGridView()
        Me.TAB_ABUT_PILES = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DGV_PILES_LAT = New System.Windows.Forms.DataGridView()
        Me.DGV_PILES = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_PILE = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Tab_FEMd = New System.Windows.Forms.TabPage()
        Me.DGV_FEMd = New System.Windows.Forms.DataGridView()
        Me.Tab_FEMs = New System.Windows.Forms.TabPage()
        Me.DGV_FEMs = New System.Windows.Forms.DataGridView()
        Me.TAB_Envelope = New System.Windows.Forms.TabPage()
        Me.DGV_ENV_CUSTOM = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BTN_COPY_ENV = New System.Windows.Forms.Button()
        Me.CHK_GenUltimateEnvelope = New System.Windows.Forms.CheckBox()
        Me.CHK_ReportUnitL = New System.Windows.Forms.CheckBox()
        Me.BTN_GEN_ENV = New System.Windows.Forms.Button()
        Me.CBX_ST2 = New System.Windows.Forms.ComboBox()
        Me.Label9b = New System.Windows.Forms.Label()
        Me.CBX_ST1 = New System.Windows.Forms.ComboBox()
        Me.Label8b = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.DGV_SUPELEMENT = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CHK_SUPELEM_ALL = New System.Windows.Forms.CheckBox()
        Me.BTN_COPY_DGR_SUPELEM = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_SUPELEMENT = New System.Windows.Forms.ComboBox()
        Me.CHK_SUPELEM_ULT_ENV = New System.Windows.Forms.CheckBox()
        Me.BTN_GEN_SUPELEM_ENVELOPE = New System.Windows.Forms.Button()
        Me.CBX_SUPELEM_ST2 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_SUPELEM_ST1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.Panel2 = New Elegant.Ui.Panel()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.CNTM_Right.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PanelDatagrid, System.Windows.Forms.Control).SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGR_Supports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGR_SliceResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.DGR_WE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_WE.SuspendLayout()
        Me.TabEnvelope.SuspendLayout()
        CType(Me.DGRenvelope, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.Panel4, System.Windows.Forms.Control).SuspendLayout()
        CType(Me.Panel3, System.Windows.Forms.Control).SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.DGV_DZ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_ABUT_PILES.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DGV_PILES_LAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_PILES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Tab_FEMd.SuspendLayout()
        CType(Me.DGV_FEMd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_FEMs.SuspendLayout()
        CType(Me.DGV_FEMs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_Envelope.SuspendLayout()
        CType(Me.DGV_ENV_CUSTOM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.DGV_SUPELEMENT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.Panel1, System.Windows.Forms.Control).SuspendLayout()
        CType(Me.Panel2, System.Windows.Forms.Control).SuspendLayout()
        Me.SuspendLayout()
        '
        'LAB_TITL
        '
        Me.LAB_TITL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LAB_TITL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LAB_TITL.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_TITL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LAB_TITL.Location = New System.Drawing.Point(0, 0)
        Me.LAB_TITL.Name = "LAB_TITL"
        Me.LAB_TITL.Size = New System.Drawing.Size(839, 21)
        Me.LAB_TITL.TabIndex = 0
        Me.LAB_TITL.Text = "Table of Wall Detailed Results"
        Me.LAB_TITL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToDeleteRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(0, 0)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(825, 496)
        Me.DGR.TabIndex = 1
        Me.DGR.Tag = "1"
        '
        'CBX_DS
        '
        Me.CBX_DS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS.FormattingEnabled = True
        Me.CBX_DS.Location = New System.Drawing.Point(93, 10)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(106, 21)
        Me.CBX_DS.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_PerUL)
        Me.GroupBox1.Controls.Add(Me.CBX_StageN)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CBX_Wall)
        Me.GroupBox1.Controls.Add(Me.CBX_DS)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(839, 39)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'CHK_PerUL
        '
        Me.CHK_PerUL.AutoSize = True
        Me.CHK_PerUL.Checked = True
        Me.CHK_PerUL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_PerUL.Location = New System.Drawing.Point(585, 13)
        Me.CHK_PerUL.Name = "CHK_PerUL"
        Me.CHK_PerUL.Size = New System.Drawing.Size(128, 17)
        Me.CHK_PerUL.TabIndex = 8
        Me.CHK_PerUL.Text = "Report per unit length"
        Me.CHK_PerUL.UseVisualStyleBackColor = True
        '
        'CBX_StageN
        '
        Me.CBX_StageN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StageN.FormattingEnabled = True
        Me.CBX_StageN.Location = New System.Drawing.Point(463, 9)
        Me.CBX_StageN.Name = "CBX_StageN"
        Me.CBX_StageN.Size = New System.Drawing.Size(116, 21)
        Me.CBX_StageN.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(417, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 18)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Stage"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(205, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 19)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Wall"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Design Section"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Wall
        '
        Me.CBX_Wall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Wall.FormattingEnabled = True
        Me.CBX_Wall.Location = New System.Drawing.Point(267, 9)
        Me.CBX_Wall.Name = "CBX_Wall"
        Me.CBX_Wall.Size = New System.Drawing.Size(126, 21)
        Me.CBX_Wall.TabIndex = 3
        '
        'CNTM_Right
        '
        Me.CNTM_Right.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyTableToolStripMenuItem})
        Me.CNTM_Right.Name = "CNTM_Right"
        Me.CNTM_Right.Size = New System.Drawing.Size(153, 26)
        '
        'CopyTableToolStripMenuItem
        '
        Me.CopyTableToolStripMenuItem.Name = "CopyTableToolStripMenuItem"
        Me.CopyTableToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CopyTableToolStripMenuItem.Text = "Copy selection"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabEnvelope)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TAB_ABUT_PILES)
        Me.TabControl1.Controls.Add(Me.Tab_FEMd)
        Me.TabControl1.Controls.Add(Me.Tab_FEMs)
        Me.TabControl1.Controls.Add(Me.TAB_Envelope)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(839, 528)
        Me.TabControl1.TabIndex = 4
        Me.TabControl1.Tag = "3"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PanelDatagrid)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(831, 502)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Wall Results"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'PanelDatagrid
        '
        Me.PanelDatagrid.Controls.Add(Me.DGR)
        Me.PanelDatagrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDatagrid.Location = New System.Drawing.Point(3, 3)
        Me.PanelDatagrid.Name = "PanelDatagrid"
        Me.PanelDatagrid.Size = New System.Drawing.Size(825, 496)
        Me.PanelDatagrid.TabIndex = 2
        Me.PanelDatagrid.Text = "Panel3"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DGR_Supports)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(831, 502)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Supports"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DGR_Supports
        '
        Me.DGR_Supports.AllowUserToAddRows = False
        Me.DGR_Supports.AllowUserToDeleteRows = False
        Me.DGR_Supports.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR_Supports.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGR_Supports.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_Supports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_Supports.Location = New System.Drawing.Point(3, 3)
        Me.DGR_Supports.Name = "DGR_Supports"
        Me.DGR_Supports.Size = New System.Drawing.Size(825, 496)
        Me.DGR_Supports.TabIndex = 2
        Me.DGR_Supports.Tag = "2"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.DGR_SliceResults)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(831, 502)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Slope Stability Slices"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'DGR_SliceResults
        '
        Me.DGR_SliceResults.AllowUserToAddRows = False
        Me.DGR_SliceResults.AllowUserToDeleteRows = False
        Me.DGR_SliceResults.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR_SliceResults.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGR_SliceResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_SliceResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_SliceResults.Location = New System.Drawing.Point(3, 3)
        Me.DGR_SliceResults.Name = "DGR_SliceResults"
        Me.DGR_SliceResults.Size = New System.Drawing.Size(825, 496)
        Me.DGR_SliceResults.TabIndex = 3
        Me.DGR_SliceResults.Tag = "3"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.DGR_WE)
        Me.TabPage4.Controls.Add(Me.GRB_WE)
        Me.TabPage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(831, 502)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Wall element results"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'DGR_WE
        '
        Me.DGR_WE.AllowUserToAddRows = False
        Me.DGR_WE.AllowUserToDeleteRows = False
        Me.DGR_WE.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR_WE.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGR_WE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_WE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_WE.Location = New System.Drawing.Point(3, 42)
        Me.DGR_WE.Name = "DGR_WE"
        Me.DGR_WE.Size = New System.Drawing.Size(825, 457)
        Me.DGR_WE.TabIndex = 4
        Me.DGR_WE.Tag = "4"
        '
        'GRB_WE
        '
        Me.GRB_WE.Controls.Add(Me.Label4)
        Me.GRB_WE.Controls.Add(Me.CBX_WallElement)
        Me.GRB_WE.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_WE.Location = New System.Drawing.Point(3, 3)
        Me.GRB_WE.Name = "GRB_WE"
        Me.GRB_WE.Size = New System.Drawing.Size(825, 39)
        Me.GRB_WE.TabIndex = 0
        Me.GRB_WE.TabStop = False
        Me.GRB_WE.Text = "Select wall element"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(117, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 19)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Wall element"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallElement
        '
        Me.CBX_WallElement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallElement.FormattingEnabled = True
        Me.CBX_WallElement.Location = New System.Drawing.Point(235, 12)
        Me.CBX_WallElement.Name = "CBX_WallElement"
        Me.CBX_WallElement.Size = New System.Drawing.Size(265, 21)
        Me.CBX_WallElement.TabIndex = 6
        '
        'TabEnvelope
        '
        Me.TabEnvelope.Controls.Add(Me.DGRenvelope)
        Me.TabEnvelope.Location = New System.Drawing.Point(4, 22)
        Me.TabEnvelope.Name = "TabEnvelope"
        Me.TabEnvelope.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEnvelope.Size = New System.Drawing.Size(831, 502)
        Me.TabEnvelope.TabIndex = 4
        Me.TabEnvelope.Text = "Wall Results Envelope"
        Me.TabEnvelope.UseVisualStyleBackColor = True
        '
        'DGRenvelope
        '
        Me.DGRenvelope.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGRenvelope.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGRenvelope.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGRenvelope.Location = New System.Drawing.Point(3, 3)
        Me.DGRenvelope.Name = "DGRenvelope"
        Me.DGRenvelope.Size = New System.Drawing.Size(825, 496)
        Me.DGRenvelope.TabIndex = 0
        Me.DGRenvelope.Tag = "5"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.Panel4)
        Me.TabPage5.Controls.Add(Me.Panel3)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(831, 502)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Integration"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LAB_F10)
        Me.Panel4.Controls.Add(Me.TXT_WaveR)
        Me.Panel4.Controls.Add(Me.Label12WF)
        Me.Panel4.Controls.Add(Me.LAB_F8)
        Me.Panel4.Controls.Add(Me.LAB_F7)
        Me.Panel4.Controls.Add(Me.LAB_F6)
        Me.Panel4.Controls.Add(Me.LAB_F5)
        Me.Panel4.Controls.Add(Me.LAB_L4)
        Me.Panel4.Controls.Add(Me.Txt_SecRight)
        Me.Panel4.Controls.Add(Me.LAB_L3)
        Me.Panel4.Controls.Add(Me.Txt_Water2)
        Me.Panel4.Controls.Add(Me.Txt_FirstRight)
        Me.Panel4.Controls.Add(Me.Txt_EQ2)
        Me.Panel4.Controls.Add(Me.Btn_CalcRight)
        Me.Panel4.Controls.Add(Me.Txt_Surch2)
        Me.Panel4.Controls.Add(Me.Lbl_SecRight)
        Me.Panel4.Controls.Add(Me.Txt_Soil2)
        Me.Panel4.Controls.Add(Me.Lbl_FirstRight)
        Me.Panel4.Controls.Add(Me.Lbl_WaterForce2)
        Me.Panel4.Controls.Add(Me.Lbl_EQforce2)
        Me.Panel4.Controls.Add(Me.Lbl_surchForce2)
        Me.Panel4.Controls.Add(Me.Lbl_Soilforce2)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(359, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(469, 496)
        Me.Panel4.TabIndex = 1
        Me.Panel4.Text = "m"
        '
        'LAB_F10
        '
        Me.LAB_F10.AutoSize = True
        Me.LAB_F10.Location = New System.Drawing.Point(229, 303)
        Me.LAB_F10.Name = "LAB_F10"
        Me.LAB_F10.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F10.TabIndex = 31
        Me.LAB_F10.Text = "Label11"
        Me.LAB_F10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_WaveR
        '
        Me.TXT_WaveR.Id = "02c78912-b145-45ca-a486-bd10fc569aae"
        Me.TXT_WaveR.Location = New System.Drawing.Point(150, 301)
        Me.TXT_WaveR.Name = "TXT_WaveR"
        Me.TXT_WaveR.Size = New System.Drawing.Size(75, 21)
        Me.TXT_WaveR.TabIndex = 30
        Me.TXT_WaveR.TextEditorWidth = 69
        '
        'Label12WF
        '
        Me.Label12WF.AutoSize = True
        Me.Label12WF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label12WF.Location = New System.Drawing.Point(54, 303)
        Me.Label12WF.Name = "Label12WF"
        Me.Label12WF.Size = New System.Drawing.Size(75, 13)
        Me.Label12WF.TabIndex = 29
        Me.Label12WF.Text = "Water Force ="
        Me.Label12WF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F8
        '
        Me.LAB_F8.AutoSize = True
        Me.LAB_F8.Location = New System.Drawing.Point(229, 275)
        Me.LAB_F8.Name = "LAB_F8"
        Me.LAB_F8.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F8.TabIndex = 25
        Me.LAB_F8.Text = "LAB_F8"
        Me.LAB_F8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_F7
        '
        Me.LAB_F7.AutoSize = True
        Me.LAB_F7.Location = New System.Drawing.Point(229, 246)
        Me.LAB_F7.Name = "LAB_F7"
        Me.LAB_F7.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F7.TabIndex = 24
        Me.LAB_F7.Text = "LAB_F7"
        Me.LAB_F7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_F6
        '
        Me.LAB_F6.AutoSize = True
        Me.LAB_F6.Location = New System.Drawing.Point(229, 216)
        Me.LAB_F6.Name = "LAB_F6"
        Me.LAB_F6.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F6.TabIndex = 23
        Me.LAB_F6.Text = "LAB_F6"
        Me.LAB_F6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_F5
        '
        Me.LAB_F5.AutoSize = True
        Me.LAB_F5.Location = New System.Drawing.Point(229, 186)
        Me.LAB_F5.Name = "LAB_F5"
        Me.LAB_F5.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F5.TabIndex = 22
        Me.LAB_F5.Text = "LAB_F5"
        Me.LAB_F5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(229, 61)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(45, 13)
        Me.LAB_L4.TabIndex = 17
        Me.LAB_L4.Text = "LAB_L4"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txt_SecRight
        '
        Me.Txt_SecRight.Id = "6d4938a9-9024-4252-9952-38787555b00d"
        Me.Txt_SecRight.Location = New System.Drawing.Point(150, 57)
        Me.Txt_SecRight.Name = "Txt_SecRight"
        Me.Txt_SecRight.Size = New System.Drawing.Size(75, 21)
        Me.Txt_SecRight.TabIndex = 15
        Me.Txt_SecRight.TextEditorWidth = 69
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(229, 34)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(45, 13)
        Me.LAB_L3.TabIndex = 16
        Me.LAB_L3.Text = "LAB_L3"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txt_Water2
        '
        Me.Txt_Water2.Id = "e82e3468-1f71-4bdf-85ce-f869f8060dab"
        Me.Txt_Water2.Location = New System.Drawing.Point(150, 273)
        Me.Txt_Water2.Name = "Txt_Water2"
        Me.Txt_Water2.Size = New System.Drawing.Size(75, 21)
        Me.Txt_Water2.TabIndex = 15
        Me.Txt_Water2.TextEditorWidth = 69
        '
        'Txt_FirstRight
        '
        Me.Txt_FirstRight.Id = "9a62f68d-5d9c-407f-9d79-74f54a2ee74d"
        Me.Txt_FirstRight.Location = New System.Drawing.Point(150, 30)
        Me.Txt_FirstRight.Name = "Txt_FirstRight"
        Me.Txt_FirstRight.Size = New System.Drawing.Size(75, 21)
        Me.Txt_FirstRight.TabIndex = 14
        Me.Txt_FirstRight.TextEditorWidth = 69
        '
        'Txt_EQ2
        '
        Me.Txt_EQ2.Id = "479f3a5d-6bba-4ca2-b518-59729614f53f"
        Me.Txt_EQ2.Location = New System.Drawing.Point(150, 243)
        Me.Txt_EQ2.Name = "Txt_EQ2"
        Me.Txt_EQ2.Size = New System.Drawing.Size(75, 21)
        Me.Txt_EQ2.TabIndex = 14
        Me.Txt_EQ2.TextEditorWidth = 69
        '
        'Btn_CalcRight
        '
        Me.Btn_CalcRight.Id = "728481c0-b642-409d-a462-4e8646b94549"
        Me.Btn_CalcRight.Location = New System.Drawing.Point(150, 116)
        Me.Btn_CalcRight.Name = "Btn_CalcRight"
        Me.Btn_CalcRight.Size = New System.Drawing.Size(75, 21)
        Me.Btn_CalcRight.TabIndex = 8
        Me.Btn_CalcRight.Text = "Calculate"
        '
        'Txt_Surch2
        '
        Me.Txt_Surch2.Id = "7e8be2d8-8e9e-4013-8527-60b29d422a38"
        Me.Txt_Surch2.Location = New System.Drawing.Point(150, 212)
        Me.Txt_Surch2.Name = "Txt_Surch2"
        Me.Txt_Surch2.Size = New System.Drawing.Size(75, 21)
        Me.Txt_Surch2.TabIndex = 13
        Me.Txt_Surch2.TextEditorWidth = 69
        '
        'Lbl_SecRight
        '
        Me.Lbl_SecRight.AutoSize = True
        Me.Lbl_SecRight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_SecRight.Location = New System.Drawing.Point(73, 61)
        Me.Lbl_SecRight.Name = "Lbl_SecRight"
        Me.Lbl_SecRight.Size = New System.Drawing.Size(56, 13)
        Me.Lbl_SecRight.TabIndex = 8
        Me.Lbl_SecRight.Text = "Bottom EL"
        Me.Lbl_SecRight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Soil2
        '
        Me.Txt_Soil2.Id = "45162dfb-9a75-4d56-8d80-80fe2f1caae6"
        Me.Txt_Soil2.Location = New System.Drawing.Point(150, 181)
        Me.Txt_Soil2.Name = "Txt_Soil2"
        Me.Txt_Soil2.Size = New System.Drawing.Size(75, 21)
        Me.Txt_Soil2.TabIndex = 12
        Me.Txt_Soil2.TextEditorWidth = 69
        '
        'Lbl_FirstRight
        '
        Me.Lbl_FirstRight.AutoSize = True
        Me.Lbl_FirstRight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_FirstRight.Location = New System.Drawing.Point(87, 34)
        Me.Lbl_FirstRight.Name = "Lbl_FirstRight"
        Me.Lbl_FirstRight.Size = New System.Drawing.Size(42, 13)
        Me.Lbl_FirstRight.TabIndex = 7
        Me.Lbl_FirstRight.Text = "Top EL"
        Me.Lbl_FirstRight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_WaterForce2
        '
        Me.Lbl_WaterForce2.AutoSize = True
        Me.Lbl_WaterForce2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_WaterForce2.Location = New System.Drawing.Point(54, 275)
        Me.Lbl_WaterForce2.Name = "Lbl_WaterForce2"
        Me.Lbl_WaterForce2.Size = New System.Drawing.Size(75, 13)
        Me.Lbl_WaterForce2.TabIndex = 8
        Me.Lbl_WaterForce2.Text = "Water Force ="
        Me.Lbl_WaterForce2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_EQforce2
        '
        Me.Lbl_EQforce2.AutoSize = True
        Me.Lbl_EQforce2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_EQforce2.Location = New System.Drawing.Point(28, 246)
        Me.Lbl_EQforce2.Name = "Lbl_EQforce2"
        Me.Lbl_EQforce2.Size = New System.Drawing.Size(101, 13)
        Me.Lbl_EQforce2.TabIndex = 7
        Me.Lbl_EQforce2.Text = "Earthquake Force ="
        Me.Lbl_EQforce2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_surchForce2
        '
        Me.Lbl_surchForce2.AutoSize = True
        Me.Lbl_surchForce2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_surchForce2.Location = New System.Drawing.Point(35, 216)
        Me.Lbl_surchForce2.Name = "Lbl_surchForce2"
        Me.Lbl_surchForce2.Size = New System.Drawing.Size(95, 13)
        Me.Lbl_surchForce2.TabIndex = 6
        Me.Lbl_surchForce2.Text = "Surcharge Force ="
        Me.Lbl_surchForce2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_Soilforce2
        '
        Me.Lbl_Soilforce2.AutoSize = True
        Me.Lbl_Soilforce2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_Soilforce2.Location = New System.Drawing.Point(66, 186)
        Me.Lbl_Soilforce2.Name = "Lbl_Soilforce2"
        Me.Lbl_Soilforce2.Size = New System.Drawing.Size(63, 13)
        Me.Lbl_Soilforce2.TabIndex = 5
        Me.Lbl_Soilforce2.Text = "Soil Force ="
        Me.Lbl_Soilforce2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(469, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Right wall side"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LAB_F9)
        Me.Panel3.Controls.Add(Me.TXT_WaveL)
        Me.Panel3.Controls.Add(Me.Label12W)
        Me.Panel3.Controls.Add(Me.LAB_F4)
        Me.Panel3.Controls.Add(Me.LAB_F3)
        Me.Panel3.Controls.Add(Me.LAB_F2)
        Me.Panel3.Controls.Add(Me.LAB_L2)
        Me.Panel3.Controls.Add(Me.LAB_F1)
        Me.Panel3.Controls.Add(Me.LAB_L1)
        Me.Panel3.Controls.Add(Me.Txt_SecLeft)
        Me.Panel3.Controls.Add(Me.Txt_FirstLeft)
        Me.Panel3.Controls.Add(Me.Txt_Water1)
        Me.Panel3.Controls.Add(Me.Txt_EQ1)
        Me.Panel3.Controls.Add(Me.Txt_Surch1)
        Me.Panel3.Controls.Add(Me.Txt_Soil1)
        Me.Panel3.Controls.Add(Me.Btn_CalcLeft)
        Me.Panel3.Controls.Add(Me.Lbl_SecLeft)
        Me.Panel3.Controls.Add(Me.Lbl_FirstLeft)
        Me.Panel3.Controls.Add(Me.Lbl_WaterForce1)
        Me.Panel3.Controls.Add(Me.Lbl_EQforce1)
        Me.Panel3.Controls.Add(Me.Lbl_surchForce1)
        Me.Panel3.Controls.Add(Me.Lbl_Soilforce1)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(356, 496)
        Me.Panel3.TabIndex = 0
        Me.Panel3.Text = "Panel3"
        '
        'LAB_F9
        '
        Me.LAB_F9.AutoSize = True
        Me.LAB_F9.Location = New System.Drawing.Point(223, 305)
        Me.LAB_F9.Name = "LAB_F9"
        Me.LAB_F9.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F9.TabIndex = 27
        Me.LAB_F9.Text = "Label11"
        Me.LAB_F9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_WaveL
        '
        Me.TXT_WaveL.Id = "52d552c2-cfbc-4b92-8d2f-f5bf387e8733"
        Me.TXT_WaveL.Location = New System.Drawing.Point(144, 303)
        Me.TXT_WaveL.Name = "TXT_WaveL"
        Me.TXT_WaveL.Size = New System.Drawing.Size(75, 21)
        Me.TXT_WaveL.TabIndex = 26
        Me.TXT_WaveL.TextEditorWidth = 69
        '
        'Label12W
        '
        Me.Label12W.AutoSize = True
        Me.Label12W.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label12W.Location = New System.Drawing.Point(50, 305)
        Me.Label12W.Name = "Label12W"
        Me.Label12W.Size = New System.Drawing.Size(75, 13)
        Me.Label12W.TabIndex = 25
        Me.Label12W.Text = "Wave Force ="
        Me.Label12W.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F4
        '
        Me.LAB_F4.AutoSize = True
        Me.LAB_F4.Location = New System.Drawing.Point(223, 275)
        Me.LAB_F4.Name = "LAB_F4"
        Me.LAB_F4.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F4.TabIndex = 21
        Me.LAB_F4.Text = "LAB_F4"
        Me.LAB_F4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_F3
        '
        Me.LAB_F3.AutoSize = True
        Me.LAB_F3.Location = New System.Drawing.Point(223, 246)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F3.TabIndex = 20
        Me.LAB_F3.Text = "LAB_F3"
        Me.LAB_F3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_F2
        '
        Me.LAB_F2.AutoSize = True
        Me.LAB_F2.Location = New System.Drawing.Point(223, 216)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F2.TabIndex = 19
        Me.LAB_F2.Text = "LAB_F2"
        Me.LAB_F2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(223, 61)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(45, 13)
        Me.LAB_L2.TabIndex = 15
        Me.LAB_L2.Text = "LAB_L2"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_F1
        '
        Me.LAB_F1.AutoSize = True
        Me.LAB_F1.Location = New System.Drawing.Point(223, 186)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(45, 13)
        Me.LAB_F1.TabIndex = 18
        Me.LAB_F1.Text = "LAB_F1"
        Me.LAB_F1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(223, 34)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(45, 13)
        Me.LAB_L1.TabIndex = 14
        Me.LAB_L1.Text = "LAB_L1"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Txt_SecLeft
        '
        Me.Txt_SecLeft.Id = "bb7d087e-c734-4b51-b06a-8560501b1bb2"
        Me.Txt_SecLeft.Location = New System.Drawing.Point(144, 57)
        Me.Txt_SecLeft.Name = "Txt_SecLeft"
        Me.Txt_SecLeft.Size = New System.Drawing.Size(75, 21)
        Me.Txt_SecLeft.TabIndex = 13
        Me.Txt_SecLeft.TextEditorWidth = 69
        '
        'Txt_FirstLeft
        '
        Me.Txt_FirstLeft.Id = "81ff8d81-1f61-4a2f-a176-95ae05f17f9e"
        Me.Txt_FirstLeft.Location = New System.Drawing.Point(144, 30)
        Me.Txt_FirstLeft.Name = "Txt_FirstLeft"
        Me.Txt_FirstLeft.Size = New System.Drawing.Size(75, 21)
        Me.Txt_FirstLeft.TabIndex = 12
        Me.Txt_FirstLeft.TextEditorWidth = 69
        '
        'Txt_Water1
        '
        Me.Txt_Water1.Id = "fb8b1cac-b2f8-40fd-9dc8-8bd14490ac04"
        Me.Txt_Water1.Location = New System.Drawing.Point(144, 273)
        Me.Txt_Water1.Name = "Txt_Water1"
        Me.Txt_Water1.Size = New System.Drawing.Size(75, 21)
        Me.Txt_Water1.TabIndex = 11
        Me.Txt_Water1.TextEditorWidth = 69
        '
        'Txt_EQ1
        '
        Me.Txt_EQ1.Id = "8087263c-0fbf-4f6f-8782-52f6f6d866fe"
        Me.Txt_EQ1.Location = New System.Drawing.Point(144, 243)
        Me.Txt_EQ1.Name = "Txt_EQ1"
        Me.Txt_EQ1.Size = New System.Drawing.Size(75, 21)
        Me.Txt_EQ1.TabIndex = 10
        Me.Txt_EQ1.TextEditorWidth = 69
        '
        'Txt_Surch1
        '
        Me.Txt_Surch1.Id = "bebaad3a-8623-401b-9238-0f9b132b4ba8"
        Me.Txt_Surch1.Location = New System.Drawing.Point(144, 212)
        Me.Txt_Surch1.Name = "Txt_Surch1"
        Me.Txt_Surch1.Size = New System.Drawing.Size(75, 21)
        Me.Txt_Surch1.TabIndex = 9
        Me.Txt_Surch1.TextEditorWidth = 69
        '
        'Txt_Soil1
        '
        Me.Txt_Soil1.Id = "d277d6e6-25c7-4537-9943-70b8a67b0ad7"
        Me.Txt_Soil1.Location = New System.Drawing.Point(144, 181)
        Me.Txt_Soil1.Name = "Txt_Soil1"
        Me.Txt_Soil1.Size = New System.Drawing.Size(75, 21)
        Me.Txt_Soil1.TabIndex = 8
        Me.Txt_Soil1.TextEditorWidth = 69
        '
        'Btn_CalcLeft
        '
        Me.Btn_CalcLeft.Id = "8c28f247-648c-42a9-a933-93426c9f6c45"
        Me.Btn_CalcLeft.Location = New System.Drawing.Point(144, 116)
        Me.Btn_CalcLeft.Name = "Btn_CalcLeft"
        Me.Btn_CalcLeft.Size = New System.Drawing.Size(75, 21)
        Me.Btn_CalcLeft.TabIndex = 7
        Me.Btn_CalcLeft.Text = "Calculate"
        '
        'Lbl_SecLeft
        '
        Me.Lbl_SecLeft.AutoSize = True
        Me.Lbl_SecLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_SecLeft.Location = New System.Drawing.Point(69, 61)
        Me.Lbl_SecLeft.Name = "Lbl_SecLeft"
        Me.Lbl_SecLeft.Size = New System.Drawing.Size(56, 13)
        Me.Lbl_SecLeft.TabIndex = 6
        Me.Lbl_SecLeft.Text = "Bottom EL"
        Me.Lbl_SecLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_FirstLeft
        '
        Me.Lbl_FirstLeft.AutoSize = True
        Me.Lbl_FirstLeft.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_FirstLeft.Location = New System.Drawing.Point(83, 30)
        Me.Lbl_FirstLeft.Name = "Lbl_FirstLeft"
        Me.Lbl_FirstLeft.Size = New System.Drawing.Size(42, 13)
        Me.Lbl_FirstLeft.TabIndex = 5
        Me.Lbl_FirstLeft.Text = "Top EL"
        Me.Lbl_FirstLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_WaterForce1
        '
        Me.Lbl_WaterForce1.AutoSize = True
        Me.Lbl_WaterForce1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_WaterForce1.Location = New System.Drawing.Point(50, 275)
        Me.Lbl_WaterForce1.Name = "Lbl_WaterForce1"
        Me.Lbl_WaterForce1.Size = New System.Drawing.Size(75, 13)
        Me.Lbl_WaterForce1.TabIndex = 4
        Me.Lbl_WaterForce1.Text = "Water Force ="
        Me.Lbl_WaterForce1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_EQforce1
        '
        Me.Lbl_EQforce1.AutoSize = True
        Me.Lbl_EQforce1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_EQforce1.Location = New System.Drawing.Point(24, 246)
        Me.Lbl_EQforce1.Name = "Lbl_EQforce1"
        Me.Lbl_EQforce1.Size = New System.Drawing.Size(101, 13)
        Me.Lbl_EQforce1.TabIndex = 3
        Me.Lbl_EQforce1.Text = "Earthquake Force ="
        Me.Lbl_EQforce1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_surchForce1
        '
        Me.Lbl_surchForce1.AutoSize = True
        Me.Lbl_surchForce1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_surchForce1.Location = New System.Drawing.Point(30, 216)
        Me.Lbl_surchForce1.Name = "Lbl_surchForce1"
        Me.Lbl_surchForce1.Size = New System.Drawing.Size(95, 13)
        Me.Lbl_surchForce1.TabIndex = 2
        Me.Lbl_surchForce1.Text = "Surcharge Force ="
        '
        'Lbl_Soilforce1
        '
        Me.Lbl_Soilforce1.AutoSize = True
        Me.Lbl_Soilforce1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_Soilforce1.Location = New System.Drawing.Point(62, 186)
        Me.Lbl_Soilforce1.Name = "Lbl_Soilforce1"
        Me.Lbl_Soilforce1.Size = New System.Drawing.Size(63, 13)
        Me.Lbl_Soilforce1.TabIndex = 1
        Me.Lbl_Soilforce1.Text = "Soil Force ="
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(356, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Left wall side"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.DGV_DZ)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(823, 494)
        Me.TabPage6.TabIndex = 6
        Me.TabPage6.Text = "dz"
        '
        'DGV_DZ
        '
        Me.DGV_DZ.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_DZ.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_DZ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_DZ.Location = New System.Drawing.Point(3, 3)
        Me.DGV_DZ.Name = "DGV_DZ"
        Me.DGV_DZ.Size = New System.Drawing.Size(817, 488)
        Me.DGV_DZ.TabIndex = 1
        Me.DGV_DZ.Tag = "6"
        '
        'TAB_ABUT_PILES
        '
        Me.TAB_ABUT_PILES.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_ABUT_PILES.Controls.Add(Me.SplitContainer1)
        Me.TAB_ABUT_PILES.Controls.Add(Me.GroupBox2)
        Me.TAB_ABUT_PILES.Location = New System.Drawing.Point(4, 22)
        Me.TAB_ABUT_PILES.Name = "TAB_ABUT_PILES"
        Me.TAB_ABUT_PILES.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_ABUT_PILES.Size = New System.Drawing.Size(823, 494)
        Me.TAB_ABUT_PILES.TabIndex = 7
        Me.TAB_ABUT_PILES.Text = "Abutment piles"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 42)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_PILES_LAT)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV_PILES)
        Me.SplitContainer1.Size = New System.Drawing.Size(817, 449)
        Me.SplitContainer1.SplitterDistance = 436
        Me.SplitContainer1.TabIndex = 4
        '
        'DGV_PILES_LAT
        '
        Me.DGV_PILES_LAT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_PILES_LAT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PILES_LAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_PILES_LAT.Location = New System.Drawing.Point(0, 0)
        Me.DGV_PILES_LAT.Name = "DGV_PILES_LAT"
        Me.DGV_PILES_LAT.Size = New System.Drawing.Size(436, 449)
        Me.DGV_PILES_LAT.TabIndex = 4
        Me.DGV_PILES_LAT.Tag = "5"
        '
        'DGV_PILES
        '
        Me.DGV_PILES.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_PILES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PILES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_PILES.Location = New System.Drawing.Point(0, 0)
        Me.DGV_PILES.Name = "DGV_PILES"
        Me.DGV_PILES.Size = New System.Drawing.Size(377, 449)
        Me.DGV_PILES.TabIndex = 3
        Me.DGV_PILES.Tag = "5"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_PILE)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(817, 39)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select pile"
        '
        'CBX_PILE
        '
        Me.CBX_PILE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PILE.FormattingEnabled = True
        Me.CBX_PILE.Location = New System.Drawing.Point(86, 12)
        Me.CBX_PILE.Name = "CBX_PILE"
        Me.CBX_PILE.Size = New System.Drawing.Size(106, 21)
        Me.CBX_PILE.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 18)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Select pile"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Tab_FEMd
        '
        Me.Tab_FEMd.Controls.Add(Me.DGV_FEMd)
        Me.Tab_FEMd.Location = New System.Drawing.Point(4, 22)
        Me.Tab_FEMd.Name = "Tab_FEMd"
        Me.Tab_FEMd.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_FEMd.Size = New System.Drawing.Size(823, 494)
        Me.Tab_FEMd.TabIndex = 8
        Me.Tab_FEMd.Text = "FEM Displacement"
        Me.Tab_FEMd.UseVisualStyleBackColor = True
        '
        'DGV_FEMd
        '
        Me.DGV_FEMd.AllowUserToAddRows = False
        Me.DGV_FEMd.AllowUserToDeleteRows = False
        Me.DGV_FEMd.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_FEMd.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_FEMd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_FEMd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_FEMd.Location = New System.Drawing.Point(3, 3)
        Me.DGV_FEMd.Name = "DGV_FEMd"
        Me.DGV_FEMd.Size = New System.Drawing.Size(817, 488)
        Me.DGV_FEMd.TabIndex = 2
        Me.DGV_FEMd.Tag = "1"
        '
        'Tab_FEMs
        '
        Me.Tab_FEMs.Controls.Add(Me.DGV_FEMs)
        Me.Tab_FEMs.Location = New System.Drawing.Point(4, 22)
        Me.Tab_FEMs.Name = "Tab_FEMs"
        Me.Tab_FEMs.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_FEMs.Size = New System.Drawing.Size(823, 494)
        Me.Tab_FEMs.TabIndex = 9
        Me.Tab_FEMs.Text = "FEM stress "
        Me.Tab_FEMs.UseVisualStyleBackColor = True
        '
        'DGV_FEMs
        '
        Me.DGV_FEMs.AllowUserToAddRows = False
        Me.DGV_FEMs.AllowUserToDeleteRows = False
        Me.DGV_FEMs.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_FEMs.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_FEMs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_FEMs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_FEMs.Location = New System.Drawing.Point(3, 3)
        Me.DGV_FEMs.Name = "DGV_FEMs"
        Me.DGV_FEMs.Size = New System.Drawing.Size(817, 488)
        Me.DGV_FEMs.TabIndex = 3
        Me.DGV_FEMs.Tag = "1"
        '
        'TAB_Envelope
        '
        Me.TAB_Envelope.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_Envelope.Controls.Add(Me.DGV_ENV_CUSTOM)
        Me.TAB_Envelope.Controls.Add(Me.GroupBox3)
        Me.TAB_Envelope.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Envelope.Name = "TAB_Envelope"
        Me.TAB_Envelope.Size = New System.Drawing.Size(823, 494)
        Me.TAB_Envelope.TabIndex = 10
        Me.TAB_Envelope.Text = "Custom envelopes"
        '
        'DGV_ENV_CUSTOM
        '
        Me.DGV_ENV_CUSTOM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ENV_CUSTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ENV_CUSTOM.Location = New System.Drawing.Point(0, 67)
        Me.DGV_ENV_CUSTOM.Name = "DGV_ENV_CUSTOM"
        Me.DGV_ENV_CUSTOM.Size = New System.Drawing.Size(823, 427)
        Me.DGV_ENV_CUSTOM.TabIndex = 1
        Me.DGV_ENV_CUSTOM.Tag = "9"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_COPY_ENV)
        Me.GroupBox3.Controls.Add(Me.CHK_GenUltimateEnvelope)
        Me.GroupBox3.Controls.Add(Me.CHK_ReportUnitL)
        Me.GroupBox3.Controls.Add(Me.BTN_GEN_ENV)
        Me.GroupBox3.Controls.Add(Me.CBX_ST2)
        Me.GroupBox3.Controls.Add(Me.Label9b)
        Me.GroupBox3.Controls.Add(Me.CBX_ST1)
        Me.GroupBox3.Controls.Add(Me.Label8b)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(823, 67)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select stages to generate envelope"
        '
        'BTN_COPY_ENV
        '
        Me.BTN_COPY_ENV.Location = New System.Drawing.Point(603, 45)
        Me.BTN_COPY_ENV.Name = "BTN_COPY_ENV"
        Me.BTN_COPY_ENV.Size = New System.Drawing.Size(127, 21)
        Me.BTN_COPY_ENV.TabIndex = 18
        Me.BTN_COPY_ENV.Text = "Copy table"
        Me.BTN_COPY_ENV.UseVisualStyleBackColor = True
        '
        'CHK_GenUltimateEnvelope
        '
        Me.CHK_GenUltimateEnvelope.AutoSize = True
        Me.CHK_GenUltimateEnvelope.Location = New System.Drawing.Point(344, 42)
        Me.CHK_GenUltimateEnvelope.Name = "CHK_GenUltimateEnvelope"
        Me.CHK_GenUltimateEnvelope.Size = New System.Drawing.Size(232, 17)
        Me.CHK_GenUltimateEnvelope.TabIndex = 14
        Me.CHK_GenUltimateEnvelope.Text = "Generate ultimate envelope (x FS structural)"
        Me.CHK_GenUltimateEnvelope.UseVisualStyleBackColor = True
        '
        'CHK_ReportUnitL
        '
        Me.CHK_ReportUnitL.AutoSize = True
        Me.CHK_ReportUnitL.Checked = True
        Me.CHK_ReportUnitL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ReportUnitL.Location = New System.Drawing.Point(92, 44)
        Me.CHK_ReportUnitL.Name = "CHK_ReportUnitL"
        Me.CHK_ReportUnitL.Size = New System.Drawing.Size(128, 17)
        Me.CHK_ReportUnitL.TabIndex = 13
        Me.CHK_ReportUnitL.Text = "Report per unit length"
        Me.CHK_ReportUnitL.UseVisualStyleBackColor = True
        '
        'BTN_GEN_ENV
        '
        Me.BTN_GEN_ENV.Location = New System.Drawing.Point(603, 18)
        Me.BTN_GEN_ENV.Name = "BTN_GEN_ENV"
        Me.BTN_GEN_ENV.Size = New System.Drawing.Size(127, 21)
        Me.BTN_GEN_ENV.TabIndex = 12
        Me.BTN_GEN_ENV.Text = "Generate Envelope"
        Me.BTN_GEN_ENV.UseVisualStyleBackColor = True
        '
        'CBX_ST2
        '
        Me.CBX_ST2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ST2.FormattingEnabled = True
        Me.CBX_ST2.Location = New System.Drawing.Point(389, 19)
        Me.CBX_ST2.Name = "CBX_ST2"
        Me.CBX_ST2.Size = New System.Drawing.Size(186, 21)
        Me.CBX_ST2.TabIndex = 11
        '
        'Label9b
        '
        Me.Label9b.Location = New System.Drawing.Point(308, 20)
        Me.Label9b.Name = "Label9b"
        Me.Label9b.Size = New System.Drawing.Size(81, 18)
        Me.Label9b.TabIndex = 10
        Me.Label9b.Text = "To Stage"
        Me.Label9b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ST1
        '
        Me.CBX_ST1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ST1.FormattingEnabled = True
        Me.CBX_ST1.Location = New System.Drawing.Point(89, 19)
        Me.CBX_ST1.Name = "CBX_ST1"
        Me.CBX_ST1.Size = New System.Drawing.Size(182, 21)
        Me.CBX_ST1.TabIndex = 9
        '
        'Label8b
        '
        Me.Label8b.Location = New System.Drawing.Point(8, 20)
        Me.Label8b.Name = "Label8b"
        Me.Label8b.Size = New System.Drawing.Size(81, 18)
        Me.Label8b.TabIndex = 8
        Me.Label8b.Text = "From Stage"
        Me.Label8b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.DGV_SUPELEMENT)
        Me.TabPage7.Controls.Add(Me.GroupBox4)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(823, 494)
        Me.TabPage7.TabIndex = 11
        Me.TabPage7.Text = "Support elements"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'DGV_SUPELEMENT
        '
        Me.DGV_SUPELEMENT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SUPELEMENT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_SUPELEMENT.Location = New System.Drawing.Point(3, 99)
        Me.DGV_SUPELEMENT.Name = "DGV_SUPELEMENT"
        Me.DGV_SUPELEMENT.Size = New System.Drawing.Size(817, 392)
        Me.DGV_SUPELEMENT.TabIndex = 3
        Me.DGV_SUPELEMENT.Tag = "9"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox4.Controls.Add(Me.CHK_SUPELEM_ALL)
        Me.GroupBox4.Controls.Add(Me.BTN_COPY_DGR_SUPELEM)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.CBX_SUPELEMENT)
        Me.GroupBox4.Controls.Add(Me.CHK_SUPELEM_ULT_ENV)
        Me.GroupBox4.Controls.Add(Me.BTN_GEN_SUPELEM_ENVELOPE)
        Me.GroupBox4.Controls.Add(Me.CBX_SUPELEM_ST2)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.CBX_SUPELEM_ST1)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(817, 96)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select stages to generate envelope"
        '
        'CHK_SUPELEM_ALL
        '
        Me.CHK_SUPELEM_ALL.AutoSize = True
        Me.CHK_SUPELEM_ALL.Location = New System.Drawing.Point(600, 18)
        Me.CHK_SUPELEM_ALL.Name = "CHK_SUPELEM_ALL"
        Me.CHK_SUPELEM_ALL.Size = New System.Drawing.Size(169, 17)
        Me.CHK_SUPELEM_ALL.TabIndex = 18
        Me.CHK_SUPELEM_ALL.Text = "Generate table for all elemetns"
        Me.CHK_SUPELEM_ALL.UseVisualStyleBackColor = True
        '
        'BTN_COPY_DGR_SUPELEM
        '
        Me.BTN_COPY_DGR_SUPELEM.Location = New System.Drawing.Point(86, 69)
        Me.BTN_COPY_DGR_SUPELEM.Name = "BTN_COPY_DGR_SUPELEM"
        Me.BTN_COPY_DGR_SUPELEM.Size = New System.Drawing.Size(182, 21)
        Me.BTN_COPY_DGR_SUPELEM.TabIndex = 17
        Me.BTN_COPY_DGR_SUPELEM.Text = "Copy table"
        Me.BTN_COPY_DGR_SUPELEM.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(201, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(185, 18)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Support Element"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SUPELEMENT
        '
        Me.CBX_SUPELEMENT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SUPELEMENT.FormattingEnabled = True
        Me.CBX_SUPELEMENT.Location = New System.Drawing.Point(386, 16)
        Me.CBX_SUPELEMENT.Name = "CBX_SUPELEMENT"
        Me.CBX_SUPELEMENT.Size = New System.Drawing.Size(182, 21)
        Me.CBX_SUPELEMENT.TabIndex = 15
        '
        'CHK_SUPELEM_ULT_ENV
        '
        Me.CHK_SUPELEM_ULT_ENV.AutoSize = True
        Me.CHK_SUPELEM_ULT_ENV.Location = New System.Drawing.Point(495, 70)
        Me.CHK_SUPELEM_ULT_ENV.Name = "CHK_SUPELEM_ULT_ENV"
        Me.CHK_SUPELEM_ULT_ENV.Size = New System.Drawing.Size(232, 17)
        Me.CHK_SUPELEM_ULT_ENV.TabIndex = 14
        Me.CHK_SUPELEM_ULT_ENV.Text = "Generate ultimate envelope (x FS structural)"
        Me.CHK_SUPELEM_ULT_ENV.UseVisualStyleBackColor = True
        '
        'BTN_GEN_SUPELEM_ENVELOPE
        '
        Me.BTN_GEN_SUPELEM_ENVELOPE.Location = New System.Drawing.Point(600, 42)
        Me.BTN_GEN_SUPELEM_ENVELOPE.Name = "BTN_GEN_SUPELEM_ENVELOPE"
        Me.BTN_GEN_SUPELEM_ENVELOPE.Size = New System.Drawing.Size(127, 21)
        Me.BTN_GEN_SUPELEM_ENVELOPE.TabIndex = 12
        Me.BTN_GEN_SUPELEM_ENVELOPE.Text = "Generate Envelope"
        Me.BTN_GEN_SUPELEM_ENVELOPE.UseVisualStyleBackColor = True
        '
        'CBX_SUPELEM_ST2
        '
        Me.CBX_SUPELEM_ST2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SUPELEM_ST2.FormattingEnabled = True
        Me.CBX_SUPELEM_ST2.Location = New System.Drawing.Point(386, 43)
        Me.CBX_SUPELEM_ST2.Name = "CBX_SUPELEM_ST2"
        Me.CBX_SUPELEM_ST2.Size = New System.Drawing.Size(186, 21)
        Me.CBX_SUPELEM_ST2.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(305, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 18)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "To Stage"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SUPELEM_ST1
        '
        Me.CBX_SUPELEM_ST1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SUPELEM_ST1.FormattingEnabled = True
        Me.CBX_SUPELEM_ST1.Location = New System.Drawing.Point(86, 43)
        Me.CBX_SUPELEM_ST1.Name = "CBX_SUPELEM_ST1"
        Me.CBX_SUPELEM_ST1.Size = New System.Drawing.Size(182, 21)
        Me.CBX_SUPELEM_ST1.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(5, 44)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 18)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "From Stage"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.LAB_TITL)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(839, 67)
        Me.Panel1.TabIndex = 5
        Me.Panel1.Text = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 67)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(839, 528)
        Me.Panel2.TabIndex = 6
        Me.Panel2.Text = "Panel2"
        '
        'FRM_TableResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(839, 595)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FRM_TableResults"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Detailed Table Results"
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.CNTM_Right.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.PanelDatagrid, System.Windows.Forms.Control).ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGR_Supports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGR_SliceResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DGR_WE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_WE.ResumeLayout(False)
        Me.TabEnvelope.ResumeLayout(False)
        CType(Me.DGRenvelope, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.Panel4, System.Windows.Forms.Control).ResumeLayout(False)
        CType(Me.Panel4, System.Windows.Forms.Control).PerformLayout()
        CType(Me.Panel3, System.Windows.Forms.Control).ResumeLayout(False)
        CType(Me.Panel3, System.Windows.Forms.Control).PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.DGV_DZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_ABUT_PILES.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGV_PILES_LAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_PILES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.Tab_FEMd.ResumeLayout(False)
        CType(Me.DGV_FEMd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_FEMs.ResumeLayout(False)
        CType(Me.DGV_FEMs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Envelope.ResumeLayout(False)
        CType(Me.DGV_ENV_CUSTOM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        CType(Me.DGV_SUPELEMENT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.Panel1, System.Windows.Forms.Control).ResumeLayout(False)
        CType(Me.Panel2, System.Windows.Forms.Control).ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
End Namespace
