Namespace DEEPEX2014
    Partial Class FRM_Wall
        Inherits System.Windows.Forms.Form

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponentPart5()
            Me.PAN_PipeType0.Enabled = False
            Me.PAN_PipeType0.Location = New System.Drawing.Point(437, 0)
            Me.PAN_PipeType0.Name = "PAN_PipeType0"
            Me.PAN_PipeType0.Size = New System.Drawing.Size(130, 64)
            Me.PAN_PipeType0.TabIndex = 0
            '
            'LAB_DX60
            '
            Me.LAB_DX60.Location = New System.Drawing.Point(92, 7)
            Me.LAB_DX60.Name = "LAB_DX60"
            Me.LAB_DX60.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.LAB_DX60.TabIndex = 114
            Me.LAB_DX60.Text = "in"
            '
            'TXT_Pipe_Tp
            '
            Me.TXT_Pipe_Tp.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Pipe_Tp.Id = "7c901370-efcd-4481-bc71-e8fa13a17adc"
            Me.TXT_Pipe_Tp.Location = New System.Drawing.Point(WALL_TYPE_SP_TIMBER_RECT, WALL_TYPE_T_Diaphragm_wall_Inverted)
            Me.TXT_Pipe_Tp.Name = "TXT_Pipe_Tp"
            Me.TXT_Pipe_Tp.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Pipe_Tp.TabIndex = 128
            Me.TXT_Pipe_Tp.Text = "0"
            Me.TXT_Pipe_Tp.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'Label84
            '
            Me.Label84.Location = New System.Drawing.Point(8, WALL_TYPE_BoxSheet_DoubleU)
            Me.Label84.Name = "Label84"
            Me.Label84.Size = New System.Drawing.Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, 16)
            Me.Label84.TabIndex = 126
            Me.Label84.Text = "T"
            Me.Label84.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'LAB_DX61
            '
            Me.LAB_DX61.Location = New System.Drawing.Point(92, WALL_TYPE_SECANT_CONC_2ND_REINF)
            Me.LAB_DX61.Name = "LAB_DX61"
            Me.LAB_DX61.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
            Me.LAB_DX61.TabIndex = 127
            Me.LAB_DX61.Text = "in"
            '
            'TXT_Pipe_OD
            '
            Me.TXT_Pipe_OD.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Pipe_OD.Id = "54caf804-153d-48f0-8be0-a948938aa4f0"
            Me.TXT_Pipe_OD.Location = New System.Drawing.Point(WALL_TYPE_SP_TIMBER_RECT, 3)
            Me.TXT_Pipe_OD.Name = "TXT_Pipe_OD"
            Me.TXT_Pipe_OD.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Pipe_OD.TabIndex = 115
            Me.TXT_Pipe_OD.Text = "0"
            Me.TXT_Pipe_OD.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'Label81
            '
            Me.Label81.Location = New System.Drawing.Point(8, 7)
            Me.Label81.Name = "Label81"
            Me.Label81.Size = New System.Drawing.Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.Label81.TabIndex = 113
            Me.Label81.Text = "O.D."
            Me.Label81.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'LAB_Pipe
            '
            Me.LAB_Pipe.Location = New System.Drawing.Point(90, WALL_TYPE_Diaphragm_Wall)
            Me.LAB_Pipe.Name = "LAB_Pipe"
            Me.LAB_Pipe.Size = New System.Drawing.Size(152, 45)
            Me.LAB_Pipe.TabIndex = 44
            Me.LAB_Pipe.Text = "Enter Pipes example" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for mm: PM300x10" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for inch: PP24x1  "
            Me.LAB_Pipe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            Me.LAB_Pipe.Visible = False
            '
            'CHK_FillConc
            '
            Me.CHK_FillConc.Id = "edfd1fa1-f606-42c5-b61c-dfcbda28de95"
            Me.CHK_FillConc.Location = New System.Drawing.Point(8, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.CHK_FillConc.Name = "CHK_FillConc"
            Me.CHK_FillConc.Size = New System.Drawing.Size(152, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.CHK_FillConc.TabIndex = WALL_TYPE_TIMBERSHEET
            Me.CHK_FillConc.Text = "Fill concrete"
            Me.CHK_FillConc.WordWrap = True
            '
            'GroupBox15
            '
            Me.GroupBox15.Controls.Add(Me.PAN_PipeThreadReduce)
            Me.GroupBox15.Controls.Add(Me.CHK_ThreadPipeRed)
            Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.GroupBox15.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.GroupBox15.Location = New System.Drawing.Point(3, 67)
            Me.GroupBox15.Name = "GroupBox15"
            Me.GroupBox15.Size = New System.Drawing.Size(1266, WALL_TYPE_VinylSheetPile)
            Me.GroupBox15.TabIndex = 1
            Me.GroupBox15.TabStop = False
            Me.GroupBox15.Text = "Threaded steel pipe reduction"
            '
            'PAN_PipeThreadReduce
            '
            Me.PAN_PipeThreadReduce.Controls.Add(Me.Label36)
            Me.PAN_PipeThreadReduce.Controls.Add(Me.Label38)
            Me.PAN_PipeThreadReduce.Controls.Add(Me.TXT_ThreadReduce)
            Me.PAN_PipeThreadReduce.Location = New System.Drawing.Point(409, 7)
            Me.PAN_PipeThreadReduce.Name = "PAN_PipeThreadReduce"
            Me.PAN_PipeThreadReduce.Size = New System.Drawing.Size(320, WALL_TYPE_BoxSheet_Z)
            Me.PAN_PipeThreadReduce.TabIndex = WALL_TYPE_T_Diaphragm_wall
            Me.PAN_PipeThreadReduce.Visible = False
            '
            'Label36
            '
            Me.Label36.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_DoubleChannels, 4)
            Me.Label36.Name = "Label36"
            Me.Label36.Size = New System.Drawing.Size(209, WALL_TYPE_Combined_SingleBeam)
            Me.Label36.TabIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
            Me.Label36.Text = "Available Thread Strength"
            Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'TXT_ThreadReduce
            '
            Me.TXT_ThreadReduce.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_ThreadReduce.Id = "6c7f37d0-1d5e-4550-a4e1-9bff6f8621a8"
            Me.TXT_ThreadReduce.Location = New System.Drawing.Point(238, 6)
            Me.TXT_ThreadReduce.Name = "TXT_ThreadReduce"
            Me.TXT_ThreadReduce.Size = New System.Drawing.Size(53, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_ThreadReduce.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
            Me.TXT_ThreadReduce.TextEditorWidth = 47
            '
            'GRB_UnbracedLengthOptions
            '
            Me.GRB_UnbracedLengthOptions.Controls.Add(Me.Label103)
            Me.GRB_UnbracedLengthOptions.Controls.Add(Me.LAB_L8)
            Me.GRB_UnbracedLengthOptions.Controls.Add(Me.TXT_Lb)
            Me.GRB_UnbracedLengthOptions.Controls.Add(Me.Label55)
            Me.GRB_UnbracedLengthOptions.Controls.Add(Me.TXT_LxUnbrace1)
            Me.GRB_UnbracedLengthOptions.Controls.Add(Me.Label57)
            Me.GRB_UnbracedLengthOptions.Location = New System.Drawing.Point(375, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
            Me.GRB_UnbracedLengthOptions.Name = "GRB_UnbracedLengthOptions"
            Me.GRB_UnbracedLengthOptions.Size = New System.Drawing.Size(323, 82)
            Me.GRB_UnbracedLengthOptions.TabIndex = 117
            Me.GRB_UnbracedLengthOptions.TabStop = False
            Me.GRB_UnbracedLengthOptions.Text = "Unbraced length options (lateral and main axis)"
            '
            'TXT_Lb
            '
            Me.TXT_Lb.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_Lb.Id = "4d20cab1-4e4f-4959-89b4-71131f63c7ba"
            Me.TXT_Lb.Location = New System.Drawing.Point(158, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_Lb.Name = "TXT_Lb"
            Me.TXT_Lb.Size = New System.Drawing.Size(55, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_Lb.TabIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
            Me.TXT_Lb.Text = "0"
            Me.TXT_Lb.TextEditorWidth = 48
            '
            'Label55
            '
            Me.Label55.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 47)
            Me.Label55.Name = "Label55"
            Me.Label55.Size = New System.Drawing.Size(140, WALL_TYPE_Combined_SingleBeam)
            Me.Label55.TabIndex = 45
            Me.Label55.Text = "Unsupported Length Lx factor below excavation "
            Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'TXT_LxUnbrace1
            '
            Me.TXT_LxUnbrace1.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_LxUnbrace1.Id = "d5aa5c6e-b624-4363-9bb0-2a3e2d64769b"
            Me.TXT_LxUnbrace1.Location = New System.Drawing.Point(158, 51)
            Me.TXT_LxUnbrace1.Name = "TXT_LxUnbrace1"
            Me.TXT_LxUnbrace1.Size = New System.Drawing.Size(55, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_LxUnbrace1.TabIndex = 46
            Me.TXT_LxUnbrace1.Text = "0"
            Me.TXT_LxUnbrace1.TextEditorWidth = 48
            '
            'Label57
            '
            Me.Label57.AutoSize = True
            Me.Label57.Location = New System.Drawing.Point(217, 54)
            Me.Label57.Name = "Label57"
            Me.Label57.Size = New System.Drawing.Size(45, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.Label57.TabIndex = 47
            Me.Label57.Text = "x pile W"
            '
            'GRB_PipeConcreteEffective
            '
            Me.GRB_PipeConcreteEffective.Controls.Add(Me.CHK_UseCover)
            Me.GRB_PipeConcreteEffective.Controls.Add(Me.Label2)
            Me.GRB_PipeConcreteEffective.Controls.Add(Me.TXT_ConcIeffect)
            Me.GRB_PipeConcreteEffective.Controls.Add(Me.Label47)
            Me.GRB_PipeConcreteEffective.Controls.Add(Me.PAN_SPcover)
            Me.GRB_PipeConcreteEffective.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.GRB_PipeConcreteEffective.Location = New System.Drawing.Point(3, 206)
            Me.GRB_PipeConcreteEffective.Name = "GRB_PipeConcreteEffective"
            Me.GRB_PipeConcreteEffective.Size = New System.Drawing.Size(1272, 51)
            Me.GRB_PipeConcreteEffective.TabIndex = 2
            Me.GRB_PipeConcreteEffective.TabStop = False
            Me.GRB_PipeConcreteEffective.Text = "Concrete effectiveness (for stifness calculations)"
            Me.GRB_PipeConcreteEffective.Visible = False
            '
            'CHK_UseCover
            '
            Me.CHK_UseCover.Id = "b27ec46a-528c-413c-86e6-1ba4852ac31d"
            Me.CHK_UseCover.Location = New System.Drawing.Point(7, WALL_TYPE_SecantPile_Steel_DoubleChannels)
            Me.CHK_UseCover.Name = "CHK_UseCover"
            Me.CHK_UseCover.Size = New System.Drawing.Size(273, WALL_TYPE_TimberPiles)
            Me.CHK_UseCover.TabIndex = 49
            Me.CHK_UseCover.Text = "Include cover for stiffness calculation (not recommended)"
            Me.CHK_UseCover.Visible = False
            Me.CHK_UseCover.WordWrap = True
            '
            'Label2
            '
            Me.Label2.Location = New System.Drawing.Point(435, WALL_TYPE_TangentPile_UnreinforcedConcrete)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(215, WALL_TYPE_Combined_SingleBeam)
            Me.Label2.TabIndex = WALL_TYPE_VinylSheetPile
            Me.Label2.Text = "Effectiveness of Concrete for Stiffness Calculations (see theory manual)"
            Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'TXT_ConcIeffect
            '
            Me.TXT_ConcIeffect.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_ConcIeffect.Id = "f23feed7-d3e0-4fe7-8db7-ae6ee951f17e"
            Me.TXT_ConcIeffect.Location = New System.Drawing.Point(651, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_ConcIeffect.Name = "TXT_ConcIeffect"
            Me.TXT_ConcIeffect.Size = New System.Drawing.Size(54, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_ConcIeffect.TabIndex = WALL_TYPE_SP_TIMBER_RECT
            Me.TXT_ConcIeffect.Text = "0"
            Me.TXT_ConcIeffect.TextEditorWidth = 48
            '
            'Label47
            '
            Me.Label47.AutoSize = True
            Me.Label47.Location = New System.Drawing.Point(665, WALL_TYPE_T_Diaphragm_wall)
            Me.Label47.Name = "Label47"
            Me.Label47.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_Beams_I, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.Label47.TabIndex = WALL_TYPE_CORRUGATED_SHEET
            Me.Label47.Text = "%"
            '
            'PAN_SPcover
            '
            Me.PAN_SPcover.Controls.Add(Me.LAB_DX55)
            Me.PAN_SPcover.Controls.Add(Me.Label86)
            Me.PAN_SPcover.Controls.Add(Me.TXT_SPcover)
            Me.PAN_SPcover.Location = New System.Drawing.Point(283, WALL_TYPE_SecantPile_Steel_DoubleChannels)
            Me.PAN_SPcover.Name = "PAN_SPcover"
            Me.PAN_SPcover.Size = New System.Drawing.Size(104, WALL_TYPE_SECANT_CONC_2ND_REINF)
            Me.PAN_SPcover.TabIndex = 116
            Me.PAN_SPcover.Visible = False
            '
            'LAB_DX55
            '
            Me.LAB_DX55.Location = New System.Drawing.Point(72, WALL_TYPE_SecantPile_UnreinforcedConcrete)
            Me.LAB_DX55.Name = "LAB_DX55"
            Me.LAB_DX55.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
            Me.LAB_DX55.TabIndex = 116
            Me.LAB_DX55.Text = "in"
            '
            'Label86
            '
            Me.Label86.Location = New System.Drawing.Point(3, WALL_TYPE_SecantPile_UnreinforcedConcrete)
            Me.Label86.Name = "Label86"
            Me.Label86.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_Beams_I, 16)
            Me.Label86.TabIndex = 115
            Me.Label86.Text = "c"
            Me.Label86.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'TXT_SPcover
            '
            Me.TXT_SPcover.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_SPcover.Enabled = False
            Me.TXT_SPcover.Id = "518d030d-6d93-459b-b725-41ded103bdb1"
            Me.TXT_SPcover.Location = New System.Drawing.Point(WALL_TYPE_Diaphragm_Wall, 9)
            Me.TXT_SPcover.Name = "TXT_SPcover"
            Me.TXT_SPcover.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_SPcover.TabIndex = 114
            Me.TXT_SPcover.Text = "0"
            Me.TXT_SPcover.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'TabPageSheet
            '
            Me.TabPageSheet.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
            Me.TabPageSheet.Controls.Add(Me.GRB_Corrugated)
            Me.TabPageSheet.Controls.Add(Me.GRB_SheetPiles)
            Me.TabPageSheet.Controls.Add(Me.GRB_SheetPiles1)
            Me.TabPageSheet.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
            Me.TabPageSheet.Name = "TabPageSheet"
            Me.TabPageSheet.Size = New System.Drawing.Size(1284, 811)
            Me.TabPageSheet.TabIndex = 2
            Me.TabPageSheet.Text = "C. Sheet Piles"
            Me.TabPageSheet.UseVisualStyleBackColor = True
            '
            'GRB_Corrugated
            '
            Me.GRB_Corrugated.Controls.Add(Me.Label29c)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_MAN)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_FY103)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_skinFu)
            Me.GRB_Corrugated.Controls.Add(Me.Label106C)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_AffectPer)
            Me.GRB_Corrugated.Controls.Add(Me.Label7c)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_PP1)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_FY102)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_E)
            Me.GRB_Corrugated.Controls.Add(Me.Label158C)
            Me.GRB_Corrugated.Controls.Add(Me.CBX_COR_TYPE)
            Me.GRB_Corrugated.Controls.Add(Me.CBX_COR_MomentCalcType)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_L101)
            Me.GRB_Corrugated.Controls.Add(Me.Label83c)
            Me.GRB_Corrugated.Controls.Add(Me.Label9C)
            Me.GRB_Corrugated.Controls.Add(Me.PAN_COR_MCAP)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_h)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_xNA)
            Me.GRB_Corrugated.Controls.Add(Me.Label10c)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_DX106)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_CAGE)
            Me.GRB_Corrugated.Controls.Add(Me.Label145C)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_L102)
            Me.GRB_Corrugated.Controls.Add(Me.Panel_Bolts)
            Me.GRB_Corrugated.Controls.Add(Me.Label11c)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_r)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_L)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_A)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_L103)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_Sxx)
            Me.GRB_Corrugated.Controls.Add(Me.Label13c)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_Ixx)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_B)
            Me.GRB_Corrugated.Controls.Add(Me.Label25c)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_L104)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_SXX101)
            Me.GRB_Corrugated.Controls.Add(Me.Label14C)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_A12)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_tSKIN)
            Me.GRB_Corrugated.Controls.Add(Me.Label32c)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_L105)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_DX102)
            Me.GRB_Corrugated.Controls.Add(Me.Label15c)
            Me.GRB_Corrugated.Controls.Add(Me.Label105c)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_SideFlangeH)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_IX101)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_DX107)
            Me.GRB_Corrugated.Controls.Add(Me.Label107c)
            Me.GRB_Corrugated.Controls.Add(Me.Label16c)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_EndFlangeH)
            Me.GRB_Corrugated.Controls.Add(Me.Label23c)
            Me.GRB_Corrugated.Controls.Add(Me.LAB_FY100)
            Me.GRB_Corrugated.Controls.Add(Me.TXT_COR_fySkin)
            Me.GRB_Corrugated.Controls.Add(Me.Label19C)
            Me.GRB_Corrugated.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GRB_Corrugated.Location = New System.Drawing.Point(0, 371)
            Me.GRB_Corrugated.Name = "GRB_Corrugated"
            Me.GRB_Corrugated.Size = New System.Drawing.Size(1284, 440)
            Me.GRB_Corrugated.TabIndex = 162
            Me.GRB_Corrugated.TabStop = False
            Me.GRB_Corrugated.Text = "2. Corrugated Sheeting Data"
            Me.GRB_Corrugated.Visible = False
            '
            'Label29c
            '
            Me.Label29c.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label29c.Location = New System.Drawing.Point(623, WALL_TYPE_SPTC_Steel_SingleChannel)
            Me.Label29c.Name = "Label29c"
            Me.Label29c.Size = New System.Drawing.Size(74, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label29c.TabIndex = 171
            Me.Label29c.Text = "Manufacturer"
            Me.Label29c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'TXT_COR_MAN
            '
            Me.TXT_COR_MAN.Location = New System.Drawing.Point(700, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_COR_MAN.Name = "TXT_COR_MAN"
            Me.TXT_COR_MAN.Size = New System.Drawing.Size(220, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_COR_MAN.TabIndex = 170
            '
            'LAB_FY103
            '
            Me.LAB_FY103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_FY103.Location = New System.Drawing.Point(190, 159)
            Me.LAB_FY103.Name = "LAB_FY103"
            Me.LAB_FY103.Size = New System.Drawing.Size(47, 16)
            Me.LAB_FY103.TabIndex = 168
            Me.LAB_FY103.Text = "in"
            '
            'TXT_COR_skinFu
            '
            Me.TXT_COR_skinFu.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_skinFu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TXT_COR_skinFu.Id = "92ed7f97-846e-406f-bcce-97a9ce4aa805"
            Me.TXT_COR_skinFu.Location = New System.Drawing.Point(142, 155)
            Me.TXT_COR_skinFu.Name = "TXT_COR_skinFu"
            Me.TXT_COR_skinFu.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_skinFu.TabIndex = 169
            Me.TXT_COR_skinFu.Text = "0"
            Me.TXT_COR_skinFu.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'Label106C
            '
            Me.Label106C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label106C.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 158)
            Me.Label106C.Name = "Label106C"
            Me.Label106C.Size = New System.Drawing.Size(124, 16)
            Me.Label106C.TabIndex = 167
            Me.Label106C.Text = "Plate fu"
            Me.Label106C.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'TXT_COR_AffectPer
            '
            Me.TXT_COR_AffectPer.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_AffectPer.Id = "aef15cdb-954e-4957-bb3b-121aa4e98312"
            Me.TXT_COR_AffectPer.Location = New System.Drawing.Point(495, 179)
            Me.TXT_COR_AffectPer.Name = "TXT_COR_AffectPer"
            Me.TXT_COR_AffectPer.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_AffectPer.TabIndex = 166
            Me.TXT_COR_AffectPer.Text = "0"
            Me.TXT_COR_AffectPer.TextEditorWidth = WALL_TYPE_SP_TIMBER_RECT
            '
            'Label7c
            '
            Me.Label7c.Location = New System.Drawing.Point(391, 183)
            Me.Label7c.Name = "Label7c"
            Me.Label7c.Size = New System.Drawing.Size(104, 16)
            Me.Label7c.TabIndex = 164
            Me.Label7c.Text = "Area effectiveness"
            Me.Label7c.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'LAB_PP1
            '
            Me.LAB_PP1.Location = New System.Drawing.Point(543, 183)
            Me.LAB_PP1.Name = "LAB_PP1"
            Me.LAB_PP1.Size = New System.Drawing.Size(49, 16)
            Me.LAB_PP1.TabIndex = 165
            Me.LAB_PP1.Text = "%"
            '
            'LAB_FY102
            '
            Me.LAB_FY102.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_FY102.Location = New System.Drawing.Point(190, 182)
            Me.LAB_FY102.Name = "LAB_FY102"
            Me.LAB_FY102.Size = New System.Drawing.Size(47, 16)
            Me.LAB_FY102.TabIndex = 162
            Me.LAB_FY102.Text = "in"
            '
            'TXT_COR_E
            '
            Me.TXT_COR_E.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TXT_COR_E.Id = "570b8f94-07cd-43d6-81c7-3ccc271c5107"
            Me.TXT_COR_E.Location = New System.Drawing.Point(142, 178)
            Me.TXT_COR_E.Name = "TXT_COR_E"
            Me.TXT_COR_E.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_E.TabIndex = 163
            Me.TXT_COR_E.Text = "0"
            Me.TXT_COR_E.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'Label158C
            '
            Me.Label158C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label158C.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 181)
            Me.Label158C.Name = "Label158C"
            Me.Label158C.Size = New System.Drawing.Size(124, 16)
            Me.Label158C.TabIndex = 161
            Me.Label158C.Text = "Plate E"
            Me.Label158C.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'CBX_COR_TYPE
            '
            Me.CBX_COR_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.CBX_COR_TYPE.FormattingEnabled = True
            Me.CBX_COR_TYPE.Items.AddRange(New Object() {"2-Flange Liner Plate", "4-Flange Liner Plate"})
            Me.CBX_COR_TYPE.Location = New System.Drawing.Point(141, WALL_TYPE_Diaphragm_Wall)
            Me.CBX_COR_TYPE.Name = "CBX_COR_TYPE"
            Me.CBX_COR_TYPE.Size = New System.Drawing.Size(290, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.CBX_COR_TYPE.TabIndex = 141
            '
            'CBX_COR_MomentCalcType
            '
            Me.CBX_COR_MomentCalcType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.CBX_COR_MomentCalcType.FormattingEnabled = True
            Me.CBX_COR_MomentCalcType.Items.AddRange(New Object() {"Automatic selection (2L uses Sxx, 4L bolt calc)", "Use section modulus and properties", "User defined"})
            Me.CBX_COR_MomentCalcType.Location = New System.Drawing.Point(141, 47)
            Me.CBX_COR_MomentCalcType.Name = "CBX_COR_MomentCalcType"
            Me.CBX_COR_MomentCalcType.Size = New System.Drawing.Size(222, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.CBX_COR_MomentCalcType.TabIndex = 160
            '
            'LAB_L101
            '
            Me.LAB_L101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_L101.Location = New System.Drawing.Point(190, 82)
            Me.LAB_L101.Name = "LAB_L101"
            Me.LAB_L101.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
            Me.LAB_L101.TabIndex = 118
            Me.LAB_L101.Text = "in"
            '
            'Label83c
            '
            Me.Label83c.Location = New System.Drawing.Point(16, 48)
            Me.Label83c.Name = "Label83c"
            Me.Label83c.Size = New System.Drawing.Size(122, WALL_TYPE_Diaphragm_Wall)
            Me.Label83c.TabIndex = 159
            Me.Label83c.Text = "Strength Calculation"
            Me.Label83c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label9C
            '
            Me.Label9C.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label9C.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 81)
            Me.Label9C.Name = "Label9C"
            Me.Label9C.Size = New System.Drawing.Size(124, 16)
            Me.Label9C.TabIndex = 117
            Me.Label9C.Text = "Design flange h"
            Me.Label9C.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'PAN_COR_MCAP
            '
            Me.PAN_COR_MCAP.Controls.Add(Me.TXT_COR_McapULT)
            Me.PAN_COR_MCAP.Controls.Add(Me.LAB_M101)
            Me.PAN_COR_MCAP.Controls.Add(Me.Label150c)
            Me.PAN_COR_MCAP.Controls.Add(Me.TXT_COR_McapALL)
            Me.PAN_COR_MCAP.Controls.Add(Me.LAB_M100)
            Me.PAN_COR_MCAP.Controls.Add(Me.Label157C)
            Me.PAN_COR_MCAP.Location = New System.Drawing.Point(129, 234)
            Me.PAN_COR_MCAP.Name = "PAN_COR_MCAP"
            Me.PAN_COR_MCAP.Size = New System.Drawing.Size(281, 67)
            Me.PAN_COR_MCAP.TabIndex = 158
            Me.PAN_COR_MCAP.Visible = False
            '
            'TXT_COR_McapULT
            '
            Me.TXT_COR_McapULT.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_McapULT.Id = "7f672a3f-c2b4-4584-8677-13de238b4d20"
            Me.TXT_COR_McapULT.Location = New System.Drawing.Point(137, WALL_TYPE_SP_RECT)
            Me.TXT_COR_McapULT.Name = "TXT_COR_McapULT"
            Me.TXT_COR_McapULT.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_McapULT.TabIndex = 159
            Me.TXT_COR_McapULT.Text = "0"
            Me.TXT_COR_McapULT.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'LAB_M101
            '
            Me.LAB_M101.Location = New System.Drawing.Point(187, 44)
            Me.LAB_M101.Name = "LAB_M101"
            Me.LAB_M101.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
            Me.LAB_M101.TabIndex = 158
            Me.LAB_M101.Text = "in"
            '
            'Label150c
            '
            Me.Label150c.Location = New System.Drawing.Point(49, WALL_TYPE_CORRUGATED_SHEET)
            Me.Label150c.Name = "Label150c"
            Me.Label150c.Size = New System.Drawing.Size(87, 16)
            Me.Label150c.TabIndex = 157
            Me.Label150c.Text = "Mcap.ULT"
            Me.Label150c.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'TXT_COR_McapALL
            '
            Me.TXT_COR_McapALL.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_McapALL.Id = "d881450b-64fb-4f43-a6b6-b12331042901"
            Me.TXT_COR_McapALL.Location = New System.Drawing.Point(137, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
            Me.TXT_COR_McapALL.Name = "TXT_COR_McapALL"
            Me.TXT_COR_McapALL.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_McapALL.TabIndex = 156
            Me.TXT_COR_McapALL.Text = "0"
            Me.TXT_COR_McapALL.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'LAB_M100
            '
            Me.LAB_M100.Location = New System.Drawing.Point(187, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.LAB_M100.Name = "LAB_M100"
            Me.LAB_M100.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
            Me.LAB_M100.TabIndex = 155
            Me.LAB_M100.Text = "in"
            '
            'Label157C
            '
            Me.Label157C.Location = New System.Drawing.Point(49, WALL_TYPE_SecantPile_Steel_SingleChannel)
            Me.Label157C.Name = "Label157C"
            Me.Label157C.Size = New System.Drawing.Size(87, 16)
            Me.Label157C.TabIndex = 154
            Me.Label157C.Text = "Mcap.all"
            Me.Label157C.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'TXT_COR_h
            '
            Me.TXT_COR_h.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_h.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TXT_COR_h.Id = "0250b2d3-7fc5-481c-9801-648afd5f57f5"
            Me.TXT_COR_h.Location = New System.Drawing.Point(142, 78)
            Me.TXT_COR_h.Name = "TXT_COR_h"
            Me.TXT_COR_h.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_h.TabIndex = 119
            Me.TXT_COR_h.Text = "0"
            Me.TXT_COR_h.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'TXT_COR_xNA
            '
            Me.TXT_COR_xNA.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_xNA.Id = "e14b004b-c819-4ce4-beeb-1e07fdaee0d8"
            Me.TXT_COR_xNA.Location = New System.Drawing.Point(269, 203)
            Me.TXT_COR_xNA.Name = "TXT_COR_xNA"
            Me.TXT_COR_xNA.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_xNA.TabIndex = 157
            Me.TXT_COR_xNA.Text = "0"
            Me.TXT_COR_xNA.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'Label10c
            '
            Me.Label10c.Location = New System.Drawing.Point(406, WALL_TYPE_SPTC_Steel_SingleChannel)
            Me.Label10c.Name = "Label10c"
            Me.Label10c.Size = New System.Drawing.Size(88, 16)
            Me.Label10c.TabIndex = 120
            Me.Label10c.Text = "Gage"
            Me.Label10c.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'LAB_DX106
            '
            Me.LAB_DX106.Location = New System.Drawing.Point(319, 207)
            Me.LAB_DX106.Name = "LAB_DX106"
            Me.LAB_DX106.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_DoubleU, 16)
            Me.LAB_DX106.TabIndex = 156
            Me.LAB_DX106.Text = "in"
            '
            'TXT_COR_CAGE
            '
            Me.TXT_COR_CAGE.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_CAGE.Id = "ef714896-b009-4413-b01f-6df149bed295"
            Me.TXT_COR_CAGE.Location = New System.Drawing.Point(495, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_COR_CAGE.Name = "TXT_COR_CAGE"
            Me.TXT_COR_CAGE.Size = New System.Drawing.Size(117, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_CAGE.TabIndex = 121
            Me.TXT_COR_CAGE.Text = "0"
            Me.TXT_COR_CAGE.TextEditorWidth = 111
            '
            'Label145C
            '
            Me.Label145C.Location = New System.Drawing.Point(98, 206)
            Me.Label145C.Name = "Label145C"
            Me.Label145C.Size = New System.Drawing.Size(170, 16)
            Me.Label145C.TabIndex = 155
            Me.Label145C.Text = "Distance to neutral axis xNA"
            Me.Label145C.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'LAB_L102
            '
            Me.LAB_L102.Location = New System.Drawing.Point(543, 80)
            Me.LAB_L102.Name = "LAB_L102"
            Me.LAB_L102.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
            Me.LAB_L102.TabIndex = 123
            Me.LAB_L102.Text = "in"
            '
            'Panel_Bolts
            '
            Me.Panel_Bolts.Controls.Add(Me.LAB_FY104)
            Me.Panel_Bolts.Controls.Add(Me.TXT_BoltFy)
            Me.Panel_Bolts.Controls.Add(Me.Label31c)
            Me.Panel_Bolts.Controls.Add(Me.LAB_DX109)
            Me.Panel_Bolts.Controls.Add(Me.TXT_BoltDistance)
            Me.Panel_Bolts.Controls.Add(Me.Label17c)
            Me.Panel_Bolts.Controls.Add(Me.BTN_BoltDefault)
            Me.Panel_Bolts.Controls.Add(Me.LAB_DX105)
            Me.Panel_Bolts.Controls.Add(Me.TXT_COR_BoltOpenH)
            Me.Panel_Bolts.Controls.Add(Me.Label156)
            Me.Panel_Bolts.Controls.Add(Me.LAB_DX104)
            Me.Panel_Bolts.Controls.Add(Me.TXT_COR_BoltOpenV)
            Me.Panel_Bolts.Controls.Add(Me.Label154)
            Me.Panel_Bolts.Controls.Add(Me.LAB_DX103)
            Me.Panel_Bolts.Controls.Add(Me.TXT_COR_SBOLT)
            Me.Panel_Bolts.Controls.Add(Me.Label151)
            Me.Panel_Bolts.Controls.Add(Me.LAB_FY101)
            Me.Panel_Bolts.Controls.Add(Me.TXT_BoltFu)
            Me.Panel_Bolts.Controls.Add(Me.Label147)
            Me.Panel_Bolts.Controls.Add(Me.LAB_A11)
            Me.Panel_Bolts.Controls.Add(Me.TXT_BoltArea)
            Me.Panel_Bolts.Controls.Add(Me.Label108c)
            Me.Panel_Bolts.Controls.Add(Me.LAB_DX3)
            Me.Panel_Bolts.Controls.Add(Me.TXT_BoltDiam)
            Me.Panel_Bolts.Controls.Add(Me.Label143c)
            Me.Panel_Bolts.Controls.Add(Me.Label144)
            Me.Panel_Bolts.Controls.Add(Me.CBX_Bolts)
            Me.Panel_Bolts.Location = New System.Drawing.Point(600, 76)
            Me.Panel_Bolts.Name = "Panel_Bolts"
            Me.Panel_Bolts.Size = New System.Drawing.Size(334, 239)
            Me.Panel_Bolts.TabIndex = 154
            '
            'LAB_FY104
            '
            Me.LAB_FY104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_FY104.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.LAB_FY104.Location = New System.Drawing.Point(162, 111)
            Me.LAB_FY104.Name = "LAB_FY104"
            Me.LAB_FY104.Size = New System.Drawing.Size(60, 16)
            Me.LAB_FY104.TabIndex = 130
            Me.LAB_FY104.Text = "in"
            '
            'TXT_BoltFy
            '
            Me.TXT_BoltFy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TXT_BoltFy.Location = New System.Drawing.Point(100, 108)
            Me.TXT_BoltFy.Name = "TXT_BoltFy"
            Me.TXT_BoltFy.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_BoltFy.TabIndex = 129
            '
            'Label31c
            '
            Me.Label31c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label31c.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label31c.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_Pipes_Filled, 111)
            Me.Label31c.Name = "Label31c"
            Me.Label31c.Size = New System.Drawing.Size(74, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label31c.TabIndex = 128
            Me.Label31c.Text = "Bolt Fy"
            Me.Label31c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'LAB_DX109
            '
            Me.LAB_DX109.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_DX109.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.LAB_DX109.Location = New System.Drawing.Point(161, 159)
            Me.LAB_DX109.Name = "LAB_DX109"
            Me.LAB_DX109.Size = New System.Drawing.Size(60, 16)
            Me.LAB_DX109.TabIndex = 127
            Me.LAB_DX109.Text = "in"
            '
            'TXT_BoltDistance
            '
            Me.TXT_BoltDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TXT_BoltDistance.Location = New System.Drawing.Point(100, 155)
            Me.TXT_BoltDistance.Name = "TXT_BoltDistance"
            Me.TXT_BoltDistance.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_BoltDistance.TabIndex = 126
            '
            'Label17c
            '
            Me.Label17c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label17c.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label17c.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_Pipes_Filled, 158)
            Me.Label17c.Name = "Label17c"
            Me.Label17c.Size = New System.Drawing.Size(74, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label17c.TabIndex = 125
            Me.Label17c.Text = "Bolt Offset C"
            Me.Label17c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'BTN_BoltDefault
            '
            Me.BTN_BoltDefault.Id = "b292a372-6e38-4db4-b82a-dd0e5d3b19d2"
            Me.BTN_BoltDefault.Location = New System.Drawing.Point(242, 5)
            Me.BTN_BoltDefault.Name = "BTN_BoltDefault"
            Me.BTN_BoltDefault.Size = New System.Drawing.Size(71, WALL_TYPE_SPTC_Steel_DoubleChannels)
            Me.BTN_BoltDefault.TabIndex = 124
            Me.BTN_BoltDefault.Text = "Set default"
            '
            'LAB_DX105
            '
            Me.LAB_DX105.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.LAB_DX105.Location = New System.Drawing.Point(162, 207)
            Me.LAB_DX105.Name = "LAB_DX105"
            Me.LAB_DX105.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
            Me.LAB_DX105.TabIndex = 122
            Me.LAB_DX105.Text = "in"
            '
            'TXT_COR_BoltOpenH
            '
            Me.TXT_COR_BoltOpenH.Location = New System.Drawing.Point(100, 204)
            Me.TXT_COR_BoltOpenH.Name = "TXT_COR_BoltOpenH"
            Me.TXT_COR_BoltOpenH.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_COR_BoltOpenH.TabIndex = 121
            '
            'Label156
            '
            Me.Label156.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label156.Location = New System.Drawing.Point(WALL_TYPE_Diaphragm_Wall, 207)
            Me.Label156.Name = "Label156"
            Me.Label156.Size = New System.Drawing.Size(75, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label156.TabIndex = 120
            Me.Label156.Text = "Bolt Slot H"
            Me.Label156.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'LAB_DX104
            '
            Me.LAB_DX104.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.LAB_DX104.Location = New System.Drawing.Point(162, 181)
            Me.LAB_DX104.Name = "LAB_DX104"
            Me.LAB_DX104.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
            Me.LAB_DX104.TabIndex = 119
            Me.LAB_DX104.Text = "in"
            '
            'TXT_COR_BoltOpenV
            '
            Me.TXT_COR_BoltOpenV.Location = New System.Drawing.Point(100, 178)
            Me.TXT_COR_BoltOpenV.Name = "TXT_COR_BoltOpenV"
            Me.TXT_COR_BoltOpenV.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_COR_BoltOpenV.TabIndex = 118
            '
            'Label154
            '
            Me.Label154.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label154.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_SingleChannel, 181)
            Me.Label154.Name = "Label154"
            Me.Label154.Size = New System.Drawing.Size(82, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label154.TabIndex = 117
            Me.Label154.Text = "Bolt Slot V"
            Me.Label154.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'LAB_DX103
            '
            Me.LAB_DX103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_DX103.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.LAB_DX103.Location = New System.Drawing.Point(162, 134)
            Me.LAB_DX103.Name = "LAB_DX103"
            Me.LAB_DX103.Size = New System.Drawing.Size(60, 16)
            Me.LAB_DX103.TabIndex = 116
            Me.LAB_DX103.Text = "in"
            '
            'TXT_COR_SBOLT
            '
            Me.TXT_COR_SBOLT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TXT_COR_SBOLT.Location = New System.Drawing.Point(100, 131)
            Me.TXT_COR_SBOLT.Name = "TXT_COR_SBOLT"
            Me.TXT_COR_SBOLT.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_COR_SBOLT.TabIndex = 115
            '
            'Label151
            '
            Me.Label151.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label151.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label151.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_Pipes_Filled, 134)
            Me.Label151.Name = "Label151"
            Me.Label151.Size = New System.Drawing.Size(74, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label151.TabIndex = 114
            Me.Label151.Text = "Bolt Spacing"
            Me.Label151.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'LAB_FY101
            '
            Me.LAB_FY101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_FY101.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.LAB_FY101.Location = New System.Drawing.Point(162, 87)
            Me.LAB_FY101.Name = "LAB_FY101"
            Me.LAB_FY101.Size = New System.Drawing.Size(60, 16)
            Me.LAB_FY101.TabIndex = 113
            Me.LAB_FY101.Text = "in"
            '
            'TXT_BoltFu
            '
            Me.TXT_BoltFu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TXT_BoltFu.Location = New System.Drawing.Point(100, 84)
            Me.TXT_BoltFu.Name = "TXT_BoltFu"
            Me.TXT_BoltFu.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_BoltFu.TabIndex = 112
            '
            'Label147
            '
            Me.Label147.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label147.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label147.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_Pipes_Filled, 87)
            Me.Label147.Name = "Label147"
            Me.Label147.Size = New System.Drawing.Size(74, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label147.TabIndex = 111
            Me.Label147.Text = "Bolt Fu"
            Me.Label147.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'LAB_A11
            '
            Me.LAB_A11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LAB_A11.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.LAB_A11.Location = New System.Drawing.Point(162, 60)
            Me.LAB_A11.Name = "LAB_A11"
            Me.LAB_A11.Size = New System.Drawing.Size(WALL_TYPE_TimberPiles, 16)
            Me.LAB_A11.TabIndex = 110
            Me.LAB_A11.Text = "in"
            '
            'TXT_BoltArea
            '
            Me.TXT_BoltArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TXT_BoltArea.Location = New System.Drawing.Point(100, 58)
            Me.TXT_BoltArea.Name = "TXT_BoltArea"
            Me.TXT_BoltArea.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_BoltArea.TabIndex = 109
            '
            'Label108c
            '
            Me.Label108c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Label108c.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label108c.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_Pipes_Filled, 60)
            Me.Label108c.Name = "Label108c"
            Me.Label108c.Size = New System.Drawing.Size(74, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label108c.TabIndex = 108
            Me.Label108c.Text = "Bolt Area"
            Me.Label108c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'LAB_DX3
            '
            Me.LAB_DX3.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.LAB_DX3.Location = New System.Drawing.Point(162, WALL_TYPE_SECANT_BEAM_2ND_REINF)
            Me.LAB_DX3.Name = "LAB_DX3"
            Me.LAB_DX3.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_SingleChannel, 16)
            Me.LAB_DX3.TabIndex = 107
            Me.LAB_DX3.Text = "in"
            '
            'TXT_BoltDiam
            '
            Me.TXT_BoltDiam.Location = New System.Drawing.Point(100, WALL_TYPE_BoxSheet_DoubleU)
            Me.TXT_BoltDiam.Name = "TXT_BoltDiam"
            Me.TXT_BoltDiam.Size = New System.Drawing.Size(59, WALL_TYPE_Diaphragm_Wall)
            Me.TXT_BoltDiam.TabIndex = 106
            '
            'Label143c
            '
            Me.Label143c.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label143c.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_Beams_I, WALL_TYPE_SECANT_BEAM_2ND_REINF)
            Me.Label143c.Name = "Label143c"
            Me.Label143c.Size = New System.Drawing.Size(74, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label143c.TabIndex = 105
            Me.Label143c.Text = "Bolt Diam"
            Me.Label143c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'Label144
            '
            Me.Label144.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
            Me.Label144.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_ReinforcedConcrete, 8)
            Me.Label144.Name = "Label144"
            Me.Label144.Size = New System.Drawing.Size(82, WALL_TYPE_TangentPile_ReinforcedConcrete)
            Me.Label144.TabIndex = 104
            Me.Label144.Text = "Bolt Designation"
            Me.Label144.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
            '
            'CBX_Bolts
            '
            Me.CBX_Bolts.FormattingEnabled = True
            Me.CBX_Bolts.Location = New System.Drawing.Point(100, 5)
            Me.CBX_Bolts.Name = "CBX_Bolts"
            Me.CBX_Bolts.Size = New System.Drawing.Size(139, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.CBX_Bolts.TabIndex = 103
            '
            'Label11c
            '
            Me.Label11c.Location = New System.Drawing.Point(370, 79)
            Me.Label11c.Name = "Label11c"
            Me.Label11c.Size = New System.Drawing.Size(124, 16)
            Me.Label11c.TabIndex = 122
            Me.Label11c.Text = "Single section L"
            Me.Label11c.TextAlign = System.Drawing.ContentAlignment.TopRight
            '
            'TXT_COR_r
            '
            Me.TXT_COR_r.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_r.Id = "8643f5f6-d791-4aee-9a52-76b3ce3056f3"
            Me.TXT_COR_r.Location = New System.Drawing.Point(269, 151)
            Me.TXT_COR_r.Name = "TXT_COR_r"
            Me.TXT_COR_r.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
            Me.TXT_COR_r.TabIndex = 153
            Me.TXT_COR_r.Text = "0"
            Me.TXT_COR_r.TextEditorWidth = WALL_TYPE_CORRUGATED_SHEET
            '
            'TXT_COR_L
            '
            Me.TXT_COR_L.BackColor = System.Drawing.SystemColors.Window
            Me.TXT_COR_L.Id = "9f3a192a-c28b-4317-988e-2bf2e7a0edd4"
        End Sub

    End Class
End Namespace
