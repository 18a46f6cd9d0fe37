Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wall))
        Me.EfgGroupBox4.Controls.Add(Me.PAN_SteelBeam)
        Me.EfgGroupBox4.Controls.Add(Me.PBX_WallType)
        Me.EfgGroupBox4.Controls.Add(Me.BTN_Edit_RT_Wall)
        Me.EfgGroupBox4.Controls.Add(Me.PAN_BoxSheets)
        Me.EfgGroupBox4.Controls.Add(Me.PAN_SheetPile)
        Me.EfgGroupBox4.Controls.Add(Me.GRB_UserBeams)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox4.Location = New System.Drawing.Point(192, 46)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(1099, 134)
        Me.EfgGroupBox4.TabIndex = 2
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "3. General Section Data"
        '
        'CHK_CutWallFace
        '
        Me.CHK_CutWallFace.Location = New System.Drawing.Point(422, 27)
        Me.CHK_CutWallFace.Name = "CHK_CutWallFace"
        Me.CHK_CutWallFace.Size = New System.Drawing.Size(151, 41)
        Me.CHK_CutWallFace.TabIndex = 52
        Me.CHK_CutWallFace.Text = "Trim exposed wall face (drawing only)"
        Me.CHK_CutWallFace.UseVisualStyleBackColor = True
        Me.CHK_CutWallFace.Visible = False
        '
        'PAN_SteelBeam
        '
        Me.PAN_SteelBeam.Controls.Add(Me.Label59)
        Me.PAN_SteelBeam.Controls.Add(Me.CBX_SoldierPile1)
        Me.PAN_SteelBeam.Location = New System.Drawing.Point(5, 19)
        Me.PAN_SteelBeam.Name = "PAN_SteelBeam"
        Me.PAN_SteelBeam.Size = New System.Drawing.Size(260, 42)
        Me.PAN_SteelBeam.TabIndex = 51
        '
        'Label59
        '
        Me.Label59.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label59.Location = New System.Drawing.Point(0, 0)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(260, 13)
        Me.Label59.TabIndex = 1
        Me.Label59.Text = "Soldier Piles"
        '
        'CBX_ConcSectionSubType
        '
        Me.CBX_ConcSectionSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcSectionSubType.FormattingEnabled = True
        Me.CBX_ConcSectionSubType.Items.AddRange(New Object() {"Non-prestressed section", "Prestressed section only", "Mixed prestressed and non-represtressed"})
        Me.CBX_ConcSectionSubType.Location = New System.Drawing.Point(5, 3)
        Me.CBX_ConcSectionSubType.Name = "CBX_ConcSectionSubType"
        Me.CBX_ConcSectionSubType.Size = New System.Drawing.Size(265, 21)
        Me.CBX_ConcSectionSubType.TabIndex = 68
        '
        'CBX_SoldierPile1
        '
        Me.CBX_SoldierPile1.FormattingEnabled = True
        Me.CBX_SoldierPile1.Location = New System.Drawing.Point(1, 17)
        Me.CBX_SoldierPile1.Name = "CBX_SoldierPile1"
        Me.CBX_SoldierPile1.Size = New System.Drawing.Size(255, 21)
        Me.CBX_SoldierPile1.TabIndex = 49
        Me.CBX_SoldierPile1.Text = "Custom"
        '
        'BTN_Edit_RT_Wall
        '
        Me.BTN_Edit_RT_Wall.Id = "26d15ca0-7925-4aca-a595-a7107ec63830"
        Me.BTN_Edit_RT_Wall.Location = New System.Drawing.Point(293, 16)
        Me.BTN_Edit_RT_Wall.Name = "BTN_Edit_RT_Wall"
        Me.BTN_Edit_RT_Wall.Size = New System.Drawing.Size(121, 87)
        Me.BTN_Edit_RT_Wall.TabIndex = 11
        Me.BTN_Edit_RT_Wall.Text = "Press to edit retaining wall properties"
        '
        'PAN_PlainConcrete3
        '
        Me.PAN_PlainConcrete3.Controls.Add(Me.TXT_Name)
        Me.PAN_PlainConcrete3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PlainConcrete3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.PAN_PlainConcrete3.Location = New System.Drawing.Point(192, 3)
        Me.PAN_PlainConcrete3.Name = "PAN_PlainConcrete3"
        Me.PAN_PlainConcrete3.Size = New System.Drawing.Size(1099, 45)
        Me.PAN_PlainConcrete3.TabIndex = 1
        Me.PAN_PlainConcrete3.TabStop = False
        Me.PAN_PlainConcrete3.Text = "2. Wall Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "302074c1-154a-4838-9790-9e44227ae232"
        Me.TXT_Name.Location = New System.Drawing.Point(7, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(363, 21)
        Me.TXT_Name.TabIndex = 0
        Me.TXT_Name.TextEditorWidth = 357
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.GAL_SoldierPiles)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_WallType)
        Me.EfgGroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(189, 815)
        Me.EfgGroupBox2.TabIndex = 0
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "1. Wall Type"
        '
        'GAL_SoldierPiles
        '
        Me.GAL_SoldierPiles.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.GAL_SoldierPiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GAL_SoldierPiles.Id = "88f70d69-1a98-4933-8b83-2a6c491d591f"
        Me.GAL_SoldierPiles.ItemCategories.AddRange(New Elegant.Ui.GalleryItemCategory() {New Elegant.Ui.GalleryItemCategory("WallType_0", "Soldier pile walls", True, False, "Select a soldier pile type wall", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_1", "Sheet pile wall", True, False, "Select a sheet pile wall", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_2", "Secant pile wall", True, False, "Select from available secant pile walls", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_3", "Tangent pile walls", True, False, "Select from available tangent pile walls", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_4", "Diaphragm walls", True, False, "Select from available diaphragm wall", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_5", "SPTC Walls", True, False, "Select from available SPTC wall types", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_6", "Custom walls", True, False, "User defined Ixx or thickness", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_8", "Combined walls", True, False, "Combined sheet pile and steel beam walls", Nothing), New Elegant.Ui.GalleryItemCategory("WallType_9", "Box sheet piles", True, False, "Box sheet piles - Z and Double U", Nothing)})
        Me.GAL_SoldierPiles.ItemHeight = 100
        Me.GAL_SoldierPiles.Items.AddRange(New Object() {New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items"), System.Drawing.Image), Nothing, "Reinforced concrete pile", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items1"), System.Drawing.Image), Nothing, "Soldier piles with steel I beams", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items2"), System.Drawing.Image), Nothing, "Steel pile soldier piles (empty)", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items3"), System.Drawing.Image), Nothing, "Steel pipe soldier piles (filled with concrete)", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items4"), System.Drawing.Image), Nothing, "Double steel channel soldier pile walls", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items5"), System.Drawing.Image), Nothing, "Single channel soldier pile wall (very unusual)", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items6"), System.Drawing.Image), Nothing, "Unreinforced soldier pile wall (soil mixed or plain concrete)", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items7"), System.Drawing.Image), Nothing, "Steel sheet pile wall", "WallType_1"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items8"), System.Drawing.Image), Nothing, "Reinforced concrete secant pile wall", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items9"), System.Drawing.Image), Nothing, "Secant wall with steel I beam", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items10"), System.Drawing.Image), Nothing, "Secant pile wall with a steel pipe", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items11"), System.Drawing.Image), Nothing, "Secant pile with unreinforced piles (soil mix wall)", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items12"), System.Drawing.Image), Nothing, "Secant pile wall with double channels (not usual)", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items13"), System.Drawing.Image), Nothing, "Secant pile wall with single channel (not recommended)", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items14"), System.Drawing.Image), Nothing, "Reinforced concrete tangent pile wall", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items15"), System.Drawing.Image), Nothing, "Tangent pile wall with steel I beam", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items16"), System.Drawing.Image), Nothing, "Tangent pile wall with steel pipe", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items17"), System.Drawing.Image), Nothing, "Tangent pile wall with double steel channels", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items18"), System.Drawing.Image), Nothing, "Unreinforced concrete tangent pile wall (not recommended) ", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items19"), System.Drawing.Image), Nothing, "Tangent pile with single channel (not recommended)", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items20"), System.Drawing.Image), Nothing, "Diaphragm wall (slurry wall US)", "WallType_4"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items21"), System.Drawing.Image), Nothing, "SPTC wall with steel I beam", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items22"), System.Drawing.Image), Nothing, "SPTC wall with steel pipes (not usual)", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items23"), System.Drawing.Image), Nothing, "SPTC wall with double channels (very unusual)", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items24"), System.Drawing.Image), Nothing, "SPTC wall with single channel (not recommended)", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items25"), System.Drawing.Image), Nothing, "Custom user defined wall (moment of inertia or thickness)", "WallType_6"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items26"), System.Drawing.Image), Nothing, "Combined sheet pile wall with single H beam", "WallType_8"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items27"), System.Drawing.Image), Nothing, "Combined sheet pile wall with double beams", "WallType_8"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items28"), System.Drawing.Image), Nothing, "Combined sheet pile wall with pipe piles", "WallType_8"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items29"), System.Drawing.Image), Nothing, "T-Diaphragm wall", "WallType_4"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items30"), System.Drawing.Image), Nothing, "T-Diaphragm wall (inverted)", "WallType_4"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items31"), System.Drawing.Image), Nothing, "Box sheet pile Z", "WallType_9"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items32"), System.Drawing.Image), Nothing, "Double U box sheet pile", "WallType_9"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items33"), System.Drawing.Image), Nothing, "Timber pile wall", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items34"), System.Drawing.Image), Nothing, "Secant pile with all piles reinforced", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items35"), System.Drawing.Image), Nothing, "Secant piles with I beams and reinforced secondary piles", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items36"), System.Drawing.Image), Nothing, "Soldier pile with HS rectangular beam", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items37"), System.Drawing.Image), Nothing, "Secant pile wall with rectangular steel beam", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items38"), System.Drawing.Image), Nothing, "Tangent pile wall with rectangular HS steel beam", "WallType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items39"), System.Drawing.Image), Nothing, "Timber sheet pile", "WallType_1"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items40"), System.Drawing.Image), Nothing, "Rectangular concrete soldier pile", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items41"), System.Drawing.Image), Nothing, "Vinyl sheet piles", "WallType_1"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items42"), System.Drawing.Image), Nothing, "Rectangular timber piles", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items43"), System.Drawing.Image), Nothing, "Double H soldier pile wall", "WallType_0"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items44"), System.Drawing.Image), Nothing, "Secant pile with double H beams", "WallType_2"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items45"), System.Drawing.Image), Nothing, "2L-4L Corrugated Sheets and Plates", "WallType_1"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items46"), System.Drawing.Image), Nothing, "Combined pipe-sheet pile wall filled with concrete", "WallType_8"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items47"), System.Drawing.Image), Nothing, "SPTC wall with double H beams", "WallType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_SoldierPiles.Items48"), System.Drawing.Image), Nothing, "Steel plates", "WallType_1")})
        Me.GAL_SoldierPiles.ItemWidth = 170
        Me.GAL_SoldierPiles.Location = New System.Drawing.Point(3, 44)
        Me.GAL_SoldierPiles.MaximumItemsInRowCount = 3
        Me.GAL_SoldierPiles.MinimumItemsInRowCount = 1
        Me.GAL_SoldierPiles.Name = "GAL_SoldierPiles"
        '
        'GAL_SoldierPiles.Popup
        '
        Me.GAL_SoldierPiles.Popup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GAL_SoldierPiles.Popup.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.GAL_SoldierPiles.Popup.PlacementMode = Elegant.Ui.PopupPlacementMode.BelowLeft
        Me.GAL_SoldierPiles.Popup.Size = New System.Drawing.Size(100, 100)
        Me.GAL_SoldierPiles.PopupResizeMode = Elegant.Ui.GalleryPopupResizeMode.Both
        Me.GAL_SoldierPiles.Size = New System.Drawing.Size(183, 768)
        Me.GAL_SoldierPiles.TabIndex = 50
        Me.GAL_SoldierPiles.Text = "Gallery1"
        '
        'TXT_WallType
        '
        Me.TXT_WallType.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_WallType.Location = New System.Drawing.Point(3, 16)
        Me.TXT_WallType.Name = "TXT_WallType"
        Me.TXT_WallType.Size = New System.Drawing.Size(183, 28)
        Me.TXT_WallType.TabIndex = 51
        Me.TXT_WallType.Text = "Wall type"
        '
        'TabPageSP
        '
        Me.TabPageSP.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageSP.Controls.Add(Me.Panel5)
        Me.TabPageSP.Controls.Add(Me.GRB_SoldierPiles)
        Me.TabPageSP.Controls.Add(Me.GRB_SoldierPiles2)
        Me.TabPageSP.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSP.Name = "TabPageSP"
        Me.TabPageSP.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSP.Size = New System.Drawing.Size(1284, 811)
        Me.TabPageSP.TabIndex = 1
        Me.TabPageSP.Text = "B. Steel Beams"
        Me.TabPageSP.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BTN_SecondaryReinf2)
        Me.Panel5.Controls.Add(Me.EfgGroupBox9)
        Me.Panel5.Controls.Add(Me.CHK_ManualEdit)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(3, 393)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1278, 415)
        Me.Panel5.TabIndex = 3
        '
        'BTN_SecondaryReinf2
        '
        Me.BTN_SecondaryReinf2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_SecondaryReinf2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_SecondaryReinf2.Location = New System.Drawing.Point(508, 40)
        Me.BTN_SecondaryReinf2.Name = "BTN_SecondaryReinf2"
        Me.BTN_SecondaryReinf2.Size = New System.Drawing.Size(234, 22)
        Me.BTN_SecondaryReinf2.TabIndex = 90
        Me.BTN_SecondaryReinf2.Text = "Edit Secondary Pile Reinforcement"
        Me.BTN_SecondaryReinf2.UseVisualStyleBackColor = False
        Me.BTN_SecondaryReinf2.Visible = False
        '
        'EfgGroupBox9
        '
        Me.EfgGroupBox9.Controls.Add(Me.TXT_SP_Clays_M)
        Me.EfgGroupBox9.Controls.Add(Me.CHK_SP_ClaysIgnore)
        Me.EfgGroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox9.Name = "EfgGroupBox9"
        Me.EfgGroupBox9.Size = New System.Drawing.Size(433, 415)
        Me.EfgGroupBox9.TabIndex = 2
        Me.EfgGroupBox9.TabStop = False
        Me.EfgGroupBox9.Text = "3. Soldier Piles and Clay Layers - Passive Resistance Modification"
        '
        'TXT_SP_Clays_M
        '
        Me.TXT_SP_Clays_M.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SP_Clays_M.Id = "6cca91ec-93c5-4592-a850-57bea87b2927"
        Me.TXT_SP_Clays_M.Location = New System.Drawing.Point(228, 15)
        Me.TXT_SP_Clays_M.Name = "TXT_SP_Clays_M"
        Me.TXT_SP_Clays_M.Size = New System.Drawing.Size(34, 21)
        Me.TXT_SP_Clays_M.TabIndex = 1
        Me.TXT_SP_Clays_M.TextEditorWidth = 28
        '
        'CHK_SP_ClaysIgnore
        '
        Me.CHK_SP_ClaysIgnore.Id = "93332298-c2d9-4f31-b929-68a99772120b"
        Me.CHK_SP_ClaysIgnore.Location = New System.Drawing.Point(7, 14)
        Me.CHK_SP_ClaysIgnore.Name = "CHK_SP_ClaysIgnore"
        Me.CHK_SP_ClaysIgnore.Size = New System.Drawing.Size(436, 23)
        Me.CHK_SP_ClaysIgnore.TabIndex = 0
        Me.CHK_SP_ClaysIgnore.Text = "Ignore passive resistance from clays within              x Sact (flange or size)"
        '
        'CHK_ManualEdit
        '
        Me.CHK_ManualEdit.Id = "f32b009f-7bfb-4f1f-aba6-d674c7a87128"
        Me.CHK_ManualEdit.Location = New System.Drawing.Point(508, 3)
        Me.CHK_ManualEdit.Name = "CHK_ManualEdit"
        Me.CHK_ManualEdit.Size = New System.Drawing.Size(174, 34)
        Me.CHK_ManualEdit.TabIndex = 40
        Me.CHK_ManualEdit.Text = "Edit strut properties manually"
        Me.CHK_ManualEdit.WordWrap = True
        '
        'GRB_SoldierPiles
        '
        Me.GRB_SoldierPiles.Controls.Add(Me.PICB_Steel_Channel)
        Me.GRB_SoldierPiles.Controls.Add(Me.PICB_Steel_Pipe)
        Me.GRB_SoldierPiles.Controls.Add(Me.Pan_Ibeam2)
        Me.GRB_SoldierPiles.Controls.Add(Me.BTN_Recalculate)
        Me.GRB_SoldierPiles.Controls.Add(Me.PICB_Steel_Ibeam)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_WSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_rt)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_rTSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D8)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_CwSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Cw)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_JSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_Cw)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_kSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_I3)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_ZyySP)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_rYSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_J)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_SyySP)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_WL1)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_IyySP)
        Me.GRB_SoldierPiles.Controls.Add(Me.Label98)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_tfSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_Asp)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_ZxxSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_rXSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_SxxSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Zyy)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D7)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_IxxSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.Label39)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_SX4)
        Me.GRB_SoldierPiles.Controls.Add(Me.Label30)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_Bfsp)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_A1)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_rx)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D3)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D2)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_bf)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_I2)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_SX1)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Iyy)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Sxx)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_I1)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Zxx)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Ixx)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_SX3)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D4)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_tfLab)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_SX2)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D5)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_ry)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Syy)
        Me.GRB_SoldierPiles.Controls.Add(Me.PAN_Ibeam1)
        Me.GRB_SoldierPiles.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoldierPiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SoldierPiles.Location = New System.Drawing.Point(3, 263)
        Me.GRB_SoldierPiles.Name = "GRB_SoldierPiles"
        Me.GRB_SoldierPiles.Size = New System.Drawing.Size(1278, 130)
        Me.GRB_SoldierPiles.TabIndex = 1
        Me.GRB_SoldierPiles.TabStop = False
        Me.GRB_SoldierPiles.Text = "2. Detailed Structural Properties of Steel Beam Section"
        '
        'PICB_Steel_Channel
        '
        Me.PICB_Steel_Channel.Image = CType(resources.GetObject("PICB_Steel_Channel.Image"), System.Drawing.Image)
        Me.PICB_Steel_Channel.Location = New System.Drawing.Point(568, 39)
        Me.PICB_Steel_Channel.Name = "PICB_Steel_Channel"
        Me.PICB_Steel_Channel.Size = New System.Drawing.Size(65, 88)
        Me.PICB_Steel_Channel.TabIndex = 134
        Me.PICB_Steel_Channel.TabStop = False
        Me.PICB_Steel_Channel.Visible = False
        '
        'PICB_Steel_Pipe
        '
        Me.PICB_Steel_Pipe.Image = CType(resources.GetObject("PICB_Steel_Pipe.Image"), System.Drawing.Image)
        Me.PICB_Steel_Pipe.Location = New System.Drawing.Point(568, 38)
        Me.PICB_Steel_Pipe.Name = "PICB_Steel_Pipe"
        Me.PICB_Steel_Pipe.Size = New System.Drawing.Size(75, 88)
        Me.PICB_Steel_Pipe.TabIndex = 133
        Me.PICB_Steel_Pipe.TabStop = False
        Me.PICB_Steel_Pipe.Visible = False
        '
        'Pan_Ibeam2
        '
        Me.Pan_Ibeam2.Controls.Add(Me.LabelTw)
        Me.Pan_Ibeam2.Controls.Add(Me.LAB_D6)
        Me.Pan_Ibeam2.Controls.Add(Me.TXT_TwSP)
        Me.Pan_Ibeam2.Location = New System.Drawing.Point(568, 11)
        Me.Pan_Ibeam2.Name = "Pan_Ibeam2"
        Me.Pan_Ibeam2.Size = New System.Drawing.Size(127, 28)
        Me.Pan_Ibeam2.TabIndex = 132
        '
        'TXT_TwSP
        '
        Me.TXT_TwSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TwSP.Id = "c13d2788-1082-4fd6-9cce-aa22133bc2f4"
        Me.TXT_TwSP.Location = New System.Drawing.Point(45, 5)
        Me.TXT_TwSP.Name = "TXT_TwSP"
        Me.TXT_TwSP.Size = New System.Drawing.Size(49, 21)
        Me.TXT_TwSP.TabIndex = 125
        Me.TXT_TwSP.Text = "0"
        Me.TXT_TwSP.TextEditorWidth = 45
        '
        'BTN_Recalculate
        '
        Me.BTN_Recalculate.Id = "4a56612e-4201-405c-ab33-2809eff5ad7f"
        Me.BTN_Recalculate.Location = New System.Drawing.Point(387, 79)
        Me.BTN_Recalculate.Name = "BTN_Recalculate"
        Me.BTN_Recalculate.Size = New System.Drawing.Size(75, 37)
        Me.BTN_Recalculate.TabIndex = 130
        Me.BTN_Recalculate.Text = "Recalculate Properties"
        Me.BTN_Recalculate.WordWrap = True
        '
        'TXT_WSP
        '
        Me.TXT_WSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WSP.Id = "577ddaa1-ac88-40c4-948b-a3d81cc3f460"
        Me.TXT_WSP.Location = New System.Drawing.Point(283, 94)
        Me.TXT_WSP.Name = "TXT_WSP"
        Me.TXT_WSP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_WSP.TabIndex = 129
        Me.TXT_WSP.Text = "0"
        Me.TXT_WSP.TextEditorWidth = 45
        '
        'TXT_rTSP
        '
        Me.TXT_rTSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_rTSP.Id = "08408bd0-ce95-4388-9b00-6d69144e54ee"
        Me.TXT_rTSP.Location = New System.Drawing.Point(493, 96)
        Me.TXT_rTSP.Name = "TXT_rTSP"
        Me.TXT_rTSP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_rTSP.TabIndex = 128
        Me.TXT_rTSP.Text = "0"
        Me.TXT_rTSP.TextEditorWidth = 45
        '
        'TXT_CwSP
        '
        Me.TXT_CwSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CwSP.Id = "ea2c8f3a-bd09-4a4e-8e5a-50b97523275f"
        Me.TXT_CwSP.Location = New System.Drawing.Point(283, 67)
        Me.TXT_CwSP.Name = "TXT_CwSP"
        Me.TXT_CwSP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_CwSP.TabIndex = 127
        Me.TXT_CwSP.Text = "0"
        Me.TXT_CwSP.TextEditorWidth = 45
        '
        'TXT_JSP
        '
        Me.TXT_JSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_JSP.Id = "1bf6ff22-a87b-4e1c-bafb-fc66e87ab1a8"
        Me.TXT_JSP.Location = New System.Drawing.Point(283, 45)
        Me.TXT_JSP.Name = "TXT_JSP"
        Me.TXT_JSP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_JSP.TabIndex = 126
        Me.TXT_JSP.Text = "0"
        Me.TXT_JSP.TextEditorWidth = 45
        '
        'TXT_kSP
        '
        Me.TXT_kSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_kSP.Id = "c0140cb5-dd1e-4130-95e3-af59735fab83"
        Me.TXT_kSP.Location = New System.Drawing.Point(283, 16)
        Me.TXT_kSP.Name = "TXT_kSP"
        Me.TXT_kSP.Size = New System.Drawing.Size(49, 21)
        Me.TXT_kSP.TabIndex = 124
        Me.TXT_kSP.Text = "0"
        Me.TXT_kSP.TextEditorWidth = 45
        '
        'TXT_ZyySP
        '
        Me.TXT_ZyySP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ZyySP.Id = "4ff903d6-7135-4dbe-a967-102eb89a271c"
        Me.TXT_ZyySP.Location = New System.Drawing.Point(162, 94)
        Me.TXT_ZyySP.Name = "TXT_ZyySP"
        Me.TXT_ZyySP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_ZyySP.TabIndex = 123
        Me.TXT_ZyySP.Text = "0"
        Me.TXT_ZyySP.TextEditorWidth = 45
        '
        'TXT_rYSP
        '
        Me.TXT_rYSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_rYSP.Id = "fcb33cc5-d44e-4aad-801a-5f3238a2446b"
        Me.TXT_rYSP.Location = New System.Drawing.Point(493, 66)
        Me.TXT_rYSP.Name = "TXT_rYSP"
        Me.TXT_rYSP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_rYSP.TabIndex = 122
        Me.TXT_rYSP.Text = "0"
        Me.TXT_rYSP.TextEditorWidth = 45
        '
        'TXT_SyySP
        '
        Me.TXT_SyySP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SyySP.Id = "90fe7a07-7e10-40b3-9bf6-ee5e6fa33ee1"
        Me.TXT_SyySP.Location = New System.Drawing.Point(162, 67)
        Me.TXT_SyySP.Name = "TXT_SyySP"
        Me.TXT_SyySP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_SyySP.TabIndex = 121
        Me.TXT_SyySP.Text = "0"
        Me.TXT_SyySP.TextEditorWidth = 45
        '
        'TXT_IyySP
        '
        Me.TXT_IyySP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_IyySP.Id = "c1035ed4-1f60-4b40-bb2a-5f474e90988f"
        Me.TXT_IyySP.Location = New System.Drawing.Point(162, 45)
        Me.TXT_IyySP.Name = "TXT_IyySP"
        Me.TXT_IyySP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_IyySP.TabIndex = 120
        Me.TXT_IyySP.Text = "0"
        Me.TXT_IyySP.TextEditorWidth = 45
        '
        'TXT_tfSP
        '
        Me.TXT_tfSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_tfSP.Id = "0c55438e-79cd-48df-9731-1c690709e2de"
        Me.TXT_tfSP.Location = New System.Drawing.Point(493, 16)
        Me.TXT_tfSP.Name = "TXT_tfSP"
        Me.TXT_tfSP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_tfSP.TabIndex = 119
        Me.TXT_tfSP.Text = "0"
        Me.TXT_tfSP.TextEditorWidth = 45
        '
        'TXT_Asp
        '
        Me.TXT_Asp.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Asp.Id = "821ef89f-0923-450c-8c1b-3ba2f7763258"
        Me.TXT_Asp.Location = New System.Drawing.Point(162, 16)
        Me.TXT_Asp.Name = "TXT_Asp"
        Me.TXT_Asp.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Asp.TabIndex = 118
        Me.TXT_Asp.Text = "0"
        Me.TXT_Asp.TextEditorWidth = 45
        '
        'TXT_ZxxSP
        '
        Me.TXT_ZxxSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ZxxSP.Id = "0b0bbe85-a608-4f0e-9fd2-9e7fbbf3d839"
        Me.TXT_ZxxSP.Location = New System.Drawing.Point(40, 94)
        Me.TXT_ZxxSP.Name = "TXT_ZxxSP"
        Me.TXT_ZxxSP.Size = New System.Drawing.Size(48, 21)
        Me.TXT_ZxxSP.TabIndex = 117
        Me.TXT_ZxxSP.Text = "0"
        Me.TXT_ZxxSP.TextEditorWidth = 45
        '
        'TXT_rXSP
        '
        Me.TXT_rXSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_rXSP.Id = "6872d84f-384d-4503-8cd2-d471693ba4bc"
        Me.TXT_rXSP.Location = New System.Drawing.Point(493, 45)
        Me.TXT_rXSP.Name = "TXT_rXSP"
        Me.TXT_rXSP.Size = New System.Drawing.Size(50, 21)
        Me.TXT_rXSP.TabIndex = 116
        Me.TXT_rXSP.Text = "0"
        Me.TXT_rXSP.TextEditorWidth = 45
        '
        'TXT_SxxSP
        '
        Me.TXT_SxxSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SxxSP.Id = "9d605277-34b2-4748-8df2-21ccfdeb9e42"
        Me.TXT_SxxSP.Location = New System.Drawing.Point(40, 67)
        Me.TXT_SxxSP.Name = "TXT_SxxSP"
        Me.TXT_SxxSP.Size = New System.Drawing.Size(48, 21)
        Me.TXT_SxxSP.TabIndex = 115
        Me.TXT_SxxSP.Text = "0"
        Me.TXT_SxxSP.TextEditorWidth = 45
        '
        'TXT_IxxSP
        '
        Me.TXT_IxxSP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_IxxSP.Id = "8879500b-fefa-4765-99e5-5ce8b8091d2d"
        Me.TXT_IxxSP.Location = New System.Drawing.Point(40, 45)
        Me.TXT_IxxSP.Name = "TXT_IxxSP"
        Me.TXT_IxxSP.Size = New System.Drawing.Size(48, 21)
        Me.TXT_IxxSP.TabIndex = 114
        Me.TXT_IxxSP.Text = "0"
        Me.TXT_IxxSP.TextEditorWidth = 45
        '
        'TXT_Bfsp
        '
        Me.TXT_Bfsp.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Bfsp.Id = "d735680c-9163-4803-bfc5-53c490cbff76"
        Me.TXT_Bfsp.Location = New System.Drawing.Point(395, 15)
        Me.TXT_Bfsp.Name = "TXT_Bfsp"
        Me.TXT_Bfsp.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Bfsp.TabIndex = 113
        Me.TXT_Bfsp.Text = "0"
        Me.TXT_Bfsp.TextEditorWidth = 45
        '
        'PAN_Ibeam1
        '
        Me.PAN_Ibeam1.Controls.Add(Me.D_D)
        Me.PAN_Ibeam1.Controls.Add(Me.LAB_D1)
        Me.PAN_Ibeam1.Controls.Add(Me.TXT_Dsp)
        Me.PAN_Ibeam1.Location = New System.Drawing.Point(0, 13)
        Me.PAN_Ibeam1.Name = "PAN_Ibeam1"
        Me.PAN_Ibeam1.Size = New System.Drawing.Size(122, 28)
        Me.PAN_Ibeam1.TabIndex = 131
        '
        'TXT_Dsp
        '
        Me.TXT_Dsp.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Dsp.Id = "dfb9c73e-c356-4910-a332-1c88938aeed8"
        Me.TXT_Dsp.Location = New System.Drawing.Point(40, 3)
        Me.TXT_Dsp.Name = "TXT_Dsp"
        Me.TXT_Dsp.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Dsp.TabIndex = 112
        Me.TXT_Dsp.Text = "0"
        Me.TXT_Dsp.TextEditorWidth = 45
        '
        'GRB_SoldierPiles2
        '
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_SteelBeamSec)
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_DoubleChannelOptions)
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_PipeOptions)
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_UnbracedLengthOptions)
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_PipeConcreteEffective)
        Me.GRB_SoldierPiles2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoldierPiles2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SoldierPiles2.Location = New System.Drawing.Point(3, 3)
        Me.GRB_SoldierPiles2.Name = "GRB_SoldierPiles2"
        Me.GRB_SoldierPiles2.Size = New System.Drawing.Size(1278, 260)
        Me.GRB_SoldierPiles2.TabIndex = 0
        Me.GRB_SoldierPiles2.TabStop = False
        Me.GRB_SoldierPiles2.Text = "1. General - Steel Beam Section"
        '
        'GRB_SteelBeamSec
        '
        Me.GRB_SteelBeamSec.Controls.Add(Me.BTN_Beam_Reload)
        Me.GRB_SteelBeamSec.Controls.Add(Me.Label1)
        Me.GRB_SteelBeamSec.Controls.Add(Me.CBX_SteelSection)
        Me.GRB_SteelBeamSec.Location = New System.Drawing.Point(7, 14)
        Me.GRB_SteelBeamSec.Name = "GRB_SteelBeamSec"
        Me.GRB_SteelBeamSec.Size = New System.Drawing.Size(360, 37)
        Me.GRB_SteelBeamSec.TabIndex = 120
        Me.GRB_SteelBeamSec.TabStop = False
        Me.GRB_SteelBeamSec.Text = "Select or type section (press enter to complete)"
        '
        'BTN_Beam_Reload
        '
        Me.BTN_Beam_Reload.Id = "7ca35efb-3068-43ba-ac09-7bd18ca7403d"
        Me.BTN_Beam_Reload.Location = New System.Drawing.Point(200, 13)
        Me.BTN_Beam_Reload.Name = "BTN_Beam_Reload"
        Me.BTN_Beam_Reload.Size = New System.Drawing.Size(151, 22)
        Me.BTN_Beam_Reload.TabIndex = 49
        Me.BTN_Beam_Reload.Text = "Apply section properties"
        Me.BTN_Beam_Reload.WordWrap = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Section"
        '
        'CBX_SteelSection
        '
        Me.CBX_SteelSection.FormattingEnabled = True
        Me.CBX_SteelSection.Location = New System.Drawing.Point(67, 13)
        Me.CBX_SteelSection.Name = "CBX_SteelSection"
        Me.CBX_SteelSection.Size = New System.Drawing.Size(130, 21)
        Me.CBX_SteelSection.TabIndex = 48
        Me.CBX_SteelSection.Text = "Custom"
        '
        'GRB_DoubleChannelOptions
        '
        Me.GRB_DoubleChannelOptions.Controls.Add(Me.TXT_Channels_s)
        Me.GRB_DoubleChannelOptions.Controls.Add(Me.CHK_UseDoubleChannel)
        Me.GRB_DoubleChannelOptions.Controls.Add(Me.Label78)
        Me.GRB_DoubleChannelOptions.Controls.Add(Me.LAB_DX50)
        Me.GRB_DoubleChannelOptions.Location = New System.Drawing.Point(3, 55)
        Me.GRB_DoubleChannelOptions.Name = "GRB_DoubleChannelOptions"
        Me.GRB_DoubleChannelOptions.Size = New System.Drawing.Size(364, 39)
        Me.GRB_DoubleChannelOptions.TabIndex = 119
        Me.GRB_DoubleChannelOptions.TabStop = False
        Me.GRB_DoubleChannelOptions.Text = "Double channel options"
        '
        'TXT_Channels_s
        '
        Me.TXT_Channels_s.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Channels_s.Id = "2e0cbf90-cb76-46e3-8a94-d6f86b2245b6"
        Me.TXT_Channels_s.Location = New System.Drawing.Point(157, 17)
        Me.TXT_Channels_s.Name = "TXT_Channels_s"
        Me.TXT_Channels_s.Size = New System.Drawing.Size(50, 21)
        Me.TXT_Channels_s.TabIndex = 116
        Me.TXT_Channels_s.Text = "0"
        Me.TXT_Channels_s.TextEditorWidth = 45
        '
        'CHK_UseDoubleChannel
        '
        Me.CHK_UseDoubleChannel.Id = "a7a327ba-187f-4993-af97-4ae4ddec5e99"
        Me.CHK_UseDoubleChannel.Location = New System.Drawing.Point(7, 17)
        Me.CHK_UseDoubleChannel.Name = "CHK_UseDoubleChannel"
        Me.CHK_UseDoubleChannel.Size = New System.Drawing.Size(120, 20)
        Me.CHK_UseDoubleChannel.TabIndex = 51
        Me.CHK_UseDoubleChannel.Text = "Double channels"
        '
        'Label78
        '
        Me.Label78.Location = New System.Drawing.Point(123, 21)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(35, 13)
        Me.Label78.TabIndex = 114
        Me.Label78.Text = "s"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_DX50
        '
        Me.LAB_DX50.Location = New System.Drawing.Point(207, 21)
        Me.LAB_DX50.Name = "LAB_DX50"
        Me.LAB_DX50.Size = New System.Drawing.Size(31, 13)
        Me.LAB_DX50.TabIndex = 115
        Me.LAB_DX50.Text = "in"
        '
        'GRB_PipeOptions
        '
        Me.GRB_PipeOptions.Controls.Add(Me.CHK_PipesIncludeConcreteCap)
        Me.GRB_PipeOptions.Controls.Add(Me.Panel3)
        Me.GRB_PipeOptions.Controls.Add(Me.CHK_FillConc)
        Me.GRB_PipeOptions.Controls.Add(Me.GroupBox15)
        Me.GRB_PipeOptions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_PipeOptions.Location = New System.Drawing.Point(3, 95)
        Me.GRB_PipeOptions.Name = "GRB_PipeOptions"
        Me.GRB_PipeOptions.Size = New System.Drawing.Size(1272, 111)
        Me.GRB_PipeOptions.TabIndex = 118
        Me.GRB_PipeOptions.TabStop = False
        Me.GRB_PipeOptions.Text = "Steel pipe options"
        '
        'CHK_PipesIncludeConcreteCap
        '
        Me.CHK_PipesIncludeConcreteCap.Id = "1ff18268-ec76-4d07-81c9-c23205b06726"
        Me.CHK_PipesIncludeConcreteCap.Location = New System.Drawing.Point(13, 33)
        Me.CHK_PipesIncludeConcreteCap.Name = "CHK_PipesIncludeConcreteCap"
        Me.CHK_PipesIncludeConcreteCap.Size = New System.Drawing.Size(155, 30)
        Me.CHK_PipesIncludeConcreteCap.TabIndex = 117
        Me.CHK_PipesIncludeConcreteCap.Text = "Include concrete in capacity"
        Me.CHK_PipesIncludeConcreteCap.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_Pipe_ApplySection)
        Me.Panel3.Controls.Add(Me.RB_PipeType_0)
        Me.Panel3.Controls.Add(Me.CBX_Pipe)
        Me.Panel3.Controls.Add(Me.RB_PipeType1)
        Me.Panel3.Controls.Add(Me.PAN_PipeType0)
        Me.Panel3.Controls.Add(Me.LAB_Pipe)
        Me.Panel3.Location = New System.Drawing.Point(172, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(567, 64)
        Me.Panel3.TabIndex = 40
        '
        'BTN_Pipe_ApplySection
        '
        Me.BTN_Pipe_ApplySection.Enabled = False
        Me.BTN_Pipe_ApplySection.Id = "196e6f70-6e15-45a3-94ec-32e6cc3435e0"
        Me.BTN_Pipe_ApplySection.Location = New System.Drawing.Point(245, 3)
        Me.BTN_Pipe_ApplySection.Name = "BTN_Pipe_ApplySection"
        Me.BTN_Pipe_ApplySection.Size = New System.Drawing.Size(84, 49)
        Me.BTN_Pipe_ApplySection.TabIndex = 51
        Me.BTN_Pipe_ApplySection.Text = "Apply section properties"
        Me.BTN_Pipe_ApplySection.WordWrap = True
        '
        'RB_PipeType_0
        '
        Me.RB_PipeType_0.Id = "42871869-4804-4398-a8ef-3f40478ce284"
        Me.RB_PipeType_0.Location = New System.Drawing.Point(333, 9)
        Me.RB_PipeType_0.Name = "RB_PipeType_0"
        Me.RB_PipeType_0.RadioGroupName = "RB_PipeType"
        Me.RB_PipeType_0.Size = New System.Drawing.Size(88, 41)
        Me.RB_PipeType_0.TabIndex = 50
        Me.RB_PipeType_0.Text = "Specify dimensions"
        Me.RB_PipeType_0.WordWrap = True
        '
        'CBX_Pipe
        '
        Me.CBX_Pipe.Enabled = False
        Me.CBX_Pipe.FormattingEnabled = True
        Me.CBX_Pipe.Location = New System.Drawing.Point(4, 3)
        Me.CBX_Pipe.Name = "CBX_Pipe"
        Me.CBX_Pipe.Size = New System.Drawing.Size(238, 21)
        Me.CBX_Pipe.TabIndex = 49
        Me.CBX_Pipe.Text = "Custom"
        '
        'RB_PipeType1
        '
        Me.RB_PipeType1.Id = "cb5be5ab-e167-426d-9833-db2ca84c0f70"
        Me.RB_PipeType1.Location = New System.Drawing.Point(4, 30)
        Me.RB_PipeType1.Name = "RB_PipeType1"
        Me.RB_PipeType1.RadioGroupName = "RB_PipeType"
        Me.RB_PipeType1.Size = New System.Drawing.Size(85, 30)
        Me.RB_PipeType1.TabIndex = 1
        Me.RB_PipeType1.Text = "Default section"
        Me.RB_PipeType1.WordWrap = True
        '
        'PAN_PipeType0
        '
        Me.PAN_PipeType0.Controls.Add(Me.LAB_DX60)
        Me.PAN_PipeType0.Controls.Add(Me.TXT_Pipe_Tp)
        Me.PAN_PipeType0.Controls.Add(Me.Label84)
        Me.PAN_PipeType0.Controls.Add(Me.LAB_DX61)
        Me.PAN_PipeType0.Controls.Add(Me.TXT_Pipe_OD)
        Me.PAN_PipeType0.Controls.Add(Me.Label81)
        Me.PAN_PipeType0.Dock = System.Windows.Forms.DockStyle.Right
    End Sub

End Class
End Namespace
