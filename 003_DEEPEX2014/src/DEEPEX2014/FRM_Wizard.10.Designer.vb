Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wizard))
        Me.GAL_PROB_TYPE.Items.AddRange(New Object() {New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items"), System.Drawing.Image), Nothing, "One wall with tiebacks", "CAT_TIEBACKS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items1"), System.Drawing.Image), Nothing, "Walls with tiebacks modelling two walls", "CAT_TIEBACKS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items2"), System.Drawing.Image), Nothing, "Two walls braced with internal struts", "CAT_STRUTS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items3"), System.Drawing.Image), Nothing, "One wall with rakers", "CAT_STRUTS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items4"), System.Drawing.Image), Nothing, "One wall with rakers and a heelblock", "CAT_STRUTS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items5"), System.Drawing.Image), Nothing, "Deadman wall with tierod", "CAT_TIEBACKS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items6"), System.Drawing.Image), Nothing, "Bin type wall", "CAT_TIEBACKS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items7"), System.Drawing.Image), Nothing, "Rectangular with walers", "CAT_OTHER"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items8"), System.Drawing.Image), Nothing, "Struts and 3D frame", "CAT_OTHER"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items9"), System.Drawing.Image), Nothing, "Circular shaft", "CAT_OTHER"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items10"), System.Drawing.Image), Nothing, "Concrete slabs top/down construction", "CAT_STRUTS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items11"), System.Drawing.Image), Nothing, "Cantilever excavation with no supports", "CAT_OTHER"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items12"), System.Drawing.Image), Nothing, "Segmented underpin wall", "CAT_TIEBACKS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items13"), System.Drawing.Image), Nothing, "Stepped anchor walls", "CAT_TIEBACKS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items14"), System.Drawing.Image), Nothing, "Caisson walls", "CAT_SPECIAL"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items15"), System.Drawing.Image), Nothing, "Slanted segmental block wall", "CAT_SPECIAL"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items16"), System.Drawing.Image), Nothing, "Quay wall with slanted base blocks", "CAT_SPECIAL"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items17"), System.Drawing.Image), Nothing, "Block MSE wall", "CAT_MSE"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items18"), System.Drawing.Image), Nothing, "MSE Precast Panels", "CAT_MSE"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items19"), System.Drawing.Image), Nothing, "Caisson wave breaker", "CAT_SPECIAL"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items20"), System.Drawing.Image), Nothing, "Arbitary 3D", "CAT_OTHER"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items21"), System.Drawing.Image), Nothing, "Cofferdam", "CAT_STRUTS"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items22"), System.Drawing.Image), Nothing, "Gravity wall", "CAT_MSE"), New Elegant.Ui.GalleryItem(CType(resources.GetObject("GAL_PROB_TYPE.Items23"), System.Drawing.Image), Nothing, "Breawater with crown wall", "CAT_SPECIAL")})
        Me.GAL_PROB_TYPE.ItemWidth = 150
        Me.GAL_PROB_TYPE.Location = New System.Drawing.Point(237, 2)
        Me.GAL_PROB_TYPE.Name = "GAL_PROB_TYPE"
        Me.GAL_PROB_TYPE.Popup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GAL_PROB_TYPE.Popup.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.GAL_PROB_TYPE.Popup.PlacementMode = CType(3, Elegant.Ui.PopupPlacementMode)
        Me.GAL_PROB_TYPE.Popup.Size = New System.Drawing.Size(100, 100)
        Me.GAL_PROB_TYPE.Size = New System.Drawing.Size(950, 631)
        Me.GAL_PROB_TYPE.TabIndex = ProblemType_BreakwaterWall
        Me.GAL_PROB_TYPE.Text = "Gallery1"
        Me.Panel5.Controls.Add(Me.GRB_SUPPORT_DIMENSIONS)
        Me.Panel5.Controls.Add(Me.PAN_GRV_TOP)
        Me.Panel5.Controls.Add(Me.PAN_BLOCKS)
        Me.Panel5.Controls.Add(Me.Panel4)
        Me.Panel5.Controls.Add(Me.PAN_QUAY)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(221, 784)
        Me.Panel5.TabIndex = 30
        '
        'GRB_SUPPORT_DIMENSIONS
        '
        Me.GRB_SUPPORT_DIMENSIONS.Controls.Add(Me.GRB_Angles)
        Me.GRB_SUPPORT_DIMENSIONS.Controls.Add(Me.GRB_SUP_SECTIONS)
        Me.GRB_SUPPORT_DIMENSIONS.Controls.Add(Me.GRB_FREE_LENGTH)
        Me.GRB_SUPPORT_DIMENSIONS.Controls.Add(Me.CHK_RakersToSamePoint)
        Me.GRB_SUPPORT_DIMENSIONS.Controls.Add(Me.PAN_LFIX)
        Me.GRB_SUPPORT_DIMENSIONS.Controls.Add(Me.PAN_HORIZONTAL_SPACING)
        Me.GRB_SUPPORT_DIMENSIONS.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SUPPORT_DIMENSIONS.Location = New System.Drawing.Point(0, 552)
        Me.GRB_SUPPORT_DIMENSIONS.Name = "GRB_SUPPORT_DIMENSIONS"
        Me.GRB_SUPPORT_DIMENSIONS.Size = New System.Drawing.Size(221, 250)
        Me.GRB_SUPPORT_DIMENSIONS.TabIndex = 26
        Me.GRB_SUPPORT_DIMENSIONS.TabStop = False
        Me.GRB_SUPPORT_DIMENSIONS.Text = "Support options"
        '
        'GRB_Angles
        '
        Me.GRB_Angles.Controls.Add(Me.TXT_Angle)
        Me.GRB_Angles.Controls.Add(Me.Label28)
        Me.GRB_Angles.Controls.Add(Me.Label45)
        Me.GRB_Angles.Controls.Add(Me.Label11)
        Me.GRB_Angles.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Angles.Location = New System.Drawing.Point(3, 209)
        Me.GRB_Angles.Name = "GRB_Angles"
        Me.GRB_Angles.Size = New System.Drawing.Size(215, 40)
        Me.GRB_Angles.TabIndex = 36
        Me.GRB_Angles.TabStop = False
        Me.GRB_Angles.Text = "Support angles"
        '
        'TXT_Angle
        '
        Me.TXT_Angle.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Angle, Elegant.Ui.Control).Id = "c0b431bb-c2c0-4be9-aa2f-9b40e9fc7c6b"
        Me.TXT_Angle.Location = New System.Drawing.Point(127, ProblemType_SegmentedUnderpin)
        Me.TXT_Angle.Name = "TXT_Angle"
        Me.TXT_Angle.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_Angle.TabIndex = 16
        CType(Me.TXT_Angle, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "20"
        CType(Me.TXT_Angle, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 45
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(87, ProblemType_MSE_BlockWall)
        Me.Label28.TabIndex = ProblemType_QuayWallSegmental
        Me.Label28.Text = "From Horizontal"
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label45.Location = New System.Drawing.Point(182, 3)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(16, ProblemType_TieredWall)
        Me.Label45.TabIndex = ProblemType_3D_ArbitaryPerimeter
        Me.Label45.Text = "o"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label11.Location = New System.Drawing.Point(108, ProblemType_TieredWall)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 16)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "a"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_SUP_SECTIONS
        '
        Me.GRB_SUP_SECTIONS.Controls.Add(Me.Panel3)
        Me.GRB_SUP_SECTIONS.Controls.Add(Me.CHK_NewSupportSections)
        Me.GRB_SUP_SECTIONS.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SUP_SECTIONS.Location = New System.Drawing.Point(3, 130)
        Me.GRB_SUP_SECTIONS.Name = "GRB_SUP_SECTIONS"
        Me.GRB_SUP_SECTIONS.Size = New System.Drawing.Size(215, 79)
        Me.GRB_SUP_SECTIONS.TabIndex = 40
        Me.GRB_SUP_SECTIONS.TabStop = False
        Me.GRB_SUP_SECTIONS.Text = "Structural section"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_EditSTR)
        Me.Panel3.Controls.Add(Me.CBX_Index)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(209, 26)
        Me.Panel3.TabIndex = 1
        '
        'BTN_EditSTR
        '
        CType(Me.BTN_EditSTR, Elegant.Ui.Control).Id = "f1fae38f-5764-440b-a87e-02b8d2ef488c"
        Me.BTN_EditSTR.Location = New System.Drawing.Point(157, 1)
        Me.BTN_EditSTR.Name = "BTN_EditSTR"
        Me.BTN_EditSTR.Size = New System.Drawing.Size(50, ProblemType_GravityWall)
        Me.BTN_EditSTR.TabIndex = 35
        Me.BTN_EditSTR.Text = "Edit"
        Me.BTN_EditSTR.Visible = False
        '
        'CBX_Index
        '
        Me.CBX_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Index.ForeColor = System.Drawing.Color.FromArgb(CType(CType(ProblemType_Cofferdam, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_Index.Location = New System.Drawing.Point(1, 1)
        Me.CBX_Index.Name = "CBX_Index"
        Me.CBX_Index.Size = New System.Drawing.Size(136, ProblemType_Cofferdam)
        Me.CBX_Index.TabIndex = 0
        '
        'CHK_NewSupportSections
        '
        Me.CHK_NewSupportSections.Checked = True
        Me.CHK_NewSupportSections.CheckState = System.Windows.Forms.CheckState.Checked
        CType(Me.CHK_NewSupportSections, Elegant.Ui.Control).Id = "3cbb41b6-4874-4490-830f-bf62b98ec399"
        Me.CHK_NewSupportSections.Location = New System.Drawing.Point(4, 43)
        Me.CHK_NewSupportSections.Name = "CHK_NewSupportSections"
        Me.CHK_NewSupportSections.Size = New System.Drawing.Size(194, 28)
        Me.CHK_NewSupportSections.TabIndex = 29
        Me.CHK_NewSupportSections.Text = "Create a new structural section for each support level"
        CType(Me.CHK_NewSupportSections, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'GRB_FREE_LENGTH
        '
        Me.GRB_FREE_LENGTH.Controls.Add(Me.CBX_TiebackFreeLength)
        Me.GRB_FREE_LENGTH.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_FREE_LENGTH.Location = New System.Drawing.Point(3, 92)
        Me.GRB_FREE_LENGTH.Name = "GRB_FREE_LENGTH"
        Me.GRB_FREE_LENGTH.Size = New System.Drawing.Size(215, 38)
        Me.GRB_FREE_LENGTH.TabIndex = 39
        Me.GRB_FREE_LENGTH.TabStop = False
        Me.GRB_FREE_LENGTH.Text = "Free length options"
        '
        'CBX_TiebackFreeLength
        '
        Me.CBX_TiebackFreeLength.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBX_TiebackFreeLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TiebackFreeLength.ForeColor = System.Drawing.Color.FromArgb(CType(CType(ProblemType_Cofferdam, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_TiebackFreeLength.Items.AddRange(New Object() {"User selected", "Italian       m=0.2H", "Canadian m=0.15H", "Auto to rock"})
        Me.CBX_TiebackFreeLength.Location = New System.Drawing.Point(3, 16)
        Me.CBX_TiebackFreeLength.Name = "CBX_TiebackFreeLength"
        Me.CBX_TiebackFreeLength.Size = New System.Drawing.Size(209, ProblemType_Cofferdam)
        Me.CBX_TiebackFreeLength.TabIndex = ProblemType_MSE_PrecastPanels
        '
        'CHK_RakersToSamePoint
        '
        Me.CHK_RakersToSamePoint.Dock = System.Windows.Forms.DockStyle.Top
        CType(Me.CHK_RakersToSamePoint, Elegant.Ui.Control).Id = "a29b2341-7176-4e41-80cf-6635fd1cb25e"
        Me.CHK_RakersToSamePoint.Location = New System.Drawing.Point(3, 73)
        Me.CHK_RakersToSamePoint.Name = "CHK_RakersToSamePoint"
        Me.CHK_RakersToSamePoint.Size = New System.Drawing.Size(215, ProblemType_QuayWall_WaveBarrier)
        Me.CHK_RakersToSamePoint.TabIndex = ProblemType_SoilnailWall
        Me.CHK_RakersToSamePoint.Text = "Bring rakers to same base point."
        Me.CHK_RakersToSamePoint.Visible = False
        CType(Me.CHK_RakersToSamePoint, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'PAN_LFIX
        '
        Me.PAN_LFIX.Controls.Add(Me.LAB_31)
        Me.PAN_LFIX.Controls.Add(Me.TXT_Lfix)
        Me.PAN_LFIX.Controls.Add(Me.LAB_Lxif)
        Me.PAN_LFIX.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_LFIX.Location = New System.Drawing.Point(3, 45)
        Me.PAN_LFIX.Name = "PAN_LFIX"
        Me.PAN_LFIX.Size = New System.Drawing.Size(215, 28)
        Me.PAN_LFIX.TabIndex = 33
        '
        'LAB_31
        '
        Me.LAB_31.Location = New System.Drawing.Point(183, 7)
        Me.LAB_31.Name = "LAB_31"
        Me.LAB_31.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_31.TabIndex = 30
        Me.LAB_31.Text = "ft"
        '
        'TXT_Lfix
        '
        Me.TXT_Lfix.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Lfix, Elegant.Ui.Control).Id = "8e29e184-2538-449b-b6ce-962ba6ef1b57"
        Me.TXT_Lfix.Location = New System.Drawing.Point(127, 3)
        Me.TXT_Lfix.Name = "TXT_Lfix"
        Me.TXT_Lfix.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_Lfix.TabIndex = 26
        CType(Me.TXT_Lfix, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "25"
        CType(Me.TXT_Lfix, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 45
        '
        'LAB_Lxif
        '
        Me.LAB_Lxif.Location = New System.Drawing.Point(51, 4)
        Me.LAB_Lxif.Name = "LAB_Lxif"
        Me.LAB_Lxif.Size = New System.Drawing.Size(72, ProblemType_QuayWall_WaveBarrier)
        Me.LAB_Lxif.TabIndex = ProblemType_BreakwaterWall
        Me.LAB_Lxif.Text = "Lfix"
        Me.LAB_Lxif.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_HORIZONTAL_SPACING
        '
        Me.PAN_HORIZONTAL_SPACING.Controls.Add(Me.LAB_L30)
        Me.PAN_HORIZONTAL_SPACING.Controls.Add(Me.Label10)
        Me.PAN_HORIZONTAL_SPACING.Controls.Add(Me.TXT_S)
        Me.PAN_HORIZONTAL_SPACING.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_HORIZONTAL_SPACING.Location = New System.Drawing.Point(3, 16)
        Me.PAN_HORIZONTAL_SPACING.Name = "PAN_HORIZONTAL_SPACING"
        Me.PAN_HORIZONTAL_SPACING.Size = New System.Drawing.Size(215, 29)
        Me.PAN_HORIZONTAL_SPACING.TabIndex = 38
        '
        'LAB_L30
        '
        Me.LAB_L30.Location = New System.Drawing.Point(182, 5)
        Me.LAB_L30.Name = "LAB_L30"
        Me.LAB_L30.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L30.TabIndex = 29
        Me.LAB_L30.Text = "ft"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(ProblemType_GravityWall, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(101, ProblemType_MSE_PrecastPanels)
        Me.Label10.TabIndex = ProblemType_Cofferdam_3D
        Me.Label10.Text = "Horizontal Spacing"
        Me.Label10.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_S
        '
        Me.TXT_S.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_S, Elegant.Ui.Control).Id = "de96ef27-de6d-4791-8336-3d1b0ddeefc8"
        Me.TXT_S.Location = New System.Drawing.Point(127, 0)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_S.TabIndex = ProblemType_GravityWall
        CType(Me.TXT_S, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "10"
        CType(Me.TXT_S, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 45
        '
        'PAN_GRV_TOP
        '
        Me.PAN_GRV_TOP.Controls.Add(Me.Label96)
        Me.PAN_GRV_TOP.Controls.Add(Me.LAB_L73)
        Me.PAN_GRV_TOP.Controls.Add(Me.TXT_BLOCK_TOP)
        Me.PAN_GRV_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_GRV_TOP.Location = New System.Drawing.Point(0, 522)
        Me.PAN_GRV_TOP.Name = "PAN_GRV_TOP"
        Me.PAN_GRV_TOP.Size = New System.Drawing.Size(221, 30)
        Me.PAN_GRV_TOP.TabIndex = 32
        Me.PAN_GRV_TOP.Visible = False
        '
        'Label96
        '
        Me.Label96.Location = New System.Drawing.Point(ProblemType_TopDown, 5)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(113, ProblemType_MSE_PrecastPanels)
        Me.Label96.TabIndex = 26
        Me.Label96.Text = "Top Block Width"
        Me.Label96.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L73
        '
        Me.LAB_L73.Location = New System.Drawing.Point(189, 8)
        Me.LAB_L73.Name = "LAB_L73"
        Me.LAB_L73.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L73.TabIndex = ProblemType_BreakwaterWall
        Me.LAB_L73.Text = "ft"
        '
        'TXT_BLOCK_TOP
        '
        Me.TXT_BLOCK_TOP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_BLOCK_TOP, Elegant.Ui.Control).Id = "38a7811a-e829-4855-8d21-2caf31436d05"
        Me.TXT_BLOCK_TOP.Location = New System.Drawing.Point(128, 4)
        Me.TXT_BLOCK_TOP.Name = "TXT_BLOCK_TOP"
        Me.TXT_BLOCK_TOP.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_BLOCK_TOP.TabIndex = ProblemType_SoilnailWall
        CType(Me.TXT_BLOCK_TOP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "20"
        CType(Me.TXT_BLOCK_TOP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'PAN_BLOCKS
        '
        Me.PAN_BLOCKS.Controls.Add(Me.Label95)
        Me.PAN_BLOCKS.Controls.Add(Me.LAB_L72)
        Me.PAN_BLOCKS.Controls.Add(Me.TXT_BlockOffset)
        Me.PAN_BLOCKS.Controls.Add(Me.Label94)
        Me.PAN_BLOCKS.Controls.Add(Me.LAB_L71)
        Me.PAN_BLOCKS.Controls.Add(Me.TXT_BlockWidth)
        Me.PAN_BLOCKS.Controls.Add(Me.Label93)
        Me.PAN_BLOCKS.Controls.Add(Me.LAB_L70)
        Me.PAN_BLOCKS.Controls.Add(Me.TXT_BlockH)
        Me.PAN_BLOCKS.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_BLOCKS.Location = New System.Drawing.Point(0, 445)
        Me.PAN_BLOCKS.Name = "PAN_BLOCKS"
        Me.PAN_BLOCKS.Size = New System.Drawing.Size(221, 77)
        Me.PAN_BLOCKS.TabIndex = 31
        Me.PAN_BLOCKS.Visible = False
        '
        'Label95
        '
        Me.Label95.Location = New System.Drawing.Point(46, 55)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(78, ProblemType_MSE_PrecastPanels)
        Me.Label95.TabIndex = 32
        Me.Label95.Text = "Block offset"
        Me.Label95.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L72
        '
        Me.LAB_L72.Location = New System.Drawing.Point(190, 57)
        Me.LAB_L72.Name = "LAB_L72"
        Me.LAB_L72.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L72.TabIndex = 31
        Me.LAB_L72.Text = "ft"
        '
        'TXT_BlockOffset
        '
        Me.TXT_BlockOffset.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_BlockOffset, Elegant.Ui.Control).Id = "3f9dbc9e-1e27-4ea6-a733-4655223fe73c"
        Me.TXT_BlockOffset.Location = New System.Drawing.Point(129, 53)
        Me.TXT_BlockOffset.Name = "TXT_BlockOffset"
        Me.TXT_BlockOffset.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_BlockOffset.TabIndex = 30
        CType(Me.TXT_BlockOffset, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "20"
        CType(Me.TXT_BlockOffset, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'Label94
        '
        Me.Label94.Location = New System.Drawing.Point(45, 30)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(78, ProblemType_MSE_PrecastPanels)
        Me.Label94.TabIndex = 29
        Me.Label94.Text = "Block width"
        Me.Label94.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L71
        '
        Me.LAB_L71.Location = New System.Drawing.Point(189, 32)
        Me.LAB_L71.Name = "LAB_L71"
        Me.LAB_L71.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L71.TabIndex = 28
        Me.LAB_L71.Text = "ft"
        '
        'TXT_BlockWidth
        '
        Me.TXT_BlockWidth.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_BlockWidth, Elegant.Ui.Control).Id = "37a3dcfe-ad0e-4e42-bc32-a5689bfb3ecc"
        Me.TXT_BlockWidth.Location = New System.Drawing.Point(128, 28)
        Me.TXT_BlockWidth.Name = "TXT_BlockWidth"
        Me.TXT_BlockWidth.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_BlockWidth.TabIndex = 27
        CType(Me.TXT_BlockWidth, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "20"
        CType(Me.TXT_BlockWidth, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'Label93
        '
        Me.Label93.Location = New System.Drawing.Point(45, 5)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(78, ProblemType_MSE_PrecastPanels)
        Me.Label93.TabIndex = 26
        Me.Label93.Text = "Block height"
        Me.Label93.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L70
        '
        Me.LAB_L70.Location = New System.Drawing.Point(189, 8)
        Me.LAB_L70.Name = "LAB_L70"
        Me.LAB_L70.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L70.TabIndex = ProblemType_BreakwaterWall
        Me.LAB_L70.Text = "ft"
        '
        'TXT_BlockH
        '
        Me.TXT_BlockH.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_BlockH, Elegant.Ui.Control).Id = "400dba71-9c3c-46ef-afe3-b1df9294336a"
        Me.TXT_BlockH.Location = New System.Drawing.Point(128, 4)
        Me.TXT_BlockH.Name = "TXT_BlockH"
        Me.TXT_BlockH.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_BlockH.TabIndex = ProblemType_SoilnailWall
        CType(Me.TXT_BlockH, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "20"
        CType(Me.TXT_BlockH, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PAN_TIEROD_ELEV)
        Me.Panel4.Controls.Add(Me.PAN_Hwall2)
        Me.Panel4.Controls.Add(Me.PAN_B2)
        Me.Panel4.Controls.Add(Me.PAN_WATER)
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 200)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(221, 245)
        Me.Panel4.TabIndex = 29
        '
        'PAN_TIEROD_ELEV
        '
        Me.PAN_TIEROD_ELEV.Controls.Add(Me.LAB_SUP_TIEROD)
        Me.PAN_TIEROD_ELEV.Controls.Add(Me.TXT_D_TIEROD)
        Me.PAN_TIEROD_ELEV.Controls.Add(Me.LAB_L27)
        Me.PAN_TIEROD_ELEV.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_TIEROD_ELEV.Location = New System.Drawing.Point(0, 230)
        Me.PAN_TIEROD_ELEV.Name = "PAN_TIEROD_ELEV"
        Me.PAN_TIEROD_ELEV.Size = New System.Drawing.Size(221, 30)
        Me.PAN_TIEROD_ELEV.TabIndex = 34
        Me.PAN_TIEROD_ELEV.Visible = False
        '
        'LAB_SUP_TIEROD
        '
        Me.LAB_SUP_TIEROD.Location = New System.Drawing.Point(ProblemType_Cantilever, 4)
        Me.LAB_SUP_TIEROD.Name = "LAB_SUP_TIEROD"
        Me.LAB_SUP_TIEROD.Size = New System.Drawing.Size(113, ProblemType_MSE_PrecastPanels)
        Me.LAB_SUP_TIEROD.TabIndex = 32
        Me.LAB_SUP_TIEROD.Text = "Depth to tierod"
        Me.LAB_SUP_TIEROD.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_D_TIEROD
        '
        Me.TXT_D_TIEROD.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_D_TIEROD, Elegant.Ui.Control).Id = "3be95249-981e-49fa-b561-9edfdd7077f3"
        Me.TXT_D_TIEROD.Location = New System.Drawing.Point(129, 3)
        Me.TXT_D_TIEROD.Name = "TXT_D_TIEROD"
        Me.TXT_D_TIEROD.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_D_TIEROD.TabIndex = 30
        CType(Me.TXT_D_TIEROD, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "9"
        CType(Me.TXT_D_TIEROD, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'LAB_L27
        '
        Me.LAB_L27.Location = New System.Drawing.Point(190, 7)
        Me.LAB_L27.Name = "LAB_L27"
        Me.LAB_L27.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L27.TabIndex = 31
        Me.LAB_L27.Text = "ft"
        '
        'PAN_Hwall2
        '
        Me.PAN_Hwall2.Controls.Add(Me.PAN_Hwall2B)
        Me.PAN_Hwall2.Controls.Add(Me.LabelInitEL)
        Me.PAN_Hwall2.Controls.Add(Me.LAB_L26)
        Me.PAN_Hwall2.Controls.Add(Me.TXT_InitialGroundEL)
        Me.PAN_Hwall2.Controls.Add(Me.LAB_L25)
        Me.PAN_Hwall2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Hwall2.Location = New System.Drawing.Point(0, 179)
        Me.PAN_Hwall2.Name = "PAN_Hwall2"
        Me.PAN_Hwall2.Size = New System.Drawing.Size(221, 51)
        Me.PAN_Hwall2.TabIndex = 28
        Me.PAN_Hwall2.Visible = False
        '
        'PAN_Hwall2B
        '
        Me.PAN_Hwall2B.Controls.Add(Me.LAB_HH2)
        Me.PAN_Hwall2B.Controls.Add(Me.TXT_Hwall2)
        Me.PAN_Hwall2B.Location = New System.Drawing.Point(9, 0)
        Me.PAN_Hwall2B.Name = "PAN_Hwall2B"
        Me.PAN_Hwall2B.Size = New System.Drawing.Size(207, 26)
        Me.PAN_Hwall2B.TabIndex = 30
        '
        'LAB_HH2
        '
        Me.LAB_HH2.Location = New System.Drawing.Point(1, 3)
        Me.LAB_HH2.Name = "LAB_HH2"
        Me.LAB_HH2.Size = New System.Drawing.Size(113, ProblemType_MSE_PrecastPanels)
        Me.LAB_HH2.TabIndex = 26
        Me.LAB_HH2.Text = "H2"
        Me.LAB_HH2.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hwall2
        '
        Me.TXT_Hwall2.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Hwall2, Elegant.Ui.Control).Id = "9d09847a-9a46-4e30-ab6b-5a2f0955e98b"
        Me.TXT_Hwall2.Location = New System.Drawing.Point(119, 2)
        Me.TXT_Hwall2.Name = "TXT_Hwall2"
        Me.TXT_Hwall2.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_Hwall2.TabIndex = ProblemType_SoilnailWall
        CType(Me.TXT_Hwall2, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "20"
        CType(Me.TXT_Hwall2, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'LabelInitEL
        '
        Me.LabelInitEL.Location = New System.Drawing.Point(ProblemType_TopDown, 26)
        Me.LabelInitEL.Name = "LabelInitEL"
        Me.LabelInitEL.Size = New System.Drawing.Size(113, ProblemType_MSE_PrecastPanels)
        Me.LabelInitEL.TabIndex = 29
        Me.LabelInitEL.Text = "Initial ground El."
        Me.LabelInitEL.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L26
        '
        Me.LAB_L26.Location = New System.Drawing.Point(189, 29)
        Me.LAB_L26.Name = "LAB_L26"
        Me.LAB_L26.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L26.TabIndex = 28
        Me.LAB_L26.Text = "ft"
        '
        'TXT_InitialGroundEL
        '
        Me.TXT_InitialGroundEL.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_InitialGroundEL, Elegant.Ui.Control).Id = "6b970abd-4372-4069-bfc1-b5f340a45f8f"
        Me.TXT_InitialGroundEL.Location = New System.Drawing.Point(128, ProblemType_BreakwaterWall)
        Me.TXT_InitialGroundEL.Name = "TXT_InitialGroundEL"
        Me.TXT_InitialGroundEL.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_InitialGroundEL.TabIndex = 27
        CType(Me.TXT_InitialGroundEL, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "-10"
        CType(Me.TXT_InitialGroundEL, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'LAB_L25
        '
        Me.LAB_L25.Location = New System.Drawing.Point(189, 6)
        Me.LAB_L25.Name = "LAB_L25"
        Me.LAB_L25.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L25.TabIndex = ProblemType_BreakwaterWall
        Me.LAB_L25.Text = "ft"
        '
        'PAN_B2
        '
        Me.PAN_B2.Controls.Add(Me.LAB_Bwidth2)
        Me.PAN_B2.Controls.Add(Me.LAB_L24)
        Me.PAN_B2.Controls.Add(Me.TXT_B2)
        Me.PAN_B2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_B2.Location = New System.Drawing.Point(0, 149)
        Me.PAN_B2.Name = "PAN_B2"
        Me.PAN_B2.Size = New System.Drawing.Size(221, 30)
        Me.PAN_B2.TabIndex = 27
        Me.PAN_B2.Visible = False
        '
        'LAB_Bwidth2
        '
        Me.LAB_Bwidth2.Location = New System.Drawing.Point(ProblemType_TopDown, 5)
        Me.LAB_Bwidth2.Name = "LAB_Bwidth2"
        Me.LAB_Bwidth2.Size = New System.Drawing.Size(113, ProblemType_MSE_PrecastPanels)
        Me.LAB_Bwidth2.TabIndex = 26
        Me.LAB_Bwidth2.Text = "B2"
        Me.LAB_Bwidth2.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L24
        '
        Me.LAB_L24.Location = New System.Drawing.Point(189, 8)
        Me.LAB_L24.Name = "LAB_L24"
        Me.LAB_L24.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L24.TabIndex = ProblemType_BreakwaterWall
        Me.LAB_L24.Text = "ft"
        '
        'TXT_B2
        '
        Me.TXT_B2.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_B2, Elegant.Ui.Control).Id = "4a0891e0-4da0-4d6f-b9d8-82095fe16a19"
        Me.TXT_B2.Location = New System.Drawing.Point(128, 4)
        Me.TXT_B2.Name = "TXT_B2"
        Me.TXT_B2.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_B2.TabIndex = ProblemType_SoilnailWall
        CType(Me.TXT_B2, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "20"
        CType(Me.TXT_B2, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'PAN_WATER
        '
        Me.PAN_WATER.Controls.Add(Me.TXT_GWT)
        Me.PAN_WATER.Controls.Add(Me.LAB_L14)
        Me.PAN_WATER.Controls.Add(Me.Label3)
        Me.PAN_WATER.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WATER.Location = New System.Drawing.Point(0, 120)
        Me.PAN_WATER.Name = "PAN_WATER"
        Me.PAN_WATER.Size = New System.Drawing.Size(221, 29)
        Me.PAN_WATER.TabIndex = 33
        '
        'TXT_GWT
        '
        Me.TXT_GWT.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_GWT, Elegant.Ui.Control).Id = "7326de24-a833-4dfb-8c94-4b5ee446cbcf"
        Me.TXT_GWT.Location = New System.Drawing.Point(127, 3)
        Me.TXT_GWT.Name = "TXT_GWT"
        Me.TXT_GWT.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_GWT.TabIndex = ProblemType_SegmentedUnderpin
        CType(Me.TXT_GWT, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'LAB_L14
        '
        Me.LAB_L14.Location = New System.Drawing.Point(186, 7)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L14.TabIndex = ProblemType_QuayWall
        Me.LAB_L14.Text = "ft"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, ProblemType_TieredWall)
        Me.Label3.TabIndex = ProblemType_TopDown
        Me.Label3.Text = "Groundwater  Elevation"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BTN_EDIT_3DPOINTS)
        Me.Panel6.Controls.Add(Me.LAB_Rshaft)
        Me.Panel6.Controls.Add(Me.LAB_L4)
        Me.Panel6.Controls.Add(Me.TXT_Top)
        Me.Panel6.Controls.Add(Me.Label2)
        Me.Panel6.Controls.Add(Me.LAB_L3)
        Me.Panel6.Controls.Add(Me.LAB_L2)
        Me.Panel6.Controls.Add(Me.LAB_L1)
        Me.Panel6.Controls.Add(Me.TXT_B)
        Me.Panel6.Controls.Add(Me.TXT_Hwall)
        Me.Panel6.Controls.Add(Me.TXT_D)
        Me.Panel6.Controls.Add(Me.Label42)
        Me.Panel6.Controls.Add(Me.Label41)
        Me.Panel6.Controls.Add(Me.Label40)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(221, 120)
        Me.Panel6.TabIndex = 29
        '
        'BTN_EDIT_3DPOINTS
        '
        Me.BTN_EDIT_3DPOINTS.Dock = System.Windows.Forms.DockStyle.Bottom
        CType(Me.BTN_EDIT_3DPOINTS, Elegant.Ui.Control).Id = "c8aaf773-556b-4081-a70a-fc19a063cf82"
        Me.BTN_EDIT_3DPOINTS.Location = New System.Drawing.Point(0, 97)
        Me.BTN_EDIT_3DPOINTS.Name = "BTN_EDIT_3DPOINTS"
        Me.BTN_EDIT_3DPOINTS.Size = New System.Drawing.Size(221, ProblemType_GravityWall)
        Me.BTN_EDIT_3DPOINTS.TabIndex = 35
        Me.BTN_EDIT_3DPOINTS.Text = "Edit wall perimeter points"
        Me.BTN_EDIT_3DPOINTS.Visible = False
        '
        'LAB_Rshaft
        '
        Me.LAB_Rshaft.Location = New System.Drawing.Point(1, 48)
        Me.LAB_Rshaft.Name = "LAB_Rshaft"
        Me.LAB_Rshaft.Size = New System.Drawing.Size(121, ProblemType_Cofferdam)
        Me.LAB_Rshaft.TabIndex = ProblemType_GravityWall
        Me.LAB_Rshaft.Text = "R"
        Me.LAB_Rshaft.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_Rshaft.Visible = False
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(188, 77)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L4.TabIndex = ProblemType_TieredWall
        Me.LAB_L4.Text = "ft"
        '
        'TXT_Top
        '
        Me.TXT_Top.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Top, Elegant.Ui.Control).Id = "b8df1c8d-483b-491c-a357-e4daf28187e7"
        Me.TXT_Top.Location = New System.Drawing.Point(127, 73)
        Me.TXT_Top.Name = "TXT_Top"
        Me.TXT_Top.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_Top.TabIndex = ProblemType_Cantilever
        CType(Me.TXT_Top, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(ProblemType_3D_ArbitaryPerimeter, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, ProblemType_TieredWall)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Top of Wall Elevation"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(188, 53)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L3.TabIndex = 8
        Me.LAB_L3.Text = "ft"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(188, 29)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L2.TabIndex = 7
        Me.LAB_L2.Text = "ft"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(188, 4)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L1.TabIndex = 6
        Me.LAB_L1.Text = "ft"
        '
        'TXT_B
        '
        Me.TXT_B.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_B, Elegant.Ui.Control).Id = "3d554798-dd71-4dcc-ade6-e503a82d5d92"
        Me.TXT_B.Location = New System.Drawing.Point(127, 49)
        Me.TXT_B.Name = "TXT_B"
        Me.TXT_B.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_B.TabIndex = 5
        CType(Me.TXT_B, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'TXT_Hwall
        '
        Me.TXT_Hwall.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Hwall, Elegant.Ui.Control).Id = "36cecf04-39cb-40d5-abaf-c21f3d90aa5c"
        Me.TXT_Hwall.Location = New System.Drawing.Point(127, ProblemType_BreakwaterWall)
        Me.TXT_Hwall.Name = "TXT_Hwall"
        Me.TXT_Hwall.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_Hwall.TabIndex = 4
        CType(Me.TXT_Hwall, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'TXT_D
        '
        Me.TXT_D.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_D, Elegant.Ui.Control).Id = "96f82132-4cfb-471e-a804-280e49b00941"
        Me.TXT_D.Location = New System.Drawing.Point(127, 0)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        Me.TXT_D.TabIndex = 3
        CType(Me.TXT_D, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 50
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(28, 56)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(94, ProblemType_TieredWall)
        Me.Label42.TabIndex = 2
        Me.Label42.Text = "Excavation Width B"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(30, 29)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(92, ProblemType_TieredWall)
        Me.Label41.TabIndex = 1
        Me.Label41.Text = "Wall Height H"
        Me.Label41.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(1, 4)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(121, ProblemType_TieredWall)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "Final Excavation Depth D"
        '
        'PAN_QUAY
        '
        Me.PAN_QUAY.Controls.Add(Me.PAN_TIDAL_WATER_DIF)
        Me.PAN_QUAY.Controls.Add(Me.PAN_QUAY_L4_m4)
        Me.PAN_QUAY.Controls.Add(Me.PAN_QUAY_EMB1)
        Me.PAN_QUAY.Controls.Add(Me.Label82)
        Me.PAN_QUAY.Controls.Add(Me.LAB_L65)
        Me.PAN_QUAY.Controls.Add(Me.TXT_BASE_GROUND_EL)
        Me.PAN_QUAY.Controls.Add(Me.BTN_EditBreakwater)
        Me.PAN_QUAY.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_QUAY.Location = New System.Drawing.Point(0, 0)
        Me.PAN_QUAY.Name = "PAN_QUAY"
        Me.PAN_QUAY.Size = New System.Drawing.Size(221, 200)
        Me.PAN_QUAY.TabIndex = 30
        Me.PAN_QUAY.Visible = False
        '
        'PAN_TIDAL_WATER_DIF
        '
        Me.PAN_TIDAL_WATER_DIF.Controls.Add(Me.Label92)
        Me.PAN_TIDAL_WATER_DIF.Controls.Add(Me.LAB_L66)
        Me.PAN_TIDAL_WATER_DIF.Controls.Add(Me.TXT_TIDAL)
        Me.PAN_TIDAL_WATER_DIF.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_TIDAL_WATER_DIF.Location = New System.Drawing.Point(0, 146)
        Me.PAN_TIDAL_WATER_DIF.Name = "PAN_TIDAL_WATER_DIF"
        Me.PAN_TIDAL_WATER_DIF.Size = New System.Drawing.Size(221, 31)
        Me.PAN_TIDAL_WATER_DIF.TabIndex = 55
        '
        'Label92
        '
        Me.Label92.Location = New System.Drawing.Point(4, 3)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(122, ProblemType_Cofferdam)
        Me.Label92.TabIndex = 52
        Me.Label92.Text = "Tidal lag water difference"
        Me.Label92.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L66
        '
        Me.LAB_L66.Location = New System.Drawing.Point(174, 7)
        Me.LAB_L66.Name = "LAB_L66"
        Me.LAB_L66.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L66.TabIndex = 51
        Me.LAB_L66.Text = "ft"
        '
        'TXT_TIDAL
        '
        Me.TXT_TIDAL.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_TIDAL, Elegant.Ui.Control).Id = "0200e1e3-17dd-4b56-8f38-ec34a265c0cd"
        Me.TXT_TIDAL.Location = New System.Drawing.Point(127, 3)
        Me.TXT_TIDAL.Name = "TXT_TIDAL"
        Me.TXT_TIDAL.Size = New System.Drawing.Size(45, ProblemType_Cofferdam)
        Me.TXT_TIDAL.TabIndex = 50
        CType(Me.TXT_TIDAL, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_TIDAL, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 39
        '
        'PAN_QUAY_L4_m4
        '
        Me.PAN_QUAY_L4_m4.Controls.Add(Me.Label75)
        Me.PAN_QUAY_L4_m4.Controls.Add(Me.TXT_m4)
        Me.PAN_QUAY_L4_m4.Controls.Add(Me.Label78)
        Me.PAN_QUAY_L4_m4.Controls.Add(Me.LAB_L64)
        Me.PAN_QUAY_L4_m4.Controls.Add(Me.TXT_L4)
        Me.PAN_QUAY_L4_m4.Controls.Add(Me.Label72)
        Me.PAN_QUAY_L4_m4.Controls.Add(Me.LAB_L60)
        Me.PAN_QUAY_L4_m4.Controls.Add(Me.TXT_h1)
        Me.PAN_QUAY_L4_m4.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_QUAY_L4_m4.Location = New System.Drawing.Point(0, 75)
        Me.PAN_QUAY_L4_m4.Name = "PAN_QUAY_L4_m4"
        Me.PAN_QUAY_L4_m4.Size = New System.Drawing.Size(221, 48)
        Me.PAN_QUAY_L4_m4.TabIndex = 54
        '
        'Label75
        '
        Me.Label75.Location = New System.Drawing.Point(104, 5)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(ProblemType_GravityWall, 16)
        Me.Label75.TabIndex = 46
        Me.Label75.Text = "m4"
        Me.Label75.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_m4
        '
        Me.TXT_m4.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_m4, Elegant.Ui.Control).Id = "25d6d7a7-f0ab-46ae-b5cd-ec820dc2c319"
        Me.TXT_m4.Location = New System.Drawing.Point(128, 2)
        Me.TXT_m4.Name = "TXT_m4"
        Me.TXT_m4.Size = New System.Drawing.Size(45, ProblemType_Cofferdam)
        Me.TXT_m4.TabIndex = 45
        CType(Me.TXT_m4, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "1.5"
        CType(Me.TXT_m4, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 39
        '
        'Label78
        '
        Me.Label78.Location = New System.Drawing.Point(3, 5)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(ProblemType_GravityWall, 16)
        Me.Label78.TabIndex = 38
        Me.Label78.Text = "L4"
        Me.Label78.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L64
        '
        Me.LAB_L64.Location = New System.Drawing.Point(74, 6)
        Me.LAB_L64.Name = "LAB_L64"
        Me.LAB_L64.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L64.TabIndex = 37
        Me.LAB_L64.Text = "ft"
        '
        'TXT_L4
        '
        Me.TXT_L4.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_L4, Elegant.Ui.Control).Id = "d4665900-19d7-46aa-a667-6f005e25da46"
        Me.TXT_L4.Location = New System.Drawing.Point(27, 2)
        Me.TXT_L4.Name = "TXT_L4"
        Me.TXT_L4.Size = New System.Drawing.Size(45, ProblemType_Cofferdam)
        Me.TXT_L4.TabIndex = 36
        CType(Me.TXT_L4, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 39
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(88, 26)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(39, ProblemType_Cofferdam)
        Me.Label72.TabIndex = 26
        Me.Label72.Text = "h1"
        Me.Label72.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L60
        '
        Me.LAB_L60.Location = New System.Drawing.Point(175, 30)
        Me.LAB_L60.Name = "LAB_L60"
        Me.LAB_L60.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        Me.LAB_L60.TabIndex = ProblemType_BreakwaterWall
        Me.LAB_L60.Text = "ft"
        '
        'TXT_h1
        '
        Me.TXT_h1.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_h1, Elegant.Ui.Control).Id = "7d583c91-c26d-4d3a-b6d4-d9d1d7ac4e27"
        Me.TXT_h1.Location = New System.Drawing.Point(128, 26)
        Me.TXT_h1.Name = "TXT_h1"
        Me.TXT_h1.Size = New System.Drawing.Size(45, ProblemType_Cofferdam)
        Me.TXT_h1.TabIndex = ProblemType_SoilnailWall
        CType(Me.TXT_h1, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "1"
        CType(Me.TXT_h1, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 39
        '
        'PAN_QUAY_EMB1
        '
        Me.PAN_QUAY_EMB1.Controls.Add(Me.Label79)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.TXT_m3)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.Label80)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.TXT_m2)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.Label81)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.TXT_m1)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.Label77)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.LAB_L62)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.TXT_L3)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.Label76)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.LAB_L61)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.TXT_L2)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.Label74)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.LAB_L63)
        Me.PAN_QUAY_EMB1.Controls.Add(Me.TXT_L1)
        Me.PAN_QUAY_EMB1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_QUAY_EMB1.Location = New System.Drawing.Point(0, 0)
        Me.PAN_QUAY_EMB1.Name = "PAN_QUAY_EMB1"
        Me.PAN_QUAY_EMB1.Size = New System.Drawing.Size(221, 75)
        Me.PAN_QUAY_EMB1.TabIndex = 53
        '
        'Label79
        '
        Me.Label79.Location = New System.Drawing.Point(104, 54)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(ProblemType_GravityWall, 16)
        Me.Label79.TabIndex = 44
        Me.Label79.Text = "m3"
        Me.Label79.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_m3
        '
        Me.TXT_m3.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_m3, Elegant.Ui.Control).Id = "a930216d-bd1b-4da1-ad7e-11a1aac48b29"
        Me.TXT_m3.Location = New System.Drawing.Point(128, 51)
        Me.TXT_m3.Name = "TXT_m3"
        Me.TXT_m3.Size = New System.Drawing.Size(45, ProblemType_Cofferdam)
    End Sub

End Class
End Namespace
