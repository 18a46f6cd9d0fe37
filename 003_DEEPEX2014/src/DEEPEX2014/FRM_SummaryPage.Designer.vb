Namespace DEEPEX2014
Partial Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SummaryPage))
        '
        'TOG_WaleBeamsOneDS
        '
        Me.TOG_WaleBeamsOneDS.Tag = "21"
        Me.TOG_WaleBeamsOneDS.Text = "Wale beams"
        Me.TOG_WaleBeamsOneDS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_WaleBeamsOneDS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_ToeFS_ResistDrive
        '
        Me.TOG_ToeFS_ResistDrive.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_ToeFS_ResistDrive.Id = "7644953c-b676-4442-ace4-c7b024b59232"
        Me.TOG_ToeFS_ResistDrive.Location = New System.Drawing.Point(2, 537)
        Me.TOG_ToeFS_ResistDrive.Name = "TOG_ToeFS_ResistDrive"
        Me.TOG_ToeFS_ResistDrive.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_ToeFS_ResistDrive.Size = New System.Drawing.Size(149, 25)
        Me.TOG_ToeFS_ResistDrive.TabIndex = 12
        Me.TOG_ToeFS_ResistDrive.Tag = "8"
        Me.TOG_ToeFS_ResistDrive.Text = "Forces (Res. F, M/Drive F, M)"
        Me.TOG_ToeFS_ResistDrive.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_ToeFS_ResistDrive.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_KaKpDS
        '
        Me.TOG_KaKpDS.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_KaKpDS.Id = "4a61b012-fa39-4f67-990f-7cb3c28a6fed"
        Me.TOG_KaKpDS.Location = New System.Drawing.Point(2, 564)
        Me.TOG_KaKpDS.Name = "TOG_KaKpDS"
        Me.TOG_KaKpDS.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_KaKpDS.Size = New System.Drawing.Size(149, 25)
        Me.TOG_KaKpDS.TabIndex = 21
        Me.TOG_KaKpDS.Tag = "13"
        Me.TOG_KaKpDS.Text = "Calc. Ka and Kp all stages"
        Me.TOG_KaKpDS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_KaKpDS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_Reinforcement
        '
        Me.TOG_Reinforcement.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_Reinforcement.Id = "67a58733-f5d6-493d-bbf9-8d065f9c4305"
        Me.TOG_Reinforcement.Location = New System.Drawing.Point(2, 591)
        Me.TOG_Reinforcement.Name = "TOG_Reinforcement"
        Me.TOG_Reinforcement.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_Reinforcement.Size = New System.Drawing.Size(149, 25)
        Me.TOG_Reinforcement.TabIndex = 24
        Me.TOG_Reinforcement.Tag = "15"
        Me.TOG_Reinforcement.Text = "Reinforcement Requirements"
        Me.TOG_Reinforcement.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_Reinforcement.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_Lagging
        '
        Me.TOG_Lagging.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_Lagging.Id = "dd807c7e-5e71-47c6-bdfc-80820b0ca7d8"
        Me.TOG_Lagging.Location = New System.Drawing.Point(2, 618)
        Me.TOG_Lagging.Name = "TOG_Lagging"
        Me.TOG_Lagging.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_Lagging.Size = New System.Drawing.Size(149, 25)
        Me.TOG_Lagging.TabIndex = 25
        Me.TOG_Lagging.Tag = "16"
        Me.TOG_Lagging.Text = "Lagging (Estimate)"
        Me.TOG_Lagging.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_Lagging.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_Basal
        '
        Me.TOG_Basal.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_Basal.Id = "74c4ca49-7fb3-4d7d-bed5-dc24f0c04c9a"
        Me.TOG_Basal.Location = New System.Drawing.Point(2, 645)
        Me.TOG_Basal.Name = "TOG_Basal"
        Me.TOG_Basal.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_Basal.Size = New System.Drawing.Size(149, 25)
        Me.TOG_Basal.TabIndex = 26
        Me.TOG_Basal.Tag = "17"
        Me.TOG_Basal.Text = "Basal, Clough, Settlement"
        Me.TOG_Basal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_Basal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_Cracking
        '
        Me.TOG_Cracking.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_Cracking.Id = "71a88565-1d93-4e4e-ad27-9657e23ce39b"
        Me.TOG_Cracking.Location = New System.Drawing.Point(2, 672)
        Me.TOG_Cracking.Name = "TOG_Cracking"
        Me.TOG_Cracking.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_Cracking.Size = New System.Drawing.Size(149, 25)
        Me.TOG_Cracking.TabIndex = 27
        Me.TOG_Cracking.Tag = "18"
        Me.TOG_Cracking.Text = "Crack control summary"
        Me.TOG_Cracking.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_Cracking.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_SlopeOneDS
        '
        Me.TOG_SlopeOneDS.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_SlopeOneDS.Id = "d48e89c6-8ab4-490e-9a62-18331ee18ade"
        Me.TOG_SlopeOneDS.Location = New System.Drawing.Point(2, 699)
        Me.TOG_SlopeOneDS.Name = "TOG_SlopeOneDS"
        Me.TOG_SlopeOneDS.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_SlopeOneDS.Size = New System.Drawing.Size(149, 25)
        Me.TOG_SlopeOneDS.TabIndex = 29
        Me.TOG_SlopeOneDS.Tag = "20"
        Me.TOG_SlopeOneDS.Text = "Slope stability summary"
        Me.TOG_SlopeOneDS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_SlopeOneDS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_SoilNailsOneDS
        '
        Me.TOG_SoilNailsOneDS.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_SoilNailsOneDS.Id = "e78c15d3-9c4d-46cb-9209-fdcab7ff891f"
        Me.TOG_SoilNailsOneDS.Location = New System.Drawing.Point(2, 726)
        Me.TOG_SoilNailsOneDS.Name = "TOG_SoilNailsOneDS"
        Me.TOG_SoilNailsOneDS.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_SoilNailsOneDS.Size = New System.Drawing.Size(149, 25)
        Me.TOG_SoilNailsOneDS.TabIndex = 32
        Me.TOG_SoilNailsOneDS.Tag = "22"
        Me.TOG_SoilNailsOneDS.Text = "Soil nail results"
        Me.TOG_SoilNailsOneDS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_SoilNailsOneDS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_HeelBlock
        '
        Me.TOG_HeelBlock.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_HeelBlock.Id = "bdb90380-a0c7-4425-94d0-2e2c1238674b"
        Me.TOG_HeelBlock.Location = New System.Drawing.Point(2, 753)
        Me.TOG_HeelBlock.Name = "TOG_HeelBlock"
        Me.TOG_HeelBlock.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_HeelBlock.Size = New System.Drawing.Size(149, 25)
        Me.TOG_HeelBlock.TabIndex = 34
        Me.TOG_HeelBlock.Tag = "24"
        Me.TOG_HeelBlock.Text = "Heelblocks"
        Me.TOG_HeelBlock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_HeelBlock.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_CostSummaryOneDS
        '
        Me.TOG_CostSummaryOneDS.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_CostSummaryOneDS.Id = "b39be829-161e-4a96-a376-12b8a509812f"
        Me.TOG_CostSummaryOneDS.Location = New System.Drawing.Point(2, 780)
        Me.TOG_CostSummaryOneDS.Name = "TOG_CostSummaryOneDS"
        Me.TOG_CostSummaryOneDS.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_CostSummaryOneDS.Size = New System.Drawing.Size(149, 25)
        Me.TOG_CostSummaryOneDS.TabIndex = 33
        Me.TOG_CostSummaryOneDS.Tag = "23"
        Me.TOG_CostSummaryOneDS.Text = "Cost summary"
        Me.TOG_CostSummaryOneDS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_CostSummaryOneDS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'Separator1
        '
        Me.Separator1.Id = "56abd608-e994-4672-a856-63351ce88d70"
        Me.Separator1.Location = New System.Drawing.Point(2, 807)
        Me.Separator1.Name = "Separator1"
        Me.Separator1.Orientation = Elegant.Ui.SeparatorOrientation.Horizontal
        Me.Separator1.Size = New System.Drawing.Size(149, 5)
        Me.Separator1.TabIndex = 30
        '
        'TOG_LaunchDiagrams
        '
        Me.TOG_LaunchDiagrams.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_LaunchDiagrams.Id = "16971011-feff-4b97-8a8a-8f910c35b0f9"
        Me.TOG_LaunchDiagrams.Location = New System.Drawing.Point(2, 814)
        Me.TOG_LaunchDiagrams.Name = "TOG_LaunchDiagrams"
        Me.TOG_LaunchDiagrams.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_LaunchDiagrams.Size = New System.Drawing.Size(149, 25)
        Me.TOG_LaunchDiagrams.TabIndex = 14
        Me.TOG_LaunchDiagrams.Text = "Launch Diagrams"
        Me.TOG_LaunchDiagrams.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_LaunchDiagrams.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_ShowWarnings
        '
        Me.TOG_ShowWarnings.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_ShowWarnings.Id = "310d3550-e185-48b6-b1ec-37a2d53b78f2"
        Me.TOG_ShowWarnings.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TOG_ShowWarnings.Location = New System.Drawing.Point(2, 841)
        Me.TOG_ShowWarnings.Name = "TOG_ShowWarnings"
        Me.TOG_ShowWarnings.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_ShowWarnings.Size = New System.Drawing.Size(149, 25)
        Me.TOG_ShowWarnings.TabIndex = 22
        Me.TOG_ShowWarnings.Text = "Warnings"
        Me.TOG_ShowWarnings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_ShowWarnings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'TOG_RT_Wall
        '
        Me.TOG_RT_Wall.Id = "669abe35-023e-49e7-9b09-613e0f3227f1"
        Me.TOG_RT_Wall.Location = New System.Drawing.Point(2, 868)
        Me.TOG_RT_Wall.Name = "TOG_RT_Wall"
        Me.TOG_RT_Wall.RadioGroupName = "NavigationBarToggleButtons"
        Me.TOG_RT_Wall.Size = New System.Drawing.Size(149, 25)
        Me.TOG_RT_Wall.TabIndex = 28
        Me.TOG_RT_Wall.Tag = "19"
        Me.TOG_RT_Wall.Text = "Retaining wall summary"
        Me.TOG_RT_Wall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TOG_RT_Wall.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'DGV_ALL
        '
        Me.DGV_ALL.AllowUserToAddRows = False
        Me.DGV_ALL.AllowUserToDeleteRows = False
        Me.DGV_ALL.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_ALL.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_ALL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ALL.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_SUMALL, Me.COL_DS, Me.COL_ST, Me.COL_WALL, Me.COL_Index})
        Me.DGV_ALL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ALL.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_ALL.Location = New System.Drawing.Point(3, 3)
        Me.DGV_ALL.Name = "DGV_ALL"
        Me.DGV_ALL.ReadOnly = True
        Me.DGV_ALL.RowHeadersWidth = 250
        Me.DGV_ALL.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_ALL.Size = New System.Drawing.Size(1333, 681)
        Me.DGV_ALL.TabIndex = 1
        '
        'COL_SUMALL
        '
        Me.COL_SUMALL.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.COL_SUMALL.HeaderText = "Critical Value"
        Me.COL_SUMALL.Name = "COL_SUMALL"
        Me.COL_SUMALL.ReadOnly = True
        Me.COL_SUMALL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_SUMALL.Width = 67
        '
        'COL_DS
        '
        Me.COL_DS.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.COL_DS.HeaderText = "Critical Design Section"
        Me.COL_DS.Name = "COL_DS"
        Me.COL_DS.ReadOnly = True
        Me.COL_DS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_DS.Width = 107
        '
        'COL_ST
        '
        Me.COL_ST.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.COL_ST.HeaderText = "Critical Stage"
        Me.COL_ST.Name = "COL_ST"
        Me.COL_ST.ReadOnly = True
        Me.COL_ST.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ST.Width = 68
        '
        'COL_WALL
        '
        Me.COL_WALL.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.COL_WALL.HeaderText = "Critical Wall"
        Me.COL_WALL.Name = "COL_WALL"
        Me.COL_WALL.ReadOnly = True
        Me.COL_WALL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_WALL.Width = 61
        '
        'COL_Index
        '
        Me.COL_Index.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.COL_Index.HeaderText = "Critical Item Index"
        Me.COL_Index.Name = "COL_Index"
        Me.COL_Index.ReadOnly = True
        Me.COL_Index.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Index.Width = 63
        '
        'DGV_Supports
        '
        Me.DGV_Supports.AllowUserToAddRows = False
        Me.DGV_Supports.AllowUserToDeleteRows = False
        Me.DGV_Supports.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_Supports.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_Supports.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Supports.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5})
        Me.DGV_Supports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Supports.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Supports.Location = New System.Drawing.Point(3, 3)
        Me.DGV_Supports.Name = "DGV_Supports"
        Me.DGV_Supports.ReadOnly = True
        Me.DGV_Supports.RowHeadersWidth = 250
        Me.DGV_Supports.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Supports.Size = New System.Drawing.Size(1333, 715)
        Me.DGV_Supports.TabIndex = 2
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn1.HeaderText = "Critical Value"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 67
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn2.HeaderText = "Critical Design Section"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 107
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn3.HeaderText = "Critical Stage"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 68
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn4.HeaderText = "Critical Wall"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 61
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn5.HeaderText = "Critical Item Index"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 63
        '
        'DGV_Wall
        '
        Me.DGV_Wall.AllowUserToAddRows = False
        Me.DGV_Wall.AllowUserToDeleteRows = False
        Me.DGV_Wall.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_Wall.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_Wall.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Wall.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10})
        Me.DGV_Wall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Wall.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Wall.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Wall.Name = "DGV_Wall"
        Me.DGV_Wall.ReadOnly = True
        Me.DGV_Wall.RowHeadersWidth = 250
        Me.DGV_Wall.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Wall.Size = New System.Drawing.Size(852, 713)
        Me.DGV_Wall.TabIndex = 3
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn6.HeaderText = "Critical Value"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 67
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn7.HeaderText = "Critical Design Section"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 107
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn8.HeaderText = "Critical Stage"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn8.Width = 68
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn9.HeaderText = "Critical Wall"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn9.Width = 61
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn10.HeaderText = "Critical Item Index"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn10.Width = 63
        '
        'DGV_WallVsStage
        '
        Me.DGV_WallVsStage.AllowUserToAddRows = False
        Me.DGV_WallVsStage.AllowUserToDeleteRows = False
        Me.DGV_WallVsStage.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_WallVsStage.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_WallVsStage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_WallVsStage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_WallVsStage.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_WallVsStage.Location = New System.Drawing.Point(0, 0)
        Me.DGV_WallVsStage.Name = "DGV_WallVsStage"
        Me.DGV_WallVsStage.ReadOnly = True
        Me.DGV_WallVsStage.RowHeadersWidth = 250
        Me.DGV_WallVsStage.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_WallVsStage.Size = New System.Drawing.Size(852, 713)
        Me.DGV_WallVsStage.TabIndex = 4
        '
        'DGV_SupportsVsStage
        '
        Me.DGV_SupportsVsStage.AllowUserToAddRows = False
        Me.DGV_SupportsVsStage.AllowUserToDeleteRows = False
        Me.DGV_SupportsVsStage.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_SupportsVsStage.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_SupportsVsStage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SupportsVsStage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_SupportsVsStage.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_SupportsVsStage.Location = New System.Drawing.Point(0, 0)
        Me.DGV_SupportsVsStage.Name = "DGV_SupportsVsStage"
        Me.DGV_SupportsVsStage.ReadOnly = True
        Me.DGV_SupportsVsStage.RowHeadersWidth = 250
        Me.DGV_SupportsVsStage.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_SupportsVsStage.Size = New System.Drawing.Size(852, 713)
        Me.DGV_SupportsVsStage.TabIndex = 5
        '
        'DGV_SupportDS
        '
        Me.DGV_SupportDS.AllowUserToAddRows = False
        Me.DGV_SupportDS.AllowUserToDeleteRows = False
        Me.DGV_SupportDS.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_SupportDS.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_SupportDS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SupportDS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_SupportDS.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_SupportDS.Location = New System.Drawing.Point(0, 0)
        Me.DGV_SupportDS.Name = "DGV_SupportDS"
        Me.DGV_SupportDS.ReadOnly = True
        Me.DGV_SupportDS.RowHeadersWidth = 250
        Me.DGV_SupportDS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_SupportDS.Size = New System.Drawing.Size(852, 713)
        Me.DGV_SupportDS.TabIndex = 6
        '
        'DGV_ToeFSvsStage
        '
        Me.DGV_ToeFSvsStage.AllowUserToAddRows = False
        Me.DGV_ToeFSvsStage.AllowUserToDeleteRows = False
        Me.DGV_ToeFSvsStage.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_ToeFSvsStage.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_ToeFSvsStage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ToeFSvsStage.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ToeMin, Me.COL_ToeFSpas, Me.COL_FSrot, Me.COL_FSLENGTH, Me.COL_FSpasMob, Me.COL_FS5})
        Me.DGV_ToeFSvsStage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ToeFSvsStage.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_ToeFSvsStage.Location = New System.Drawing.Point(0, 0)
        Me.DGV_ToeFSvsStage.Name = "DGV_ToeFSvsStage"
        Me.DGV_ToeFSvsStage.ReadOnly = True
        Me.DGV_ToeFSvsStage.RowHeadersWidth = 250
        Me.DGV_ToeFSvsStage.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_ToeFSvsStage.Size = New System.Drawing.Size(852, 713)
        Me.DGV_ToeFSvsStage.TabIndex = 7
        '
        'COL_ToeMin
        '
        Me.COL_ToeMin.HeaderText = "Min Toe FS"
        Me.COL_ToeMin.Name = "COL_ToeMin"
        Me.COL_ToeMin.ReadOnly = True
        Me.COL_ToeMin.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ToeFSpas
        '
        Me.COL_ToeFSpas.HeaderText = "FS1 Passive"
        Me.COL_ToeFSpas.Name = "COL_ToeFSpas"
        Me.COL_ToeFSpas.ReadOnly = True
        Me.COL_ToeFSpas.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FSrot
        '
        Me.COL_FSrot.HeaderText = "FS2 Rotation"
        Me.COL_FSrot.Name = "COL_FSrot"
        Me.COL_FSrot.ReadOnly = True
        Me.COL_FSrot.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FSLENGTH
        '
        Me.COL_FSLENGTH.HeaderText = "FS3 Length (from FS1, FS2)"
        Me.COL_FSLENGTH.Name = "COL_FSLENGTH"
        Me.COL_FSLENGTH.ReadOnly = True
        Me.COL_FSLENGTH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FSpasMob
        '
        Me.COL_FSpasMob.HeaderText = "FS4 Mobilized Passive"
        Me.COL_FSpasMob.Name = "COL_FSpasMob"
        Me.COL_FSpasMob.ReadOnly = True
        Me.COL_FSpasMob.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FS5
        '
        Me.COL_FS5.HeaderText = "FS5 Actual Drive Thrust / Theory Active"
        Me.COL_FS5.Name = "COL_FS5"
        Me.COL_FS5.ReadOnly = True
        Me.COL_FS5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGV_SupportCheckVsStage
        '
        Me.DGV_SupportCheckVsStage.AllowUserToAddRows = False
        Me.DGV_SupportCheckVsStage.AllowUserToDeleteRows = False
        Me.DGV_SupportCheckVsStage.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_SupportCheckVsStage.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_SupportCheckVsStage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SupportCheckVsStage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_SupportCheckVsStage.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_SupportCheckVsStage.Location = New System.Drawing.Point(0, 0)
        Me.DGV_SupportCheckVsStage.Name = "DGV_SupportCheckVsStage"
        Me.DGV_SupportCheckVsStage.ReadOnly = True
        Me.DGV_SupportCheckVsStage.RowHeadersWidth = 250
        Me.DGV_SupportCheckVsStage.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_SupportCheckVsStage.Size = New System.Drawing.Size(852, 713)
        Me.DGV_SupportCheckVsStage.TabIndex = 7
        '
        'DGV_ToeFSResistDrive
        '
        Me.DGV_ToeFSResistDrive.AllowUserToAddRows = False
        Me.DGV_ToeFSResistDrive.AllowUserToDeleteRows = False
        Me.DGV_ToeFSResistDrive.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_ToeFSResistDrive.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_ToeFSResistDrive.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ToeFSResistDrive.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.COL_FS5B, Me.COL_EQsoil, Me.COL_EQwat})
        Me.DGV_ToeFSResistDrive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ToeFSResistDrive.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_ToeFSResistDrive.Location = New System.Drawing.Point(0, 0)
        Me.DGV_ToeFSResistDrive.Name = "DGV_ToeFSResistDrive"
        Me.DGV_ToeFSResistDrive.ReadOnly = True
        Me.DGV_ToeFSResistDrive.RowHeadersWidth = 250
        Me.DGV_ToeFSResistDrive.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_ToeFSResistDrive.Size = New System.Drawing.Size(852, 713)
        Me.DGV_ToeFSResistDrive.TabIndex = 8
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "FS1 Passive (FxResist / FxDrive)"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.HeaderText = "FS2 Rotation (Mresist / Mdrive)"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.HeaderText = "FS3 Length (Embedment / Toe FS=1)"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.HeaderText = "FS4 Mobilized Passive (FxPassive / FxPas_Mobilized)"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FS5B
        '
        Me.COL_FS5B.HeaderText = "FS5 Actual Drive Thrust / Theory Active"
        Me.COL_FS5B.Name = "COL_FS5B"
        Me.COL_FS5B.ReadOnly = True
        Me.COL_FS5B.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EQsoil
        '
        Me.COL_EQsoil.HeaderText = "Fh EQ Soil"
        Me.COL_EQsoil.Name = "COL_EQsoil"
        Me.COL_EQsoil.ReadOnly = True
        Me.COL_EQsoil.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EQwat
        '
        Me.COL_EQwat.HeaderText = "Fh EQ Water"
        Me.COL_EQwat.Name = "COL_EQwat"
        Me.COL_EQwat.ReadOnly = True
        Me.COL_EQwat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGV_Shear
        '
        Me.DGV_Shear.AllowUserToAddRows = False
        Me.DGV_Shear.AllowUserToDeleteRows = False
        Me.DGV_Shear.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_Shear.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_Shear.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Shear.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Shear.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Shear.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Shear.Name = "DGV_Shear"
        Me.DGV_Shear.ReadOnly = True
        Me.DGV_Shear.RowHeadersWidth = 250
        Me.DGV_Shear.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Shear.Size = New System.Drawing.Size(852, 713)
        Me.DGV_Shear.TabIndex = 5
        '
        'DGV_DSview
        '
        Me.DGV_DSview.AllowUserToAddRows = False
        Me.DGV_DSview.AllowUserToDeleteRows = False
        Me.DGV_DSview.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_DSview.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_DSview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_DSview.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_M, Me.COL_V, Me.COL_DX, Me.COL_R, Me.COL_SupportCheck, Me.COL_ToeFS, Me.COL_Comment})
        Me.DGV_DSview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_DSview.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_DSview.Location = New System.Drawing.Point(0, 0)
        Me.DGV_DSview.Name = "DGV_DSview"
        Me.DGV_DSview.ReadOnly = True
        Me.DGV_DSview.RowHeadersWidth = 250
        Me.DGV_DSview.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_DSview.Size = New System.Drawing.Size(852, 713)
        Me.DGV_DSview.TabIndex = 6
        '
        'COL_M
        '
        Me.COL_M.FillWeight = 80.0!
        Me.COL_M.HeaderText = "Wall Moment"
        Me.COL_M.Name = "COL_M"
        Me.COL_M.ReadOnly = True
        Me.COL_M.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_V
        '
        Me.COL_V.FillWeight = 80.0!
        Me.COL_V.HeaderText = "Wall Shear"
        Me.COL_V.Name = "COL_V"
        Me.COL_V.ReadOnly = True
        Me.COL_V.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_DX
        '
        Me.COL_DX.FillWeight = 80.0!
        Me.COL_DX.HeaderText = "Wall Displacement"
        Me.COL_DX.Name = "COL_DX"
        Me.COL_DX.ReadOnly = True
        Me.COL_DX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_R
        '
        Me.COL_R.FillWeight = 80.0!
        Me.COL_R.HeaderText = "Max Support Reaction"
        Me.COL_R.Name = "COL_R"
        Me.COL_R.ReadOnly = True
        Me.COL_R.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_SupportCheck
        '
        Me.COL_SupportCheck.FillWeight = 80.0!
        Me.COL_SupportCheck.HeaderText = "Critical Support Check"
        Me.COL_SupportCheck.Name = "COL_SupportCheck"
        Me.COL_SupportCheck.ReadOnly = True
        Me.COL_SupportCheck.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ToeFS
        '
        Me.COL_ToeFS.FillWeight = 80.0!
        Me.COL_ToeFS.HeaderText = "Embedment Wall FS"
        Me.COL_ToeFS.Name = "COL_ToeFS"
        Me.COL_ToeFS.ReadOnly = True
        Me.COL_ToeFS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Comment
        '
        Me.COL_Comment.HeaderText = "Comments"
        Me.COL_Comment.Name = "COL_Comment"
        Me.COL_Comment.ReadOnly = True
        Me.COL_Comment.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_ReportWallElements)
        Me.Panel1.Controls.Add(Me.BTN_CopyTable)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.listWalls)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 747)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1517, 47)
        Me.Panel1.TabIndex = 3
        Me.Panel1.Text = "Panel1"
        '
        'CHK_ReportWallElements
        '
        Me.CHK_ReportWallElements.Checked = True
        Me.CHK_ReportWallElements.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ReportWallElements.Dock = System.Windows.Forms.DockStyle.Right
        Me.CHK_ReportWallElements.Id = "dac99c40-b142-4292-8f95-b9d74406ff63"
        Me.CHK_ReportWallElements.Location = New System.Drawing.Point(1187, 0)
        Me.CHK_ReportWallElements.Name = "CHK_ReportWallElements"
        Me.CHK_ReportWallElements.Size = New System.Drawing.Size(127, 47)
        Me.CHK_ReportWallElements.TabIndex = 10
        Me.CHK_ReportWallElements.Text = "Report wall elements"
        Me.CHK_ReportWallElements.WordWrap = True
        '
        'BTN_CopyTable
        '
        Me.BTN_CopyTable.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_CopyTable.Id = "7c220947-ce92-43ff-8cb6-a3d6171a7579"
        Me.BTN_CopyTable.Location = New System.Drawing.Point(1314, 0)
        Me.BTN_CopyTable.Name = "BTN_CopyTable"
        Me.BTN_CopyTable.Size = New System.Drawing.Size(101, 47)
        Me.BTN_CopyTable.TabIndex = 8
        Me.BTN_CopyTable.Text = "Copy Table Data"
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(1415, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(30, 47)
        Me.Panel4.TabIndex = 9
        Me.Panel4.Text = "Panel4"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(455, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(183, 20)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Select Wall"
        Me.Label2.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label2.Visible = False
        '
        'listWalls
        '
        Me.listWalls.BackColor = System.Drawing.SystemColors.Window
        Me.listWalls.Editable = False
        Me.listWalls.FormattingEnabled = False
        Me.listWalls.Id = "3189db96-f16a-42e9-8101-6c9e15f24033"
        Me.listWalls.Location = New System.Drawing.Point(457, 22)
        Me.listWalls.Name = "listWalls"
        Me.listWalls.Size = New System.Drawing.Size(182, 21)
        Me.listWalls.TabIndex = 6
        Me.listWalls.TextEditorWidth = 163
        Me.listWalls.Visible = False
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button1.Id = "8520d081-1439-405c-a0d3-c47963b925af"
        Me.Button1.Location = New System.Drawing.Point(1445, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 47)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Exit"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_GenReports)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.listDesignSections)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(443, 47)
        Me.Panel2.TabIndex = 1
        Me.Panel2.Text = "Panel2"
        '
        'BTN_GenReports
        '
        Me.BTN_GenReports.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_GenReports.Id = "6040a144-6985-4faf-ab1b-2dd15ce2ca52"
        Me.BTN_GenReports.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_GenReports.Location = New System.Drawing.Point(0, 0)
        Me.BTN_GenReports.Name = "BTN_GenReports"
        Me.BTN_GenReports.Size = New System.Drawing.Size(170, 47)
        Me.BTN_GenReports.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_GenReports.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_GenReports.TabIndex = 9
        Me.BTN_GenReports.Text = "Generate report"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(184, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(251, 20)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Available Design Sections"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'listDesignSections
        '
        Me.listDesignSections.BackColor = System.Drawing.SystemColors.Window
        Me.listDesignSections.Editable = False
        Me.listDesignSections.FormattingEnabled = False
        Me.listDesignSections.Id = "9ee33912-5fc2-42b1-a7d1-3d02eb4427fd"
        Me.listDesignSections.Location = New System.Drawing.Point(184, 21)
        Me.listDesignSections.Name = "listDesignSections"
        Me.listDesignSections.Size = New System.Drawing.Size(251, 21)
        Me.listDesignSections.TabIndex = 4
        Me.listDesignSections.TextEditorWidth = 232
        Me.listDesignSections.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TabControl1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(170, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1347, 747)
        Me.Panel3.TabIndex = 4
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TAB_Supports)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TAB_WallVsStage)
        Me.TabControl1.Controls.Add(Me.TAB_SupportRvsStage)
        Me.TabControl1.Controls.Add(Me.TAB_SupportRvsStageDS)
        Me.TabControl1.Controls.Add(Me.TAB_ToeFSvsStageDS)
        Me.TabControl1.Controls.Add(Me.TAB_SupportCheckVsStage)
        Me.TabControl1.Controls.Add(Me.TAB_ToeFS_RESByDRIVE)
        Me.TabControl1.Controls.Add(Me.TAB_WallV)
        Me.TabControl1.Controls.Add(Me.TAB_SummaryVsDS)
        Me.TabControl1.Controls.Add(Me.TAB_SummaryVsDSextended)
        Me.TabControl1.Controls.Add(Me.TAB_ExtendedOneDS)
        Me.TabControl1.Controls.Add(Me.TAB_KaKpForDS)
        Me.TabControl1.Controls.Add(Me.TAB_SupportsEach)
        Me.TabControl1.Controls.Add(Me.TAB_Reinforcement)
        Me.TabControl1.Controls.Add(Me.TAB_Lagging)
        Me.TabControl1.Controls.Add(Me.TAB_Basal)
        Me.TabControl1.Controls.Add(Me.TAB_Cracking)
        Me.TabControl1.Controls.Add(Me.TAB_RTwall)
        Me.TabControl1.Controls.Add(Me.TAB_SlopeOneDS)
        Me.TabControl1.Controls.Add(Me.TAB_WaleBeamsOneDS)
        Me.TabControl1.Controls.Add(Me.TAB_SoilNailsOneDS)
        Me.TabControl1.Controls.Add(Me.TAB_COSTS)
        Me.TabControl1.Controls.Add(Me.TAB_HeelBlocks)
        Me.TabControl1.Controls.Add(Me.TAB_Buildings)
        Me.TabControl1.Controls.Add(Me.TAB_TUNNELS_DS)
        Me.TabControl1.Controls.Add(Me.TAB_TUNNEL_SINGLE_DS)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1347, 747)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DGV_ALL)
        Me.TabPage1.Controls.Add(Me.PAN_502)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1339, 721)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Tag = "False"
        Me.TabPage1.Text = "All Design Sections"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'PAN_502
        '
        Me.PAN_502.Controls.Add(Me.LinkLabel1_502)
        Me.PAN_502.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_502.Location = New System.Drawing.Point(3, 684)
        Me.PAN_502.Name = "PAN_502"
        Me.PAN_502.Size = New System.Drawing.Size(1333, 34)
        Me.PAN_502.TabIndex = 2
        Me.PAN_502.Visible = False
        '
        'LinkLabel1_502
        '
        Me.LinkLabel1_502.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel1_502.Location = New System.Drawing.Point(0, 0)
        Me.LinkLabel1_502.Name = "LinkLabel1_502"
        Me.LinkLabel1_502.Size = New System.Drawing.Size(1333, 34)
        Me.LinkLabel1_502.TabIndex = 0
        Me.LinkLabel1_502.TabStop = True
        Me.LinkLabel1_502.Text = "WARNING: Stability analysis error code 502 detected. Model could be unsafe and re" &
    "sult in collapse. Please visit www.wallsoft-support.example for more information"
        '
        'TAB_Supports
        '
        Me.TAB_Supports.Controls.Add(Me.DGV_Supports)
        Me.TAB_Supports.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Supports.Name = "TAB_Supports"
        Me.TAB_Supports.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_Supports.Size = New System.Drawing.Size(1339, 721)
        Me.TAB_Supports.TabIndex = 1
        Me.TAB_Supports.Tag = "False"
        Me.TAB_Supports.Text = "Support Results"
        Me.TAB_Supports.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DGV_Wall)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(852, 713)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Tag = "False"
        Me.TabPage2.Text = "Wall Results"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TAB_WallVsStage
        '
        Me.TAB_WallVsStage.Controls.Add(Me.DGV_WallVsStage)
        Me.TAB_WallVsStage.Location = New System.Drawing.Point(4, 22)
        Me.TAB_WallVsStage.Name = "TAB_WallVsStage"
        Me.TAB_WallVsStage.Size = New System.Drawing.Size(852, 713)
        Me.TAB_WallVsStage.TabIndex = 3
        Me.TAB_WallVsStage.Tag = "False"
        Me.TAB_WallVsStage.Text = "Moment vs Stage"
        Me.TAB_WallVsStage.UseVisualStyleBackColor = True
        '
        'TAB_SupportRvsStage
        '
        Me.TAB_SupportRvsStage.Controls.Add(Me.DGV_SupportsVsStage)
        Me.TAB_SupportRvsStage.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SupportRvsStage.Name = "TAB_SupportRvsStage"
        Me.TAB_SupportRvsStage.Size = New System.Drawing.Size(852, 713)
        Me.TAB_SupportRvsStage.TabIndex = 4
        Me.TAB_SupportRvsStage.Tag = "False"
        Me.TAB_SupportRvsStage.Text = "Max. Support R vs Stage"
        Me.TAB_SupportRvsStage.UseVisualStyleBackColor = True
        '
        'TAB_SupportRvsStageDS
        '
        Me.TAB_SupportRvsStageDS.Controls.Add(Me.DGV_SupportDS)
        Me.TAB_SupportRvsStageDS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SupportRvsStageDS.Name = "TAB_SupportRvsStageDS"
        Me.TAB_SupportRvsStageDS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_SupportRvsStageDS.TabIndex = 5
        Me.TAB_SupportRvsStageDS.Tag = "True"
        Me.TAB_SupportRvsStageDS.Text = "Support R vs Stage"
        Me.TAB_SupportRvsStageDS.UseVisualStyleBackColor = True
        '
        'TAB_ToeFSvsStageDS
        '
        Me.TAB_ToeFSvsStageDS.Controls.Add(Me.DGV_ToeFSvsStage)
        Me.TAB_ToeFSvsStageDS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_ToeFSvsStageDS.Name = "TAB_ToeFSvsStageDS"
        Me.TAB_ToeFSvsStageDS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_ToeFSvsStageDS.TabIndex = 6
        Me.TAB_ToeFSvsStageDS.Tag = "True"
        Me.TAB_ToeFSvsStageDS.Text = "Toe FS vs Stage"
        Me.TAB_ToeFSvsStageDS.UseVisualStyleBackColor = True
        '
        'TAB_SupportCheckVsStage
        '
        Me.TAB_SupportCheckVsStage.Controls.Add(Me.DGV_SupportCheckVsStage)
        Me.TAB_SupportCheckVsStage.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SupportCheckVsStage.Name = "TAB_SupportCheckVsStage"
        Me.TAB_SupportCheckVsStage.Size = New System.Drawing.Size(852, 713)
        Me.TAB_SupportCheckVsStage.TabIndex = 7
        Me.TAB_SupportCheckVsStage.Tag = "True"
        Me.TAB_SupportCheckVsStage.Text = "Support Check vs Stage"
        Me.TAB_SupportCheckVsStage.UseVisualStyleBackColor = True
        '
        'TAB_ToeFS_RESByDRIVE
        '
        Me.TAB_ToeFS_RESByDRIVE.Controls.Add(Me.DGV_ToeFSResistDrive)
        Me.TAB_ToeFS_RESByDRIVE.Location = New System.Drawing.Point(4, 22)
        Me.TAB_ToeFS_RESByDRIVE.Name = "TAB_ToeFS_RESByDRIVE"
        Me.TAB_ToeFS_RESByDRIVE.Size = New System.Drawing.Size(852, 713)
        Me.TAB_ToeFS_RESByDRIVE.TabIndex = 8
        Me.TAB_ToeFS_RESByDRIVE.Tag = "True"
        Me.TAB_ToeFS_RESByDRIVE.Text = "Toe FS Resist / Drive"
        Me.TAB_ToeFS_RESByDRIVE.UseVisualStyleBackColor = True
        '
        'TAB_WallV
        '
        Me.TAB_WallV.Controls.Add(Me.DGV_Shear)
        Me.TAB_WallV.Location = New System.Drawing.Point(4, 22)
        Me.TAB_WallV.Name = "TAB_WallV"
        Me.TAB_WallV.Size = New System.Drawing.Size(852, 713)
        Me.TAB_WallV.TabIndex = 9
        Me.TAB_WallV.Tag = "False"
        Me.TAB_WallV.Text = "Shear vs Stage"
        Me.TAB_WallV.UseVisualStyleBackColor = True
        '
        'TAB_SummaryVsDS
        '
        Me.TAB_SummaryVsDS.Controls.Add(Me.DGV_DSview)
        Me.TAB_SummaryVsDS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SummaryVsDS.Name = "TAB_SummaryVsDS"
        Me.TAB_SummaryVsDS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_SummaryVsDS.TabIndex = 10
        Me.TAB_SummaryVsDS.Tag = "False"
        Me.TAB_SummaryVsDS.Text = "Design Section Summary"
    End Sub

End Class
End Namespace
