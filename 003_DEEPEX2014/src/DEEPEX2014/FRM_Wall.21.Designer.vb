Imports DEEPEX2014.FRM_Wall


Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart11()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wall))
        '
        'RB_RT_Wall
        '
        Me.RB_RT_Wall.Name = "RB_RT_Wall"
        Me.RB_RT_Wall.RadioGroupName = "WallTypeGroup"
        Me.RB_RT_Wall.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_RT_Wall.TabIndex = 7
        Me.RB_RT_Wall.Text = "Retaining wall"
        Me.RB_RT_Wall.Visible = False
        '
        'RB_Custom
        '
        Me.RB_Custom.Id = "4a351a44-9462-43ef-abf9-bb3af6c00620"
        Me.RB_Custom.Location = New System.Drawing.Point(5, 172)
        Me.RB_Custom.Name = "RB_Custom"
        Me.RB_Custom.RadioGroupName = "WallTypeGroup"
        Me.RB_Custom.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_Custom.TabIndex = 6
        Me.RB_Custom.Text = "Custom"
        Me.RB_Custom.WordWrap = True
        '
        'RB_SPTCWall
        '
        Me.RB_SPTCWall.Id = "d01fdb1f-8bd7-4a23-9712-94608f510159"
        Me.RB_SPTCWall.Location = New System.Drawing.Point(5, 146)
        Me.RB_SPTCWall.Name = "RB_SPTCWall"
        Me.RB_SPTCWall.RadioGroupName = "WallTypeGroup"
        Me.RB_SPTCWall.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_SPTCWall.TabIndex = 5
        Me.RB_SPTCWall.Text = "Soldier pile and tremied concrete"
        Me.RB_SPTCWall.WordWrap = True
        '
        'RB_DiaphragmWall
        '
        Me.RB_DiaphragmWall.Id = "58f98a93-6c7d-44b6-8c71-c501dcc2f49b"
        Me.RB_DiaphragmWall.Location = New System.Drawing.Point(5, 120)
        Me.RB_DiaphragmWall.Name = "RB_DiaphragmWall"
        Me.RB_DiaphragmWall.RadioGroupName = "WallTypeGroup"
        Me.RB_DiaphragmWall.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_DiaphragmWall.TabIndex = 4
        Me.RB_DiaphragmWall.Text = "Diaphragm wall"
        Me.RB_DiaphragmWall.WordWrap = True
        '
        'RB_TangentPile
        '
        Me.RB_TangentPile.Id = "d51ed770-b274-4316-a645-22c43e5b1216"
        Me.RB_TangentPile.Location = New System.Drawing.Point(5, 94)
        Me.RB_TangentPile.Name = "RB_TangentPile"
        Me.RB_TangentPile.RadioGroupName = "WallTypeGroup"
        Me.RB_TangentPile.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_TangentPile.TabIndex = 3
        Me.RB_TangentPile.Text = "Tangent Pile Wall"
        Me.RB_TangentPile.WordWrap = True
        '
        'RB_SecantPile
        '
        Me.RB_SecantPile.Id = "67f53bf2-1c93-4da0-b6f0-e4ef3843843a"
        Me.RB_SecantPile.Location = New System.Drawing.Point(5, 68)
        Me.RB_SecantPile.Name = "RB_SecantPile"
        Me.RB_SecantPile.RadioGroupName = "WallTypeGroup"
        Me.RB_SecantPile.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_SecantPile.TabIndex = 2
        Me.RB_SecantPile.Text = "Secant pile wall"
        Me.RB_SecantPile.WordWrap = True
        '
        'RB_SheetPile
        '
        Me.RB_SheetPile.Id = "56e47bc4-786c-4868-b17a-40a462ef42bb"
        Me.RB_SheetPile.Location = New System.Drawing.Point(5, WALL_TYPE_SP_TIMBER_RECT)
        Me.RB_SheetPile.Name = "RB_SheetPile"
        Me.RB_SheetPile.RadioGroupName = "WallTypeGroup"
        Me.RB_SheetPile.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_SheetPile.TabIndex = 1
        Me.RB_SheetPile.Text = "Sheet pile wall"
        Me.RB_SheetPile.WordWrap = True
        '
        'RB_SoldierPile
        '
        Me.RB_SoldierPile.Id = "93af0492-0659-48fd-83fd-95e6deab8882"
        Me.RB_SoldierPile.Location = New System.Drawing.Point(5, 16)
        Me.RB_SoldierPile.Name = "RB_SoldierPile"
        Me.RB_SoldierPile.RadioGroupName = "WallTypeGroup"
        Me.RB_SoldierPile.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_SoldierPile.TabIndex = 0
        Me.RB_SoldierPile.Text = "Soldier pile and lagging"
        Me.RB_SoldierPile.WordWrap = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "WallSlabImage_new.jpg")
        Me.ImageList2.Images.SetKeyName(1, "WallConcretePileImage2.bmp")
        '
        'CNTM_Spass
        '
        Me.CNTM_Spass.ImageScalingSize = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.CNTM_Spass.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpassiveSWallToolStripMenuItem, Me.Spassive3XDSWallToolStripMenuItem, Me.Spassive25DSwallToolStripMenuItem, Me.Spassive20DSwallToolStripMenuItem, Me.Spassive30BfSwallToolStripMenuItem, Me.Spassive25BfSwallToolStripMenuItem, Me.Spassive20BfSwallToolStripMenuItem, Me.Spassive10BfSwallToolStripMenuItem, Me.ChineseCodeToolStripMenuItem})
        Me.CNTM_Spass.Name = "CNTM_Spass"
        Me.CNTM_Spass.Size = New System.Drawing.Size(208, 202)
        '
        'SpassiveSWallToolStripMenuItem
        '
        Me.SpassiveSWallToolStripMenuItem.Name = "SpassiveSWallToolStripMenuItem"
        Me.SpassiveSWallToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.SpassiveSWallToolStripMenuItem.Tag = "-1"
        Me.SpassiveSWallToolStripMenuItem.Text = "Spassive = S wall"
        '
        'Spassive3XDSWallToolStripMenuItem
        '
        Me.Spassive3XDSWallToolStripMenuItem.Name = "Spassive3XDSWallToolStripMenuItem"
        Me.Spassive3XDSWallToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Spassive3XDSWallToolStripMenuItem.Tag = "3"
        Me.Spassive3XDSWallToolStripMenuItem.Text = "Spassive = 3.0 D<= S wall"
        '
        'Spassive25DSwallToolStripMenuItem
        '
        Me.Spassive25DSwallToolStripMenuItem.Name = "Spassive25DSwallToolStripMenuItem"
        Me.Spassive25DSwallToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Spassive25DSwallToolStripMenuItem.Tag = "2.5"
        Me.Spassive25DSwallToolStripMenuItem.Text = "Spassive = 2.5 D<= Swall"
        '
        'Spassive20DSwallToolStripMenuItem
        '
        Me.Spassive20DSwallToolStripMenuItem.Name = "Spassive20DSwallToolStripMenuItem"
        Me.Spassive20DSwallToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Spassive20DSwallToolStripMenuItem.Tag = "2.0"
        Me.Spassive20DSwallToolStripMenuItem.Text = "Spassive = 2.0 D<= Swall "
        '
        'Spassive30BfSwallToolStripMenuItem
        '
        Me.Spassive30BfSwallToolStripMenuItem.Name = "Spassive30BfSwallToolStripMenuItem"
        Me.Spassive30BfSwallToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Spassive30BfSwallToolStripMenuItem.Tag = "3"
        Me.Spassive30BfSwallToolStripMenuItem.Text = "Spassive = 3.0 Bf<=Swall"
        '
        'Spassive25BfSwallToolStripMenuItem
        '
        Me.Spassive25BfSwallToolStripMenuItem.Name = "Spassive25BfSwallToolStripMenuItem"
        Me.Spassive25BfSwallToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Spassive25BfSwallToolStripMenuItem.Tag = "2.5"
        Me.Spassive25BfSwallToolStripMenuItem.Text = "Spassive = 2.5 Bf<=Swall"
        '
        'Spassive20BfSwallToolStripMenuItem
        '
        Me.Spassive20BfSwallToolStripMenuItem.Name = "Spassive20BfSwallToolStripMenuItem"
        Me.Spassive20BfSwallToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Spassive20BfSwallToolStripMenuItem.Tag = "2"
        Me.Spassive20BfSwallToolStripMenuItem.Text = "Spassive = 2.0 Bf<=Swall"
        '
        'Spassive10BfSwallToolStripMenuItem
        '
        Me.Spassive10BfSwallToolStripMenuItem.Name = "Spassive10BfSwallToolStripMenuItem"
        Me.Spassive10BfSwallToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Spassive10BfSwallToolStripMenuItem.Tag = "1"
        Me.Spassive10BfSwallToolStripMenuItem.Text = "Spassive = 1.0 Bf<=Swall"
        '
        'ChineseCodeToolStripMenuItem
        '
        Me.ChineseCodeToolStripMenuItem.Name = "ChineseCodeToolStripMenuItem"
        Me.ChineseCodeToolStripMenuItem.Size = New System.Drawing.Size(207, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.ChineseCodeToolStripMenuItem.Text = "Chinese code"
        '
        'CNTM_Sact
        '
        Me.CNTM_Sact.ImageScalingSize = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.CNTM_Sact.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sact_Swall, Me.Sact_10Swall, Me.Sact_15Swall, Me.Sact_20Swall, Me.Sact_25Swall, Me.Sact_30Swall, Me.Sact_Spass, Me.Sactive10BfSWallToolStripMenuItem, Me.Sactive20BfSwallToolStripMenuItem, Me.Sactive30BfSwallToolStripMenuItem, Me.ChineseCodeSactSwallToolStripMenuItem})
        Me.CNTM_Sact.Name = "CNTM_Spass"
        Me.CNTM_Sact.Size = New System.Drawing.Size(209, 246)
        '
        'Sact_Swall
        '
        Me.Sact_Swall.Name = "Sact_Swall"
        Me.Sact_Swall.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sact_Swall.Tag = "-1"
        Me.Sact_Swall.Text = "Sactive = S wall"
        '
        'Sact_10Swall
        '
        Me.Sact_10Swall.Name = "Sact_10Swall"
        Me.Sact_10Swall.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sact_10Swall.Tag = "1"
        Me.Sact_10Swall.Text = "Sactive = 1.0 D<= S wall"
        '
        'Sact_15Swall
        '
        Me.Sact_15Swall.Name = "Sact_15Swall"
        Me.Sact_15Swall.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sact_15Swall.Tag = "1.5"
        Me.Sact_15Swall.Text = "Sactive = 1.5 D<= Swall"
        '
        'Sact_20Swall
        '
        Me.Sact_20Swall.Name = "Sact_20Swall"
        Me.Sact_20Swall.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sact_20Swall.Tag = "2.0"
        Me.Sact_20Swall.Text = "Sactive = 2.0 D<= Swall "
        '
        'Sact_25Swall
        '
        Me.Sact_25Swall.Name = "Sact_25Swall"
        Me.Sact_25Swall.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sact_25Swall.Tag = "2.5"
        Me.Sact_25Swall.Text = "Sactive = 2.5 D <= Swall"
        '
        'Sact_30Swall
        '
        Me.Sact_30Swall.Name = "Sact_30Swall"
        Me.Sact_30Swall.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sact_30Swall.Tag = "3"
        Me.Sact_30Swall.Text = "Sactive = 3.0 D <= Swall"
        '
        'Sact_Spass
        '
        Me.Sact_Spass.Name = "Sact_Spass"
        Me.Sact_Spass.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sact_Spass.Tag = "-2"
        Me.Sact_Spass.Text = "Sactive = Spassive"
        '
        'Sactive10BfSWallToolStripMenuItem
        '
        Me.Sactive10BfSWallToolStripMenuItem.Name = "Sactive10BfSWallToolStripMenuItem"
        Me.Sactive10BfSWallToolStripMenuItem.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sactive10BfSWallToolStripMenuItem.Tag = "1"
        Me.Sactive10BfSWallToolStripMenuItem.Text = "Sactive = 1.0 Bf<= S wall"
        '
        'Sactive20BfSwallToolStripMenuItem
        '
        Me.Sactive20BfSwallToolStripMenuItem.Name = "Sactive20BfSwallToolStripMenuItem"
        Me.Sactive20BfSwallToolStripMenuItem.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sactive20BfSwallToolStripMenuItem.Tag = "2"
        Me.Sactive20BfSwallToolStripMenuItem.Text = "Sactive = 2.0 Bf <= Swall"
        '
        'Sactive30BfSwallToolStripMenuItem
        '
        Me.Sactive30BfSwallToolStripMenuItem.Name = "Sactive30BfSwallToolStripMenuItem"
        Me.Sactive30BfSwallToolStripMenuItem.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.Sactive30BfSwallToolStripMenuItem.Tag = "3"
        Me.Sactive30BfSwallToolStripMenuItem.Text = "Sactive = 3.0 Bf <= Swall "
        '
        'ChineseCodeSactSwallToolStripMenuItem
        '
        Me.ChineseCodeSactSwallToolStripMenuItem.Name = "ChineseCodeSactSwallToolStripMenuItem"
        Me.ChineseCodeSactSwallToolStripMenuItem.Size = New System.Drawing.Size(208, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.ChineseCodeSactSwallToolStripMenuItem.Text = "Chinese code Sact= Swall"
        '
        'Panel_temp
        '
        Me.Panel_temp.Controls.Add(Me.GroupBox1)
        Me.Panel_temp.Enabled = False
        Me.Panel_temp.Location = New System.Drawing.Point(0, WALL_TYPE_CUSTOM)
        Me.Panel_temp.Name = "Panel_temp"
        Me.Panel_temp.Size = New System.Drawing.Size(322, 377)
        Me.Panel_temp.TabIndex = WALL_TYPE_TIMBERSHEET
        Me.Panel_temp.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_CorrugatedSheet)
        Me.GroupBox1.Controls.Add(Me.RB_VinylSheet)
        Me.GroupBox1.Controls.Add(Me.RB_TimberSheet)
        Me.GroupBox1.Controls.Add(Me.RB_BoxSheetPile)
        Me.GroupBox1.Controls.Add(Me.RB_CombinedWall)
        Me.GroupBox1.Controls.Add(Me.RB_RT_Wall)
        Me.GroupBox1.Controls.Add(Me.RB_SoldierPile)
        Me.GroupBox1.Controls.Add(Me.RB_Custom)
        Me.GroupBox1.Controls.Add(Me.RB_SheetPile)
        Me.GroupBox1.Controls.Add(Me.RB_SPTCWall)
        Me.GroupBox1.Controls.Add(Me.RB_SecantPile)
        Me.GroupBox1.Controls.Add(Me.RB_DiaphragmWall)
        Me.GroupBox1.Controls.Add(Me.RB_TangentPile)
        Me.GroupBox1.Location = New System.Drawing.Point(183, WALL_TYPE_TangentPile_Steel_SingleChannel)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(112, 355)
        Me.GroupBox1.TabIndex = WALL_TYPE_TangentPile_ReinforcedConcrete
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'RB_CorrugatedSheet
        '
        Me.RB_CorrugatedSheet.Id = "7a13d858-09b9-4937-9a4a-9ea87e4a59e7"
        Me.RB_CorrugatedSheet.Location = New System.Drawing.Point(3, 333)
        Me.RB_CorrugatedSheet.Name = "RB_CorrugatedSheet"
        Me.RB_CorrugatedSheet.RadioGroupName = "WallTypeGroup"
        Me.RB_CorrugatedSheet.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_CorrugatedSheet.TabIndex = 16
        Me.RB_CorrugatedSheet.Text = "Sheet pile wall"
        Me.RB_CorrugatedSheet.WordWrap = True
        '
        'RB_VinylSheet
        '
        Me.RB_VinylSheet.Id = "587e210a-2e5c-4b95-8cd5-bcaabdabd6af"
        Me.RB_VinylSheet.Location = New System.Drawing.Point(3, 311)
        Me.RB_VinylSheet.Name = "RB_VinylSheet"
        Me.RB_VinylSheet.RadioGroupName = "WallTypeGroup"
        Me.RB_VinylSheet.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_VinylSheet.TabIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
        Me.RB_VinylSheet.Text = "Sheet pile wall"
        Me.RB_VinylSheet.WordWrap = True
        '
        'RB_TimberSheet
        '
        Me.RB_TimberSheet.Id = "ba8290dc-50b8-427e-88ab-e474e5ee3f62"
        Me.RB_TimberSheet.Location = New System.Drawing.Point(3, 281)
        Me.RB_TimberSheet.Name = "RB_TimberSheet"
        Me.RB_TimberSheet.RadioGroupName = "WallTypeGroup"
        Me.RB_TimberSheet.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_TimberSheet.TabIndex = WALL_TYPE_SecantPile_Steel_Pipes_Filled
        Me.RB_TimberSheet.Text = "RB_TimberSheet"
        Me.RB_TimberSheet.Visible = False
        '
        'RB_BoxSheetPile
        '
        Me.RB_BoxSheetPile.Id = "3ed4e0c4-250e-4778-bdea-50c64ed272d1"
        Me.RB_BoxSheetPile.Location = New System.Drawing.Point(3, 255)
        Me.RB_BoxSheetPile.Name = "RB_BoxSheetPile"
        Me.RB_BoxSheetPile.RadioGroupName = "WallTypeGroup"
        Me.RB_BoxSheetPile.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_BoxSheetPile.TabIndex = 9
        Me.RB_BoxSheetPile.Text = "Box sheet pile wall"
        Me.RB_BoxSheetPile.Visible = False
        '
        'RB_CombinedWall
        '
        Me.RB_CombinedWall.Id = "bcef0bb5-7303-4740-8c48-b0728a9dc949"
        Me.RB_CombinedWall.Location = New System.Drawing.Point(5, 234)
        Me.RB_CombinedWall.Name = "RB_CombinedWall"
        Me.RB_CombinedWall.RadioGroupName = "WallTypeGroup"
        Me.RB_CombinedWall.Size = New System.Drawing.Size(103, WALL_TYPE_Combined_SingleBeam)
        Me.RB_CombinedWall.TabIndex = 8
        Me.RB_CombinedWall.Text = "Combined sheet pile wall"
        Me.RB_CombinedWall.Visible = False
        '
        'IMGL_ShearElev
        '
        Me.IMGL_ShearElev.ImageStream = CType(resources.GetObject("IMGL_ShearElev.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IMGL_ShearElev.TransparentColor = System.Drawing.Color.White
        Me.IMGL_ShearElev.Images.SetKeyName(0, "Diaphr_Section_shear_reinf_white_background.bmp")
        Me.IMGL_ShearElev.Images.SetKeyName(1, "Diaphr_Section_shear_reinf_not_horizontal_white_background.bmp")
        '
        'IMGL_ShearTop
        '
        Me.IMGL_ShearTop.ImageStream = CType(resources.GetObject("IMGL_ShearTop.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IMGL_ShearTop.TransparentColor = System.Drawing.Color.White
        Me.IMGL_ShearTop.Images.SetKeyName(0, "Diaphr_Top_shear_reinf_white_background.bmp")
        Me.IMGL_ShearTop.Images.SetKeyName(1, "Pile_with_shear_reinf_white_back.bmp")
        '
        'CNTM_Swater
        '
        Me.CNTM_Swater.ImageScalingSize = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.CNTM_Swater.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FlangeSizeToolStripMenuItem, Me.PileDiameterToolStripMenuItem, Me.WallSpacingcontinuousWallsToolStripMenuItem})
        Me.CNTM_Swater.Name = "CNTM_Swater"
        Me.CNTM_Swater.Size = New System.Drawing.Size(291, 70)
        '
        'FlangeSizeToolStripMenuItem
        '
        Me.FlangeSizeToolStripMenuItem.Name = "FlangeSizeToolStripMenuItem"
        Me.FlangeSizeToolStripMenuItem.Size = New System.Drawing.Size(290, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.FlangeSizeToolStripMenuItem.Text = "Swater = Flange size"
        '
        'PileDiameterToolStripMenuItem
        '
        Me.PileDiameterToolStripMenuItem.Name = "PileDiameterToolStripMenuItem"
        Me.PileDiameterToolStripMenuItem.Size = New System.Drawing.Size(290, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.PileDiameterToolStripMenuItem.Text = "Swater = Pile diameter d"
        '
        'WallSpacingcontinuousWallsToolStripMenuItem
        '
        Me.WallSpacingcontinuousWallsToolStripMenuItem.Name = "WallSpacingcontinuousWallsToolStripMenuItem"
        Me.WallSpacingcontinuousWallsToolStripMenuItem.Size = New System.Drawing.Size(290, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.WallSpacingcontinuousWallsToolStripMenuItem.Text = "Swater = Wall spacing (continuous walls)"
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(1244, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(76, WALL_TYPE_SECANT_CONC_2ND_REINF)
        Me.BTNOk.TabIndex = WALL_TYPE_SP_RECT
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(1351, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(76, WALL_TYPE_SECANT_CONC_2ND_REINF)
        Me.BTNCancel.TabIndex = WALL_TYPE_VinylSheetPile
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'IMGL_CombinedWalls
        '
        Me.IMGL_CombinedWalls.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.IMGL_CombinedWalls.ImageSize = New System.Drawing.Size(16, 16)
        Me.IMGL_CombinedWalls.TransparentColor = System.Drawing.Color.Transparent
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "c3d02ddb-e7b0-43da-9a11-dcae81bb0b22"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(448, 3)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(112, WALL_TYPE_Combined_DoubleBeam)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 73
        Me.BTN_DataBaseSave.Text = "Database"
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "2f27e62d-8a67-45d6-b2fd-5ffc8a8ba896"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(321, 2)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(112, WALL_TYPE_Combined_DoubleBeam)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 72
        Me.BTN_DataBase.Text = "Database"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.BTNOk)
        Me.Panel11.Controls.Add(Me.Panel14)
        Me.Panel11.Controls.Add(Me.BTNCancel)
        Me.Panel11.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel11.Controls.Add(Me.CHK_AutoDimension)
        Me.Panel11.Controls.Add(Me.BTN_DataBase)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel11.Location = New System.Drawing.Point(0, 847)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(1427, WALL_TYPE_SECANT_CONC_2ND_REINF)
        Me.Panel11.TabIndex = 74
        '
        'Panel14
        '
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel14.Location = New System.Drawing.Point(1320, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_Z, WALL_TYPE_SECANT_CONC_2ND_REINF)
        Me.Panel14.TabIndex = 74
        '
        'FRM_Wall
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.AutoSize = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1427, 881)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.EfgGroupBox1)
        Me.Controls.Add(Me.Panel_temp)
        Me.Controls.Add(Me.Panel11)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(WALL_TYPE_SPTC_Steel_Beams_I, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(860, 547)
        Me.Name = "FRM_Wall"
        Me.ShowInTaskbar = False
        Me.Text = "Edit Wall Properties"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CNTM_AddRow.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_UserBeams.ResumeLayout(False)
        CType(Me.DGR1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_SheetPile.ResumeLayout(False)
        Me.PAN_SheetPile.PerformLayout()
        Me.PAN_VINYL3.ResumeLayout(False)
        Me.PAN_SHEET_Q1.ResumeLayout(False)
        Me.PAN_BoxSheets.ResumeLayout(False)
        Me.PAN_BoxSheets.PerformLayout()
        CType(Me.PBX_WallType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PICB_Steel_Ibeam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_Steel2.ResumeLayout(False)
        Me.GRB_Steel2.PerformLayout()
        Me.GRB_Conc2.ResumeLayout(False)
        Me.PAN_CONC_UNREINFORCED.ResumeLayout(False)
        Me.PAN_CONC_UNREINFORCED.PerformLayout()
        Me.PAN_ConcreteMat.ResumeLayout(False)
        Me.PAN_ConcreteMat.PerformLayout()
        Me.PAN_GFRP.ResumeLayout(False)
        Me.PAN_GFRP.PerformLayout()
        Me.PAN_RebarMAT.ResumeLayout(False)
        Me.PAN_RebarMAT.PerformLayout()
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.PAN_ModifySections.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPageGen.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GRB_Secant_Advanced.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.PAN_Secant_EmptyPiles.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.PAN_SECANT_UNREINFORCED.ResumeLayout(False)
        Me.PAN_SECANT_UNREINFORCED.PerformLayout()
        Me.GRB_PileOffset.ResumeLayout(False)
        Me.GRB_PileOffset.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.EfgGroupBox5.PerformLayout()
        Me.PAN_PLAINCONCRETEMODE.ResumeLayout(False)
        Me.PAN_PRESTRESS_TYPE.ResumeLayout(False)
        Me.EfgGroupBox6.ResumeLayout(False)
        Me.GRB_TimberMat.ResumeLayout(False)
        Me.GRB_TimberMat.PerformLayout()
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.PAN_SteelBeam.ResumeLayout(False)
        Me.PAN_SteelBeam.PerformLayout()
        Me.PAN_PlainConcrete3.ResumeLayout(False)
        Me.PAN_PlainConcrete3.PerformLayout()
        Me.EfgGroupBox2.ResumeLayout(False)
        CType(Me.GAL_SoldierPiles.Popup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GAL_SoldierPiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageSP.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.EfgGroupBox9.ResumeLayout(False)
        Me.EfgGroupBox9.PerformLayout()
        Me.GRB_SoldierPiles.ResumeLayout(False)
        Me.GRB_SoldierPiles.PerformLayout()
        CType(Me.PICB_Steel_Channel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PICB_Steel_Pipe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Ibeam2.ResumeLayout(False)
        Me.Pan_Ibeam2.PerformLayout()
        Me.PAN_Ibeam1.ResumeLayout(False)
        Me.PAN_Ibeam1.PerformLayout()
        Me.GRB_SoldierPiles2.ResumeLayout(False)
        Me.GRB_SteelBeamSec.ResumeLayout(False)
        Me.GRB_SteelBeamSec.PerformLayout()
        Me.GRB_DoubleChannelOptions.ResumeLayout(False)
        Me.GRB_DoubleChannelOptions.PerformLayout()
        Me.GRB_PipeOptions.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.PAN_PipeType0.ResumeLayout(False)
        Me.PAN_PipeType0.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.PAN_PipeThreadReduce.ResumeLayout(False)
        Me.PAN_PipeThreadReduce.PerformLayout()
        Me.GRB_UnbracedLengthOptions.ResumeLayout(False)
        Me.GRB_UnbracedLengthOptions.PerformLayout()
        Me.GRB_PipeConcreteEffective.ResumeLayout(False)
        Me.GRB_PipeConcreteEffective.PerformLayout()
        Me.PAN_SPcover.ResumeLayout(False)
        Me.PAN_SPcover.PerformLayout()
        Me.TabPageSheet.ResumeLayout(False)
        Me.GRB_Corrugated.ResumeLayout(False)
        Me.GRB_Corrugated.PerformLayout()
        Me.PAN_COR_MCAP.ResumeLayout(False)
        Me.PAN_COR_MCAP.PerformLayout()
        Me.Panel_Bolts.ResumeLayout(False)
        Me.Panel_Bolts.PerformLayout()
        Me.GRB_SheetPiles.ResumeLayout(False)
        Me.GRB_SheetPiles.PerformLayout()
        Me.GRB_VinylSheet.ResumeLayout(False)
        Me.GRB_VinylSheet.PerformLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_SheetPiles1.ResumeLayout(False)
        Me.PAN_COR_NAME.ResumeLayout(False)
        Me.PAN_COR_NAME.PerformLayout()
        Me.PAN_VINYLCBX2.ResumeLayout(False)
        Me.PAN_VINYLCBX2.PerformLayout()
        Me.PAN_SHEET2.ResumeLayout(False)
        Me.PAN_SHEET2.PerformLayout()
        Me.TabPageConc.ResumeLayout(False)
        Me.GroupBox7FB.ResumeLayout(False)
        Me.GroupBox7FB.PerformLayout()
        Me.PAN_FIBER.ResumeLayout(False)
        Me.PAN_FIBER.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.PAN_ShearPics.ResumeLayout(False)
        CType(Me.PIC_Shear_ViewTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_Shear_ViewElev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_REINF_GEN.ResumeLayout(False)
        Me.PAN_REINF_GEN.PerformLayout()
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.EfgGroupBox8.PerformLayout()
        Me.Panel_ShearR.ResumeLayout(False)
        Me.Panel_ShearR.PerformLayout()
        Me.PAN_Sh.ResumeLayout(False)
        Me.PAN_Sh.PerformLayout()
        Me.GRB_TpanelReinf.ResumeLayout(False)
        Me.PAN_T_ShearBars.ResumeLayout(False)
        Me.PAN_T_ShearBars.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.PAN_T_WebRebars2ndLayer.ResumeLayout(False)
        Me.PAN_T_WebRebars2ndLayer.PerformLayout()
        Me.PAN_Tflange.ResumeLayout(False)
        Me.PAN_T_InnerFlangeR.ResumeLayout(False)
        Me.PAN_T_InnerFlangeR.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.PAN_TpanelSkin.ResumeLayout(False)
        Me.PAN_TpanelSkin.PerformLayout()
        Me.GRB_PRESTRESSED.ResumeLayout(False)
        Me.GRB_PRESTRESSED1.ResumeLayout(False)
        Me.GRB_PRESTRESSED1.PerformLayout()
        Me.PAN_PRS_JACK_MAX.ResumeLayout(False)
        Me.PAN_PRS_JACK_MAX.PerformLayout()
        Me.GRB_PrestressBars.ResumeLayout(False)
        CType(Me.DGV_PrestressedBars, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel13.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GRB_PRESTRESS_DIM.ResumeLayout(False)
        Me.PAN_PRESTRESS_DIM_B.ResumeLayout(False)
        Me.PAN_PRESTRESS_DIM_B.PerformLayout()
        Me.PAN_PRESTRESS_DIM_D.ResumeLayout(False)
        Me.PAN_PRESTRESS_DIM_D.PerformLayout()
        Me.GroupBox9p.ResumeLayout(False)
        Me.EfgGroupBox7.ResumeLayout(False)
        Me.EfgGroupBox7.PerformLayout()
        Me.Panel_RightReinforcement.ResumeLayout(False)
        Me.Panel_RightReinforcement.PerformLayout()
        Me.GRB_Rebar2.ResumeLayout(False)
        Me.GRB_Rebar2.PerformLayout()
        Me.PAN_CONC_EFF2.ResumeLayout(False)
        Me.PAN_CONC_EFF2.PerformLayout()
        Me.PAN_ConcreteRect.ResumeLayout(False)
        Me.PAN_ConcreteRect.PerformLayout()
        Me.PAN_Tpanel.ResumeLayout(False)
        Me.PAN_Tpanel.PerformLayout()
        Me.GRB_Rebar1.ResumeLayout(False)
        Me.GRB_Rebar1.PerformLayout()
        Me.TabPageMultipleReinforcement.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.DGV_MultipleReinforcement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TabPage_Lag.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GRB_LAG_Bending.ResumeLayout(False)
        Me.GRB_LAG_Bending.PerformLayout()
        Me.GRB_LAG_UserPress.ResumeLayout(False)
        Me.GRB_LAG_UserPress.PerformLayout()
        Me.EFG_Lag_4.ResumeLayout(False)
        Me.EFG_Lag_4.PerformLayout()
        Me.EFG_Lag_3C.ResumeLayout(False)
        Me.EFG_Lag_3C.PerformLayout()
        Me.EFG_Lag_3.ResumeLayout(False)
        Me.EFG_Lag_3.PerformLayout()
        Me.EFG_Lag_2.ResumeLayout(False)
        Me.EFG_Lag_2.PerformLayout()
        Me.EFG_Lag_0.ResumeLayout(False)
        Me.TabPage_Combined.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.PAN_CMB_PileSxx.ResumeLayout(False)
        Me.PAN_CMB_PileSxx.PerformLayout()
        CType(Me.PIC_CMB_Pipes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_CMB_Double, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_CMB_Vbeam.ResumeLayout(False)
        Me.GRB_CMB_Vbeam.PerformLayout()
        Me.GRB_CMB_V.ResumeLayout(False)
        Me.GRB_CMB_V.PerformLayout()
        CType(Me.PIC_CMB_Single, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPageDraw.ResumeLayout(False)
        CType(Me.PIC_DRAW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBoxSheetPiles.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TAB_FEM3D.ResumeLayout(False)
        Me.GRB_USERPLATE.ResumeLayout(False)
        Me.GRB_USERPLATE.PerformLayout()
        Me.PAN_FEM_NOTVIS.ResumeLayout(False)
        Me.PAN_FEM_NOTVIS.PerformLayout()
        Me.GRB_FEMPERCENT.ResumeLayout(False)
        Me.GRB_FEMPERCENT.PerformLayout()
        Me.GRB_FEM3.ResumeLayout(False)
        Me.CNTM_Spass.ResumeLayout(False)
        Me.CNTM_Sact.ResumeLayout(False)
        Me.Panel_temp.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.CNTM_Swater.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
