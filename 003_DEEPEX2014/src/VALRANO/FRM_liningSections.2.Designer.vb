Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_liningSections))
        Me.TXT_COR_fySkin.Text = "0"
        Me.TXT_COR_fySkin.TextEditorWidth = 43
        Me.Label19C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19C.Location = New System.Drawing.Point(17, 133)
        Me.Label19C.Name = "Label19C"
        Me.Label19C.Size = New System.Drawing.Size(124, 16)
        Me.Label19C.TabIndex = 137
        Me.Label19C.Text = "Plate fy"
        Me.Label19C.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.Label29c)
        Me.GroupBox17.Controls.Add(Me.PAN_COR_NAME)
        Me.GroupBox17.Controls.Add(Me.TXT_COR_MAN)
        Me.GroupBox17.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox17.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(619, 50)
        Me.GroupBox17.TabIndex = 1
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "1. Section Designation (from database)"
        '
        'Label29c
        '
        Me.Label29c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label29c.Location = New System.Drawing.Point(357, 26)
        Me.Label29c.Name = "Label29c"
        Me.Label29c.Size = New System.Drawing.Size(74, 14)
        Me.Label29c.TabIndex = 171
        Me.Label29c.Text = "Manufacturer"
        Me.Label29c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_COR_NAME
        '
        Me.PAN_COR_NAME.Controls.Add(Me.CBX_CorrugatedSheetName)
        Me.PAN_COR_NAME.Controls.Add(Me.Label722)
        Me.PAN_COR_NAME.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_COR_NAME.Location = New System.Drawing.Point(3, 16)
        Me.PAN_COR_NAME.Name = "PAN_COR_NAME"
        Me.PAN_COR_NAME.Size = New System.Drawing.Size(335, 31)
        Me.PAN_COR_NAME.TabIndex = 36
        '
        'CBX_CorrugatedSheetName
        '
        Me.CBX_CorrugatedSheetName.FormattingEnabled = True
        Me.CBX_CorrugatedSheetName.Location = New System.Drawing.Point(86, 6)
        Me.CBX_CorrugatedSheetName.Name = "CBX_CorrugatedSheetName"
        Me.CBX_CorrugatedSheetName.Size = New System.Drawing.Size(230, 21)
        Me.CBX_CorrugatedSheetName.TabIndex = 34
        '
        'Label722
        '
        Me.Label722.Location = New System.Drawing.Point(10, 7)
        Me.Label722.Name = "Label722"
        Me.Label722.Size = New System.Drawing.Size(70, 20)
        Me.Label722.TabIndex = 33
        Me.Label722.Text = "Section"
        Me.Label722.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_COR_MAN
        '
        Me.TXT_COR_MAN.Location = New System.Drawing.Point(434, 22)
        Me.TXT_COR_MAN.Name = "TXT_COR_MAN"
        Me.TXT_COR_MAN.Size = New System.Drawing.Size(178, 20)
        Me.TXT_COR_MAN.TabIndex = 170
        '
        'GRB_DRAW
        '
        Me.GRB_DRAW.Controls.Add(Me.DrawWindow)
        Me.GRB_DRAW.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_DRAW.Location = New System.Drawing.Point(636, 16)
        Me.GRB_DRAW.Name = "GRB_DRAW"
        Me.GRB_DRAW.Size = New System.Drawing.Size(308, 583)
        Me.GRB_DRAW.TabIndex = 74
        Me.GRB_DRAW.TabStop = False
        Me.GRB_DRAW.Text = "Section drawing"
        '
        'DrawWindow
        '
        Me.DrawWindow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DrawWindow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DrawWindow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DrawWindow.Location = New System.Drawing.Point(3, 16)
        Me.DrawWindow.Name = "DrawWindow"
        Me.DrawWindow.Size = New System.Drawing.Size(302, 564)
        Me.DrawWindow.TabIndex = 3
        Me.DrawWindow.TabStop = False
        '
        'EfgGroupBox3
        '
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Name)
        Me.EfgGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox3.Location = New System.Drawing.Point(192, 3)
        Me.EfgGroupBox3.Name = "EfgGroupBox3"
        Me.EfgGroupBox3.Size = New System.Drawing.Size(947, 44)
        Me.EfgGroupBox3.TabIndex = 1
        Me.EfgGroupBox3.TabStop = False
        Me.EfgGroupBox3.Text = "2.Lining section Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "cf52f851-3b89-4b01-9e52-0c77320497a9"
        Me.TXT_Name.Location = New System.Drawing.Point(7, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(363, 21)
        Me.TXT_Name.TabIndex = 0
        Me.TXT_Name.TextEditorWidth = 357
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.GAL_Linings)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_WallType)
        Me.EfgGroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(189, 681)
        Me.EfgGroupBox2.TabIndex = 0
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "1. Lining section type"
        '
        'GAL_Linings
        '
        Me.GAL_Linings.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.GAL_Linings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GAL_Linings.Id = "2c735277-4b54-469a-990c-88023a6111b2"
        Me.GAL_Linings.ItemCategories.AddRange(New Elegant.Ui.GalleryItemCategory() {New Elegant.Ui.GalleryItemCategory("liningType_0", "reinforced concrete", True, False, "select a reinforced shotcrete type:", Nothing), New Elegant.Ui.GalleryItemCategory("liningType_1", "reinforced concrete with lattice girders", True, False, "Select a sheet pile wall", Nothing), New Elegant.Ui.GalleryItemCategory("liningType_2", "reinforced concrete with steel ribs", True, False, "Select from available secant pile walls", Nothing), New Elegant.Ui.GalleryItemCategory("liningType_3", "precast concrete", False, False, "Select from available precast sections", Nothing), New Elegant.Ui.GalleryItemCategory("liningType_SteelPlate", "Steel Plate", True, False, Nothing, Nothing), New Elegant.Ui.GalleryItemCategory("liningType_5", "Steel Rib", True, False, "Steel rib with or without lagging", Nothing), New Elegant.Ui.GalleryItemCategory("liningType_4", "user defined ", True, False, "Select from available diaphragm wall", Nothing), New Elegant.Ui.GalleryItemCategory("liningType_6", "Corrugated Sheeting", True, False, "Corrugated Sheeting (DSI, Contec, etc)", Nothing)})
        Me.GAL_Linings.ItemHeight = 100
        Me.GAL_Linings.Items.AddRange(New Object() {New Elegant.Ui.GalleryItem(My.Resources.Resources.shotcrete1, Nothing, "concrete with wire mesh", "liningType_0"), New Elegant.Ui.GalleryItem(My.Resources.Resources.latice2, Nothing, "concrete with latice beams ( spray in) ", "liningType_1"), New Elegant.Ui.GalleryItem(My.Resources.Resources.latice1, Nothing, "concrete with latice beams", "liningType_1"), New Elegant.Ui.GalleryItem(My.Resources.Resources.ribs21, Nothing, "concrete with ribs A", "liningType_2"), New Elegant.Ui.GalleryItem(My.Resources.Resources.ribs1, Nothing, "concrete with ribs B", "liningType_2"), New Elegant.Ui.GalleryItem(Nothing, Nothing, "precastConcrete", "liningType_3"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_Linings.Items"), System.Drawing.Image), Nothing, "user defined section", "liningType_4"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_Linings.Items1"), System.Drawing.Image), Nothing, "Steel Plate", "liningType_SteelPlate"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_Linings.Items2"), System.Drawing.Image), Nothing, "Steel rib and lagging", "liningType_5"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_Linings.Items3"), System.Drawing.Image), Nothing, "Corrugated sheeting", "liningType_6")})
        Me.GAL_Linings.ItemWidth = 170
        Me.GAL_Linings.Location = New System.Drawing.Point(3, 44)
        Me.GAL_Linings.MaximumItemsInRowCount = 3
        Me.GAL_Linings.MinimumItemsInRowCount = 1
        Me.GAL_Linings.Name = "GAL_Linings"
        Me.GAL_Linings.Popup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GAL_Linings.Popup.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.GAL_Linings.Popup.PlacementMode = Elegant.Ui.PopupPlacementMode.Right
        Me.GAL_Linings.Popup.Size = New System.Drawing.Size(100, 100)
        Me.GAL_Linings.PopupResizeMode = Elegant.Ui.GalleryPopupResizeMode.Vertical
        Me.GAL_Linings.Size = New System.Drawing.Size(183, 634)
        Me.GAL_Linings.TabIndex = 50
        Me.GAL_Linings.Text = "Gallery1"
        '
        'TXT_WallType
        '
        Me.TXT_WallType.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_WallType.Location = New System.Drawing.Point(3, 16)
        Me.TXT_WallType.Name = "TXT_WallType"
        Me.TXT_WallType.Size = New System.Drawing.Size(183, 28)
        Me.TXT_WallType.TabIndex = 51
        '
        'TABCL_options
        '
        Me.TABCL_options.Controls.Add(Me.TabPageGen)
        Me.TABCL_options.Controls.Add(Me.TabPageLattice)
        Me.TABCL_options.Controls.Add(Me.TabPageRib)
        Me.TABCL_options.Controls.Add(Me.TabPageUserRein)
        Me.TABCL_options.Controls.Add(Me.TabPage2)
        Me.TABCL_options.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TABCL_options.Location = New System.Drawing.Point(114, 0)
        Me.TABCL_options.Name = "TABCL_options"
        Me.TABCL_options.SelectedIndex = 0
        Me.TABCL_options.Size = New System.Drawing.Size(1150, 713)
        Me.TABCL_options.TabIndex = 76
        '
        'TabPageRib
        '
        Me.TabPageRib.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageRib.Controls.Add(Me.GRB_Steel)
        Me.TabPageRib.Controls.Add(Me.GroupBox8)
        Me.TabPageRib.Location = New System.Drawing.Point(4, 22)
        Me.TabPageRib.Name = "TabPageRib"
        Me.TabPageRib.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageRib.Size = New System.Drawing.Size(1142, 687)
        Me.TabPageRib.TabIndex = 3
        Me.TabPageRib.Text = "B. Steel Ribs"
        '
        'GRB_Steel
        '
        Me.GRB_Steel.Controls.Add(Me.TXT_rTSP)
        Me.GRB_Steel.Controls.Add(Me.Label87)
        Me.GRB_Steel.Controls.Add(Me.LAB_D8)
        Me.GRB_Steel.Controls.Add(Me.Label89)
        Me.GRB_Steel.Controls.Add(Me.LAB_SX4)
        Me.GRB_Steel.Controls.Add(Me.TXT_ZyySP)
        Me.GRB_Steel.Controls.Add(Me.LAB_SX3)
        Me.GRB_Steel.Controls.Add(Me.TXT_ZxxSP)
        Me.GRB_Steel.Controls.Add(Me.Label92)
        Me.GRB_Steel.Controls.Add(Me.Label93)
        Me.GRB_Steel.Controls.Add(Me.LAB_Cw)
        Me.GRB_Steel.Controls.Add(Me.TXT_CwSP)
        Me.GRB_Steel.Controls.Add(Me.LAB_I3)
        Me.GRB_Steel.Controls.Add(Me.TXT_JSP)
        Me.GRB_Steel.Controls.Add(Me.Label96)
        Me.GRB_Steel.Controls.Add(Me.LAB_WL1)
        Me.GRB_Steel.Controls.Add(Me.Label98)
        Me.GRB_Steel.Controls.Add(Me.TXT_WSP)
        Me.GRB_Steel.Controls.Add(Me.Label99)
        Me.GRB_Steel.Controls.Add(Me.LAB_D5)
        Me.GRB_Steel.Controls.Add(Me.TXT_rYSP)
        Me.GRB_Steel.Controls.Add(Me.LAB_D3)
        Me.GRB_Steel.Controls.Add(Me.TXT_rXSP)
        Me.GRB_Steel.Controls.Add(Me.Label102)
        Me.GRB_Steel.Controls.Add(Me.BTN_Recalculate)
        Me.GRB_Steel.Controls.Add(Me.LAB_D7)
        Me.GRB_Steel.Controls.Add(Me.TXT_kSP)
        Me.GRB_Steel.Controls.Add(Me.Label20)
        Me.GRB_Steel.Controls.Add(Me.LAB_D6)
        Me.GRB_Steel.Controls.Add(Me.TXT_TwSP)
        Me.GRB_Steel.Controls.Add(Me.LabelTw)
        Me.GRB_Steel.Controls.Add(Me.LAB_D4)
        Me.GRB_Steel.Controls.Add(Me.TXT_tfSP)
        Me.GRB_Steel.Controls.Add(Me.TXT_tfLab)
        Me.GRB_Steel.Controls.Add(Me.LAB_D2)
        Me.GRB_Steel.Controls.Add(Me.TXT_Bfsp)
        Me.GRB_Steel.Controls.Add(Me.Label26)
        Me.GRB_Steel.Controls.Add(Me.Label35)
        Me.GRB_Steel.Controls.Add(Me.LAB_SX2)
        Me.GRB_Steel.Controls.Add(Me.TXT_SyySP)
        Me.GRB_Steel.Controls.Add(Me.LAB_SX1)
        Me.GRB_Steel.Controls.Add(Me.TXT_SxxSP)
        Me.GRB_Steel.Controls.Add(Me.Label48)
        Me.GRB_Steel.Controls.Add(Me.Label49)
        Me.GRB_Steel.Controls.Add(Me.LAB_I2)
        Me.GRB_Steel.Controls.Add(Me.TXT_IyySP)
        Me.GRB_Steel.Controls.Add(Me.LAB_I1)
        Me.GRB_Steel.Controls.Add(Me.TXT_IxxSP)
        Me.GRB_Steel.Controls.Add(Me.Label50)
        Me.GRB_Steel.Controls.Add(Me.LAB_A1)
        Me.GRB_Steel.Controls.Add(Me.TXT_Asp)
        Me.GRB_Steel.Controls.Add(Me.Label51)
        Me.GRB_Steel.Controls.Add(Me.LAB_D1)
        Me.GRB_Steel.Controls.Add(Me.TXT_Dsp)
        Me.GRB_Steel.Controls.Add(Me.Label52)
        Me.GRB_Steel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Steel.Enabled = False
        Me.GRB_Steel.Location = New System.Drawing.Point(3, 458)
        Me.GRB_Steel.Name = "GRB_Steel"
        Me.GRB_Steel.Size = New System.Drawing.Size(1136, 226)
        Me.GRB_Steel.TabIndex = 72
        Me.GRB_Steel.TabStop = False
        Me.GRB_Steel.Text = "Section Properties"
        '
        'TXT_rTSP
        '
        Me.TXT_rTSP.Location = New System.Drawing.Point(262, 88)
        Me.TXT_rTSP.Name = "TXT_rTSP"
        Me.TXT_rTSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rTSP.TabIndex = 117
        Me.TXT_rTSP.Text = "0"
        '
        'Label87
        '
        Me.Label87.Location = New System.Drawing.Point(238, 88)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(24, 16)
        Me.Label87.TabIndex = 116
        Me.Label87.Text = "rT"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D8
        '
        Me.LAB_D8.Location = New System.Drawing.Point(310, 88)
        Me.LAB_D8.Name = "LAB_D8"
        Me.LAB_D8.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D8.TabIndex = 115
        Me.LAB_D8.Text = "in"
        '
        'Label89
        '
        Me.Label89.Location = New System.Drawing.Point(123, 136)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(24, 16)
        Me.Label89.TabIndex = 114
        Me.Label89.Text = "Zyy"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_SX4
        '
        Me.LAB_SX4.Location = New System.Drawing.Point(195, 136)
        Me.LAB_SX4.Name = "LAB_SX4"
        Me.LAB_SX4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_SX4.TabIndex = 113
        Me.LAB_SX4.Text = "in^3"
        '
        'TXT_ZyySP
        '
        Me.TXT_ZyySP.Location = New System.Drawing.Point(147, 136)
        Me.TXT_ZyySP.Name = "TXT_ZyySP"
        Me.TXT_ZyySP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ZyySP.TabIndex = 112
        Me.TXT_ZyySP.Text = "0"
        '
        'LAB_SX3
        '
        Me.LAB_SX3.Location = New System.Drawing.Point(80, 136)
        Me.LAB_SX3.Name = "LAB_SX3"
        Me.LAB_SX3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_SX3.TabIndex = 111
        Me.LAB_SX3.Text = "in^3"
        '
        'TXT_ZxxSP
        '
        Me.TXT_ZxxSP.Location = New System.Drawing.Point(32, 136)
        Me.TXT_ZxxSP.Name = "TXT_ZxxSP"
        Me.TXT_ZxxSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ZxxSP.TabIndex = 110
        Me.TXT_ZxxSP.Text = "0"
        '
        'Label92
        '
        Me.Label92.Location = New System.Drawing.Point(8, 136)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(24, 16)
        Me.Label92.TabIndex = 109
        Me.Label92.Text = "Zxx"
        Me.Label92.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label93
        '
        Me.Label93.Location = New System.Drawing.Point(238, 64)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(24, 16)
        Me.Label93.TabIndex = 108
        Me.Label93.Text = "Cw"
        Me.Label93.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Cw
        '
        Me.LAB_Cw.Location = New System.Drawing.Point(310, 64)
        Me.LAB_Cw.Name = "LAB_Cw"
        Me.LAB_Cw.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Cw.TabIndex = 107
        Me.LAB_Cw.Text = "in^6"
        '
        'TXT_CwSP
        '
        Me.TXT_CwSP.Location = New System.Drawing.Point(262, 64)
        Me.TXT_CwSP.Name = "TXT_CwSP"
        Me.TXT_CwSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_CwSP.TabIndex = 106
        Me.TXT_CwSP.Text = "0"
        '
        'LAB_I3
        '
        Me.LAB_I3.Location = New System.Drawing.Point(310, 136)
        Me.LAB_I3.Name = "LAB_I3"
        Me.LAB_I3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_I3.TabIndex = 105
        Me.LAB_I3.Text = "in^4"
        '
        'TXT_JSP
        '
        Me.TXT_JSP.Location = New System.Drawing.Point(262, 136)
        Me.TXT_JSP.Name = "TXT_JSP"
        Me.TXT_JSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JSP.TabIndex = 104
        Me.TXT_JSP.Text = "0"
        '
        'Label96
        '
        Me.Label96.Location = New System.Drawing.Point(238, 136)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(24, 16)
        Me.Label96.TabIndex = 103
        Me.Label96.Text = "J"
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_WL1
        '
        Me.LAB_WL1.Location = New System.Drawing.Point(310, 112)
        Me.LAB_WL1.Name = "LAB_WL1"
        Me.LAB_WL1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_WL1.TabIndex = 102
        Me.LAB_WL1.Text = "plf"
        '
        'Label98
        '
        Me.Label98.Location = New System.Drawing.Point(246, 112)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(16, 16)
        Me.Label98.TabIndex = 101
        Me.Label98.Text = "W"
        Me.Label98.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WSP
        '
        Me.TXT_WSP.Location = New System.Drawing.Point(262, 112)
        Me.TXT_WSP.Name = "TXT_WSP"
        Me.TXT_WSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_WSP.TabIndex = 100
        Me.TXT_WSP.Text = "0"
        '
        'Label99
        '
        Me.Label99.Location = New System.Drawing.Point(123, 112)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(24, 16)
        Me.Label99.TabIndex = 99
        Me.Label99.Text = "ry"
        Me.Label99.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D5
        '
        Me.LAB_D5.Location = New System.Drawing.Point(195, 112)
        Me.LAB_D5.Name = "LAB_D5"
        Me.LAB_D5.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D5.TabIndex = 98
        Me.LAB_D5.Text = "in"
        '
        'TXT_rYSP
        '
        Me.TXT_rYSP.Location = New System.Drawing.Point(147, 112)
        Me.TXT_rYSP.Name = "TXT_rYSP"
        Me.TXT_rYSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rYSP.TabIndex = 97
        Me.TXT_rYSP.Text = "0"
        '
        'LAB_D3
        '
        Me.LAB_D3.Location = New System.Drawing.Point(80, 112)
        Me.LAB_D3.Name = "LAB_D3"
        Me.LAB_D3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D3.TabIndex = 96
        Me.LAB_D3.Text = "in"
        '
        'TXT_rXSP
        '
        Me.TXT_rXSP.Location = New System.Drawing.Point(32, 112)
        Me.TXT_rXSP.Name = "TXT_rXSP"
        Me.TXT_rXSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rXSP.TabIndex = 95
        Me.TXT_rXSP.Text = "0"
        '
        'Label102
        '
        Me.Label102.Location = New System.Drawing.Point(8, 112)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(24, 16)
        Me.Label102.TabIndex = 94
        Me.Label102.Text = "rx"
        Me.Label102.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_Recalculate
        '
        Me.BTN_Recalculate.Location = New System.Drawing.Point(363, 136)
        Me.BTN_Recalculate.Name = "BTN_Recalculate"
        Me.BTN_Recalculate.Size = New System.Drawing.Size(72, 32)
        Me.BTN_Recalculate.TabIndex = 39
        Me.BTN_Recalculate.Text = "Recalculate Properties"
        '
        'LAB_D7
        '
        Me.LAB_D7.Location = New System.Drawing.Point(310, 40)
        Me.LAB_D7.Name = "LAB_D7"
        Me.LAB_D7.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D7.TabIndex = 38
        Me.LAB_D7.Text = "in"
        '
        'TXT_kSP
        '
        Me.TXT_kSP.Location = New System.Drawing.Point(262, 40)
        Me.TXT_kSP.Name = "TXT_kSP"
        Me.TXT_kSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_kSP.TabIndex = 37
        Me.TXT_kSP.Text = "0"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(246, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(16, 16)
        Me.Label20.TabIndex = 36
        Me.Label20.Text = "k"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D6
        '
        Me.LAB_D6.Location = New System.Drawing.Point(310, 16)
        Me.LAB_D6.Name = "LAB_D6"
        Me.LAB_D6.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D6.TabIndex = 35
        Me.LAB_D6.Text = "in"
        '
        'TXT_TwSP
        '
        Me.TXT_TwSP.Location = New System.Drawing.Point(262, 16)
        Me.TXT_TwSP.Name = "TXT_TwSP"
        Me.TXT_TwSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_TwSP.TabIndex = 34
        Me.TXT_TwSP.Text = "0"
        '
        'LabelTw
        '
        Me.LabelTw.Location = New System.Drawing.Point(246, 16)
        Me.LabelTw.Name = "LabelTw"
        Me.LabelTw.Size = New System.Drawing.Size(16, 16)
        Me.LabelTw.TabIndex = 33
        Me.LabelTw.Text = "tw"
        Me.LabelTw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D4
        '
        Me.LAB_D4.Location = New System.Drawing.Point(195, 40)
        Me.LAB_D4.Name = "LAB_D4"
        Me.LAB_D4.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D4.TabIndex = 32
        Me.LAB_D4.Text = "in"
        '
        'TXT_tfSP
        '
        Me.TXT_tfSP.Location = New System.Drawing.Point(147, 40)
        Me.TXT_tfSP.Name = "TXT_tfSP"
        Me.TXT_tfSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_tfSP.TabIndex = 31
        Me.TXT_tfSP.Text = "0"
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(131, 40)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(16, 16)
        Me.TXT_tfLab.TabIndex = 30
        Me.TXT_tfLab.Text = "tf"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D2
        '
        Me.LAB_D2.Location = New System.Drawing.Point(80, 40)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D2.TabIndex = 29
        Me.LAB_D2.Text = "in"
        '
        'TXT_Bfsp
        '
        Me.TXT_Bfsp.Location = New System.Drawing.Point(32, 40)
        Me.TXT_Bfsp.Name = "TXT_Bfsp"
        Me.TXT_Bfsp.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bfsp.TabIndex = 28
        Me.TXT_Bfsp.Text = "0"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 40)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(24, 16)
        Me.Label26.TabIndex = 27
        Me.Label26.Text = "bf"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(123, 88)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(24, 16)
        Me.Label35.TabIndex = 26
        Me.Label35.Text = "Syy"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_SX2
        '
        Me.LAB_SX2.Location = New System.Drawing.Point(195, 88)
        Me.LAB_SX2.Name = "LAB_SX2"
        Me.LAB_SX2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_SX2.TabIndex = 25
        Me.LAB_SX2.Text = "in^3"
        '
        'TXT_SyySP
        '
        Me.TXT_SyySP.Location = New System.Drawing.Point(147, 88)
        Me.TXT_SyySP.Name = "TXT_SyySP"
        Me.TXT_SyySP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_SyySP.TabIndex = 24
        Me.TXT_SyySP.Text = "0"
        '
        'LAB_SX1
        '
        Me.LAB_SX1.Location = New System.Drawing.Point(80, 88)
        Me.LAB_SX1.Name = "LAB_SX1"
        Me.LAB_SX1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_SX1.TabIndex = 23
        Me.LAB_SX1.Text = "in^3"
        '
        'TXT_SxxSP
        '
        Me.TXT_SxxSP.Location = New System.Drawing.Point(32, 88)
        Me.TXT_SxxSP.Name = "TXT_SxxSP"
        Me.TXT_SxxSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_SxxSP.TabIndex = 22
        Me.TXT_SxxSP.Text = "0"
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(8, 88)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(24, 16)
        Me.Label48.TabIndex = 21
        Me.Label48.Text = "Sxx"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(123, 64)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(24, 16)
        Me.Label49.TabIndex = 20
        Me.Label49.Text = "Iyy"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_I2
        '
        Me.LAB_I2.Location = New System.Drawing.Point(195, 64)
        Me.LAB_I2.Name = "LAB_I2"
        Me.LAB_I2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I2.TabIndex = 19
        Me.LAB_I2.Text = "in^4"
        '
        'TXT_IyySP
        '
        Me.TXT_IyySP.Location = New System.Drawing.Point(147, 64)
        Me.TXT_IyySP.Name = "TXT_IyySP"
        Me.TXT_IyySP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_IyySP.TabIndex = 18
        Me.TXT_IyySP.Text = "0"
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New System.Drawing.Point(80, 64)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I1.TabIndex = 17
        Me.LAB_I1.Text = "in^4"
        '
        'TXT_IxxSP
        '
        Me.TXT_IxxSP.Location = New System.Drawing.Point(32, 64)
        Me.TXT_IxxSP.Name = "TXT_IxxSP"
        Me.TXT_IxxSP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_IxxSP.TabIndex = 16
        Me.TXT_IxxSP.Text = "0"
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(8, 64)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(24, 16)
        Me.Label50.TabIndex = 15
        Me.Label50.Text = "Ixx"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(195, 16)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_A1.TabIndex = 14
        Me.LAB_A1.Text = "in^2"
        '
        'TXT_Asp
        '
        Me.TXT_Asp.Location = New System.Drawing.Point(147, 16)
        Me.TXT_Asp.Name = "TXT_Asp"
        Me.TXT_Asp.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Asp.TabIndex = 13
        Me.TXT_Asp.Text = "0"
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(131, 16)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(16, 16)
        Me.Label51.TabIndex = 12
        Me.Label51.Text = "A"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D1
        '
        Me.LAB_D1.Location = New System.Drawing.Point(80, 16)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_D1.TabIndex = 4
        Me.LAB_D1.Text = "in"
        '
        'TXT_Dsp
        '
        Me.TXT_Dsp.Location = New System.Drawing.Point(32, 16)
        Me.TXT_Dsp.Name = "TXT_Dsp"
        Me.TXT_Dsp.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dsp.TabIndex = 2
        Me.TXT_Dsp.Text = "0"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(8, 16)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(24, 16)
        Me.Label52.TabIndex = 1
        Me.Label52.Text = "D"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.GRB_Lagging)
        Me.GroupBox8.Controls.Add(Me.GRB_UnbracedL)
        Me.GroupBox8.Controls.Add(Me.GroupBox12)
        Me.GroupBox8.Controls.Add(Me.LBL_dx18)
        Me.GroupBox8.Controls.Add(Me.Label61)
        Me.GroupBox8.Controls.Add(Me.TXT_RibS)
        Me.GroupBox8.Controls.Add(Me.Label58)
        Me.GroupBox8.Controls.Add(Me.Label59)
        Me.GroupBox8.Controls.Add(Me.TXT_ribYc)
        Me.GroupBox8.Controls.Add(Me.CHK_ManSteel)
        Me.GroupBox8.Controls.Add(Me.Label53)
        Me.GroupBox8.Controls.Add(Me.Label54)
        Me.GroupBox8.Controls.Add(Me.Label55)
        Me.GroupBox8.Controls.Add(Me.Label57)
        Me.GroupBox8.Controls.Add(Me.TXT_AngleRib)
        Me.GroupBox8.Controls.Add(Me.CBX_BEAM_TYPE)
        Me.GroupBox8.Controls.Add(Me.BTN_RibSTEEL_EDIT)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Controls.Add(Me.CBX_ribMat)
        Me.GroupBox8.Controls.Add(Me.CBX_SteelSection)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(1136, 455)
        Me.GroupBox8.TabIndex = 71
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "1. Type"
        '
        'GRB_Lagging
        '
        Me.GRB_Lagging.Controls.Add(Me.Panel3LAG)
        Me.GRB_Lagging.Controls.Add(Me.CHK_UseLagging)
        Me.GRB_Lagging.Location = New System.Drawing.Point(3, 304)
        Me.GRB_Lagging.Name = "GRB_Lagging"
        Me.GRB_Lagging.Size = New System.Drawing.Size(427, 122)
        Me.GRB_Lagging.TabIndex = 151
        Me.GRB_Lagging.TabStop = False
        Me.GRB_Lagging.Text = "Timber Lagging"
        Me.GRB_Lagging.Visible = False
        '
        'Panel3LAG
        '
        Me.Panel3LAG.Controls.Add(Me.Label60)
        Me.Panel3LAG.Controls.Add(Me.CBX_LagPos)
        Me.Panel3LAG.Controls.Add(Me.Label14)
        Me.Panel3LAG.Controls.Add(Me.CBX_MatTimber)
        Me.Panel3LAG.Controls.Add(Me.LAB_DX1)
        Me.Panel3LAG.Controls.Add(Me.Label46)
        Me.Panel3LAG.Controls.Add(Me.TXT_Tlagging)
        Me.Panel3LAG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3LAG.Location = New System.Drawing.Point(3, 44)
        Me.Panel3LAG.Name = "Panel3LAG"
        Me.Panel3LAG.Size = New System.Drawing.Size(421, 75)
        Me.Panel3LAG.TabIndex = 1
        Me.Panel3LAG.Visible = False
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(33, 54)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(130, 16)
        Me.Label60.TabIndex = 161
        Me.Label60.Text = "Position"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_LagPos
        '
        Me.CBX_LagPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LagPos.FormattingEnabled = True
        Me.CBX_LagPos.Items.AddRange(New Object() {"Outside flange (near ground)", "Inside outer flange", "Inside inner flange"})
        Me.CBX_LagPos.Location = New System.Drawing.Point(166, 51)
        Me.CBX_LagPos.Name = "CBX_LagPos"
        Me.CBX_LagPos.Size = New System.Drawing.Size(240, 21)
        Me.CBX_LagPos.TabIndex = 160
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(33, 27)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(130, 16)
        Me.Label14.TabIndex = 159
        Me.Label14.Text = "Material"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_MatTimber
        '
        Me.CBX_MatTimber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MatTimber.FormattingEnabled = True
        Me.CBX_MatTimber.Location = New System.Drawing.Point(166, 24)
        Me.CBX_MatTimber.Name = "CBX_MatTimber"
        Me.CBX_MatTimber.Size = New System.Drawing.Size(240, 21)
        Me.CBX_MatTimber.TabIndex = 158
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(218, 4)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(23, 16)
        Me.LAB_DX1.TabIndex = 156
        Me.LAB_DX1.Text = "in"
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(30, 4)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(130, 16)
        Me.Label46.TabIndex = 155
        Me.Label46.Text = "Thickness"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_Tlagging
        '
        Me.TXT_Tlagging.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Tlagging.Id = "d9a18d04-03ae-4296-be8e-743a7fdb407d"
        Me.TXT_Tlagging.Location = New System.Drawing.Point(166, 0)
        Me.TXT_Tlagging.Name = "TXT_Tlagging"
        Me.TXT_Tlagging.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Tlagging.TabIndex = 157
        Me.TXT_Tlagging.Text = "0"
        Me.TXT_Tlagging.TextEditorWidth = 43
        '
        'CHK_UseLagging
        '
        Me.CHK_UseLagging.AutoSize = True
        Me.CHK_UseLagging.Location = New System.Drawing.Point(10, 21)
        Me.CHK_UseLagging.Name = "CHK_UseLagging"
        Me.CHK_UseLagging.Size = New System.Drawing.Size(113, 17)
        Me.CHK_UseLagging.TabIndex = 0
        Me.CHK_UseLagging.Text = "Use timber lagging"
        Me.CHK_UseLagging.UseVisualStyleBackColor = True
        '
        'GRB_UnbracedL
        '
        Me.GRB_UnbracedL.Controls.Add(Me.PAN_LU)
        Me.GRB_UnbracedL.Controls.Add(Me.LAB_L1)
        Me.GRB_UnbracedL.Controls.Add(Me.Label17)
        Me.GRB_UnbracedL.Controls.Add(Me.TXT_Lub)
        Me.GRB_UnbracedL.Controls.Add(Me.Label13)
        Me.GRB_UnbracedL.Controls.Add(Me.CBX_LengthRib)
        Me.GRB_UnbracedL.Location = New System.Drawing.Point(2, 177)
        Me.GRB_UnbracedL.Name = "GRB_UnbracedL"
        Me.GRB_UnbracedL.Size = New System.Drawing.Size(430, 121)
        Me.GRB_UnbracedL.TabIndex = 150
        Me.GRB_UnbracedL.TabStop = False
        Me.GRB_UnbracedL.Text = "Unbraced Length Options"
        Me.GRB_UnbracedL.Visible = False
        '
        'PAN_LU
        '
        Me.PAN_LU.Controls.Add(Me.LAB_L3)
        Me.PAN_LU.Controls.Add(Me.Label33)
        Me.PAN_LU.Controls.Add(Me.TXT_Luy)
        Me.PAN_LU.Controls.Add(Me.LAB_L2)
        Me.PAN_LU.Controls.Add(Me.Label32)
        Me.PAN_LU.Controls.Add(Me.TXT_Lux)
        Me.PAN_LU.Location = New System.Drawing.Point(6, 46)
        Me.PAN_LU.Name = "PAN_LU"
        Me.PAN_LU.Size = New System.Drawing.Size(405, 42)
        Me.PAN_LU.TabIndex = 152
        Me.PAN_LU.Visible = False
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(218, 25)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L3.TabIndex = 156
        Me.LAB_L3.Text = "in"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(30, 25)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(130, 16)
        Me.Label33.TabIndex = 155
        Me.Label33.Text = "L uy"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_Luy
        '
        Me.TXT_Luy.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Luy.Id = "a5098907-8816-4ae1-a061-8b3506d3f086"
        Me.TXT_Luy.Location = New System.Drawing.Point(166, 21)
        Me.TXT_Luy.Name = "TXT_Luy"
        Me.TXT_Luy.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Luy.TabIndex = 157
        Me.TXT_Luy.Text = "0"
        Me.TXT_Luy.TextEditorWidth = 43
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(218, 4)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L2.TabIndex = 153
        Me.LAB_L2.Text = "in"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(30, 4)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(130, 16)
        Me.Label32.TabIndex = 152
        Me.Label32.Text = "L ux"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_Lux
        '
        Me.TXT_Lux.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lux.Id = "722f98ae-ebdc-45d1-b8d8-a545e62cf2c4"
        Me.TXT_Lux.Location = New System.Drawing.Point(166, 0)
        Me.TXT_Lux.Name = "TXT_Lux"
        Me.TXT_Lux.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Lux.TabIndex = 154
        Me.TXT_Lux.Text = "0"
        Me.TXT_Lux.TextEditorWidth = 43
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(224, 94)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(23, 16)
        Me.LAB_L1.TabIndex = 150
        Me.LAB_L1.Text = "in"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(36, 94)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(130, 16)
        Me.Label17.TabIndex = 149
        Me.Label17.Text = "L buckling"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_Lub
        '
        Me.TXT_Lub.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lub.Id = "7336213b-2c38-4bbb-9145-97ad31fe6d99"
        Me.TXT_Lub.Location = New System.Drawing.Point(172, 90)
        Me.TXT_Lub.Name = "TXT_Lub"
        Me.TXT_Lub.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Lub.TabIndex = 151
        Me.TXT_Lub.Text = "0"
        Me.TXT_Lub.TextEditorWidth = 43
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(39, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(130, 16)
        Me.Label13.TabIndex = 147
        Me.Label13.Text = "Unbraced Length"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_LengthRib
        '
        Me.CBX_LengthRib.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LengthRib.FormattingEnabled = True
        Me.CBX_LengthRib.Items.AddRange(New Object() {"Automatic determination", "User defined"})
        Me.CBX_LengthRib.Location = New System.Drawing.Point(172, 19)
        Me.CBX_LengthRib.Name = "CBX_LengthRib"
        Me.CBX_LengthRib.Size = New System.Drawing.Size(240, 21)
        Me.CBX_LengthRib.TabIndex = 15
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.PCBX_rib)
        Me.GroupBox12.Location = New System.Drawing.Point(433, 9)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(308, 237)
        Me.GroupBox12.TabIndex = 149
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Section drawing"
        Me.GroupBox12.Visible = False
        '
        'PCBX_rib
        '
        Me.PCBX_rib.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PCBX_rib.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PCBX_rib.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PCBX_rib.Location = New System.Drawing.Point(3, 16)
        Me.PCBX_rib.Name = "PCBX_rib"
        Me.PCBX_rib.Size = New System.Drawing.Size(302, 218)
        Me.PCBX_rib.TabIndex = 3
        Me.PCBX_rib.TabStop = False
        '
        'LBL_dx18
        '
        Me.LBL_dx18.Location = New System.Drawing.Point(228, 157)
        Me.LBL_dx18.Name = "LBL_dx18"
        Me.LBL_dx18.Size = New System.Drawing.Size(23, 16)
        Me.LBL_dx18.TabIndex = 147
        Me.LBL_dx18.Text = "in"
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(40, 157)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(130, 16)
        Me.Label61.TabIndex = 146
        Me.Label61.Text = "S (beam spacing)"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_RibS
        '
        Me.TXT_RibS.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RibS.Id = "b44947d5-28ec-4621-944d-2c7641c1ee43"
        Me.TXT_RibS.Location = New System.Drawing.Point(176, 153)
        Me.TXT_RibS.Name = "TXT_RibS"
        Me.TXT_RibS.Size = New System.Drawing.Size(48, 21)
        Me.TXT_RibS.TabIndex = 148
        Me.TXT_RibS.Text = "0"
        Me.TXT_RibS.TextEditorWidth = 43
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(16, 126)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(156, 21)
        Me.Label58.TabIndex = 143
        Me.Label58.Text = "yc (distance from soil side)"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(228, 125)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(23, 16)
        Me.Label59.TabIndex = 144
        Me.Label59.Text = "in"
        '
        'TXT_ribYc
        '
        Me.TXT_ribYc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ribYc.Id = "b3da410e-c455-4a02-ab13-9e83b9e45507"
        Me.TXT_ribYc.Location = New System.Drawing.Point(176, 122)
        Me.TXT_ribYc.Name = "TXT_ribYc"
        Me.TXT_ribYc.Size = New System.Drawing.Size(48, 21)
        Me.TXT_ribYc.TabIndex = 145
        Me.TXT_ribYc.Text = "0"
        Me.TXT_ribYc.TextEditorWidth = 43
        '
        'CHK_ManSteel
        '
        Me.CHK_ManSteel.AutoSize = True
        Me.CHK_ManSteel.Enabled = False
        Me.CHK_ManSteel.Location = New System.Drawing.Point(11, 432)
        Me.CHK_ManSteel.Name = "CHK_ManSteel"
        Me.CHK_ManSteel.Size = New System.Drawing.Size(258, 17)
        Me.CHK_ManSteel.TabIndex = 71
        Me.CHK_ManSteel.Text = "Enable manual change of steel section properties"
        Me.CHK_ManSteel.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(233, 92)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(179, 18)
        Me.Label53.TabIndex = 70
        Me.Label53.Text = "(Member Weak axis from vertical)"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(13, 89)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(99, 18)
        Me.Label54.TabIndex = 69
        Me.Label54.Text = "Rotation angle"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(174, 90)
        Me.Label55.Name = "Label55"
    End Sub

End Class
End Namespace
