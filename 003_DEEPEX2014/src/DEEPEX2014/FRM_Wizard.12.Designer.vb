Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()

        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.PAN_MSE_R_STEP)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.LAB_L50)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.TXT_MSE_Embed)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.Label101)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.Label98)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.Label97)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.CBX_MSE_R_SECTION)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.CBX_MSE_R_TYPE)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.CHK_MSE_ModelOnlyLastStage)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.LAB_L51)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.TXT_MSE_PanelH)
        Me.GRB_MSE_OPTS_PRECAST.Controls.Add(Me.Label102)
        Me.GRB_MSE_OPTS_PRECAST.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_MSE_OPTS_PRECAST.Location = New System.Drawing.Point(0, 367)
        Me.GRB_MSE_OPTS_PRECAST.Name = "GRB_MSE_OPTS_PRECAST"
        Me.GRB_MSE_OPTS_PRECAST.Size = New System.Drawing.Size(498, 370)
        Me.GRB_MSE_OPTS_PRECAST.TabIndex = 41
        Me.GRB_MSE_OPTS_PRECAST.TabStop = False
        Me.GRB_MSE_OPTS_PRECAST.Text = "MSE Reinforcement"
        Me.GRB_MSE_OPTS_PRECAST.Visible = False
        '
        'PAN_MSE_TRAFFIC
        '
        Me.PAN_MSE_TRAFFIC.Controls.Add(Me.PAN_BarrierStickup)
        Me.PAN_MSE_TRAFFIC.Controls.Add(Me.PAN_MSE_Barrier)
        Me.PAN_MSE_TRAFFIC.Controls.Add(Me.Label121)
        Me.PAN_MSE_TRAFFIC.Controls.Add(Me.CBX_MSE_TrafficBarrier)
        Me.PAN_MSE_TRAFFIC.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_MSE_TRAFFIC.Location = New System.Drawing.Point(3, 241)
        Me.PAN_MSE_TRAFFIC.Name = "PAN_MSE_TRAFFIC"
        Me.PAN_MSE_TRAFFIC.Size = New System.Drawing.Size(492, 126)
        Me.PAN_MSE_TRAFFIC.TabIndex = 28
        Me.PAN_MSE_TRAFFIC.Visible = False
        '
        'PAN_BarrierStickup
        '
        Me.PAN_BarrierStickup.Controls.Add(Me.LAB_L96)
        Me.PAN_BarrierStickup.Controls.Add(Me.TXT_Barrier_Xclear)
        Me.PAN_BarrierStickup.Controls.Add(Me.Label130)
        Me.PAN_BarrierStickup.Controls.Add(Me.Label122)
        Me.PAN_BarrierStickup.Controls.Add(Me.TXT_BarrierStickup)
        Me.PAN_BarrierStickup.Controls.Add(Me.Label128)
        Me.PAN_BarrierStickup.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_BarrierStickup.Location = New System.Drawing.Point(0, 33)
        Me.PAN_BarrierStickup.Name = "PAN_BarrierStickup"
        Me.PAN_BarrierStickup.Size = New System.Drawing.Size(492, 39)
        Me.PAN_BarrierStickup.TabIndex = 29
        Me.PAN_BarrierStickup.Visible = False
        '
        'LAB_L96
        '
        Me.LAB_L96.Location = New System.Drawing.Point(449, ProblemType_SegmentedUnderpin)
        Me.LAB_L96.Name = "LAB_L96"
        Me.LAB_L96.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L96.TabIndex = ProblemType_Cofferdam_3D
        Me.LAB_L96.Text = "ft"
        '
        'TXT_Barrier_Xclear
        '
        Me.TXT_Barrier_Xclear.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Barrier_Xclear.Id = "2552ae33-c8dc-49e6-bca0-338ef6def29f"
        Me.TXT_Barrier_Xclear.Location = New System.Drawing.Point(388, 8)
        Me.TXT_Barrier_Xclear.Name = "TXT_Barrier_Xclear"
        Me.TXT_Barrier_Xclear.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_Barrier_Xclear.TabIndex = ProblemType_Cofferdam
        Me.TXT_Barrier_Xclear.Text = "3"
        Me.TXT_Barrier_Xclear.TextEditorWidth = 51
        '
        'Label130
        '
        Me.Label130.Location = New System.Drawing.Point(291, ProblemType_SegmentedUnderpin)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(92, ProblemType_TieredWall)
        Me.Label130.TabIndex = ProblemType_3D_ArbitaryPerimeter
        Me.Label130.Text = "Clearance from wall"
        Me.Label130.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label122
        '
        Me.Label122.Location = New System.Drawing.Point(237, ProblemType_SegmentedUnderpin)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.Label122.TabIndex = ProblemType_QuayWall_WaveBarrier
        Me.Label122.Text = "ft"
        '
        'TXT_BarrierStickup
        '
        Me.TXT_BarrierStickup.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BarrierStickup.Id = "dbfbdfc5-0ecd-4dd4-935f-6f3983238f34"
        Me.TXT_BarrierStickup.Location = New System.Drawing.Point(176, 8)
        Me.TXT_BarrierStickup.Name = "TXT_BarrierStickup"
        Me.TXT_BarrierStickup.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_BarrierStickup.TabIndex = ProblemType_MSE_PrecastPanels
        Me.TXT_BarrierStickup.Text = "3"
        Me.TXT_BarrierStickup.TextEditorWidth = 51
        '
        'Label128
        '
        Me.Label128.Location = New System.Drawing.Point(79, ProblemType_SegmentedUnderpin)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(90, ProblemType_TieredWall)
        Me.Label128.TabIndex = ProblemType_MSE_BlockWall
        Me.Label128.Text = "Stickup"
        Me.Label128.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_MSE_Barrier
        '
        Me.PAN_MSE_Barrier.Controls.Add(Me.LAB_L95)
        Me.PAN_MSE_Barrier.Controls.Add(Me.TXT_BarrierT)
        Me.PAN_MSE_Barrier.Controls.Add(Me.Label127)
        Me.PAN_MSE_Barrier.Controls.Add(Me.LAB_L94)
        Me.PAN_MSE_Barrier.Controls.Add(Me.TXT_BarrierBase)
        Me.PAN_MSE_Barrier.Controls.Add(Me.Label126)
        Me.PAN_MSE_Barrier.Controls.Add(Me.LAB_L93)
        Me.PAN_MSE_Barrier.Controls.Add(Me.TXT_BarrierH)
        Me.PAN_MSE_Barrier.Controls.Add(Me.Label125)
        Me.PAN_MSE_Barrier.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_MSE_Barrier.Location = New System.Drawing.Point(0, 72)
        Me.PAN_MSE_Barrier.Name = "PAN_MSE_Barrier"
        Me.PAN_MSE_Barrier.Size = New System.Drawing.Size(492, 54)
        Me.PAN_MSE_Barrier.TabIndex = 28
        Me.PAN_MSE_Barrier.Visible = False
        '
        'LAB_L95
        '
        Me.LAB_L95.Location = New System.Drawing.Point(449, 9)
        Me.LAB_L95.Name = "LAB_L95"
        Me.LAB_L95.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L95.TabIndex = 16
        Me.LAB_L95.Text = "ft"
        '
        'TXT_BarrierT
        '
        Me.TXT_BarrierT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BarrierT.Id = "0e3291d5-27c6-408e-a2c8-263208b2b913"
        Me.TXT_BarrierT.Location = New System.Drawing.Point(388, 5)
        Me.TXT_BarrierT.Name = "TXT_BarrierT"
        Me.TXT_BarrierT.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_BarrierT.TabIndex = ProblemType_QuayWallSegmental
        Me.TXT_BarrierT.Text = "6"
        Me.TXT_BarrierT.TextEditorWidth = 51
        '
        'Label127
        '
        Me.Label127.Location = New System.Drawing.Point(291, 9)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(90, ProblemType_TieredWall)
        Me.Label127.TabIndex = ProblemType_QuayWall
        Me.Label127.Text = "Thickness"
        Me.Label127.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L94
        '
        Me.LAB_L94.Location = New System.Drawing.Point(237, 34)
        Me.LAB_L94.Name = "LAB_L94"
        Me.LAB_L94.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L94.TabIndex = ProblemType_TieredWall
        Me.LAB_L94.Text = "ft"
        '
        'TXT_BarrierBase
        '
        Me.TXT_BarrierBase.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BarrierBase.Id = "1927ae66-238e-43b6-9838-19e7f8078999"
        Me.TXT_BarrierBase.Location = New System.Drawing.Point(176, 30)
        Me.TXT_BarrierBase.Name = "TXT_BarrierBase"
        Me.TXT_BarrierBase.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_BarrierBase.TabIndex = ProblemType_SegmentedUnderpin
        Me.TXT_BarrierBase.Text = "8"
        Me.TXT_BarrierBase.TextEditorWidth = 51
        '
        'Label126
        '
        Me.Label126.Location = New System.Drawing.Point(9, 34)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(160, ProblemType_TieredWall)
        Me.Label126.TabIndex = ProblemType_Cantilever
        Me.Label126.Text = "Base width"
        Me.Label126.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L93
        '
        Me.LAB_L93.Location = New System.Drawing.Point(237, 9)
        Me.LAB_L93.Name = "LAB_L93"
        Me.LAB_L93.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L93.TabIndex = ProblemType_TopDown
        Me.LAB_L93.Text = "ft"
        '
        'TXT_BarrierH
        '
        Me.TXT_BarrierH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BarrierH.Id = "7a59bd1e-cee8-415f-8de6-ea649c3aa5b8"
        Me.TXT_BarrierH.Location = New System.Drawing.Point(176, 5)
        Me.TXT_BarrierH.Name = "TXT_BarrierH"
        Me.TXT_BarrierH.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_BarrierH.TabIndex = 9
        Me.TXT_BarrierH.Text = "10"
        Me.TXT_BarrierH.TextEditorWidth = 51
        '
        'Label125
        '
        Me.Label125.Location = New System.Drawing.Point(9, 9)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(160, ProblemType_TieredWall)
        Me.Label125.TabIndex = 8
        Me.Label125.Text = "Barrier height"
        Me.Label125.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label121
        '
        Me.Label121.Location = New System.Drawing.Point(6, 9)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(101, ProblemType_TieredWall)
        Me.Label121.TabIndex = 27
        Me.Label121.Text = "Traffic barrier"
        Me.Label121.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MSE_TrafficBarrier
        '
        Me.CBX_MSE_TrafficBarrier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MSE_TrafficBarrier.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_MSE_TrafficBarrier.Items.AddRange(New Object() {"Don't use", "New gravity wall section"})
        Me.CBX_MSE_TrafficBarrier.Location = New System.Drawing.Point(114, 6)
        Me.CBX_MSE_TrafficBarrier.Name = "CBX_MSE_TrafficBarrier"
        Me.CBX_MSE_TrafficBarrier.Size = New System.Drawing.Size(276, ProblemType_Cofferdam)
        Me.CBX_MSE_TrafficBarrier.TabIndex = 26
        '
        'PAN_MSE_BLOCK_OFF
        '
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.Label105)
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.Label99)
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.CBX_MSE_RSTEP)
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.LAB_DX10)
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.TXT_MSE_BlockOffset)
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.Label104)
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.LAB_L54)
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.TXT_MSE_BlockWidth)
        Me.PAN_MSE_BLOCK_OFF.Controls.Add(Me.Label103)
        Me.PAN_MSE_BLOCK_OFF.Location = New System.Drawing.Point(294, ProblemType_MSE_BlockWall)
        Me.PAN_MSE_BLOCK_OFF.Name = "PAN_MSE_BLOCK_OFF"
        Me.PAN_MSE_BLOCK_OFF.Size = New System.Drawing.Size(180, 75)
        Me.PAN_MSE_BLOCK_OFF.TabIndex = ProblemType_BreakwaterWall
        Me.PAN_MSE_BLOCK_OFF.Visible = False
        '
        'Label105
        '
        Me.Label105.Location = New System.Drawing.Point(144, 57)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.Label105.TabIndex = 16
        Me.Label105.Text = "block"
        '
        'Label99
        '
        Me.Label99.Location = New System.Drawing.Point(ProblemType_TieredWall, 55)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(68, ProblemType_TieredWall)
        Me.Label99.TabIndex = ProblemType_QuayWallSegmental
        Me.Label99.Text = "Reinf. every"
        Me.Label99.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MSE_RSTEP
        '
        Me.CBX_MSE_RSTEP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MSE_RSTEP.FormattingEnabled = True
        Me.CBX_MSE_RSTEP.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.CBX_MSE_RSTEP.Location = New System.Drawing.Point(84, 52)
        Me.CBX_MSE_RSTEP.Name = "CBX_MSE_RSTEP"
        Me.CBX_MSE_RSTEP.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.CBX_MSE_RSTEP.TabIndex = ProblemType_QuayWall
        '
        'LAB_DX10
        '
        Me.LAB_DX10.Location = New System.Drawing.Point(145, 31)
        Me.LAB_DX10.Name = "LAB_DX10"
        Me.LAB_DX10.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_DX10.TabIndex = ProblemType_TieredWall
        Me.LAB_DX10.Text = "ft"
        '
        'TXT_MSE_BlockOffset
        '
        Me.TXT_MSE_BlockOffset.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MSE_BlockOffset.Id = "9c62f266-a28d-464b-8ead-b19d5f15f0ac"
        Me.TXT_MSE_BlockOffset.Location = New System.Drawing.Point(84, 27)
        Me.TXT_MSE_BlockOffset.Name = "TXT_MSE_BlockOffset"
        Me.TXT_MSE_BlockOffset.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_MSE_BlockOffset.TabIndex = ProblemType_SegmentedUnderpin
        Me.TXT_MSE_BlockOffset.Text = "6"
        Me.TXT_MSE_BlockOffset.TextEditorWidth = 51
        '
        'Label104
        '
        Me.Label104.Location = New System.Drawing.Point(ProblemType_TieredWall, 31)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(68, ProblemType_TieredWall)
        Me.Label104.TabIndex = ProblemType_Cantilever
        Me.Label104.Text = "Block offset"
        Me.Label104.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L54
        '
        Me.LAB_L54.Location = New System.Drawing.Point(145, 7)
        Me.LAB_L54.Name = "LAB_L54"
        Me.LAB_L54.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L54.TabIndex = ProblemType_TopDown
        Me.LAB_L54.Text = "ft"
        '
        'TXT_MSE_BlockWidth
        '
        Me.TXT_MSE_BlockWidth.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MSE_BlockWidth.Id = "9e7054d3-1ee5-431b-9de8-80a0fadb9a09"
        Me.TXT_MSE_BlockWidth.Location = New System.Drawing.Point(84, 3)
        Me.TXT_MSE_BlockWidth.Name = "TXT_MSE_BlockWidth"
        Me.TXT_MSE_BlockWidth.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_MSE_BlockWidth.TabIndex = 9
        Me.TXT_MSE_BlockWidth.Text = "6"
        Me.TXT_MSE_BlockWidth.TextEditorWidth = 51
        '
        'Label103
        '
        Me.Label103.Location = New System.Drawing.Point(ProblemType_TieredWall, 7)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(68, ProblemType_TieredWall)
        Me.Label103.TabIndex = 8
        Me.Label103.Text = "Block width"
        Me.Label103.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_MSE_BACKFILL
        '
        Me.PAN_MSE_BACKFILL.Controls.Add(Me.BTN_MSE_BACK_SET_TYP)
        Me.PAN_MSE_BACKFILL.Controls.Add(Me.CBX_MSE_BACK)
        Me.PAN_MSE_BACKFILL.Location = New System.Drawing.Point(186, 207)
        Me.PAN_MSE_BACKFILL.Name = "PAN_MSE_BACKFILL"
        Me.PAN_MSE_BACKFILL.Size = New System.Drawing.Size(289, 28)
        Me.PAN_MSE_BACKFILL.TabIndex = ProblemType_SoilnailWall
        Me.PAN_MSE_BACKFILL.Visible = False
        '
        'BTN_MSE_BACK_SET_TYP
        '
        Me.BTN_MSE_BACK_SET_TYP.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_MSE_BACK_SET_TYP.Id = "4ead0564-cb86-4348-a618-26888ef74c80"
        Me.BTN_MSE_BACK_SET_TYP.Location = New System.Drawing.Point(192, 0)
        Me.BTN_MSE_BACK_SET_TYP.Name = "BTN_MSE_BACK_SET_TYP"
        Me.BTN_MSE_BACK_SET_TYP.Size = New System.Drawing.Size(97, 28)
        Me.BTN_MSE_BACK_SET_TYP.TabIndex = ProblemType_Cofferdam
        Me.BTN_MSE_BACK_SET_TYP.Text = "Set typical backfill"
        Me.BTN_MSE_BACK_SET_TYP.WordWrap = True
        '
        'CBX_MSE_BACK
        '
        Me.CBX_MSE_BACK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MSE_BACK.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_MSE_BACK.Location = New System.Drawing.Point(3, 4)
        Me.CBX_MSE_BACK.Name = "CBX_MSE_BACK"
        Me.CBX_MSE_BACK.Size = New System.Drawing.Size(186, ProblemType_Cofferdam)
        Me.CBX_MSE_BACK.TabIndex = ProblemType_QuayWallSegmental
        '
        'CHK_MSE_BACKFILL
        '
        Me.CHK_MSE_BACKFILL.Id = "7238ef4d-6f84-47ed-88c2-e9a24fb8b640"
        Me.CHK_MSE_BACKFILL.Location = New System.Drawing.Point(ProblemType_QuayWall, 213)
        Me.CHK_MSE_BACKFILL.Name = "CHK_MSE_BACKFILL"
        Me.CHK_MSE_BACKFILL.Size = New System.Drawing.Size(135, 16)
        Me.CHK_MSE_BACKFILL.TabIndex = ProblemType_GravityWall
        Me.CHK_MSE_BACKFILL.Text = "Specify backfill zone"
        '
        'CHK_PermanentMSE
        '
        Me.CHK_PermanentMSE.Checked = True
        Me.CHK_PermanentMSE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_PermanentMSE.Id = "f5a67d95-564a-44d8-84ea-f919219204ee"
        Me.CHK_PermanentMSE.Location = New System.Drawing.Point(ProblemType_QuayWall, 194)
        Me.CHK_PermanentMSE.Name = "CHK_PermanentMSE"
        Me.CHK_PermanentMSE.Size = New System.Drawing.Size(250, 16)
        Me.CHK_PermanentMSE.TabIndex = ProblemType_Cofferdam_3D
        Me.CHK_PermanentMSE.Text = "This is a permanent wall"
        '
        'Label99as
        '
        Me.Label99as.Location = New System.Drawing.Point(3, 174)
        Me.Label99as.Name = "Label99as"
        Me.Label99as.Size = New System.Drawing.Size(111, ProblemType_TieredWall)
        Me.Label99as.TabIndex = ProblemType_Cofferdam
        Me.Label99as.Text = "MSE Calculations"
        Me.Label99as.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MSE_REINF_METHOD
        '
        Me.CBX_MSE_REINF_METHOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MSE_REINF_METHOD.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_MSE_REINF_METHOD.Items.AddRange(New Object() {"Automatic selection (Coherent for steel, otherwise simplified stiffness)", "Coherent method (not recommended for geogrids/geotextiles)", "Simplified AASHTO stiffness method", "Complete Allen-Bathurst stiffness method"})
        Me.CBX_MSE_REINF_METHOD.Location = New System.Drawing.Point(117, 170)
        Me.CBX_MSE_REINF_METHOD.Name = "CBX_MSE_REINF_METHOD"
        Me.CBX_MSE_REINF_METHOD.Size = New System.Drawing.Size(276, ProblemType_Cofferdam)
        Me.CBX_MSE_REINF_METHOD.TabIndex = ProblemType_3D_ArbitaryPerimeter
        '
        'PAN_MSE_R_STEP
        '
        Me.PAN_MSE_R_STEP.Controls.Add(Me.LAB_L52)
        Me.PAN_MSE_R_STEP.Controls.Add(Me.TXT_MSE_R_SPACE)
        Me.PAN_MSE_R_STEP.Controls.Add(Me.Label100)
        Me.PAN_MSE_R_STEP.Location = New System.Drawing.Point(ProblemType_SegmentedUnderpin, 42)
        Me.PAN_MSE_R_STEP.Name = "PAN_MSE_R_STEP"
        Me.PAN_MSE_R_STEP.Size = New System.Drawing.Size(264, 30)
        Me.PAN_MSE_R_STEP.TabIndex = ProblemType_QuayWall_WaveBarrier
        '
        'LAB_L52
        '
        Me.LAB_L52.Location = New System.Drawing.Point(228, ProblemType_TopDown)
        Me.LAB_L52.Name = "LAB_L52"
        Me.LAB_L52.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L52.TabIndex = ProblemType_TopDown
        Me.LAB_L52.Text = "ft"
        '
        'TXT_MSE_R_SPACE
        '
        Me.TXT_MSE_R_SPACE.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MSE_R_SPACE.Id = "faea7dd0-56bf-4891-837f-8f2eabb2667b"
        Me.TXT_MSE_R_SPACE.Location = New System.Drawing.Point(167, 6)
        Me.TXT_MSE_R_SPACE.Name = "TXT_MSE_R_SPACE"
        Me.TXT_MSE_R_SPACE.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_MSE_R_SPACE.TabIndex = 9
        Me.TXT_MSE_R_SPACE.Text = "3"
        Me.TXT_MSE_R_SPACE.TextEditorWidth = 51
        '
        'Label100
        '
        Me.Label100.Location = New System.Drawing.Point(ProblemType_3D_ArbitaryPerimeter, ProblemType_TopDown)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(140, ProblemType_TieredWall)
        Me.Label100.TabIndex = 8
        Me.Label100.Text = "Reinforcement Spacing"
        Me.Label100.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L50
        '
        Me.LAB_L50.Location = New System.Drawing.Point(240, 78)
        Me.LAB_L50.Name = "LAB_L50"
        Me.LAB_L50.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L50.TabIndex = ProblemType_MSE_PrecastPanels
        Me.LAB_L50.Text = "ft"
        '
        'TXT_MSE_Embed
        '
        Me.TXT_MSE_Embed.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MSE_Embed.Id = "dea932b5-21a0-42d6-aadc-82a9727c634e"
        Me.TXT_MSE_Embed.Location = New System.Drawing.Point(179, 74)
        Me.TXT_MSE_Embed.Name = "TXT_MSE_Embed"
        Me.TXT_MSE_Embed.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_MSE_Embed.TabIndex = ProblemType_MSE_BlockWall
        Me.TXT_MSE_Embed.Text = "2"
        Me.TXT_MSE_Embed.TextEditorWidth = 51
        '
        'Label101
        '
        Me.Label101.Location = New System.Drawing.Point(ProblemType_SegmentedUnderpin, 78)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(160, ProblemType_TieredWall)
        Me.Label101.TabIndex = 16
        Me.Label101.Text = "Panel embedment"
        Me.Label101.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label98
        '
        Me.Label98.Location = New System.Drawing.Point(3, 146)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(111, ProblemType_TieredWall)
        Me.Label98.TabIndex = ProblemType_QuayWallSegmental
        Me.Label98.Text = "Section"
        Me.Label98.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label97
        '
        Me.Label97.Location = New System.Drawing.Point(1, 118)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(111, ProblemType_TieredWall)
        Me.Label97.TabIndex = ProblemType_QuayWall
        Me.Label97.Text = "Reinforcement type"
        Me.Label97.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MSE_R_SECTION
        '
        Me.CBX_MSE_R_SECTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MSE_R_SECTION.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_MSE_R_SECTION.Location = New System.Drawing.Point(116, 143)
        Me.CBX_MSE_R_SECTION.Name = "CBX_MSE_R_SECTION"
        Me.CBX_MSE_R_SECTION.Size = New System.Drawing.Size(276, ProblemType_Cofferdam)
        Me.CBX_MSE_R_SECTION.TabIndex = ProblemType_TieredWall
        '
        'CBX_MSE_R_TYPE
        '
        Me.CBX_MSE_R_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MSE_R_TYPE.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_MSE_R_TYPE.Items.AddRange(New Object() {"Steel strips or grids", "Geogrids", "Geotextile"})
        Me.CBX_MSE_R_TYPE.Location = New System.Drawing.Point(115, 114)
        Me.CBX_MSE_R_TYPE.Name = "CBX_MSE_R_TYPE"
        Me.CBX_MSE_R_TYPE.Size = New System.Drawing.Size(276, ProblemType_Cofferdam)
        Me.CBX_MSE_R_TYPE.TabIndex = ProblemType_SegmentedUnderpin
        '
        'CHK_MSE_ModelOnlyLastStage
        '
        Me.CHK_MSE_ModelOnlyLastStage.Checked = True
        Me.CHK_MSE_ModelOnlyLastStage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_MSE_ModelOnlyLastStage.Id = "2eb5b4a0-cd2e-49b4-9c94-a06ada1f94aa"
        Me.CHK_MSE_ModelOnlyLastStage.Location = New System.Drawing.Point(ProblemType_SegmentedUnderpin, 95)
        Me.CHK_MSE_ModelOnlyLastStage.Name = "CHK_MSE_ModelOnlyLastStage"
        Me.CHK_MSE_ModelOnlyLastStage.Size = New System.Drawing.Size(348, 16)
        Me.CHK_MSE_ModelOnlyLastStage.TabIndex = ProblemType_Cantilever
        Me.CHK_MSE_ModelOnlyLastStage.Text = "Model only last stage"
        '
        'LAB_L51
        '
        Me.LAB_L51.Location = New System.Drawing.Point(240, ProblemType_SoilnailWall)
        Me.LAB_L51.Name = "LAB_L51"
        Me.LAB_L51.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L51.TabIndex = 7
        Me.LAB_L51.Text = "ft"
        '
        'TXT_MSE_PanelH
        '
        Me.TXT_MSE_PanelH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MSE_PanelH.Id = "e03fcb81-7790-4d6f-a156-251443a62a2a"
        Me.TXT_MSE_PanelH.Location = New System.Drawing.Point(179, ProblemType_3D_ArbitaryPerimeter)
        Me.TXT_MSE_PanelH.Name = "TXT_MSE_PanelH"
        Me.TXT_MSE_PanelH.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_MSE_PanelH.TabIndex = 6
        Me.TXT_MSE_PanelH.Text = "6"
        Me.TXT_MSE_PanelH.TextEditorWidth = 51
        '
        'Label102
        '
        Me.Label102.Location = New System.Drawing.Point(ProblemType_SegmentedUnderpin, ProblemType_SoilnailWall)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(160, ProblemType_TieredWall)
        Me.Label102.TabIndex = 5
        Me.Label102.Text = "Panel Length"
        Me.Label102.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Springs
        '
        Me.CHK_Springs.Checked = True
        Me.CHK_Springs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Springs.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Springs.Id = "31226c5e-ce96-44b5-a82c-85145b88a39e"
        Me.CHK_Springs.Location = New System.Drawing.Point(0, 326)
        Me.CHK_Springs.Name = "CHK_Springs"
        Me.CHK_Springs.Size = New System.Drawing.Size(498, 41)
        Me.CHK_Springs.TabIndex = 34
        Me.CHK_Springs.Text = "Include stage for activation of supports. THIS IS USED WHEN A SOIL SPRING ANALYSI" & _
    "S IS SELECTED. (STRONGLY RECOMMENDED WHEN SOIL SPRING ANALYSIS IS USED)"
        Me.CHK_Springs.WordWrap = True
        '
        'EFG_SUP2
        '
        Me.EFG_SUP2.Controls.Add(Me.Label30)
        Me.EFG_SUP2.Controls.Add(Me.TXT_h2B)
        Me.EFG_SUP2.Controls.Add(Me.LAB_L16)
        Me.EFG_SUP2.Controls.Add(Me.DGR)
        Me.EFG_SUP2.Controls.Add(Me.Label34)
        Me.EFG_SUP2.Controls.Add(Me.GRB_RingAutoGen)
        Me.EFG_SUP2.Dock = System.Windows.Forms.DockStyle.Top
        Me.EFG_SUP2.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EFG_SUP2.Location = New System.Drawing.Point(0, 184)
        Me.EFG_SUP2.Name = "EFG_SUP2"
        Me.EFG_SUP2.Size = New System.Drawing.Size(498, 142)
        Me.EFG_SUP2.TabIndex = 34
        Me.EFG_SUP2.TabStop = False
        Me.EFG_SUP2.Text = "Tabulated Depths for Supports"
        Me.EFG_SUP2.Visible = False
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(191, 156)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(208, 26)
        Me.Label30.TabIndex = ProblemType_Cofferdam
        Me.Label30.Text = "below the lowest support level (before the lowest support is installed)"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_h2B
        '
        Me.TXT_h2B.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_h2B.Id = "fffaa21d-bae5-4a67-87f2-4d4087f3cea0"
        Me.TXT_h2B.Location = New System.Drawing.Point(113, 159)
        Me.TXT_h2B.Name = "TXT_h2B"
        Me.TXT_h2B.Size = New System.Drawing.Size(55, ProblemType_Cofferdam)
        Me.TXT_h2B.TabIndex = 26
        Me.TXT_h2B.Text = "2"
        Me.TXT_h2B.TextEditorWidth = 49
        '
        'LAB_L16
        '
        Me.LAB_L16.Location = New System.Drawing.Point(170, 163)
        Me.LAB_L16.Name = "LAB_L16"
        Me.LAB_L16.Size = New System.Drawing.Size(48, ProblemType_TieredWall)
        Me.LAB_L16.TabIndex = ProblemType_3D_ArbitaryPerimeter
        Me.LAB_L16.Text = "ft"
        Me.LAB_L16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DGR
        '
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_D, Me.COL_Hexc, Me.COL_ELEV})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(492, 76)
        Me.DGR.TabIndex = ProblemType_BreakwaterWall
        '
        'COL_D
        '
        Me.COL_D.HeaderText = "Depth"
        Me.COL_D.Name = "COL_D"
        Me.COL_D.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Hexc
        '
        Me.COL_Hexc.HeaderText = "Hexc"
        Me.COL_Hexc.Name = "COL_Hexc"
        Me.COL_Hexc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ELEV
        '
        Me.COL_ELEV.HeaderText = "Support EL."
        Me.COL_ELEV.Name = "COL_ELEV"
        Me.COL_ELEV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(7, 156)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 26)
        Me.Label34.TabIndex = ProblemType_MSE_PrecastPanels
        Me.Label34.Text = "Subgrade at each stage is h2"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_RingAutoGen
        '
        Me.GRB_RingAutoGen.Controls.Add(Me.TXT_RingHsp)
        Me.GRB_RingAutoGen.Controls.Add(Me.LAB_L59)
        Me.GRB_RingAutoGen.Controls.Add(Me.BTN_AutoGenRings)
        Me.GRB_RingAutoGen.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_RingAutoGen.Location = New System.Drawing.Point(3, 92)
        Me.GRB_RingAutoGen.Name = "GRB_RingAutoGen"
        Me.GRB_RingAutoGen.Size = New System.Drawing.Size(492, 47)
        Me.GRB_RingAutoGen.TabIndex = 27
        Me.GRB_RingAutoGen.TabStop = False
        Me.GRB_RingAutoGen.Text = "Autogenerate levels for circular rings and corrugated sheets"
        Me.GRB_RingAutoGen.Visible = False
        '
        'TXT_RingHsp
        '
        Me.TXT_RingHsp.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RingHsp.Id = "11893bbd-4997-488e-9317-1e48a1f76987"
        Me.TXT_RingHsp.Location = New System.Drawing.Point(191, ProblemType_QuayWall_WaveBarrier)
        Me.TXT_RingHsp.Name = "TXT_RingHsp"
        Me.TXT_RingHsp.Size = New System.Drawing.Size(55, ProblemType_Cofferdam)
        Me.TXT_RingHsp.TabIndex = 28
        Me.TXT_RingHsp.Text = "4"
        Me.TXT_RingHsp.TextEditorWidth = 49
        '
        'LAB_L59
        '
        Me.LAB_L59.Location = New System.Drawing.Point(248, ProblemType_GravityWall)
        Me.LAB_L59.Name = "LAB_L59"
        Me.LAB_L59.Size = New System.Drawing.Size(48, ProblemType_TieredWall)
        Me.LAB_L59.TabIndex = 27
        Me.LAB_L59.Text = "ft"
        Me.LAB_L59.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_AutoGenRings
        '
        Me.BTN_AutoGenRings.Id = "d915eb92-0f8f-4c5b-8f9b-f960a88a36f4"
        Me.BTN_AutoGenRings.Location = New System.Drawing.Point(7, ProblemType_QuayWallSegmental)
        Me.BTN_AutoGenRings.Name = "BTN_AutoGenRings"
        Me.BTN_AutoGenRings.Size = New System.Drawing.Size(158, 30)
        Me.BTN_AutoGenRings.TabIndex = 4
        Me.BTN_AutoGenRings.Text = "Autogenerate rings and levels"
        Me.BTN_AutoGenRings.WordWrap = True
        '
        'EFG_SUP1
        '
        Me.EFG_SUP1.Controls.Add(Me.PAN_hNextStage)
        Me.EFG_SUP1.Controls.Add(Me.Label24)
        Me.EFG_SUP1.Controls.Add(Me.Label14)
        Me.EFG_SUP1.Controls.Add(Me.Label16)
        Me.EFG_SUP1.Controls.Add(Me.LAB_L8)
        Me.EFG_SUP1.Controls.Add(Me.TXT_D1)
        Me.EFG_SUP1.Controls.Add(Me.CHK_IncludeZeroLevel)
        Me.EFG_SUP1.Controls.Add(Me.LAB_L5)
        Me.EFG_SUP1.Controls.Add(Me.TXT_CantD)
        Me.EFG_SUP1.Controls.Add(Me.Label13)
        Me.EFG_SUP1.Controls.Add(Me.TXT_Nsupports)
        Me.EFG_SUP1.Controls.Add(Me.CHK_EquallySpace)
        Me.EFG_SUP1.Controls.Add(Me.Panel14)
        Me.EFG_SUP1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EFG_SUP1.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EFG_SUP1.Location = New System.Drawing.Point(0, 0)
        Me.EFG_SUP1.Name = "EFG_SUP1"
        Me.EFG_SUP1.Size = New System.Drawing.Size(498, 184)
        Me.EFG_SUP1.TabIndex = 33
        Me.EFG_SUP1.TabStop = False
        Me.EFG_SUP1.Text = "Equally Spaced"
        '
        'PAN_hNextStage
        '
        Me.PAN_hNextStage.Controls.Add(Me.Label18)
        Me.PAN_hNextStage.Controls.Add(Me.Label17)
        Me.PAN_hNextStage.Controls.Add(Me.TXT_h)
        Me.PAN_hNextStage.Controls.Add(Me.LAB_L9)
        Me.PAN_hNextStage.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_hNextStage.Location = New System.Drawing.Point(3, 112)
        Me.PAN_hNextStage.Name = "PAN_hNextStage"
        Me.PAN_hNextStage.Size = New System.Drawing.Size(492, 35)
        Me.PAN_hNextStage.TabIndex = ProblemType_GravityWall
        Me.PAN_hNextStage.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(216, ProblemType_TieredWall)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(155, ProblemType_TieredWall)
        Me.Label18.TabIndex = ProblemType_MSE_PrecastPanels
        Me.Label18.Text = "below the previous support level."
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(ProblemType_TieredWall, 5)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 26)
        Me.Label17.TabIndex = ProblemType_QuayWall
        Me.Label17.Text = "For next stages place braces every h"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_h
        '
        Me.TXT_h.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_h.Id = "27cc9976-51e4-452f-9f60-28090dba0d34"
        Me.TXT_h.Location = New System.Drawing.Point(135, 9)
        Me.TXT_h.Name = "TXT_h"
        Me.TXT_h.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_h.TabIndex = ProblemType_QuayWallSegmental
        Me.TXT_h.Text = "10"
        Me.TXT_h.TextEditorWidth = 51
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(197, ProblemType_TieredWall)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(38, ProblemType_TieredWall)
        Me.LAB_L9.TabIndex = ProblemType_MSE_BlockWall
        Me.LAB_L9.Text = "ft"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(223, 153)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(321, ProblemType_TieredWall)
        Me.Label24.TabIndex = ProblemType_Cofferdam
        Me.Label24.Text = "below the lowest support level"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(134, ProblemType_TieredWall)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "First Support Level is D1"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(223, 96)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, ProblemType_TieredWall)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "below the top of wall."
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(204, 96)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(38, ProblemType_TieredWall)
        Me.LAB_L8.TabIndex = 8
        Me.LAB_L8.Text = "ft"
        '
        'TXT_D1
        '
        Me.TXT_D1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_D1.Id = "52db2c64-dbdd-4e77-98d4-9353dbc4d7b6"
        Me.TXT_D1.Location = New System.Drawing.Point(142, 92)
        Me.TXT_D1.Name = "TXT_D1"
        Me.TXT_D1.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_D1.TabIndex = 7
        Me.TXT_D1.Text = "8"
        Me.TXT_D1.TextEditorWidth = 51
        '
        'CHK_IncludeZeroLevel
        '
        Me.CHK_IncludeZeroLevel.Checked = True
        Me.CHK_IncludeZeroLevel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_IncludeZeroLevel.Id = "15782b32-968b-4d84-93bb-fc3320361e1b"
        Me.CHK_IncludeZeroLevel.Location = New System.Drawing.Point(7, 64)
        Me.CHK_IncludeZeroLevel.Name = "CHK_IncludeZeroLevel"
        Me.CHK_IncludeZeroLevel.Size = New System.Drawing.Size(463, 27)
        Me.CHK_IncludeZeroLevel.TabIndex = 5
        Me.CHK_IncludeZeroLevel.Text = "Include stage with no excavation as stage zero (recommended to allow more realis" & _
    "tic model and cost estimations)"
        Me.CHK_IncludeZeroLevel.WordWrap = True
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(282, 46)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        Me.LAB_L5.TabIndex = 4
        Me.LAB_L5.Text = "ft"
        '
        'TXT_CantD
        '
        Me.TXT_CantD.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CantD.Id = "822ff1c4-a56c-40be-bf93-936aa1245019"
        Me.TXT_CantD.Location = New System.Drawing.Point(221, 42)
        Me.TXT_CantD.Name = "TXT_CantD"
        Me.TXT_CantD.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_CantD.TabIndex = 3
        Me.TXT_CantD.Text = "10"
        Me.TXT_CantD.TextEditorWidth = 51
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(7, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(210, ProblemType_TieredWall)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Cantilever Excavation Depth for Stage 1: Dc"
        '
        'TXT_Nsupports
        '
        Me.TXT_Nsupports.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Nsupports.Id = "08ede49a-125b-4bdb-ba0f-cbf805cbce6b"
        Me.TXT_Nsupports.Location = New System.Drawing.Point(94, 16)
        Me.TXT_Nsupports.Name = "TXT_Nsupports"
        Me.TXT_Nsupports.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_Nsupports.TabIndex = 1
        Me.TXT_Nsupports.Text = "2"
        Me.TXT_Nsupports.TextEditorWidth = 51
        '
        'CHK_EquallySpace
        '
        Me.CHK_EquallySpace.Checked = True
        Me.CHK_EquallySpace.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_EquallySpace.Id = "198c0ebb-3bbd-44b9-99e0-02c2cb424155"
        Me.CHK_EquallySpace.Location = New System.Drawing.Point(7, ProblemType_3D_ArbitaryPerimeter)
        Me.CHK_EquallySpace.Name = "CHK_EquallySpace"
        Me.CHK_EquallySpace.Size = New System.Drawing.Size(463, 16)
        Me.CHK_EquallySpace.TabIndex = 0
        Me.CHK_EquallySpace.Text = "Equally space                      number of supports (after the cantilver stage)"
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.Label22)
        Me.Panel14.Controls.Add(Me.LAB_L10)
        Me.Panel14.Controls.Add(Me.TXT_h2)
        Me.Panel14.Controls.Add(Me.Label23)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel14.Location = New System.Drawing.Point(3, 147)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(492, 34)
        Me.Panel14.TabIndex = ProblemType_SoilnailWall
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(220, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(176, ProblemType_TieredWall)
        Me.Label22.TabIndex = ProblemType_Cofferdam_3D
        Me.Label22.Text = "(before the lowest support is installed)"
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(201, ProblemType_Cantilever)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(38, ProblemType_TieredWall)
        Me.LAB_L10.TabIndex = ProblemType_3D_ArbitaryPerimeter
        Me.LAB_L10.Text = "ft"
        '
        'TXT_h2
        '
        Me.TXT_h2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_h2.Id = "72794466-5534-40e7-aaf0-ad2a9a2e08b0"
        Me.TXT_h2.Location = New System.Drawing.Point(139, 7)
        Me.TXT_h2.Name = "TXT_h2"
        Me.TXT_h2.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        Me.TXT_h2.TabIndex = ProblemType_QuayWall_WaveBarrier
        Me.TXT_h2.Text = "2"
        Me.TXT_h2.TextEditorWidth = 51
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(ProblemType_MSE_BlockWall, 3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 26)
        Me.Label23.TabIndex = ProblemType_MSE_PrecastPanels
        Me.Label23.Text = "Subgrade at each stage is h2"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_SUP_STAGES
        '
        Me.PAN_SUP_STAGES.Controls.Add(Me.RB_MSE_Opts)
        Me.PAN_SUP_STAGES.Controls.Add(Me.RB_SegmentedWall)
        Me.PAN_SUP_STAGES.Controls.Add(Me.RB_TIERED)
        Me.PAN_SUP_STAGES.Controls.Add(Me.RB_Cantilever)
        Me.PAN_SUP_STAGES.Controls.Add(Me.RB_SUP_EL2)
        Me.PAN_SUP_STAGES.Controls.Add(Me.RB_SUP_EL1)
        Me.PAN_SUP_STAGES.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SUP_STAGES.Location = New System.Drawing.Point(0, 32)
        Me.PAN_SUP_STAGES.Name = "PAN_SUP_STAGES"
        Me.PAN_SUP_STAGES.Size = New System.Drawing.Size(1202, 27)
        Me.PAN_SUP_STAGES.TabIndex = 40
        '
        'RB_MSE_Opts
        '
        Me.RB_MSE_Opts.Id = "3a8f918a-9800-4a90-92ef-bee909e6bb71"
        Me.RB_MSE_Opts.Location = New System.Drawing.Point(812, 8)
        Me.RB_MSE_Opts.Name = "RB_MSE_Opts"
        Me.RB_MSE_Opts.RadioGroupName = "ElevType"
        Me.RB_MSE_Opts.Size = New System.Drawing.Size(156, 16)
        Me.RB_MSE_Opts.TabIndex = 40
        Me.RB_MSE_Opts.Text = "MSE Reinforcement"
        Me.RB_MSE_Opts.WordWrap = True
        '
        'RB_SegmentedWall
        '
        Me.RB_SegmentedWall.Id = "68c1e8cb-6659-40a2-9557-9f78808dcbe1"
        Me.RB_SegmentedWall.Location = New System.Drawing.Point(495, 9)
        Me.RB_SegmentedWall.Name = "RB_SegmentedWall"
        Me.RB_SegmentedWall.RadioGroupName = "ElevType"
        Me.RB_SegmentedWall.Size = New System.Drawing.Size(156, 16)
        Me.RB_SegmentedWall.TabIndex = 37
        Me.RB_SegmentedWall.Text = "Segmented wall underpin"
        Me.RB_SegmentedWall.WordWrap = True
        '
        'RB_TIERED
        '
        Me.RB_TIERED.Id = "9d356701-6d19-4ee8-b971-07a09adbd981"
        Me.RB_TIERED.Location = New System.Drawing.Point(683, 9)
        Me.RB_TIERED.Name = "RB_TIERED"
        Me.RB_TIERED.RadioGroupName = "ElevType"
        Me.RB_TIERED.Size = New System.Drawing.Size(156, 16)
        Me.RB_TIERED.TabIndex = 39
        Me.RB_TIERED.Text = "Tiered Walls"
        Me.RB_TIERED.WordWrap = True
        '
        'RB_Cantilever
        '
        Me.RB_Cantilever.Id = "469abbb0-0a39-4aba-bfec-02896ad9d7c3"
        Me.RB_Cantilever.Location = New System.Drawing.Point(347, 9)
        Me.RB_Cantilever.Name = "RB_Cantilever"
        Me.RB_Cantilever.RadioGroupName = "ElevType"
        Me.RB_Cantilever.Size = New System.Drawing.Size(129, 16)
        Me.RB_Cantilever.TabIndex = 35
        Me.RB_Cantilever.Text = "Cantilever"
        Me.RB_Cantilever.WordWrap = True
        '
        'RB_SUP_EL2
        '
        Me.RB_SUP_EL2.Id = "5bdd68ba-e155-41a9-932e-aa9ceaa6364d"
        Me.RB_SUP_EL2.Location = New System.Drawing.Point(151, 9)
        Me.RB_SUP_EL2.Name = "RB_SUP_EL2"
        Me.RB_SUP_EL2.RadioGroupName = "ElevType"
        Me.RB_SUP_EL2.Size = New System.Drawing.Size(129, 16)
        Me.RB_SUP_EL2.TabIndex = 32
        Me.RB_SUP_EL2.Text = "Tabulated Elevations"
        Me.RB_SUP_EL2.WordWrap = True
        '
    End Sub

End Class
End Namespace
