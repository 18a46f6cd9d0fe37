Namespace DEEPEX2014
Partial Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SummaryPage))
        Me.DGV_Costs_Support.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Costs_Support.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Costs_Support.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Costs_Support.Name = "DGV_Costs_Support"
        Me.DGV_Costs_Support.RowHeadersWidth = 100
        Me.DGV_Costs_Support.Size = New System.Drawing.Size(796, 638)
        Me.DGV_Costs_Support.TabIndex = 1
        '
        'Tab_Cost_Walers
        '
        Me.Tab_Cost_Walers.ActiveControl = Nothing
        Me.Tab_Cost_Walers.Controls.Add(Me.DGV_Costs_Walers)
        Me.Tab_Cost_Walers.KeyTip = Nothing
        Me.Tab_Cost_Walers.Name = "Tab_Cost_Walers"
        Me.Tab_Cost_Walers.Size = New System.Drawing.Size(796, 638)
        Me.Tab_Cost_Walers.TabIndex = 3
        Me.Tab_Cost_Walers.Text = "Waler costs"
        '
        'DGV_Costs_Walers
        '
        Me.DGV_Costs_Walers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Costs_Walers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Costs_Walers.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Costs_Walers.Name = "DGV_Costs_Walers"
        Me.DGV_Costs_Walers.RowHeadersWidth = 100
        Me.DGV_Costs_Walers.Size = New System.Drawing.Size(796, 638)
        Me.DGV_Costs_Walers.TabIndex = 1
        '
        'Tab_Cost_Excavation
        '
        Me.Tab_Cost_Excavation.ActiveControl = Nothing
        Me.Tab_Cost_Excavation.Controls.Add(Me.DGV_Costs_Excavation)
        Me.Tab_Cost_Excavation.KeyTip = Nothing
        Me.Tab_Cost_Excavation.Name = "Tab_Cost_Excavation"
        Me.Tab_Cost_Excavation.Size = New System.Drawing.Size(796, 638)
        Me.Tab_Cost_Excavation.TabIndex = 4
        Me.Tab_Cost_Excavation.Text = "Excavation costs"
        '
        'DGV_Costs_Excavation
        '
        Me.DGV_Costs_Excavation.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Costs_Excavation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Costs_Excavation.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Costs_Excavation.Name = "DGV_Costs_Excavation"
        Me.DGV_Costs_Excavation.RowHeadersWidth = 100
        Me.DGV_Costs_Excavation.Size = New System.Drawing.Size(796, 638)
        Me.DGV_Costs_Excavation.TabIndex = 1
        '
        'Tab_Cost_Dewatering
        '
        Me.Tab_Cost_Dewatering.ActiveControl = Nothing
        Me.Tab_Cost_Dewatering.Controls.Add(Me.DGV_Costs_Dewatering)
        Me.Tab_Cost_Dewatering.KeyTip = Nothing
        Me.Tab_Cost_Dewatering.Name = "Tab_Cost_Dewatering"
        Me.Tab_Cost_Dewatering.Size = New System.Drawing.Size(796, 638)
        Me.Tab_Cost_Dewatering.TabIndex = 5
        Me.Tab_Cost_Dewatering.Text = "Dewatering costs"
        '
        'DGV_Costs_Dewatering
        '
        Me.DGV_Costs_Dewatering.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Costs_Dewatering.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Costs_Dewatering.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Costs_Dewatering.Name = "DGV_Costs_Dewatering"
        Me.DGV_Costs_Dewatering.RowHeadersWidth = 100
        Me.DGV_Costs_Dewatering.Size = New System.Drawing.Size(796, 638)
        Me.DGV_Costs_Dewatering.TabIndex = 1
        '
        'TAB_HeelBlocks
        '
        Me.TAB_HeelBlocks.Controls.Add(Me.DGV_HeelBlocks)
        Me.TAB_HeelBlocks.Location = New System.Drawing.Point(4, 22)
        Me.TAB_HeelBlocks.Name = "TAB_HeelBlocks"
        Me.TAB_HeelBlocks.Size = New System.Drawing.Size(852, 713)
        Me.TAB_HeelBlocks.TabIndex = 24
        Me.TAB_HeelBlocks.Tag = "True"
        Me.TAB_HeelBlocks.Text = "Passive heelblock results"
        Me.TAB_HeelBlocks.UseVisualStyleBackColor = True
        '
        'DGV_HeelBlocks
        '
        Me.DGV_HeelBlocks.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_HeelBlocks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_HeelBlocks.Location = New System.Drawing.Point(0, 0)
        Me.DGV_HeelBlocks.Name = "DGV_HeelBlocks"
        Me.DGV_HeelBlocks.RowHeadersWidth = 100
        Me.DGV_HeelBlocks.Size = New System.Drawing.Size(852, 713)
        Me.DGV_HeelBlocks.TabIndex = 2
        '
        'TAB_Buildings
        '
        Me.TAB_Buildings.Controls.Add(Me.DGV_Buildings)
        Me.TAB_Buildings.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Buildings.Name = "TAB_Buildings"
        Me.TAB_Buildings.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_Buildings.Size = New System.Drawing.Size(852, 713)
        Me.TAB_Buildings.TabIndex = 25
        Me.TAB_Buildings.Text = "Building Damage"
        Me.TAB_Buildings.UseVisualStyleBackColor = True
        '
        'DGV_Buildings
        '
        Me.DGV_Buildings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Buildings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Buildings.Location = New System.Drawing.Point(3, 3)
        Me.DGV_Buildings.Name = "DGV_Buildings"
        Me.DGV_Buildings.Size = New System.Drawing.Size(846, 707)
        Me.DGV_Buildings.TabIndex = 0
        '
        'TAB_TUNNELS_DS
        '
        Me.TAB_TUNNELS_DS.Controls.Add(Me.DGV_TUNNEL_ALL_DS)
        Me.TAB_TUNNELS_DS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_TUNNELS_DS.Name = "TAB_TUNNELS_DS"
        Me.TAB_TUNNELS_DS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_TUNNELS_DS.TabIndex = 26
        Me.TAB_TUNNELS_DS.Text = "Tunnel Summary"
        Me.TAB_TUNNELS_DS.UseVisualStyleBackColor = True
        '
        'DGV_TUNNEL_ALL_DS
        '
        Me.DGV_TUNNEL_ALL_DS.AllowUserToAddRows = False
        Me.DGV_TUNNEL_ALL_DS.AllowUserToDeleteRows = False
        Me.DGV_TUNNEL_ALL_DS.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_TUNNEL_ALL_DS.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_TUNNEL_ALL_DS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_TUNNEL_ALL_DS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_TUNNEL_ALL_DS.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_TUNNEL_ALL_DS.Location = New System.Drawing.Point(0, 0)
        Me.DGV_TUNNEL_ALL_DS.Name = "DGV_TUNNEL_ALL_DS"
        Me.DGV_TUNNEL_ALL_DS.ReadOnly = True
        Me.DGV_TUNNEL_ALL_DS.RowHeadersWidth = 250
        Me.DGV_TUNNEL_ALL_DS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_TUNNEL_ALL_DS.Size = New System.Drawing.Size(852, 713)
        Me.DGV_TUNNEL_ALL_DS.TabIndex = 8
        '
        'TAB_TUNNEL_SINGLE_DS
        '
        Me.TAB_TUNNEL_SINGLE_DS.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TAB_TUNNEL_SINGLE_DS.Controls.Add(Me.DGV_TUNNEL_DS)
        Me.TAB_TUNNEL_SINGLE_DS.Controls.Add(Me.GroupBox2)
        Me.TAB_TUNNEL_SINGLE_DS.Location = New System.Drawing.Point(4, 22)
        Me.TAB_TUNNEL_SINGLE_DS.Name = "TAB_TUNNEL_SINGLE_DS"
        Me.TAB_TUNNEL_SINGLE_DS.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_TUNNEL_SINGLE_DS.Size = New System.Drawing.Size(852, 713)
        Me.TAB_TUNNEL_SINGLE_DS.TabIndex = 27
        Me.TAB_TUNNEL_SINGLE_DS.Tag = "True"
        Me.TAB_TUNNEL_SINGLE_DS.Text = "TabPage3"
        '
        'DGV_TUNNEL_DS
        '
        Me.DGV_TUNNEL_DS.AllowUserToAddRows = False
        Me.DGV_TUNNEL_DS.AllowUserToDeleteRows = False
        Me.DGV_TUNNEL_DS.BackgroundColor = System.Drawing.SystemColors.ActiveCaption
        Me.DGV_TUNNEL_DS.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.DGV_TUNNEL_DS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_TUNNEL_DS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_TUNNEL_DS.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_TUNNEL_DS.Location = New System.Drawing.Point(3, 43)
        Me.DGV_TUNNEL_DS.Name = "DGV_TUNNEL_DS"
        Me.DGV_TUNNEL_DS.ReadOnly = True
        Me.DGV_TUNNEL_DS.RowHeadersWidth = 250
        Me.DGV_TUNNEL_DS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_TUNNEL_DS.Size = New System.Drawing.Size(846, 667)
        Me.DGV_TUNNEL_DS.TabIndex = 9
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5T)
        Me.GroupBox2.Controls.Add(Me.CBX_TUNNEL2D)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(846, 40)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select 2D Tunnel to view summary"
        '
        'Label5T
        '
        Me.Label5T.Location = New System.Drawing.Point(7, 15)
        Me.Label5T.Name = "Label5T"
        Me.Label5T.Size = New System.Drawing.Size(183, 20)
        Me.Label5T.TabIndex = 8
        Me.Label5T.Text = "Tunnel Instance"
        Me.Label5T.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5T.Visible = False
        '
        'CBX_TUNNEL2D
        '
        Me.CBX_TUNNEL2D.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TUNNEL2D.FormattingEnabled = True
        Me.CBX_TUNNEL2D.Location = New System.Drawing.Point(193, 15)
        Me.CBX_TUNNEL2D.Name = "CBX_TUNNEL2D"
        Me.CBX_TUNNEL2D.Size = New System.Drawing.Size(200, 21)
        Me.CBX_TUNNEL2D.TabIndex = 0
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
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.NavigationBar1)
        Me.Panel5.Controls.Add(Me.BTN_FrameRES)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(170, 747)
        Me.Panel5.TabIndex = 5
        '
        'BTN_FrameRES
        '
        Me.BTN_FrameRES.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_FrameRES.Id = "193cc765-d2f4-404c-ae3f-c03dfc62bc96"
        Me.BTN_FrameRES.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_FrameRES.Location = New System.Drawing.Point(0, 700)
        Me.BTN_FrameRES.Name = "BTN_FrameRES"
        Me.BTN_FrameRES.Size = New System.Drawing.Size(170, 47)
        Me.BTN_FrameRES.TabIndex = 10
        Me.BTN_FrameRES.Text = "3D Frames (strut -wales etc)"
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.HeaderText = "Calculation Result"
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.ReadOnly = True
        Me.DataGridViewTextBoxColumn20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn22.HeaderText = "Wall Displacement"
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.ReadOnly = True
        Me.DataGridViewTextBoxColumn22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn22.Width = 60
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.HeaderText = "Settlement"
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        Me.DataGridViewTextBoxColumn23.ReadOnly = True
        Me.DataGridViewTextBoxColumn23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn23.Width = 50
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn24.HeaderText = "Wall Moment"
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.ReadOnly = True
        Me.DataGridViewTextBoxColumn24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn24.Width = 60
        '
        'COL_WallM22
        '
        Me.COL_WallM22.HeaderText = "Wall Moment"
        Me.COL_WallM22.Name = "COL_WallM22"
        Me.COL_WallM22.ReadOnly = True
        Me.COL_WallM22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn25.HeaderText = "Wall Shear"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.ReadOnly = True
        Me.DataGridViewTextBoxColumn25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn25.Width = 60
        '
        'COL_Shear22
        '
        Me.COL_Shear22.HeaderText = "Wall Shear"
        Me.COL_Shear22.Name = "COL_Shear22"
        Me.COL_Shear22.ReadOnly = True
        Me.COL_Shear22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.HeaderText = "STR Combined Wall Ratio"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.ReadOnly = True
        Me.DataGridViewTextBoxColumn26.Width = 50
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.HeaderText = "STR Moment Wall Ratio"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.ReadOnly = True
        Me.DataGridViewTextBoxColumn27.Width = 50
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.HeaderText = "STR Shear Wall Ratio"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.ReadOnly = True
        Me.DataGridViewTextBoxColumn28.Width = 50
        '
        'COL_FIC2
        '
        Me.COL_FIC2.HeaderText = "Concrete Service Stress Wall Ratio FIC"
        Me.COL_FIC2.Name = "COL_FIC2"
        Me.COL_FIC2.ReadOnly = True
        Me.COL_FIC2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FIS2
        '
        Me.COL_FIS2.HeaderText = "Reinforcement Service Stress Ratio FIS "
        Me.COL_FIS2.Name = "COL_FIS2"
        Me.COL_FIS2.ReadOnly = True
        Me.COL_FIS2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn29.HeaderText = "Max Support Reaction"
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        Me.DataGridViewTextBoxColumn29.ReadOnly = True
        Me.DataGridViewTextBoxColumn29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn29.Width = 60
        '
        'COL_SupporR22
        '
        Me.COL_SupporR22.HeaderText = "Max Support Reaction"
        Me.COL_SupporR22.Name = "COL_SupporR22"
        Me.COL_SupporR22.ReadOnly = True
        Me.COL_SupporR22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn30.HeaderText = "Critical Support Check"
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.ReadOnly = True
        Me.DataGridViewTextBoxColumn30.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn30.Width = 50
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.HeaderText = "STR Support Ratio"
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.ReadOnly = True
        Me.DataGridViewTextBoxColumn31.Width = 50
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.HeaderText = "Support Geotech Capacity Ratio (pull out) "
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        Me.DataGridViewTextBoxColumn32.ReadOnly = True
        Me.DataGridViewTextBoxColumn32.Width = 50
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.HeaderText = "FS Basal"
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.ReadOnly = True
        Me.DataGridViewTextBoxColumn33.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn33.Width = 50
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.HeaderText = "Toe FS Passive (LEM)"
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        Me.DataGridViewTextBoxColumn34.ReadOnly = True
        Me.DataGridViewTextBoxColumn34.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn34.Width = 50
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.HeaderText = "Toe FS Rotation (LEM)"
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        Me.DataGridViewTextBoxColumn35.ReadOnly = True
        Me.DataGridViewTextBoxColumn35.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn35.Width = 50
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.HeaderText = "Toe FS Length (LEM)"
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        Me.DataGridViewTextBoxColumn36.ReadOnly = True
        Me.DataGridViewTextBoxColumn36.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn36.Width = 50
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.HeaderText = "Zcut (NL)"
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        Me.DataGridViewTextBoxColumn37.ReadOnly = True
        Me.DataGridViewTextBoxColumn37.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn37.Width = 50
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.HeaderText = "FS Mobilized Passive (NL)"
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        Me.DataGridViewTextBoxColumn38.ReadOnly = True
        Me.DataGridViewTextBoxColumn38.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn38.Width = 50
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.HeaderText = "True/Min. Active (NL)"
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        Me.DataGridViewTextBoxColumn39.ReadOnly = True
        Me.DataGridViewTextBoxColumn39.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn39.Width = 50
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.HeaderText = "Hydraulic Heave FS"
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        Me.DataGridViewTextBoxColumn40.ReadOnly = True
        Me.DataGridViewTextBoxColumn40.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn40.Width = 50
        '
        'COL_Qflow2
        '
        Me.COL_Qflow2.HeaderText = "Q flow"
        Me.COL_Qflow2.Name = "COL_Qflow2"
        Me.COL_Qflow2.ReadOnly = True
        Me.COL_Qflow2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Qflow2.Width = 60
        '
        'COL_FSlope
        '
        Me.COL_FSlope.HeaderText = "FS slope"
        Me.COL_FSlope.Name = "COL_FSlope"
        Me.COL_FSlope.ReadOnly = True
        Me.COL_FSlope.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FSlope.Width = 60
        '
        'COL_COST_STAGE
        '
        Me.COL_COST_STAGE.HeaderText = "Accumulated cost"
        Me.COL_COST_STAGE.Name = "COL_COST_STAGE"
        Me.COL_COST_STAGE.ReadOnly = True
        Me.COL_COST_STAGE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Hoop_FS_Stage
        '
        Me.COL_Hoop_FS_Stage.HeaderText = "Hoop FS Buckling"
        Me.COL_Hoop_FS_Stage.Name = "COL_Hoop_FS_Stage"
        Me.COL_Hoop_FS_Stage.ReadOnly = True
        '
        'COL_Hoop_Fmax_Stage
        '
        Me.COL_Hoop_Fmax_Stage.HeaderText = "Max. Hoop Force"
        Me.COL_Hoop_Fmax_Stage.Name = "COL_Hoop_Fmax_Stage"
        Me.COL_Hoop_Fmax_Stage.ReadOnly = True
        '
        'COL_Hoop_Stress_Stage
        '
        Me.COL_Hoop_Stress_Stage.HeaderText = "Max. Hoop Stress"
        Me.COL_Hoop_Stress_Stage.Name = "COL_Hoop_Stress_Stage"
        Me.COL_Hoop_Stress_Stage.ReadOnly = True
        '
        'COL_FScircDS
        '
        Me.COL_FScircDS.HeaderText = "FScircular"
        Me.COL_FScircDS.Name = "COL_FScircDS"
        Me.COL_FScircDS.ReadOnly = True
        Me.COL_FScircDS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FS_TipWedge
        '
        Me.COL_FS_TipWedge.HeaderText = "FS.tip.wedge"
        Me.COL_FS_TipWedge.Name = "COL_FS_TipWedge"
        Me.COL_FS_TipWedge.ReadOnly = True
        Me.COL_FS_TipWedge.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column35
        '
        Me.Column35.FillWeight = 60.0!
        Me.Column35.HeaderText = "FS.c.PHI"
        Me.Column35.Name = "Column35"
        Me.Column35.ReadOnly = True
        Me.Column35.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column35.Width = 60
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.HeaderText = "Calculation Result"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        Me.DataGridViewTextBoxColumn21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn17.HeaderText = "Wall Displacement"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        Me.DataGridViewTextBoxColumn17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn17.Width = 60
        '
        'COL_DZ
        '
        Me.COL_DZ.HeaderText = "Settlement"
        Me.COL_DZ.Name = "COL_DZ"
        Me.COL_DZ.ReadOnly = True
        Me.COL_DZ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_DZ.Width = 50
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn11.HeaderText = "Wall Moment"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn11.ToolTipText = "Max. Wall Moment per unitl length of wall"
        Me.DataGridViewTextBoxColumn11.Width = 60
        '
        'COL_WallMelement
        '
        Me.COL_WallMelement.HeaderText = "Wall Moment"
        Me.COL_WallMelement.Name = "COL_WallMelement"
        Me.COL_WallMelement.ReadOnly = True
        Me.COL_WallMelement.ToolTipText = "Max. Wall Moment per wall element (for spacing s)"
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn16.HeaderText = "Wall Shear"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        Me.DataGridViewTextBoxColumn16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn16.ToolTipText = "Max. Wall Shear per unitl length of wall"
        Me.DataGridViewTextBoxColumn16.Width = 60
        '
        'COL_ShearElement
        '
        Me.COL_ShearElement.HeaderText = "Wall Shear"
        Me.COL_ShearElement.Name = "COL_ShearElement"
        Me.COL_ShearElement.ReadOnly = True
        Me.COL_ShearElement.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_STR1
        '
        Me.COL_STR1.HeaderText = "STR Combined Wall Ratio"
        Me.COL_STR1.Name = "COL_STR1"
        Me.COL_STR1.ReadOnly = True
        Me.COL_STR1.Width = 50
        '
        'COL_STR2
        '
        Me.COL_STR2.HeaderText = "STR Moment Wall Ratio"
        Me.COL_STR2.Name = "COL_STR2"
        Me.COL_STR2.ReadOnly = True
        Me.COL_STR2.Width = 50
        '
        'COL_STR3
        '
        Me.COL_STR3.HeaderText = "STR Shear Wall Ratio"
        Me.COL_STR3.Name = "COL_STR3"
        Me.COL_STR3.ReadOnly = True
        Me.COL_STR3.Width = 50
        '
        'COL_FIC1
        '
        Me.COL_FIC1.HeaderText = "Wall Concrete Service Stress Ratio FIC"
        Me.COL_FIC1.Name = "COL_FIC1"
        Me.COL_FIC1.ReadOnly = True
        Me.COL_FIC1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FIC1.Width = 50
        '
        'COL_FIS1
        '
        Me.COL_FIS1.HeaderText = "Wall Reinforcement Service Stress Ratio FIS"
        Me.COL_FIS1.Name = "COL_FIS1"
        Me.COL_FIS1.ReadOnly = True
        Me.COL_FIS1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FIS1.Width = 50
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn18.HeaderText = "Max Support Reaction"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        Me.DataGridViewTextBoxColumn18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn18.ToolTipText = "Max support reaction per unit length"
        Me.DataGridViewTextBoxColumn18.Width = 60
        '
        'COL_SupportRmax1
        '
        Me.COL_SupportRmax1.HeaderText = "Max Support Reaction"
        Me.COL_SupportRmax1.Name = "COL_SupportRmax1"
        Me.COL_SupportRmax1.ReadOnly = True
        Me.COL_SupportRmax1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_SupportRmax1.ToolTipText = "Max support reaction"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn19.HeaderText = "Critical Support Check"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.ReadOnly = True
        Me.DataGridViewTextBoxColumn19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn19.Width = 50
        '
        'COL_STR4
        '
        Me.COL_STR4.HeaderText = "STR Support Ratio"
        Me.COL_STR4.Name = "COL_STR4"
        Me.COL_STR4.ReadOnly = True
        Me.COL_STR4.Width = 50
        '
        'COL_GEO1
        '
        Me.COL_GEO1.HeaderText = "Support Geotech Capacity Ratio (pull out) "
        Me.COL_GEO1.Name = "COL_GEO1"
        Me.COL_GEO1.ReadOnly = True
        Me.COL_GEO1.Width = 50
        '
        'COL_FSbasal
        '
        Me.COL_FSbasal.HeaderText = "FS Basal"
        Me.COL_FSbasal.Name = "COL_FSbasal"
        Me.COL_FSbasal.ReadOnly = True
        Me.COL_FSbasal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FSbasal.Width = 50
        '
        'COL_FS_PAS
        '
        Me.COL_FS_PAS.HeaderText = "Toe FS Passive (LEM)"
        Me.COL_FS_PAS.Name = "COL_FS_PAS"
        Me.COL_FS_PAS.ReadOnly = True
        Me.COL_FS_PAS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FS_PAS.Width = 50
        '
        'COL_FS_ROT
        '
        Me.COL_FS_ROT.HeaderText = "Toe FS Rotation (LEM)"
        Me.COL_FS_ROT.Name = "COL_FS_ROT"
        Me.COL_FS_ROT.ReadOnly = True
        Me.COL_FS_ROT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FS_ROT.Width = 50
        '
        'COL_FS_Length
        '
        Me.COL_FS_Length.HeaderText = "Toe FS Length (LEM)"
        Me.COL_FS_Length.Name = "COL_FS_Length"
        Me.COL_FS_Length.ReadOnly = True
        Me.COL_FS_Length.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FS_Length.Width = 50
        '
        'COL_FS_ZCUT
        '
        Me.COL_FS_ZCUT.HeaderText = "Zcut (NL)"
        Me.COL_FS_ZCUT.Name = "COL_FS_ZCUT"
        Me.COL_FS_ZCUT.ReadOnly = True
        Me.COL_FS_ZCUT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FS_ZCUT.Width = 50
        '
        'COL_FS_mob
        '
        Me.COL_FS_mob.HeaderText = "FS Mobilized Passive (NL)"
        Me.COL_FS_mob.Name = "COL_FS_mob"
        Me.COL_FS_mob.ReadOnly = True
        Me.COL_FS_mob.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FS_mob.Width = 50
        '
        'COL_FS_Active
        '
        Me.COL_FS_Active.HeaderText = "True/Min. Active (NL)"
        Me.COL_FS_Active.Name = "COL_FS_Active"
        Me.COL_FS_Active.ReadOnly = True
        Me.COL_FS_Active.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FS_Active.Width = 50
        '
        'COL_FS_HYD
        '
        Me.COL_FS_HYD.HeaderText = "Hydraulic Heave FS"
        Me.COL_FS_HYD.Name = "COL_FS_HYD"
        Me.COL_FS_HYD.ReadOnly = True
        Me.COL_FS_HYD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FS_HYD.Width = 50
        '
        'COL_Qflow
        '
        Me.COL_Qflow.HeaderText = "Q flow"
        Me.COL_Qflow.Name = "COL_Qflow"
        Me.COL_Qflow.ReadOnly = True
        Me.COL_Qflow.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Qflow.Width = 60
        '
        'COL_FS_Slope
        '
        Me.COL_FS_Slope.HeaderText = "FS Slope"
        Me.COL_FS_Slope.Name = "COL_FS_Slope"
        Me.COL_FS_Slope.ReadOnly = True
        Me.COL_FS_Slope.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FS_Slope.Width = 60
        '
        'COL_COST
        '
        Me.COL_COST.HeaderText = "Total cost"
        Me.COL_COST.Name = "COL_COST"
        Me.COL_COST.ReadOnly = True
        '
        'COL_HOOP_FSBuck
        '
        Me.COL_HOOP_FSBuck.HeaderText = "Hoop FS Buckling"
        Me.COL_HOOP_FSBuck.Name = "COL_HOOP_FSBuck"
        Me.COL_HOOP_FSBuck.ReadOnly = True
        '
        'COL_Hoop_MaxF
        '
        Me.COL_Hoop_MaxF.HeaderText = "Max. Hoop Force"
        Me.COL_Hoop_MaxF.Name = "COL_Hoop_MaxF"
        Me.COL_Hoop_MaxF.ReadOnly = True
        '
        'COL_HOOP_Max_Sigma
        '
        Me.COL_HOOP_Max_Sigma.HeaderText = "Max. Hoop Stress"
        Me.COL_HOOP_Max_Sigma.Name = "COL_HOOP_Max_Sigma"
        Me.COL_HOOP_Max_Sigma.ReadOnly = True
        '
        'COL_FScircALL
        '
        Me.COL_FScircALL.HeaderText = "FS.circular"
        Me.COL_FScircALL.Name = "COL_FScircALL"
        Me.COL_FScircALL.ReadOnly = True
        Me.COL_FScircALL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FS_TipWedge2
        '
        Me.COL_FS_TipWedge2.HeaderText = "FS.tip.wedge"
        Me.COL_FS_TipWedge2.Name = "COL_FS_TipWedge2"
        Me.COL_FS_TipWedge2.ReadOnly = True
        Me.COL_FS_TipWedge2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column36
        '
        Me.Column36.HeaderText = "FS.c.PHI"
        Me.Column36.Name = "Column36"
        Me.Column36.ReadOnly = True
        Me.Column36.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column36.Width = 60
        '
        'FRM_SummaryPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1517, 794)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_SummaryPage"
        Me.ShowInTaskbar = False
        Me.Text = "Analysis and Checking Summary"
        Me.NavigationBar1.ResumeLayout(False)
        Me.NavigationBar1.PerformLayout()
        CType(Me.DGV_ALL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Supports, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Wall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_WallVsStage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_SupportsVsStage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_SupportDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_ToeFSvsStage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_SupportCheckVsStage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_ToeFSResistDrive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Shear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_DSview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.PAN_502.ResumeLayout(False)
        Me.TAB_Supports.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TAB_WallVsStage.ResumeLayout(False)
        Me.TAB_SupportRvsStage.ResumeLayout(False)
        Me.TAB_SupportRvsStageDS.ResumeLayout(False)
        Me.TAB_ToeFSvsStageDS.ResumeLayout(False)
        Me.TAB_SupportCheckVsStage.ResumeLayout(False)
        Me.TAB_ToeFS_RESByDRIVE.ResumeLayout(False)
        Me.TAB_WallV.ResumeLayout(False)
        Me.TAB_SummaryVsDS.ResumeLayout(False)
        Me.TAB_SummaryVsDSextended.ResumeLayout(False)
        CType(Me.DGV_ExtendedSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_ExtendedOneDS.ResumeLayout(False)
        CType(Me.DGV_ExtendedOneDS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_KaKpForDS.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGV_KaUP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_KpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_SupportsEach.ResumeLayout(False)
        CType(Me.DGV_SupportsEach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Reinforcement.ResumeLayout(False)
        CType(Me.DGV_Reinforcement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Lagging.ResumeLayout(False)
        CType(Me.DGV_Lag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TAB_Basal.ResumeLayout(False)
        CType(Me.DGV_BasalFS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Cracking.ResumeLayout(False)
        CType(Me.DGV_Cracking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_RTwall.ResumeLayout(False)
        CType(Me.DGV_RT_Wall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_SlopeOneDS.ResumeLayout(False)
        CType(Me.DGR_SlopeOne, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_WaleBeamsOneDS.ResumeLayout(False)
        CType(Me.DGV_WalesOneDS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_SoilNailsOneDS.ResumeLayout(False)
        CType(Me.DGR_SoilNailsOneDS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_COSTS.ResumeLayout(False)
        CType(Me.Tab_CostsAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Cost_Summary.ResumeLayout(False)
        CType(Me.DGV_Costs_All, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Cost_Walls.ResumeLayout(False)
        CType(Me.DGV_Costs_Wall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Cost_Supports.ResumeLayout(False)
        CType(Me.DGV_Costs_Support, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Cost_Walers.ResumeLayout(False)
        CType(Me.DGV_Costs_Walers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Cost_Excavation.ResumeLayout(False)
        CType(Me.DGV_Costs_Excavation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Cost_Dewatering.ResumeLayout(False)
        CType(Me.DGV_Costs_Dewatering, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_HeelBlocks.ResumeLayout(False)
        CType(Me.DGV_HeelBlocks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Buildings.ResumeLayout(False)
        CType(Me.DGV_Buildings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_TUNNELS_DS.ResumeLayout(False)
        CType(Me.DGV_TUNNEL_ALL_DS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_TUNNEL_SINGLE_DS.ResumeLayout(False)
        CType(Me.DGV_TUNNEL_DS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.CNTM_Right.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
