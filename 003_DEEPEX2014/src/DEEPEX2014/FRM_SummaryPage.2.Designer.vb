Namespace DEEPEX2014
Partial Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Me.TAB_SummaryVsDS.UseVisualStyleBackColor = True
        Me.TAB_SummaryVsDSextended.Controls.Add(Me.DGV_ExtendedSummary)
        Me.TAB_SummaryVsDSextended.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SummaryVsDSextended.Name = "TAB_SummaryVsDSextended"
        Me.TAB_SummaryVsDSextended.Size = New System.Drawing.Size(1339, 721)
        Me.TAB_SummaryVsDSextended.TabIndex = 11
        Me.TAB_SummaryVsDSextended.Tag = "False"
        Me.TAB_SummaryVsDSextended.Text = "Extended Summary"
        Me.TAB_SummaryVsDSextended.UseVisualStyleBackColor = True
        '
        'DGV_ExtendedSummary
        '
        Me.DGV_ExtendedSummary.AllowUserToAddRows = False
        Me.DGV_ExtendedSummary.AllowUserToDeleteRows = False
        Me.DGV_ExtendedSummary.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_ExtendedSummary.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_ExtendedSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ExtendedSummary.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn17, Me.COL_DZ, Me.DataGridViewTextBoxColumn11, Me.COL_WallMelement, Me.DataGridViewTextBoxColumn16, Me.COL_ShearElement, Me.COL_STR1, Me.COL_STR2, Me.COL_STR3, Me.COL_FIC1, Me.COL_FIS1, Me.DataGridViewTextBoxColumn18, Me.COL_SupportRmax1, Me.DataGridViewTextBoxColumn19, Me.COL_STR4, Me.COL_GEO1, Me.COL_FSbasal, Me.COL_FS_PAS, Me.COL_FS_ROT, Me.COL_FS_Length, Me.COL_FS_ZCUT, Me.COL_FS_mob, Me.COL_FS_Active, Me.COL_FS_HYD, Me.COL_Qflow, Me.COL_FS_Slope, Me.COL_COST, Me.COL_HOOP_FSBuck, Me.COL_Hoop_MaxF, Me.COL_HOOP_Max_Sigma, Me.COL_FScircALL, Me.COL_FS_TipWedge2, Me.Column36})
        Me.DGV_ExtendedSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ExtendedSummary.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_ExtendedSummary.Location = New System.Drawing.Point(0, 0)
        Me.DGV_ExtendedSummary.Name = "DGV_ExtendedSummary"
        Me.DGV_ExtendedSummary.ReadOnly = True
        Me.DGV_ExtendedSummary.RowHeadersWidth = 250
        Me.DGV_ExtendedSummary.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_ExtendedSummary.Size = New System.Drawing.Size(1339, 721)
        Me.DGV_ExtendedSummary.TabIndex = 7
        '
        'TAB_ExtendedOneDS
        '
        Me.TAB_ExtendedOneDS.Controls.Add(Me.DGV_ExtendedOneDS)
        Me.TAB_ExtendedOneDS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_ExtendedOneDS.Name = "TAB_ExtendedOneDS"
        Me.TAB_ExtendedOneDS.Size = New System.Drawing.Size(1339, 721)
        Me.TAB_ExtendedOneDS.TabIndex = 12
        Me.TAB_ExtendedOneDS.Tag = "True"
        Me.TAB_ExtendedOneDS.Text = "Extended vs Stage"
        Me.TAB_ExtendedOneDS.UseVisualStyleBackColor = True
        '
        'DGV_ExtendedOneDS
        '
        Me.DGV_ExtendedOneDS.AllowUserToAddRows = False
        Me.DGV_ExtendedOneDS.AllowUserToDeleteRows = False
        Me.DGV_ExtendedOneDS.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_ExtendedOneDS.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_ExtendedOneDS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ExtendedOneDS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn24, Me.COL_WallM22, Me.DataGridViewTextBoxColumn25, Me.COL_Shear22, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.COL_FIC2, Me.COL_FIS2, Me.DataGridViewTextBoxColumn29, Me.COL_SupporR22, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn40, Me.COL_Qflow2, Me.COL_FSlope, Me.COL_COST_STAGE, Me.COL_Hoop_FS_Stage, Me.COL_Hoop_Fmax_Stage, Me.COL_Hoop_Stress_Stage, Me.COL_FScircDS, Me.COL_FS_TipWedge, Me.Column35})
        Me.DGV_ExtendedOneDS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ExtendedOneDS.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_ExtendedOneDS.Location = New System.Drawing.Point(0, 0)
        Me.DGV_ExtendedOneDS.Name = "DGV_ExtendedOneDS"
        Me.DGV_ExtendedOneDS.ReadOnly = True
        Me.DGV_ExtendedOneDS.RowHeadersWidth = 250
        Me.DGV_ExtendedOneDS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_ExtendedOneDS.Size = New System.Drawing.Size(1339, 721)
        Me.DGV_ExtendedOneDS.TabIndex = 8
        '
        'TAB_KaKpForDS
        '
        Me.TAB_KaKpForDS.Controls.Add(Me.SplitContainer1)
        Me.TAB_KaKpForDS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_KaKpForDS.Name = "TAB_KaKpForDS"
        Me.TAB_KaKpForDS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_KaKpForDS.TabIndex = 13
        Me.TAB_KaKpForDS.Tag = "True"
        Me.TAB_KaKpForDS.Text = "Ka and Kp Calculation and Other Stage Values"
        Me.TAB_KaKpForDS.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(195, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_KaUP)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(195, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV_KpDown)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Size = New System.Drawing.Size(852, 713)
        Me.SplitContainer1.SplitterDistance = 360
        Me.SplitContainer1.TabIndex = 0
        '
        'DGV_KaUP
        '
        Me.DGV_KaUP.AllowUserToAddRows = False
        Me.DGV_KaUP.AllowUserToDeleteRows = False
        Me.DGV_KaUP.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DGV_KaUP.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_KaUP.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_KaUP.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_KaUP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_KaUP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn45, Me.DataGridViewTextBoxColumn46, Me.DataGridViewTextBoxColumn47, Me.DataGridViewTextBoxColumn48, Me.DataGridViewTextBoxColumn49, Me.DataGridViewTextBoxColumn50, Me.CK_Notes2})
        Me.DGV_KaUP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_KaUP.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_KaUP.Location = New System.Drawing.Point(0, 23)
        Me.DGV_KaUP.Name = "DGV_KaUP"
        Me.DGV_KaUP.ReadOnly = True
        Me.DGV_KaUP.RowHeadersWidth = 100
        Me.DGV_KaUP.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_KaUP.Size = New System.Drawing.Size(852, 337)
        Me.DGV_KaUP.TabIndex = 10
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.HeaderText = "Layer"
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        Me.DataGridViewTextBoxColumn41.ReadOnly = True
        Me.DataGridViewTextBoxColumn41.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn41.Width = 39
        '
        'DataGridViewTextBoxColumn42
        '
        Me.DataGridViewTextBoxColumn42.HeaderText = "Drained-Undrained"
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        Me.DataGridViewTextBoxColumn42.ReadOnly = True
        Me.DataGridViewTextBoxColumn42.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn42.Width = 102
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.HeaderText = "Method Description"
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        Me.DataGridViewTextBoxColumn44.ReadOnly = True
        Me.DataGridViewTextBoxColumn44.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn44.Width = 95
        '
        'DataGridViewTextBoxColumn45
        '
        Me.DataGridViewTextBoxColumn45.HeaderText = "Used Wall Delta (deg)"
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        Me.DataGridViewTextBoxColumn45.ReadOnly = True
        Me.DataGridViewTextBoxColumn45.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn45.Width = 84
        '
        'DataGridViewTextBoxColumn46
        '
        Me.DataGridViewTextBoxColumn46.HeaderText = "Used Soil Friction (deg)"
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        Me.DataGridViewTextBoxColumn46.ReadOnly = True
        Me.DataGridViewTextBoxColumn46.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn46.Width = 88
        '
        'DataGridViewTextBoxColumn47
        '
        Me.DataGridViewTextBoxColumn47.HeaderText = "Used c'"
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        Me.DataGridViewTextBoxColumn47.ReadOnly = True
        Me.DataGridViewTextBoxColumn47.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn47.Width = 44
        '
        'DataGridViewTextBoxColumn48
        '
        Me.DataGridViewTextBoxColumn48.HeaderText = "Used Su"
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        Me.DataGridViewTextBoxColumn48.ReadOnly = True
        Me.DataGridViewTextBoxColumn48.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn48.Width = 49
        '
        'DataGridViewTextBoxColumn49
        '
        Me.DataGridViewTextBoxColumn49.HeaderText = "Used KaH"
        Me.DataGridViewTextBoxColumn49.Name = "DataGridViewTextBoxColumn49"
        Me.DataGridViewTextBoxColumn49.ReadOnly = True
        Me.DataGridViewTextBoxColumn49.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn49.Width = 56
        '
        'DataGridViewTextBoxColumn50
        '
        Me.DataGridViewTextBoxColumn50.HeaderText = "Used KpH"
        Me.DataGridViewTextBoxColumn50.Name = "DataGridViewTextBoxColumn50"
        Me.DataGridViewTextBoxColumn50.ReadOnly = True
        Me.DataGridViewTextBoxColumn50.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn50.Width = 56
        '
        'CK_Notes2
        '
        Me.CK_Notes2.HeaderText = "Notes"
        Me.CK_Notes2.Name = "CK_Notes2"
        Me.CK_Notes2.ReadOnly = True
        Me.CK_Notes2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_Notes2.Width = 41
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(852, 23)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Used Soil Strength Parameters for Each Stage on Driving Side (Uphill)"
        '
        'DGV_KpDown
        '
        Me.DGV_KpDown.AllowUserToAddRows = False
        Me.DGV_KpDown.AllowUserToDeleteRows = False
        Me.DGV_KpDown.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DGV_KpDown.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_KpDown.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_KpDown.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_KpDown.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_KpDown.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CK_Layer, Me.CK_Drain, Me.CK_Method, Me.CK_WDFR, Me.CK_FR, Me.CK_c, Me.CK_SU, Me.CK_KaH, Me.CK_KpH, Me.CK_Notes})
        Me.DGV_KpDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_KpDown.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_KpDown.Location = New System.Drawing.Point(0, 23)
        Me.DGV_KpDown.Name = "DGV_KpDown"
        Me.DGV_KpDown.ReadOnly = True
        Me.DGV_KpDown.RowHeadersWidth = 100
        Me.DGV_KpDown.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_KpDown.Size = New System.Drawing.Size(852, 326)
        Me.DGV_KpDown.TabIndex = 8
        '
        'CK_Layer
        '
        Me.CK_Layer.HeaderText = "Layer"
        Me.CK_Layer.Name = "CK_Layer"
        Me.CK_Layer.ReadOnly = True
        Me.CK_Layer.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_Layer.Width = 39
        '
        'CK_Drain
        '
        Me.CK_Drain.HeaderText = "Drained-Undrained"
        Me.CK_Drain.Name = "CK_Drain"
        Me.CK_Drain.ReadOnly = True
        Me.CK_Drain.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_Drain.Width = 102
        '
        'CK_Method
        '
        Me.CK_Method.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.CK_Method.HeaderText = "Method Description"
        Me.CK_Method.Name = "CK_Method"
        Me.CK_Method.ReadOnly = True
        Me.CK_Method.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_Method.Width = 180
        '
        'CK_WDFR
        '
        Me.CK_WDFR.HeaderText = "Used Wall Delta (deg)"
        Me.CK_WDFR.Name = "CK_WDFR"
        Me.CK_WDFR.ReadOnly = True
        Me.CK_WDFR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_WDFR.Width = 84
        '
        'CK_FR
        '
        Me.CK_FR.HeaderText = "Used Soil Friction (deg)"
        Me.CK_FR.Name = "CK_FR"
        Me.CK_FR.ReadOnly = True
        Me.CK_FR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_FR.Width = 88
        '
        'CK_c
        '
        Me.CK_c.HeaderText = "Used c'"
        Me.CK_c.Name = "CK_c"
        Me.CK_c.ReadOnly = True
        Me.CK_c.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_c.Width = 44
        '
        'CK_SU
        '
        Me.CK_SU.HeaderText = "Used Su"
        Me.CK_SU.Name = "CK_SU"
        Me.CK_SU.ReadOnly = True
        Me.CK_SU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_SU.Width = 49
        '
        'CK_KaH
        '
        Me.CK_KaH.HeaderText = "Used KaH"
        Me.CK_KaH.Name = "CK_KaH"
        Me.CK_KaH.ReadOnly = True
        Me.CK_KaH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_KaH.Width = 56
        '
        'CK_KpH
        '
        Me.CK_KpH.HeaderText = "Used KpH"
        Me.CK_KpH.Name = "CK_KpH"
        Me.CK_KpH.ReadOnly = True
        Me.CK_KpH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_KpH.Width = 56
        '
        'CK_Notes
        '
        Me.CK_Notes.HeaderText = "Notes"
        Me.CK_Notes.Name = "CK_Notes"
        Me.CK_Notes.ReadOnly = True
        Me.CK_Notes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CK_Notes.Width = 41
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(852, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Used Soil Strength Parameters for Each Stage on Resisting Side (Downhill)"
        '
        'TAB_SupportsEach
        '
        Me.TAB_SupportsEach.Controls.Add(Me.DGV_SupportsEach)
        Me.TAB_SupportsEach.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SupportsEach.Name = "TAB_SupportsEach"
        Me.TAB_SupportsEach.Size = New System.Drawing.Size(852, 713)
        Me.TAB_SupportsEach.TabIndex = 14
        Me.TAB_SupportsEach.Tag = "True"
        Me.TAB_SupportsEach.Text = "Support Reactions (full at Each Support)"
        Me.TAB_SupportsEach.UseVisualStyleBackColor = True
        '
        'DGV_SupportsEach
        '
        Me.DGV_SupportsEach.AllowUserToAddRows = False
        Me.DGV_SupportsEach.AllowUserToDeleteRows = False
        Me.DGV_SupportsEach.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_SupportsEach.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_SupportsEach.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SupportsEach.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_SupportsEach.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_SupportsEach.Location = New System.Drawing.Point(0, 0)
        Me.DGV_SupportsEach.Name = "DGV_SupportsEach"
        Me.DGV_SupportsEach.ReadOnly = True
        Me.DGV_SupportsEach.RowHeadersWidth = 250
        Me.DGV_SupportsEach.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_SupportsEach.Size = New System.Drawing.Size(852, 713)
        Me.DGV_SupportsEach.TabIndex = 7
        '
        'TAB_Reinforcement
        '
        Me.TAB_Reinforcement.Controls.Add(Me.DGV_Reinforcement)
        Me.TAB_Reinforcement.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Reinforcement.Name = "TAB_Reinforcement"
        Me.TAB_Reinforcement.Size = New System.Drawing.Size(852, 713)
        Me.TAB_Reinforcement.TabIndex = 15
        Me.TAB_Reinforcement.Tag = "True"
        Me.TAB_Reinforcement.Text = "Reinforcement Requirements (min. shear, spacing, etc)"
        Me.TAB_Reinforcement.UseVisualStyleBackColor = True
        '
        'DGV_Reinforcement
        '
        Me.DGV_Reinforcement.AllowUserToAddRows = False
        Me.DGV_Reinforcement.AllowUserToDeleteRows = False
        Me.DGV_Reinforcement.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_Reinforcement.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_Reinforcement.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Reinforcement.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_WR1})
        Me.DGV_Reinforcement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Reinforcement.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Reinforcement.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Reinforcement.Name = "DGV_Reinforcement"
        Me.DGV_Reinforcement.ReadOnly = True
        Me.DGV_Reinforcement.RowHeadersWidth = 250
        Me.DGV_Reinforcement.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Reinforcement.Size = New System.Drawing.Size(852, 713)
        Me.DGV_Reinforcement.TabIndex = 6
        '
        'COL_WR1
        '
        Me.COL_WR1.HeaderText = "Parameter-Description"
        Me.COL_WR1.Name = "COL_WR1"
        Me.COL_WR1.ReadOnly = True
        Me.COL_WR1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_WR1.Width = 300
        '
        'TAB_Lagging
        '
        Me.TAB_Lagging.Controls.Add(Me.DGV_Lag)
        Me.TAB_Lagging.Controls.Add(Me.GroupBox1)
        Me.TAB_Lagging.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Lagging.Name = "TAB_Lagging"
        Me.TAB_Lagging.Size = New System.Drawing.Size(852, 713)
        Me.TAB_Lagging.TabIndex = 16
        Me.TAB_Lagging.Tag = "True"
        Me.TAB_Lagging.Text = "Lagging Summary (made with approximate assumptions)"
        Me.TAB_Lagging.UseVisualStyleBackColor = True
        '
        'DGV_Lag
        '
        Me.DGV_Lag.AllowUserToAddRows = False
        Me.DGV_Lag.AllowUserToDeleteRows = False
        Me.DGV_Lag.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_Lag.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_Lag.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Lag.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Lag_Name, Me.COL_Lag_T, Me.COL_Lag_Sxx, Me.COL_Lag_Angle, Me.COL_Lag_Mat, Me.COL_Lag_Span, Me.COL_Lag_P, Me.COL_LAG_Axial, Me.COL_Lag_M, Me.COL_Lag_V, Me.COL_Lag_Mcap, Me.COL_Lag_Vcap, Me.COL_Lag_FS_M, Me.COL_Lag_FS_V, Me.COL_SigmaRi, Me.COL_SigmaRout})
        Me.DGV_Lag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Lag.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Lag.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Lag.Name = "DGV_Lag"
        Me.DGV_Lag.ReadOnly = True
        Me.DGV_Lag.RowHeadersWidth = 150
        Me.DGV_Lag.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Lag.Size = New System.Drawing.Size(852, 644)
        Me.DGV_Lag.TabIndex = 8
        '
        'COL_Lag_Name
        '
        Me.COL_Lag_Name.HeaderText = "Section Name"
        Me.COL_Lag_Name.Name = "COL_Lag_Name"
        Me.COL_Lag_Name.ReadOnly = True
        Me.COL_Lag_Name.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Lag_T
        '
        Me.COL_Lag_T.HeaderText = "Thick "
        Me.COL_Lag_T.Name = "COL_Lag_T"
        Me.COL_Lag_T.ReadOnly = True
        Me.COL_Lag_T.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_T.Width = 50
        '
        'COL_Lag_Sxx
        '
        Me.COL_Lag_Sxx.HeaderText = "Sxx "
        Me.COL_Lag_Sxx.Name = "COL_Lag_Sxx"
        Me.COL_Lag_Sxx.ReadOnly = True
        Me.COL_Lag_Sxx.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_Sxx.Width = 50
        '
        'COL_Lag_Angle
        '
        Me.COL_Lag_Angle.HeaderText = "Angle (deg)"
        Me.COL_Lag_Angle.Name = "COL_Lag_Angle"
        Me.COL_Lag_Angle.ReadOnly = True
        Me.COL_Lag_Angle.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_Angle.Width = 50
        '
        'COL_Lag_Mat
        '
        Me.COL_Lag_Mat.HeaderText = "Material"
        Me.COL_Lag_Mat.Name = "COL_Lag_Mat"
        Me.COL_Lag_Mat.ReadOnly = True
        Me.COL_Lag_Mat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Lag_Span
        '
        Me.COL_Lag_Span.HeaderText = "Calculated Span"
        Me.COL_Lag_Span.Name = "COL_Lag_Span"
        Me.COL_Lag_Span.ReadOnly = True
        Me.COL_Lag_Span.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_Span.Width = 50
        '
        'COL_Lag_P
        '
        Me.COL_Lag_P.HeaderText = "Calculated Pressure"
        Me.COL_Lag_P.Name = "COL_Lag_P"
        Me.COL_Lag_P.ReadOnly = True
        Me.COL_Lag_P.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_LAG_Axial
        '
        Me.COL_LAG_Axial.HeaderText = "Axial P"
        Me.COL_LAG_Axial.Name = "COL_LAG_Axial"
        Me.COL_LAG_Axial.ReadOnly = True
        Me.COL_LAG_Axial.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_LAG_Axial.Width = 50
        '
        'COL_Lag_M
        '
        Me.COL_Lag_M.HeaderText = "Max. Moment"
        Me.COL_Lag_M.Name = "COL_Lag_M"
        Me.COL_Lag_M.ReadOnly = True
        Me.COL_Lag_M.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_M.Width = 50
        '
        'COL_Lag_V
        '
        Me.COL_Lag_V.HeaderText = "Max Shear"
        Me.COL_Lag_V.Name = "COL_Lag_V"
        Me.COL_Lag_V.ReadOnly = True
        Me.COL_Lag_V.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_V.Width = 50
        '
        'COL_Lag_Mcap
        '
        Me.COL_Lag_Mcap.HeaderText = "Moment Capacity"
        Me.COL_Lag_Mcap.Name = "COL_Lag_Mcap"
        Me.COL_Lag_Mcap.ReadOnly = True
        Me.COL_Lag_Mcap.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_Mcap.Width = 50
        '
        'COL_Lag_Vcap
        '
        Me.COL_Lag_Vcap.HeaderText = "Shear Capacity"
        Me.COL_Lag_Vcap.Name = "COL_Lag_Vcap"
        Me.COL_Lag_Vcap.ReadOnly = True
        Me.COL_Lag_Vcap.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_Vcap.Width = 50
        '
        'COL_Lag_FS_M
        '
        Me.COL_Lag_FS_M.HeaderText = "RAT M"
        Me.COL_Lag_FS_M.Name = "COL_Lag_FS_M"
        Me.COL_Lag_FS_M.ReadOnly = True
        Me.COL_Lag_FS_M.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_FS_M.Width = 50
        '
        'COL_Lag_FS_V
        '
        Me.COL_Lag_FS_V.HeaderText = "RAT V"
        Me.COL_Lag_FS_V.Name = "COL_Lag_FS_V"
        Me.COL_Lag_FS_V.ReadOnly = True
        Me.COL_Lag_FS_V.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Lag_FS_V.Width = 50
        '
        'COL_SigmaRi
        '
        Me.COL_SigmaRi.HeaderText = "q Ri"
        Me.COL_SigmaRi.Name = "COL_SigmaRi"
        Me.COL_SigmaRi.ReadOnly = True
        Me.COL_SigmaRi.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_SigmaRi.ToolTipText = "For secant walls, the inside compression stress due to arching"
        '
        'COL_SigmaRout
        '
        Me.COL_SigmaRout.HeaderText = "q Rout"
        Me.COL_SigmaRout.Name = "COL_SigmaRout"
        Me.COL_SigmaRout.ReadOnly = True
        Me.COL_SigmaRout.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_SigmaRout.ToolTipText = "For secant walls, the outside compression stress due to arching (- tension)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_MAXMIN_RLAGGING)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 644)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(852, 69)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Minimum and maximum reinforcement requirements"
        '
        'TXT_MAXMIN_RLAGGING
        '
        Me.TXT_MAXMIN_RLAGGING.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_MAXMIN_RLAGGING.Location = New System.Drawing.Point(3, 16)
        Me.TXT_MAXMIN_RLAGGING.Multiline = True
        Me.TXT_MAXMIN_RLAGGING.Name = "TXT_MAXMIN_RLAGGING"
        Me.TXT_MAXMIN_RLAGGING.ReadOnly = True
        Me.TXT_MAXMIN_RLAGGING.Size = New System.Drawing.Size(846, 50)
        Me.TXT_MAXMIN_RLAGGING.TabIndex = 0
        '
        'TAB_Basal
        '
        Me.TAB_Basal.Controls.Add(Me.DGV_BasalFS)
        Me.TAB_Basal.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Basal.Name = "TAB_Basal"
        Me.TAB_Basal.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_Basal.Size = New System.Drawing.Size(852, 713)
        Me.TAB_Basal.TabIndex = 17
        Me.TAB_Basal.Tag = "True"
        Me.TAB_Basal.Text = "Basal Stability - Clough Estimate - Settlement Estimates"
        Me.TAB_Basal.UseVisualStyleBackColor = True
        '
        'DGV_BasalFS
        '
        Me.DGV_BasalFS.AllowUserToAddRows = False
        Me.DGV_BasalFS.AllowUserToDeleteRows = False
        Me.DGV_BasalFS.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_BasalFS.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_BasalFS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_BasalFS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_BasalCalc, Me.COL_BasalFS, Me.COL_CloughEIcalc, Me.COL_CloughEI, Me.COL_CloughEIdxmax, Me.COL_CloughDxP, Me.COL_SettleMax1, Me.COL_SETTL_Am, Me.Column1, Me.Column5, Me.Column2, Me.Column3, Me.Column4, Me.Column6, Me.Column7, Me.COL_Avx, Me.Column8, Me.Column9, Me.COL_Avz})
        Me.DGV_BasalFS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_BasalFS.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_BasalFS.Location = New System.Drawing.Point(3, 3)
        Me.DGV_BasalFS.Name = "DGV_BasalFS"
        Me.DGV_BasalFS.ReadOnly = True
        Me.DGV_BasalFS.RowHeadersWidth = 250
        Me.DGV_BasalFS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_BasalFS.Size = New System.Drawing.Size(846, 707)
        Me.DGV_BasalFS.TabIndex = 7
        '
        'COL_BasalCalc
        '
        Me.COL_BasalCalc.HeaderText = "Basal FS Calculated"
        Me.COL_BasalCalc.Name = "COL_BasalCalc"
        Me.COL_BasalCalc.ReadOnly = True
        Me.COL_BasalCalc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_BasalCalc.Width = 60
        '
        'COL_BasalFS
        '
        Me.COL_BasalFS.HeaderText = "FS Basal"
        Me.COL_BasalFS.Name = "COL_BasalFS"
        Me.COL_BasalFS.ReadOnly = True
        Me.COL_BasalFS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_BasalFS.Width = 40
        '
        'COL_CloughEIcalc
        '
        Me.COL_CloughEIcalc.HeaderText = "System Stiffness Calculated"
        Me.COL_CloughEIcalc.Name = "COL_CloughEIcalc"
        Me.COL_CloughEIcalc.ReadOnly = True
        Me.COL_CloughEIcalc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CloughEIcalc.Width = 60
        '
        'COL_CloughEI
        '
        Me.COL_CloughEI.HeaderText = "System Stiffness EI/(gw h^4)"
        Me.COL_CloughEI.Name = "COL_CloughEI"
        Me.COL_CloughEI.ReadOnly = True
        Me.COL_CloughEI.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CloughEI.Width = 60
        '
        'COL_CloughEIdxmax
        '
        Me.COL_CloughEIdxmax.HeaderText = "Predicted max Wall Dx Clough (with modifications)"
        Me.COL_CloughEIdxmax.Name = "COL_CloughEIdxmax"
        Me.COL_CloughEIdxmax.ReadOnly = True
        Me.COL_CloughEIdxmax.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CloughEIdxmax.Width = 60
        '
        'COL_CloughDxP
        '
        Me.COL_CloughDxP.HeaderText = "Predicted max Wall Dx Clough (%Hexcavation)"
        Me.COL_CloughDxP.Name = "COL_CloughDxP"
        Me.COL_CloughDxP.ReadOnly = True
        Me.COL_CloughDxP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CloughDxP.Width = 90
        '
        'COL_SettleMax1
        '
        Me.COL_SettleMax1.HeaderText = "Estimated max Surface Settlement"
        Me.COL_SettleMax1.Name = "COL_SettleMax1"
        Me.COL_SettleMax1.ReadOnly = True
        Me.COL_SettleMax1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_SettleMax1.Width = 60
        '
        'COL_SETTL_Am
        '
        Me.COL_SETTL_Am.HeaderText = "Factor Soil Modulus Am"
        Me.COL_SETTL_Am.Name = "COL_SETTL_Am"
        Me.COL_SETTL_Am.ReadOnly = True
        Me.COL_SETTL_Am.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_SETTL_Am.Width = 60
        '
        'Column1
        '
        Me.Column1.HeaderText = "Factor Strut Stiffness As"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 60
        '
        'Column5
        '
        Me.Column5.HeaderText = "Factor Preloading Apl"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 60
        '
        'Column2
        '
        Me.Column2.HeaderText = "Factor Exc. Width Ab"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 60
        '
        'Column3
        '
        Me.Column3.HeaderText = "Factor Tiebacks remain in place Acs"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 60
        '
        'Column4
        '
        Me.Column4.HeaderText = "Horizontal Dx at Surface"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 60
        '
        'Column6
        '
        Me.Column6.HeaderText = "Horizontal volume sprandel Ahs"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 60
        '
        'Column7
        '
        Me.Column7.HeaderText = "Horizontal volume concave Ahs"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 60
        '
        'COL_Avx
        '
        Me.COL_Avx.HeaderText = "Total horizontal volume Avx"
        Me.COL_Avx.Name = "COL_Avx"
        Me.COL_Avx.ReadOnly = True
        Me.COL_Avx.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Avx.Width = 60
        '
        'Column8
        '
        Me.Column8.HeaderText = "Vertical volume sprandel Avs"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 60
        '
        'Column9
        '
        Me.Column9.HeaderText = "Vertical volume concave Avc"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column9.Width = 60
        '
        'COL_Avz
        '
        Me.COL_Avz.HeaderText = "Total vertical volume Avz"
        Me.COL_Avz.Name = "COL_Avz"
        Me.COL_Avz.ReadOnly = True
        Me.COL_Avz.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Avz.Width = 60
        '
        'TAB_Cracking
        '
        Me.TAB_Cracking.Controls.Add(Me.DGV_Cracking)
        Me.TAB_Cracking.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Cracking.Name = "TAB_Cracking"
        Me.TAB_Cracking.Size = New System.Drawing.Size(852, 713)
        Me.TAB_Cracking.TabIndex = 18
        Me.TAB_Cracking.Tag = "True"
        Me.TAB_Cracking.Text = "Cracking Check Summary (for service analysis only)"
        Me.TAB_Cracking.UseVisualStyleBackColor = True
        '
        'DGV_Cracking
        '
        Me.DGV_Cracking.AllowUserToAddRows = False
        Me.DGV_Cracking.AllowUserToDeleteRows = False
        Me.DGV_Cracking.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_Cracking.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_Cracking.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Cracking.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn43, Me.COL_CR2, Me.COL_CR3, Me.COL_CR4, Me.COL_CR5, Me.COL_CR6})
        Me.DGV_Cracking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Cracking.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Cracking.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Cracking.Name = "DGV_Cracking"
        Me.DGV_Cracking.ReadOnly = True
        Me.DGV_Cracking.RowHeadersWidth = 250
        Me.DGV_Cracking.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Cracking.Size = New System.Drawing.Size(852, 713)
        Me.DGV_Cracking.TabIndex = 7
        '
        'DataGridViewTextBoxColumn43
        '
        Me.DataGridViewTextBoxColumn43.HeaderText = "Examined"
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        Me.DataGridViewTextBoxColumn43.ReadOnly = True
        Me.DataGridViewTextBoxColumn43.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn43.Width = 80
        '
        'COL_CR2
        '
        Me.COL_CR2.HeaderText = "Adequate Crack Widths?"
        Me.COL_CR2.Name = "COL_CR2"
        Me.COL_CR2.ReadOnly = True
        Me.COL_CR2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CR2.Width = 80
        '
        'COL_CR3
        '
        Me.COL_CR3.HeaderText = "Reinforcement steel stress ratio FIS"
        Me.COL_CR3.Name = "COL_CR3"
        Me.COL_CR3.ReadOnly = True
        Me.COL_CR3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CR3.Width = 80
        '
        'COL_CR4
        '
        Me.COL_CR4.HeaderText = "Calc. Crack Width (mm)"
        Me.COL_CR4.Name = "COL_CR4"
        Me.COL_CR4.ReadOnly = True
        Me.COL_CR4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CR4.Width = 80
        '
        'COL_CR5
        '
        Me.COL_CR5.HeaderText = "Max. permit Crack widht (mm)"
        Me.COL_CR5.Name = "COL_CR5"
        Me.COL_CR5.ReadOnly = True
        Me.COL_CR5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CR5.Width = 80
        '
        'COL_CR6
        '
        Me.COL_CR6.HeaderText = "Reinforcement Side"
        Me.COL_CR6.Name = "COL_CR6"
        Me.COL_CR6.ReadOnly = True
        Me.COL_CR6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_CR6.Width = 80
        '
        'TAB_RTwall
        '
        Me.TAB_RTwall.Controls.Add(Me.DGV_RT_Wall)
        Me.TAB_RTwall.Location = New System.Drawing.Point(4, 22)
        Me.TAB_RTwall.Name = "TAB_RTwall"
        Me.TAB_RTwall.Size = New System.Drawing.Size(852, 713)
        Me.TAB_RTwall.TabIndex = 19
        Me.TAB_RTwall.Tag = "True"
        Me.TAB_RTwall.Text = "Retaining wall summary"
        Me.TAB_RTwall.UseVisualStyleBackColor = True
        '
        'DGV_RT_Wall
        '
        Me.DGV_RT_Wall.AllowUserToAddRows = False
        Me.DGV_RT_Wall.AllowUserToDeleteRows = False
        Me.DGV_RT_Wall.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_RT_Wall.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_RT_Wall.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_RT_Wall.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn51, Me.DataGridViewTextBoxColumn52, Me.DataGridViewTextBoxColumn53, Me.DataGridViewTextBoxColumn54, Me.DataGridViewTextBoxColumn55, Me.DataGridViewTextBoxColumn56, Me.Column10, Me.Column11, Me.Column12, Me.Column13, Me.Column14, Me.Column27, Me.Column15, Me.Column16, Me.Column17, Me.Column18, Me.Column19, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column25, Me.Column26, Me.Column28, Me.Column29, Me.Column30, Me.Column31, Me.Column32, Me.Column33, Me.Column34})
        Me.DGV_RT_Wall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_RT_Wall.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_RT_Wall.Location = New System.Drawing.Point(0, 0)
        Me.DGV_RT_Wall.Name = "DGV_RT_Wall"
        Me.DGV_RT_Wall.ReadOnly = True
        Me.DGV_RT_Wall.RowHeadersWidth = 250
        Me.DGV_RT_Wall.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_RT_Wall.Size = New System.Drawing.Size(852, 713)
        Me.DGV_RT_Wall.TabIndex = 8
        '
        'DataGridViewTextBoxColumn51
        '
        Me.DataGridViewTextBoxColumn51.HeaderText = "FS Rotation"
        Me.DataGridViewTextBoxColumn51.Name = "DataGridViewTextBoxColumn51"
        Me.DataGridViewTextBoxColumn51.ReadOnly = True
        Me.DataGridViewTextBoxColumn51.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn51.Width = 60
        '
        'DataGridViewTextBoxColumn52
        '
        Me.DataGridViewTextBoxColumn52.HeaderText = "FS sliding"
        Me.DataGridViewTextBoxColumn52.Name = "DataGridViewTextBoxColumn52"
        Me.DataGridViewTextBoxColumn52.ReadOnly = True
        Me.DataGridViewTextBoxColumn52.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn52.Width = 60
        '
        'DataGridViewTextBoxColumn53
        '
        Me.DataGridViewTextBoxColumn53.HeaderText = "FS Bearing"
        Me.DataGridViewTextBoxColumn53.Name = "DataGridViewTextBoxColumn53"
        Me.DataGridViewTextBoxColumn53.ReadOnly = True
        Me.DataGridViewTextBoxColumn53.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn53.Width = 60
        '
        'DataGridViewTextBoxColumn54
        '
        Me.DataGridViewTextBoxColumn54.HeaderText = "Resisting Moment Mres"
        Me.DataGridViewTextBoxColumn54.Name = "DataGridViewTextBoxColumn54"
        Me.DataGridViewTextBoxColumn54.ReadOnly = True
        Me.DataGridViewTextBoxColumn54.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn54.Width = 60
        '
        'DataGridViewTextBoxColumn55
        '
        Me.DataGridViewTextBoxColumn55.HeaderText = "Drive moment Mdr"
        Me.DataGridViewTextBoxColumn55.Name = "DataGridViewTextBoxColumn55"
        Me.DataGridViewTextBoxColumn55.ReadOnly = True
        Me.DataGridViewTextBoxColumn55.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn55.Width = 60
        '
        'DataGridViewTextBoxColumn56
        '
        Me.DataGridViewTextBoxColumn56.HeaderText = "Resisting hor. force FXres"
        Me.DataGridViewTextBoxColumn56.Name = "DataGridViewTextBoxColumn56"
        Me.DataGridViewTextBoxColumn56.ReadOnly = True
        Me.DataGridViewTextBoxColumn56.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn56.Width = 60
        '
        'Column10
        '
        Me.Column10.HeaderText = "Driving horizontal force FXdr"
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column10.Width = 60
        '
        'Column11
        '
        Me.Column11.HeaderText = "Normal reaction Nres"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column11.Width = 60
        '
        'Column12
        '
        Me.Column12.HeaderText = "Max. permissible bearing pressure Qmax"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column12.Width = 60
        '
        'Column13
        '
        Me.Column13.HeaderText = "Factored normal react Nres_FU"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column13.Width = 60
        '
        'Column14
        '
        Me.Column14.HeaderText = "Max. perm. bearing Qmax_FU"
        Me.Column14.Name = "Column14"
        Me.Column14.ReadOnly = True
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Width = 60
        '
        'Column27
        '
        Me.Column27.HeaderText = "Max base pressure Qbase"
        Me.Column27.Name = "Column27"
        Me.Column27.ReadOnly = True
        Me.Column27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column27.Width = 60
        '
        'Column15
        '
        Me.Column15.HeaderText = "Bearing factor  Nc"
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        Me.Column15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column15.Width = 50
        '
        'Column16
        '
        Me.Column16.HeaderText = "Bearing factor  Nq"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column16.Width = 50
        '
        'Column17
        '
        Me.Column17.HeaderText = "Bearing factor  Ng"
        Me.Column17.Name = "Column17"
        Me.Column17.ReadOnly = True
        Me.Column17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column17.Width = 50
        '
        'Column18
        '
        Me.Column18.HeaderText = "Bearing factor  Fcs"
        Me.Column18.Name = "Column18"
        Me.Column18.ReadOnly = True
        Me.Column18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column18.Width = 50
        '
        'Column19
        '
        Me.Column19.HeaderText = "Bearing factor Fqs"
        Me.Column19.Name = "Column19"
        Me.Column19.ReadOnly = True
        Me.Column19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column19.Width = 50
        '
        'Column20
        '
        Me.Column20.HeaderText = "Bearing factor Fgs"
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        Me.Column20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column20.Width = 50
        '
        'Column21
        '
        Me.Column21.HeaderText = "Bearing factor Fcd"
        Me.Column21.Name = "Column21"
        Me.Column21.ReadOnly = True
        Me.Column21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column21.Width = 50
        '
        'Column22
        '
        Me.Column22.HeaderText = "Bearing factor Fqd"
        Me.Column22.Name = "Column22"
        Me.Column22.ReadOnly = True
        Me.Column22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column22.Width = 50
        '
        'Column23
        '
        Me.Column23.HeaderText = "Bearing factor Fgd"
        Me.Column23.Name = "Column23"
        Me.Column23.ReadOnly = True
        Me.Column23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column23.Width = 50
        '
        'Column24
        '
        Me.Column24.HeaderText = "Bearing factor Fci"
        Me.Column24.Name = "Column24"
        Me.Column24.ReadOnly = True
        Me.Column24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column24.Width = 50
        '
        'Column25
        '
        Me.Column25.HeaderText = "Bearing factor Fqi"
        Me.Column25.Name = "Column25"
        Me.Column25.ReadOnly = True
        Me.Column25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column25.Width = 50
        '
        'Column26
        '
        Me.Column26.HeaderText = "Bearing factor Fgi"
        Me.Column26.Name = "Column26"
        Me.Column26.ReadOnly = True
        Me.Column26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column26.Width = 50
        '
        'Column28
        '
        Me.Column28.HeaderText = "Wall weight Wwall"
        Me.Column28.Name = "Column28"
        Me.Column28.ReadOnly = True
        Me.Column28.Width = 50
        '
        'Column29
        '
        Me.Column29.HeaderText = "Backfill weight Wsoil"
        Me.Column29.Name = "Column29"
        Me.Column29.ReadOnly = True
        Me.Column29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column29.Width = 50
        '
        'Column30
        '
        Me.Column30.HeaderText = "Base shear"
        Me.Column30.Name = "Column30"
        Me.Column30.ReadOnly = True
        Me.Column30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column30.Width = 60
        '
        'Column31
        '
        Me.Column31.HeaderText = "Heel moment Mheel"
        Me.Column31.Name = "Column31"
        Me.Column31.ReadOnly = True
        Me.Column31.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column31.Width = 60
        '
        'Column32
        '
        Me.Column32.HeaderText = "Heel shear Vheel"
        Me.Column32.Name = "Column32"
        Me.Column32.ReadOnly = True
        Me.Column32.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column32.Width = 60
        '
        'Column33
        '
        Me.Column33.HeaderText = "Key hor resistance FXres_Key"
        Me.Column33.Name = "Column33"
        Me.Column33.ReadOnly = True
        Me.Column33.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column33.Width = 60
        '
        'Column34
        '
        Me.Column34.HeaderText = "Hor support resistance FX_sup"
        Me.Column34.Name = "Column34"
        Me.Column34.ReadOnly = True
        Me.Column34.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column34.Width = 60
        '
        'TAB_SlopeOneDS
        '
        Me.TAB_SlopeOneDS.Controls.Add(Me.DGR_SlopeOne)
        Me.TAB_SlopeOneDS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SlopeOneDS.Name = "TAB_SlopeOneDS"
        Me.TAB_SlopeOneDS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_SlopeOneDS.TabIndex = 20
        Me.TAB_SlopeOneDS.Tag = "False"
        Me.TAB_SlopeOneDS.Text = "Slope stability summary"
        Me.TAB_SlopeOneDS.UseVisualStyleBackColor = True
        '
        'DGR_SlopeOne
        '
        Me.DGR_SlopeOne.AllowUserToAddRows = False
        Me.DGR_SlopeOne.AllowUserToDeleteRows = False
        Me.DGR_SlopeOne.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGR_SlopeOne.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGR_SlopeOne.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_SlopeOne.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_SlopeOne.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGR_SlopeOne.Location = New System.Drawing.Point(0, 0)
        Me.DGR_SlopeOne.Name = "DGR_SlopeOne"
        Me.DGR_SlopeOne.ReadOnly = True
        Me.DGR_SlopeOne.RowHeadersWidth = 250
        Me.DGR_SlopeOne.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGR_SlopeOne.Size = New System.Drawing.Size(852, 713)
        Me.DGR_SlopeOne.TabIndex = 8
        '
        'TAB_WaleBeamsOneDS
        '
        Me.TAB_WaleBeamsOneDS.Controls.Add(Me.DGV_WalesOneDS)
        Me.TAB_WaleBeamsOneDS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_WaleBeamsOneDS.Name = "TAB_WaleBeamsOneDS"
        Me.TAB_WaleBeamsOneDS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_WaleBeamsOneDS.TabIndex = 21
        Me.TAB_WaleBeamsOneDS.Tag = "False"
        Me.TAB_WaleBeamsOneDS.Text = "Wale beam summary current design section (all stages)"
        Me.TAB_WaleBeamsOneDS.UseVisualStyleBackColor = True
        '
        'DGV_WalesOneDS
        '
        Me.DGV_WalesOneDS.AllowUserToAddRows = False
        Me.DGV_WalesOneDS.AllowUserToDeleteRows = False
        Me.DGV_WalesOneDS.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_WalesOneDS.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_WalesOneDS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_WalesOneDS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_WalesOneDS.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_WalesOneDS.Location = New System.Drawing.Point(0, 0)
        Me.DGV_WalesOneDS.Name = "DGV_WalesOneDS"
        Me.DGV_WalesOneDS.ReadOnly = True
        Me.DGV_WalesOneDS.RowHeadersWidth = 250
        Me.DGV_WalesOneDS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_WalesOneDS.Size = New System.Drawing.Size(852, 713)
        Me.DGV_WalesOneDS.TabIndex = 5
        '
        'TAB_SoilNailsOneDS
        '
        Me.TAB_SoilNailsOneDS.Controls.Add(Me.DGR_SoilNailsOneDS)
        Me.TAB_SoilNailsOneDS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SoilNailsOneDS.Name = "TAB_SoilNailsOneDS"
        Me.TAB_SoilNailsOneDS.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_SoilNailsOneDS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_SoilNailsOneDS.TabIndex = 22
        Me.TAB_SoilNailsOneDS.Tag = "false"
        Me.TAB_SoilNailsOneDS.Text = "Soil nail results"
        Me.TAB_SoilNailsOneDS.UseVisualStyleBackColor = True
        '
        'DGR_SoilNailsOneDS
        '
        Me.DGR_SoilNailsOneDS.AllowUserToAddRows = False
        Me.DGR_SoilNailsOneDS.AllowUserToDeleteRows = False
        Me.DGR_SoilNailsOneDS.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGR_SoilNailsOneDS.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGR_SoilNailsOneDS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_SoilNailsOneDS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_SoilNailsOneDS.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGR_SoilNailsOneDS.Location = New System.Drawing.Point(3, 3)
        Me.DGR_SoilNailsOneDS.Name = "DGR_SoilNailsOneDS"
        Me.DGR_SoilNailsOneDS.ReadOnly = True
        Me.DGR_SoilNailsOneDS.RowHeadersWidth = 250
        Me.DGR_SoilNailsOneDS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGR_SoilNailsOneDS.Size = New System.Drawing.Size(846, 707)
        Me.DGR_SoilNailsOneDS.TabIndex = 6
        '
        'TAB_COSTS
        '
        Me.TAB_COSTS.Controls.Add(Me.Tab_CostsAll)
        Me.TAB_COSTS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_COSTS.Name = "TAB_COSTS"
        Me.TAB_COSTS.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_COSTS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_COSTS.TabIndex = 23
        Me.TAB_COSTS.Tag = "True"
        Me.TAB_COSTS.Text = "Cost summary"
        Me.TAB_COSTS.UseVisualStyleBackColor = True
        '
        'Tab_CostsAll
        '
        Me.Tab_CostsAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab_CostsAll.Location = New System.Drawing.Point(3, 3)
        Me.Tab_CostsAll.Name = "Tab_CostsAll"
        Me.Tab_CostsAll.SelectedTabPage = Me.Tab_Cost_Summary
        Me.Tab_CostsAll.Size = New System.Drawing.Size(846, 707)
        Me.Tab_CostsAll.TabIndex = 0
        Me.Tab_CostsAll.TabPages.AddRange(New Elegant.Ui.TabPage() {Me.Tab_Cost_Summary, Me.Tab_Cost_Walls, Me.Tab_Cost_Supports, Me.Tab_Cost_Walers, Me.Tab_Cost_Excavation, Me.Tab_Cost_Dewatering})
        Me.Tab_CostsAll.Text = "TabControl2"
        '
        'Tab_Cost_Summary
        '
        Me.Tab_Cost_Summary.ActiveControl = Nothing
        Me.Tab_Cost_Summary.Controls.Add(Me.DGV_Costs_All)
        Me.Tab_Cost_Summary.KeyTip = Nothing
        Me.Tab_Cost_Summary.Name = "Tab_Cost_Summary"
        Me.Tab_Cost_Summary.Size = New System.Drawing.Size(836, 678)
        Me.Tab_Cost_Summary.TabIndex = 0
        Me.Tab_Cost_Summary.Text = "Cost vs stage"
        '
        'DGV_Costs_All
        '
        Me.DGV_Costs_All.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Costs_All.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Costs_All.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Costs_All.Name = "DGV_Costs_All"
        Me.DGV_Costs_All.RowHeadersWidth = 100
        Me.DGV_Costs_All.Size = New System.Drawing.Size(836, 678)
        Me.DGV_Costs_All.TabIndex = 1
        '
        'Tab_Cost_Walls
        '
        Me.Tab_Cost_Walls.ActiveControl = Nothing
        Me.Tab_Cost_Walls.Controls.Add(Me.DGV_Costs_Wall)
        Me.Tab_Cost_Walls.KeyTip = Nothing
        Me.Tab_Cost_Walls.Name = "Tab_Cost_Walls"
        Me.Tab_Cost_Walls.Size = New System.Drawing.Size(796, 638)
        Me.Tab_Cost_Walls.TabIndex = 1
        Me.Tab_Cost_Walls.Text = "Wall costs"
        '
        'DGV_Costs_Wall
        '
        Me.DGV_Costs_Wall.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Costs_Wall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Costs_Wall.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Costs_Wall.Name = "DGV_Costs_Wall"
        Me.DGV_Costs_Wall.RowHeadersWidth = 100
        Me.DGV_Costs_Wall.Size = New System.Drawing.Size(796, 638)
        Me.DGV_Costs_Wall.TabIndex = 1
        '
        'Tab_Cost_Supports
        '
        Me.Tab_Cost_Supports.ActiveControl = Nothing
        Me.Tab_Cost_Supports.Controls.Add(Me.DGV_Costs_Support)
        Me.Tab_Cost_Supports.KeyTip = Nothing
        Me.Tab_Cost_Supports.Name = "Tab_Cost_Supports"
        Me.Tab_Cost_Supports.Size = New System.Drawing.Size(796, 638)
        Me.Tab_Cost_Supports.TabIndex = 2
        Me.Tab_Cost_Supports.Text = "Support costs"
    End Sub
End Class
End Namespace
