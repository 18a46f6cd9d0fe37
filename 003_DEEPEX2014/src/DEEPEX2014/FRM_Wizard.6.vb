Imports System.Windows.Forms
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    <DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wizard))
        PAN_RT_WALL.TabIndex = ProblemType_SegmentedUnderpin
        PAN_RT_WALL.Visible = False
        CBX_RT_WALL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CBX_RT_WALL.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        CBX_RT_WALL.Location = New System.Drawing.Point(3, 9)
        CBX_RT_WALL.Name = "CBX_RT_WALL"
        CBX_RT_WALL.Size = New System.Drawing.Size(186, ProblemType_Cofferdam)
        CBX_RT_WALL.TabIndex = ProblemType_Cantilever
        BTN_SectionData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        BTN_SectionData.Id = "1e012545-b567-4137-9b2c-db3eb652abe8"
        BTN_SectionData.Location = New System.Drawing.Point(206, ProblemType_TopDown)
        BTN_SectionData.Name = "BTN_SectionData"
        BTN_SectionData.Size = New System.Drawing.Size(149, 30)
        BTN_SectionData.TabIndex = ProblemType_TopDown
        BTN_SectionData.Text = "Edit section data"
        BTN_SectionData.WordWrap = True
        CBX_WallSections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CBX_WallSections.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        CBX_WallSections.Location = New System.Drawing.Point(8, ProblemType_QuayWall_WaveBarrier)
        CBX_WallSections.Name = "CBX_WallSections"
        CBX_WallSections.Size = New System.Drawing.Size(186, ProblemType_Cofferdam)
        CBX_WallSections.TabIndex = 9
        CHK_UseExistingWall.Checked = True
        CHK_UseExistingWall.CheckState = System.Windows.Forms.CheckState.Checked
        CHK_UseExistingWall.Location = New System.Drawing.Point(361, 0)
        CHK_UseExistingWall.Name = "CHK_UseExistingWall"
        CHK_UseExistingWall.Size = New System.Drawing.Size(211, 45)
        CHK_UseExistingWall.TabIndex = 0
        CHK_UseExistingWall.Text = "Use an existing Wall Section from available Wall Sections"
        CHK_UseExistingWall.UseVisualStyleBackColor = True
        CHK_UseExistingWall.Visible = False
        TabPage3.BackColor = System.Drawing.Color.FromArgb(213, 228, 242)
        TabPage3.Controls.Add(GRB_Circular)
        TabPage3.Controls.Add(GRB_6)
        TabPage3.Controls.Add(GRB_5)
        TabPage3.Controls.Add(GRB_1)
        TabPage3.Controls.Add(Label21)
        TabPage3.Location = New System.Drawing.Point(4, ProblemType_Cofferdam_3D)
        TabPage3.Name = "TabPage3"
        TabPage3.Size = New System.Drawing.Size(1202, 793)
        TabPage3.TabIndex = 2
        TabPage3.Text = "4. Supports"
        GRB_Circular.Controls.Add(CHK_TreatWallAsLagging)
        GRB_Circular.Controls.Add(CHK_CircWallInSequence)
        GRB_Circular.Controls.Add(CHK_IgnoreHoop)
        GRB_Circular.Controls.Add(GRB_Walers)
        GRB_Circular.Controls.Add(GRB_LinerOptions)
        GRB_Circular.Controls.Add(GRB_CapBeam)
        GRB_Circular.Controls.Add(CHK_CircularWalers)
        GRB_Circular.Controls.Add(CHK_ConstructLiners)
        GRB_Circular.Controls.Add(CHK_CreateCapBeam)
        GRB_Circular.Location = New System.Drawing.Point(5, 252)
        GRB_Circular.Name = "GRB_Circular"
        GRB_Circular.Size = New System.Drawing.Size(789, 371)
        GRB_Circular.TabIndex = 28
        GRB_Circular.TabStop = False
        GRB_Circular.Text = "Circular walers and internal liner options"
        GRB_Circular.Visible = False
        CHK_TreatWallAsLagging.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CHK_TreatWallAsLagging.Location = New System.Drawing.Point(52, 70)
        CHK_TreatWallAsLagging.Name = "CHK_TreatWallAsLagging"
        CHK_TreatWallAsLagging.Size = New System.Drawing.Size(573, 28)
        CHK_TreatWallAsLagging.TabIndex = 8
        CHK_TreatWallAsLagging.Text = "Treat wall as lagging between rings"
        CHK_TreatWallAsLagging.UseVisualStyleBackColor = True
        CHK_TreatWallAsLagging.Visible = False
        CHK_CircWallInSequence.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CHK_CircWallInSequence.Location = New System.Drawing.Point(52, 42)
        CHK_CircWallInSequence.Name = "CHK_CircWallInSequence"
        CHK_CircWallInSequence.Size = New System.Drawing.Size(573, 28)
        CHK_CircWallInSequence.TabIndex = 7
        CHK_CircWallInSequence.Text = "Wall is constructed in sequence with excavation (i.e. shafts with corrugated sheeting)"
        CHK_CircWallInSequence.UseVisualStyleBackColor = True
        CHK_CircWallInSequence.Visible = False
        CHK_IgnoreHoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CHK_IgnoreHoop.Location = New System.Drawing.Point(ProblemType_Cantilever, ProblemType_QuayWall_WaveBarrier)
        CHK_IgnoreHoop.Name = "CHK_IgnoreHoop"
        CHK_IgnoreHoop.Size = New System.Drawing.Size(594, 28)
        CHK_IgnoreHoop.TabIndex = 6
        CHK_IgnoreHoop.Text = "Ignore wall hoop action (will treat wall pressures as 2D, but walers will be circular)"
        CHK_IgnoreHoop.UseVisualStyleBackColor = True
        GRB_Walers.Controls.Add(CBX_RingSteelMat)
        GRB_Walers.Controls.Add(CHK_RingFullyCircular)
        GRB_Walers.Controls.Add(RB_CircWaler_CONC)
        GRB_Walers.Controls.Add(PAN_CircWalers)
        GRB_Walers.Controls.Add(RB_CircWaler_Steel)
        GRB_Walers.Controls.Add(CBX_RING_SteelSection)
        GRB_Walers.Location = New System.Drawing.Point(142, 251)
        GRB_Walers.Name = "GRB_Walers"
        GRB_Walers.Size = New System.Drawing.Size(536, 120)
        GRB_Walers.TabIndex = 5
        GRB_Walers.TabStop = False
        GRB_Walers.Text = "Ring beam options"
        GRB_Walers.Visible = False
        CBX_RingSteelMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CBX_RingSteelMat.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        CBX_RingSteelMat.Location = New System.Drawing.Point(285, ProblemType_QuayWallSegmental)
        CBX_RingSteelMat.Name = "CBX_RingSteelMat"
        CBX_RingSteelMat.Size = New System.Drawing.Size(232, ProblemType_Cofferdam)
        CBX_RingSteelMat.TabIndex = 30
        CHK_RingFullyCircular.AutoSize = True
        CHK_RingFullyCircular.Location = New System.Drawing.Point(176, 39)
        CHK_RingFullyCircular.Name = "CHK_RingFullyCircular"
        CHK_RingFullyCircular.Size = New System.Drawing.Size(158, ProblemType_MSE_BlockWall)
        CHK_RingFullyCircular.TabIndex = 29
        CHK_RingFullyCircular.Text = "Ring beams are fully circular"
        CHK_RingFullyCircular.UseVisualStyleBackColor = True
        RB_CircWaler_CONC.Checked = True
        RB_CircWaler_CONC.Id = "a93f35d8-ecc8-40ac-a553-bdc3ebe83c52"
        RB_CircWaler_CONC.Location = New System.Drawing.Point(7, 36)
        RB_CircWaler_CONC.Name = "RB_CircWaler_CONC"
        RB_CircWaler_CONC.RadioGroupName = "WallType"
        RB_CircWaler_CONC.Size = New System.Drawing.Size(153, ProblemType_Cofferdam_3D)
        RB_CircWaler_CONC.TabIndex = ProblemType_SegmentedUnderpin
        RB_CircWaler_CONC.Text = "Concrete section"
        RB_CircWaler_CONC.WordWrap = True
        PAN_CircWalers.Controls.Add(LAB_DX41)
        PAN_CircWalers.Controls.Add(TXT_RING_Thick)
        PAN_CircWalers.Controls.Add(Label51)
        PAN_CircWalers.Controls.Add(LAB_DX40)
        PAN_CircWalers.Controls.Add(TXT_RING_H)
        PAN_CircWalers.Controls.Add(Label53)
        PAN_CircWalers.Location = New System.Drawing.Point(6, 62)
        PAN_CircWalers.Name = "PAN_CircWalers"
        PAN_CircWalers.Size = New System.Drawing.Size(325, 46)
        PAN_CircWalers.TabIndex = ProblemType_Cantilever
        LAB_DX41.Location = New System.Drawing.Point(252, 28)
        LAB_DX41.Name = "LAB_DX41"
        LAB_DX41.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        LAB_DX41.TabIndex = ProblemType_QuayWall_WaveBarrier
        LAB_DX41.Text = "ft"
        TXT_RING_Thick.BackColor = System.Drawing.SystemColors.Window
        TXT_RING_Thick.Id = "33a300f9-51ae-46ba-a407-c0117d6c5377"
        TXT_RING_Thick.Location = New System.Drawing.Point(193, ProblemType_SoilnailWall)
        TXT_RING_Thick.Name = "TXT_RING_Thick"
        TXT_RING_Thick.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        TXT_RING_Thick.TabIndex = ProblemType_MSE_PrecastPanels
        TXT_RING_Thick.TextEditorWidth = 50
        Label51.Location = New System.Drawing.Point(45, 27)
        Label51.Name = "Label51"
        Label51.Size = New System.Drawing.Size(145, ProblemType_MSE_BlockWall)
        Label51.TabIndex = ProblemType_MSE_BlockWall
        Label51.Text = "Ring beam  thickness B"
        Label51.TextAlignment = System.Drawing.ContentAlignment.TopRight
        LAB_DX40.Location = New System.Drawing.Point(252, 7)
        LAB_DX40.Name = "LAB_DX40"
        LAB_DX40.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        LAB_DX40.TabIndex = 16
        LAB_DX40.Text = "ft"
        TXT_RING_H.BackColor = System.Drawing.SystemColors.Window
        TXT_RING_H.Id = "9f38bb9f-6da1-49d7-9906-242ea3089c83"
        TXT_RING_H.Location = New System.Drawing.Point(193, 3)
        TXT_RING_H.Name = "TXT_RING_H"
        TXT_RING_H.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        TXT_RING_H.TabIndex = ProblemType_QuayWallSegmental
        TXT_RING_H.TextEditorWidth = 50
        Label53.Location = New System.Drawing.Point(45, 5)
        Label53.Name = "Label53"
        Label53.Size = New System.Drawing.Size(145, ProblemType_MSE_BlockWall)
        Label53.TabIndex = ProblemType_QuayWall
        Label53.Text = "Ring beam  height H"
        Label53.TextAlignment = System.Drawing.ContentAlignment.TopRight
        RB_CircWaler_Steel.Id = "37370787-196f-482d-9657-3851ff446c9d"
        RB_CircWaler_Steel.Location = New System.Drawing.Point(7, ProblemType_QuayWall)
        RB_CircWaler_Steel.Name = "RB_CircWaler_Steel"
        RB_CircWaler_Steel.RadioGroupName = "WallType"
        RB_CircWaler_Steel.Size = New System.Drawing.Size(153, ProblemType_Cofferdam_3D)
        RB_CircWaler_Steel.TabIndex = ProblemType_TopDown
        RB_CircWaler_Steel.Text = "Steel section"
        RB_CircWaler_Steel.WordWrap = True
        CBX_RING_SteelSection.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        CBX_RING_SteelSection.Location = New System.Drawing.Point(174, ProblemType_QuayWallSegmental)
        CBX_RING_SteelSection.Name = "CBX_RING_SteelSection"
        CBX_RING_SteelSection.Size = New System.Drawing.Size(96, ProblemType_Cofferdam)
        CBX_RING_SteelSection.TabIndex = 9
        CBX_RING_SteelSection.Text = "Custom"
        CBX_RING_SteelSection.Visible = False
        GRB_LinerOptions.Controls.Add(CHK_LinerTensionGap)
        GRB_LinerOptions.Controls.Add(LAB_L42)
        GRB_LinerOptions.Controls.Add(TXT_LinerThick)
        GRB_LinerOptions.Controls.Add(Label49)
        GRB_LinerOptions.Location = New System.Drawing.Point(142, 174)
        GRB_LinerOptions.Name = "GRB_LinerOptions"
        GRB_LinerOptions.Size = New System.Drawing.Size(335, 73)
        GRB_LinerOptions.TabIndex = 4
        GRB_LinerOptions.TabStop = False
        GRB_LinerOptions.Text = "Internal liner options"
        GRB_LinerOptions.Visible = False
        CHK_LinerTensionGap.AutoSize = True
        CHK_LinerTensionGap.Location = New System.Drawing.Point(68, 46)
        CHK_LinerTensionGap.Name = "CHK_LinerTensionGap"
        CHK_LinerTensionGap.Size = New System.Drawing.Size(119, ProblemType_MSE_BlockWall)
        CHK_LinerTensionGap.TabIndex = ProblemType_MSE_BlockWall
        CHK_LinerTensionGap.Text = "Include tension gap"
        CHK_LinerTensionGap.UseVisualStyleBackColor = True
        LAB_L42.Location = New System.Drawing.Point(231, ProblemType_GravityWall)
        LAB_L42.Name = "LAB_L42"
        LAB_L42.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        LAB_L42.TabIndex = 16
        LAB_L42.Text = "ft"
        TXT_LinerThick.BackColor = System.Drawing.SystemColors.Window
        TXT_LinerThick.Id = "dacc5187-fd1d-4186-932e-55c18cb84b01"
        TXT_LinerThick.Location = New System.Drawing.Point(172, ProblemType_QuayWall_WaveBarrier)
        TXT_LinerThick.Name = "TXT_LinerThick"
        TXT_LinerThick.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        TXT_LinerThick.TabIndex = ProblemType_QuayWallSegmental
        TXT_LinerThick.TextEditorWidth = 50
        Label49.Location = New System.Drawing.Point(ProblemType_SoilnailWall, ProblemType_Cofferdam)
        Label49.Name = "Label49"
        Label49.Size = New System.Drawing.Size(145, ProblemType_MSE_BlockWall)
        Label49.TabIndex = ProblemType_QuayWall
        Label49.Text = "Liner wall thickness T"
        Label49.TextAlignment = System.Drawing.ContentAlignment.TopRight
        GRB_CapBeam.Controls.Add(LAB_L41)
        GRB_CapBeam.Controls.Add(TXT_CAP_B)
        GRB_CapBeam.Controls.Add(Label50)
        GRB_CapBeam.Controls.Add(LAB_L40)
        GRB_CapBeam.Controls.Add(TXT_CAP_H)
        GRB_CapBeam.Controls.Add(Label48)
        GRB_CapBeam.Location = New System.Drawing.Point(141, 108)
        GRB_CapBeam.Name = "GRB_CapBeam"
        GRB_CapBeam.Size = New System.Drawing.Size(335, 65)
        GRB_CapBeam.TabIndex = 3
        GRB_CapBeam.TabStop = False
        GRB_CapBeam.Text = "Cap beam options"
        GRB_CapBeam.Visible = False
        LAB_L41.Location = New System.Drawing.Point(232, 45)
        LAB_L41.Name = "LAB_L41"
        LAB_L41.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        LAB_L41.TabIndex = ProblemType_TieredWall
        LAB_L41.Text = "ft"
        TXT_CAP_B.BackColor = System.Drawing.SystemColors.Window
        TXT_CAP_B.Id = "c2151426-3c4f-4dc3-a57d-88644b9460cf"
        TXT_CAP_B.Location = New System.Drawing.Point(173, 41)
        TXT_CAP_B.Name = "TXT_CAP_B"
        TXT_CAP_B.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        TXT_CAP_B.TabIndex = ProblemType_SegmentedUnderpin
        TXT_CAP_B.TextEditorWidth = 50
        Label50.Location = New System.Drawing.Point(ProblemType_BreakwaterWall, 43)
        Label50.Name = "Label50"
        Label50.Size = New System.Drawing.Size(145, ProblemType_MSE_BlockWall)
        Label50.TabIndex = ProblemType_Cantilever
        Label50.Text = "Cap beam  width B"
        Label50.TextAlignment = System.Drawing.ContentAlignment.TopRight
        LAB_L40.Location = New System.Drawing.Point(232, ProblemType_QuayWall_WaveBarrier)
        LAB_L40.Name = "LAB_L40"
        LAB_L40.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        LAB_L40.TabIndex = ProblemType_TopDown
        LAB_L40.Text = "ft"
        TXT_CAP_H.BackColor = System.Drawing.SystemColors.Window
        TXT_CAP_H.Id = "78f81e8a-eaa4-455f-829d-6d4e67182b96"
        TXT_CAP_H.Location = New System.Drawing.Point(173, ProblemType_QuayWallSegmental)
        TXT_CAP_H.Name = "TXT_CAP_H"
        TXT_CAP_H.Size = New System.Drawing.Size(56, ProblemType_Cofferdam)
        TXT_CAP_H.TabIndex = 9
        TXT_CAP_H.TextEditorWidth = 50
        Label48.Location = New System.Drawing.Point(ProblemType_BreakwaterWall, ProblemType_MSE_BlockWall)
        Label48.Name = "Label48"
        Label48.Size = New System.Drawing.Size(145, ProblemType_MSE_BlockWall)
        Label48.TabIndex = 8
        Label48.Text = "Cap beam  height H"
        Label48.TextAlignment = System.Drawing.ContentAlignment.TopRight
        CHK_CircularWalers.Location = New System.Drawing.Point(ProblemType_SegmentedUnderpin, 261)
        CHK_CircularWalers.Name = "CHK_CircularWalers"
        CHK_CircularWalers.Size = New System.Drawing.Size(119, 48)
        CHK_CircularWalers.TabIndex = 2
        CHK_CircularWalers.Text = "Include ring beam supports"
        CHK_CircularWalers.UseVisualStyleBackColor = True
        CHK_ConstructLiners.Location = New System.Drawing.Point(ProblemType_SegmentedUnderpin, 183)
        CHK_ConstructLiners.Name = "CHK_ConstructLiners"
        CHK_ConstructLiners.Size = New System.Drawing.Size(127, 43)
        CHK_ConstructLiners.TabIndex = 1
        CHK_ConstructLiners.Text = "Construct liner walls"
        CHK_ConstructLiners.UseVisualStyleBackColor = True
        CHK_CreateCapBeam.Location = New System.Drawing.Point(ProblemType_Cantilever, 115)
        CHK_CreateCapBeam.Name = "CHK_CreateCapBeam"
        CHK_CreateCapBeam.Size = New System.Drawing.Size(128, 38)
        CHK_CreateCapBeam.TabIndex = 0
        CHK_CreateCapBeam.Text = "Create cap beam"
        CHK_CreateCapBeam.UseVisualStyleBackColor = True
        GRB_6.Controls.Add(PAN_LB)
        GRB_6.Controls.Add(PBX_Tie_Setback)
        GRB_6.Dock = System.Windows.Forms.DockStyle.Top
        GRB_6.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        GRB_6.Location = New System.Drawing.Point(0, 174)
        GRB_6.Name = "GRB_6"
        GRB_6.Size = New System.Drawing.Size(1202, 71)
        GRB_6.TabIndex = ProblemType_SoilnailWall
        GRB_6.TabStop = False
        PAN_LB.Controls.Add(LAB_L32)
        PAN_LB.Controls.Add(TXT_Lb)
        PAN_LB.Controls.Add(LAB_Setback)
        PAN_LB.Location = New System.Drawing.Point(189, 2)
        PAN_LB.Name = "PAN_LB"
        PAN_LB.Size = New System.Drawing.Size(292, 30)
        PAN_LB.TabIndex = 32
        LAB_L32.Location = New System.Drawing.Point(230, 5)
        LAB_L32.Name = "LAB_L32"
        LAB_L32.Size = New System.Drawing.Size(28, ProblemType_TieredWall)
        LAB_L32.TabIndex = 31
        LAB_L32.Text = "ft"
        TXT_Lb.BackColor = System.Drawing.SystemColors.Window
        TXT_Lb.Id = "8a9d28cf-fd8a-44aa-82ef-5cebf2bee418"
        TXT_Lb.Location = New System.Drawing.Point(174, 1)
        TXT_Lb.Name = "TXT_Lb"
        TXT_Lb.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        TXT_Lb.TabIndex = 28
        TXT_Lb.Text = "15"
        TXT_Lb.TextEditorWidth = 45
        LAB_Setback.Location = New System.Drawing.Point(54, 5)
        LAB_Setback.Name = "LAB_Setback"
        LAB_Setback.Size = New System.Drawing.Size(115, ProblemType_MSE_BlockWall)
        LAB_Setback.TabIndex = 27
        LAB_Setback.Text = "Lb"
        LAB_Setback.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        PBX_Tie_Setback.Image = CType(resources.GetObject("PBX_Tie_Setback.Image"), System.Drawing.Image)
        PBX_Tie_Setback.Location = New System.Drawing.Point(5, 0)
        PBX_Tie_Setback.Name = "PBX_Tie_Setback"
        PBX_Tie_Setback.Size = New System.Drawing.Size(134, 72)
        PBX_Tie_Setback.TabIndex = ProblemType_MSE_PrecastPanels
        PBX_Tie_Setback.TabStop = False
        GRB_5.Controls.Add(PAN_FREE_L)
        GRB_5.Dock = System.Windows.Forms.DockStyle.Top
        GRB_5.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        GRB_5.Location = New System.Drawing.Point(0, 125)
        GRB_5.Name = "GRB_5"
        GRB_5.Size = New System.Drawing.Size(1202, 49)
        GRB_5.TabIndex = ProblemType_GravityWall
        GRB_5.TabStop = False
        GRB_5.Text = "B. Angles"
        PAN_FREE_L.Controls.Add(LAB_TBFR)
        PAN_FREE_L.Controls.Add(Label46)
        PAN_FREE_L.Controls.Add(TXT_AngleB)
        PAN_FREE_L.Controls.Add(LAB_AngleB)
        PAN_FREE_L.Location = New System.Drawing.Point(197, 6)
        PAN_FREE_L.Name = "PAN_FREE_L"
        PAN_FREE_L.Size = New System.Drawing.Size(288, 43)
        PAN_FREE_L.TabIndex = ProblemType_Cofferdam_3D
        LAB_TBFR.AutoSize = True
        LAB_TBFR.Location = New System.Drawing.Point(132, 1)
        LAB_TBFR.Name = "LAB_TBFR"
        LAB_TBFR.Size = New System.Drawing.Size(99, ProblemType_TieredWall)
        LAB_TBFR.TabIndex = ProblemType_QuayWall_WaveBarrier
        LAB_TBFR.Text = "Free length Options"
        Label46.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Label46.Location = New System.Drawing.Point(87, 16)
        Label46.Name = "Label46"
        Label46.Size = New System.Drawing.Size(16, ProblemType_TieredWall)
        Label46.TabIndex = ProblemType_Cofferdam
        Label46.Text = "o"
        Label46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        TXT_AngleB.BackColor = System.Drawing.SystemColors.Window
        TXT_AngleB.Id = "b47b6195-e1cd-46fc-bc5b-d8700896f045"
        TXT_AngleB.Location = New System.Drawing.Point(ProblemType_GravityWall, ProblemType_QuayWall_WaveBarrier)
        TXT_AngleB.Name = "TXT_AngleB"
        TXT_AngleB.Size = New System.Drawing.Size(64, ProblemType_Cofferdam)
        TXT_AngleB.TabIndex = ProblemType_MSE_BlockWall
        TXT_AngleB.Text = "45"
        TXT_AngleB.TextEditorWidth = 58
        LAB_AngleB.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        LAB_AngleB.Location = New System.Drawing.Point(4, ProblemType_3D_ArbitaryPerimeter)
        LAB_AngleB.Name = "LAB_AngleB"
        LAB_AngleB.Size = New System.Drawing.Size(16, 16)
        LAB_AngleB.TabIndex = 3
        LAB_AngleB.Text = "b"
        LAB_AngleB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        GRB_1.Controls.Add(PAN_SUPPORTS)
        GRB_1.Controls.Add(PAN_Springs)
        GRB_1.Dock = System.Windows.Forms.DockStyle.Top
        GRB_1.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        GRB_1.Location = New System.Drawing.Point(0, 16)
        GRB_1.Name = "GRB_1"
        GRB_1.Size = New System.Drawing.Size(1202, 109)
        GRB_1.TabIndex = ProblemType_3D_ArbitaryPerimeter
        GRB_1.TabStop = False
        GRB_1.Text = "A. Support Type"
        PAN_SUPPORTS.Controls.Add(CBX_Support)
        PAN_SUPPORTS.Controls.Add(PBX_Supports)
        PAN_SUPPORTS.Location = New System.Drawing.Point(3, 16)
        PAN_SUPPORTS.Name = "PAN_SUPPORTS"
        PAN_SUPPORTS.Size = New System.Drawing.Size(211, 45)
        PAN_SUPPORTS.TabIndex = 37
        PAN_SUPPORTS.Visible = False
        CBX_Support.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CBX_Support.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        CBX_Support.Items.AddRange(New Object() {"Tiebacks", "Steel struts", "Rakers", "Slabs (concrete)", "Fixed", "Springs", "Waler supports"})
        CBX_Support.Location = New System.Drawing.Point(3, ProblemType_TopDown)
        CBX_Support.Name = "CBX_Support"
        CBX_Support.Size = New System.Drawing.Size(148, ProblemType_Cofferdam)
        CBX_Support.TabIndex = ProblemType_QuayWall_WaveBarrier
        PBX_Supports.BackColor = System.Drawing.SystemColors.ControlLightLight
        PBX_Supports.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        PBX_Supports.Image = CType(resources.GetObject("PBX_Supports.Image"), System.Drawing.Image)
        PBX_Supports.Location = New System.Drawing.Point(157, 0)
        PBX_Supports.Name = "PBX_Supports"
        PBX_Supports.Size = New System.Drawing.Size(40, 40)
        PBX_Supports.TabIndex = 6
        PBX_Supports.TabStop = False
        PAN_Springs.Controls.Add(Label5)
        PAN_Springs.Controls.Add(TXT_K)
        PAN_Springs.Controls.Add(LAB_SP1)
        PAN_Springs.Location = New System.Drawing.Point(286, 43)
        PAN_Springs.Name = "PAN_Springs"
        PAN_Springs.Size = New System.Drawing.Size(187, 29)
        PAN_Springs.TabIndex = 36
        PAN_Springs.Visible = False
        Label5.Location = New System.Drawing.Point(3, 8)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(69, ProblemType_TieredWall)
        Label5.TabIndex = 26
        Label5.Text = "Spring Value k"
        TXT_K.BackColor = System.Drawing.SystemColors.Window
        TXT_K.Id = "b5c0913b-00d1-4a00-99d0-15f10b9b00eb"
        TXT_K.Location = New System.Drawing.Point(76, 4)
        TXT_K.Name = "TXT_K"
        TXT_K.Size = New System.Drawing.Size(66, ProblemType_Cofferdam)
        TXT_K.TabIndex = 27
        TXT_K.Text = "100"
        TXT_K.TextEditorWidth = 60
        LAB_SP1.Location = New System.Drawing.Point(146, 8)
        LAB_SP1.Name = "LAB_SP1"
        LAB_SP1.Size = New System.Drawing.Size(32, ProblemType_TieredWall)
        LAB_SP1.TabIndex = 28
        LAB_SP1.Text = "k/in"
        Label21.Dock = System.Windows.Forms.DockStyle.Top
        Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label21.Location = New System.Drawing.Point(0, 0)
        Label21.Name = "Label21"
        Label21.Size = New System.Drawing.Size(1202, 16)
        Label21.TabIndex = 26
        Label21.Text = "From this menu you can define the type of supports used to brace the excavation."
        Label21.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        TabPage4.BackColor = System.Drawing.Color.FromArgb(213, 228, 242)
        TabPage4.Controls.Add(Panel12)
        TabPage4.Controls.Add(Panel11)
        TabPage4.Controls.Add(PAN_SUP_STAGES)
        TabPage4.Controls.Add(Label12)
        TabPage4.Controls.Add(Label9)
        TabPage4.Location = New System.Drawing.Point(4, ProblemType_Cofferdam_3D)
        TabPage4.Name = "TabPage4"
        TabPage4.Size = New System.Drawing.Size(1202, 793)
        TabPage4.TabIndex = 3
        TabPage4.Text = "5. Stages"
        Panel12.Controls.Add(GRB_SPLAY_SETUP)
        Panel12.Controls.Add(GRB_TIERS)
        Panel12.Controls.Add(GRB_Segmented)
        Panel12.Dock = System.Windows.Forms.DockStyle.Left
        Panel12.Location = New System.Drawing.Point(498, 59)
        Panel12.Name = "Panel12"
        Panel12.Size = New System.Drawing.Size(463, 734)
        Panel12.TabIndex = 43
        GRB_SPLAY_SETUP.Controls.Add(GRB_SPLAY_DATA)
        GRB_SPLAY_SETUP.Controls.Add(CHK_USE_SPLAYS)
        GRB_SPLAY_SETUP.Dock = System.Windows.Forms.DockStyle.Top
        GRB_SPLAY_SETUP.Location = New System.Drawing.Point(0, 421)
        GRB_SPLAY_SETUP.Name = "GRB_SPLAY_SETUP"
        GRB_SPLAY_SETUP.Size = New System.Drawing.Size(463, 249)
        GRB_SPLAY_SETUP.TabIndex = 39
        GRB_SPLAY_SETUP.TabStop = False
        GRB_SPLAY_SETUP.Text = "Splay-strut setup"
        GRB_SPLAY_SETUP.Visible = False
        GRB_SPLAY_DATA.Controls.Add(Label108)
        GRB_SPLAY_DATA.Controls.Add(Panel13)
        GRB_SPLAY_DATA.Controls.Add(LAB_L92)
        GRB_SPLAY_DATA.Controls.Add(TXT_SPLAY_MAIN_STRUT_SPACING)
        GRB_SPLAY_DATA.Controls.Add(Label110)
        GRB_SPLAY_DATA.Controls.Add(LAB_L91)
        GRB_SPLAY_DATA.Controls.Add(TXT_SplayOffset)
        GRB_SPLAY_DATA.Controls.Add(Label109)
        GRB_SPLAY_DATA.Dock = System.Windows.Forms.DockStyle.Fill
        GRB_SPLAY_DATA.Location = New System.Drawing.Point(3, 37)
        GRB_SPLAY_DATA.Name = "GRB_SPLAY_DATA"
        GRB_SPLAY_DATA.Size = New System.Drawing.Size(457, 209)
        GRB_SPLAY_DATA.TabIndex = 1
        GRB_SPLAY_DATA.TabStop = False
        GRB_SPLAY_DATA.Text = "Dimensions and splay options"
        GRB_SPLAY_DATA.Visible = False
        Label108.Location = New System.Drawing.Point(31, 46)
        Label108.Name = "Label108"
        Label108.Size = New System.Drawing.Size(110, ProblemType_QuayWall)
        Label108.TabIndex = ProblemType_QuayWallSegmental
        Label108.Text = "Splay section"
        Label108.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Panel13.Controls.Add(BTN_SPLAY)
        Panel13.Controls.Add(CBX_SPLAYS)
        Panel13.Location = New System.Drawing.Point(144, 41)
        Panel13.Name = "Panel13"
        Panel13.Size = New System.Drawing.Size(212, 26)
        Panel13.TabIndex = ProblemType_QuayWall
        BTN_SPLAY.Id = "9e2e9ca0-5aac-4132-a714-06206670664b"
        BTN_SPLAY.Location = New System.Drawing.Point(157, 1)
        BTN_SPLAY.Name = "BTN_SPLAY"
        BTN_SPLAY.Size = New System.Drawing.Size(50, ProblemType_GravityWall)
        BTN_SPLAY.TabIndex = 35
        BTN_SPLAY.Text = "Edit"
        BTN_SPLAY.Visible = False
        CBX_SPLAYS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CBX_SPLAYS.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        CBX_SPLAYS.Location = New System.Drawing.Point(1, 3)
        CBX_SPLAYS.Name = "CBX_SPLAYS"
        CBX_SPLAYS.Size = New System.Drawing.Size(135, ProblemType_Cofferdam)
        CBX_SPLAYS.TabIndex = 0
        LAB_L92.Location = New System.Drawing.Point(284, 75)
        LAB_L92.Name = "LAB_L92"
        LAB_L92.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        LAB_L92.TabIndex = ProblemType_TieredWall
        LAB_L92.Text = "ft"
        TXT_SPLAY_MAIN_STRUT_SPACING.BackColor = System.Drawing.SystemColors.Window
        TXT_SPLAY_MAIN_STRUT_SPACING.Id = "92378621-0be2-471d-a55c-32f5dbc4ff68"
        TXT_SPLAY_MAIN_STRUT_SPACING.Location = New System.Drawing.Point(223, 71)
        TXT_SPLAY_MAIN_STRUT_SPACING.Name = "TXT_SPLAY_MAIN_STRUT_SPACING"
        TXT_SPLAY_MAIN_STRUT_SPACING.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        TXT_SPLAY_MAIN_STRUT_SPACING.TabIndex = ProblemType_SegmentedUnderpin
        TXT_SPLAY_MAIN_STRUT_SPACING.Text = "25"
        TXT_SPLAY_MAIN_STRUT_SPACING.TextEditorWidth = 51
        Label110.Location = New System.Drawing.Point(56, 75)
        Label110.Name = "Label110"
        Label110.Size = New System.Drawing.Size(160, ProblemType_TieredWall)
        Label110.TabIndex = ProblemType_Cantilever
        Label110.Text = "Main strut spacing"
        Label110.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        LAB_L91.Location = New System.Drawing.Point(284, ProblemType_3D_ArbitaryPerimeter)
        LAB_L91.Name = "LAB_L91"
        LAB_L91.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        LAB_L91.TabIndex = ProblemType_TopDown
        LAB_L91.Text = "ft"
        TXT_SplayOffset.BackColor = System.Drawing.SystemColors.Window
        TXT_SplayOffset.Id = "5f027e16-a706-4b52-bc08-e27a52b83fb0"
        TXT_SplayOffset.Location = New System.Drawing.Point(223, 16)
        TXT_SplayOffset.Name = "TXT_SplayOffset"
        TXT_SplayOffset.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        TXT_SplayOffset.TabIndex = 9
        TXT_SplayOffset.Text = "10"
        TXT_SplayOffset.TextEditorWidth = 51
        Label109.Location = New System.Drawing.Point(56, ProblemType_3D_ArbitaryPerimeter)
        Label109.Name = "Label109"
        Label109.Size = New System.Drawing.Size(160, ProblemType_TieredWall)
        Label109.TabIndex = 8
        Label109.Text = "Splay offset"
        Label109.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        CHK_USE_SPLAYS.Dock = System.Windows.Forms.DockStyle.Top
        CHK_USE_SPLAYS.Location = New System.Drawing.Point(3, 16)
        CHK_USE_SPLAYS.Name = "CHK_USE_SPLAYS"
        CHK_USE_SPLAYS.Size = New System.Drawing.Size(457, ProblemType_Cofferdam)
        CHK_USE_SPLAYS.TabIndex = 0
        CHK_USE_SPLAYS.Text = "Use strut splay configuration in long direction"
        CHK_USE_SPLAYS.UseVisualStyleBackColor = True
        GRB_TIERS.Controls.Add(BTN_TIERS_AUTO_GEN)
        GRB_TIERS.Controls.Add(BTN_AddTier)
        GRB_TIERS.Controls.Add(Label68)
        GRB_TIERS.Controls.Add(TXT_h2c)
        GRB_TIERS.Controls.Add(LAB_L46)
        GRB_TIERS.Controls.Add(Label73)
        GRB_TIERS.Controls.Add(DGV_Tiers)
        GRB_TIERS.Dock = System.Windows.Forms.DockStyle.Top
        GRB_TIERS.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        GRB_TIERS.Location = New System.Drawing.Point(0, 149)
        GRB_TIERS.Name = "GRB_TIERS"
        GRB_TIERS.Size = New System.Drawing.Size(463, 272)
        GRB_TIERS.TabIndex = 38
        GRB_TIERS.TabStop = False
        GRB_TIERS.Text = "Depths for each wall tier"
        GRB_TIERS.Visible = False
        BTN_TIERS_AUTO_GEN.Id = "f66ce17a-59e1-41eb-8cf7-75cec69c0526"
        BTN_TIERS_AUTO_GEN.Location = New System.Drawing.Point(82, 173)
        BTN_TIERS_AUTO_GEN.Name = "BTN_TIERS_AUTO_GEN"
        BTN_TIERS_AUTO_GEN.Size = New System.Drawing.Size(164, 51)
        BTN_TIERS_AUTO_GEN.TabIndex = 32
        BTN_TIERS_AUTO_GEN.Text = "Automatically generate tiers based on final excavation depth"
        BTN_TIERS_AUTO_GEN.WordWrap = True
        BTN_AddTier.Id = "900f2136-8246-4f68-ba0d-ec1539a52e65"
        BTN_AddTier.Location = New System.Drawing.Point(9, 173)
        BTN_AddTier.Name = "BTN_AddTier"
        BTN_AddTier.Size = New System.Drawing.Size(60, 51)
        BTN_AddTier.TabIndex = 31
        BTN_AddTier.Text = "Add wall tier"
        BTN_AddTier.WordWrap = True
        Label68.Location = New System.Drawing.Point(190, 233)
        Label68.Name = "Label68"
        Label68.Size = New System.Drawing.Size(208, 26)
        Label68.TabIndex = 29
        Label68.Text = "below the lowest support level (before the lowest support is installed)"
        Label68.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        TXT_h2c.BackColor = System.Drawing.SystemColors.Window
        TXT_h2c.Id = "0e8a0033-6b73-4d51-ad2b-9be48af3da05"
        TXT_h2c.Location = New System.Drawing.Point(112, 236)
        TXT_h2c.Name = "TXT_h2c"
        TXT_h2c.Size = New System.Drawing.Size(55, ProblemType_Cofferdam)
        TXT_h2c.TabIndex = 30
        TXT_h2c.Text = "2"
        TXT_h2c.TextEditorWidth = 49
        LAB_L46.Location = New System.Drawing.Point(169, 240)
        LAB_L46.Name = "LAB_L46"
        LAB_L46.Size = New System.Drawing.Size(48, ProblemType_TieredWall)
        LAB_L46.TabIndex = 28
        LAB_L46.Text = "ft"
        LAB_L46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Label73.Location = New System.Drawing.Point(6, 233)
        Label73.Name = "Label73"
        Label73.Size = New System.Drawing.Size(104, 26)
        Label73.TabIndex = 27
        Label73.Text = "Subgrade at each stage is h2"
        Label73.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        DGV_Tiers.AllowUserToAddRows = False
        DGV_Tiers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DGV_Tiers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {COL_DexcTIER, COL_WALL_TOE, COL_xOffset, COL_1stTB, COL_VSPACE})
        DGV_Tiers.Location = New System.Drawing.Point(7, 16)
        DGV_Tiers.Name = "DGV_Tiers"
        DGV_Tiers.Size = New System.Drawing.Size(403, 154)
        DGV_Tiers.TabIndex = ProblemType_BreakwaterWall
        COL_DexcTIER.HeaderText = "Excavation Depth"
        COL_DexcTIER.Name = "COL_DexcTIER"
        COL_DexcTIER.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        COL_DexcTIER.Width = 60
        COL_WALL_TOE.HeaderText = "Wall embedment"
        COL_WALL_TOE.Name = "COL_WALL_TOE"
        COL_WALL_TOE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        COL_WALL_TOE.Width = 60
        COL_xOffset.HeaderText = "Offset from previours tier"
        COL_xOffset.Name = "COL_xOffset"
        COL_xOffset.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        COL_xOffset.Width = 60
        COL_1stTB.HeaderText = "Depth to 1st tieback from wall"
        COL_1stTB.Name = "COL_1stTB"
        COL_1stTB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        COL_1stTB.Width = 60
        COL_VSPACE.HeaderText = "Vertical Tieback Spacing"
        COL_VSPACE.Name = "COL_VSPACE"
        COL_VSPACE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        COL_VSPACE.Width = 60
        GRB_Segmented.Controls.Add(PAN_SEG_TIEBACKS)
        GRB_Segmented.Controls.Add(LAB_L43)
        GRB_Segmented.Controls.Add(TXT_Seg_Di)
        GRB_Segmented.Controls.Add(Label69)
        GRB_Segmented.Dock = System.Windows.Forms.DockStyle.Top
        GRB_Segmented.Location = New System.Drawing.Point(0, 0)
        GRB_Segmented.Name = "GRB_Segmented"
        GRB_Segmented.Size = New System.Drawing.Size(463, 149)
        GRB_Segmented.TabIndex = 36
        GRB_Segmented.TabStop = False
        GRB_Segmented.Text = "Segmented underpin wall options"
        GRB_Segmented.Visible = False
        PAN_SEG_TIEBACKS.Controls.Add(CHK_UseSoilNails)
        PAN_SEG_TIEBACKS.Controls.Add(CHK_SegUnderPin_TiebacksAfterExc)
        PAN_SEG_TIEBACKS.Controls.Add(LAB_L45)
        PAN_SEG_TIEBACKS.Controls.Add(TXT_SEG_Embed)
        PAN_SEG_TIEBACKS.Controls.Add(Label71)
        PAN_SEG_TIEBACKS.Controls.Add(LAB_L44)
        PAN_SEG_TIEBACKS.Controls.Add(TXT_SEG_Dtie)
        PAN_SEG_TIEBACKS.Controls.Add(Label70)
        PAN_SEG_TIEBACKS.Location = New System.Drawing.Point(6, 35)
        PAN_SEG_TIEBACKS.Name = "PAN_SEG_TIEBACKS"
        PAN_SEG_TIEBACKS.Size = New System.Drawing.Size(451, 108)
        PAN_SEG_TIEBACKS.TabIndex = ProblemType_QuayWall
        CHK_UseSoilNails.AutoSize = True
        CHK_UseSoilNails.Location = New System.Drawing.Point(6, 85)
        CHK_UseSoilNails.Name = "CHK_UseSoilNails"
        CHK_UseSoilNails.Size = New System.Drawing.Size(191, ProblemType_MSE_BlockWall)
        CHK_UseSoilNails.TabIndex = ProblemType_QuayWallSegmental
        CHK_UseSoilNails.Text = "Model as soil nail (short free length)"
        CHK_UseSoilNails.UseVisualStyleBackColor = True
        CHK_SegUnderPin_TiebacksAfterExc.AutoSize = True
        CHK_SegUnderPin_TiebacksAfterExc.Location = New System.Drawing.Point(6, 62)
        CHK_SegUnderPin_TiebacksAfterExc.Name = "CHK_SegUnderPin_TiebacksAfterExc"
        CHK_SegUnderPin_TiebacksAfterExc.Size = New System.Drawing.Size(225, ProblemType_MSE_BlockWall)
        CHK_SegUnderPin_TiebacksAfterExc.TabIndex = ProblemType_QuayWall
        CHK_SegUnderPin_TiebacksAfterExc.Text = "Excavate first and then install the tiebacks"
        CHK_SegUnderPin_TiebacksAfterExc.UseVisualStyleBackColor = True
        LAB_L45.Location = New System.Drawing.Point(281, 34)
        LAB_L45.Name = "LAB_L45"
        LAB_L45.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        LAB_L45.TabIndex = ProblemType_TieredWall
        LAB_L45.Text = "ft"
        TXT_SEG_Embed.BackColor = System.Drawing.SystemColors.Window
        TXT_SEG_Embed.Id = "fff8d9c4-bea0-411e-b91d-81f1c6edc26c"
        TXT_SEG_Embed.Location = New System.Drawing.Point(220, 31)
        TXT_SEG_Embed.Name = "TXT_SEG_Embed"
        TXT_SEG_Embed.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        TXT_SEG_Embed.TabIndex = ProblemType_SegmentedUnderpin
        TXT_SEG_Embed.Text = "2"
        TXT_SEG_Embed.TextEditorWidth = 51
        Label71.AutoSize = False
        Label71.Location = New System.Drawing.Point(3, 32)
        Label71.Name = "Label71"
        Label71.Size = New System.Drawing.Size(213, ProblemType_MSE_PrecastPanels)
        Label71.TabIndex = ProblemType_Cantilever
        Label71.Text = "Min. segment embedment at each stage" & vbCrLf
        Label71.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        LAB_L44.Location = New System.Drawing.Point(281, ProblemType_TopDown)
        LAB_L44.Name = "LAB_L44"
        LAB_L44.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        LAB_L44.TabIndex = ProblemType_TopDown
        LAB_L44.Text = "ft"
        TXT_SEG_Dtie.BackColor = System.Drawing.SystemColors.Window
        TXT_SEG_Dtie.Id = "1bd5d1d2-3301-4932-9ff0-7e97a1273f6b"
        TXT_SEG_Dtie.Location = New System.Drawing.Point(220, 6)
        TXT_SEG_Dtie.Name = "TXT_SEG_Dtie"
        TXT_SEG_Dtie.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        TXT_SEG_Dtie.TabIndex = 9
        TXT_SEG_Dtie.Text = "5"
        TXT_SEG_Dtie.TextEditorWidth = 51
        Label70.Location = New System.Drawing.Point(6, ProblemType_TopDown)
        Label70.Name = "Label70"
        Label70.Size = New System.Drawing.Size(210, ProblemType_TieredWall)
        Label70.TabIndex = 8
        Label70.Text = "Tieback installation from top of segment"
        Label70.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        LAB_L43.Location = New System.Drawing.Point(287, ProblemType_QuayWallSegmental)
        LAB_L43.Name = "LAB_L43"
        LAB_L43.Size = New System.Drawing.Size(36, ProblemType_TieredWall)
        LAB_L43.TabIndex = 7
        LAB_L43.Text = "ft"
        TXT_Seg_Di.BackColor = System.Drawing.SystemColors.Window
        TXT_Seg_Di.Id = "e047d360-92b9-471d-a93d-142d3f4e0e9c"
        TXT_Seg_Di.Location = New System.Drawing.Point(226, ProblemType_Cantilever)
        TXT_Seg_Di.Name = "TXT_Seg_Di"
        TXT_Seg_Di.Size = New System.Drawing.Size(57, ProblemType_Cofferdam)
        TXT_Seg_Di.TabIndex = 6
        TXT_Seg_Di.Text = "10"
        TXT_Seg_Di.TextEditorWidth = 51
        Label69.Location = New System.Drawing.Point(ProblemType_SegmentedUnderpin, ProblemType_QuayWallSegmental)
        Label69.Name = "Label69"
        Label69.Size = New System.Drawing.Size(210, ProblemType_TieredWall)
        Label69.TabIndex = 5
        Label69.Text = "Wall segment depth increment Di"
        Label69.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        Panel11.Controls.Add(GRB_MSE_OPTS_PRECAST)
        Panel11.Controls.Add(CHK_Springs)
        Panel11.Controls.Add(EFG_SUP2)
        Panel11.Controls.Add(EFG_SUP1)
        Panel11.Dock = System.Windows.Forms.DockStyle.Left
        Panel11.Location = New System.Drawing.Point(0, 59)
        Panel11.Name = "Panel11"
        Panel11.Size = New System.Drawing.Size(498, 734)
        Panel11.TabIndex = 42
        GRB_MSE_OPTS_PRECAST.Controls.Add(PAN_MSE_TRAFFIC)
        GRB_MSE_OPTS_PRECAST.Controls.Add(PAN_MSE_BLOCK_OFF)
        GRB_MSE_OPTS_PRECAST.Controls.Add(PAN_MSE_BACKFILL)
        GRB_MSE_OPTS_PRECAST.Controls.Add(CHK_MSE_BACKFILL)
        GRB_MSE_OPTS_PRECAST.Controls.Add(CHK_PermanentMSE)
        GRB_MSE_OPTS_PRECAST.Controls.Add(Label99as)
        GRB_MSE_OPTS_PRECAST.Controls.Add(CBX_MSE_REINF_METHOD)
    End Sub
End Class
End Namespace
