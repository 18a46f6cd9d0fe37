Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Wizard))
        '
        'CHK_ConsiderArching
        '
        Me.CHK_ConsiderArching.Name = "CHK_ConsiderArching"
        Me.CHK_ConsiderArching.Size = New System.Drawing.Size(165, 35)
        Me.CHK_ConsiderArching.TabIndex = 34
        Me.CHK_ConsiderArching.Text = "Consider arching effects in non-linear analysis"
        Me.CHK_ConsiderArching.UseVisualStyleBackColor = True
        Me.CHK_ConsiderArching.Visible = False
        '
        'PAN_NL
        '
        Me.PAN_NL.Controls.Add(Me.PIC_NL)
        Me.PAN_NL.Enabled = False
        Me.PAN_NL.Location = New System.Drawing.Point(473, 50)
        Me.PAN_NL.Name = "PAN_NL"
        Me.PAN_NL.Size = New System.Drawing.Size(171, 117)
        Me.PAN_NL.TabIndex = 33
        '
        'PIC_NL
        '
        Me.PIC_NL.Enabled = False
        Me.PIC_NL.Image = CType(resources.GetObject("PIC_NL.Image"), System.Drawing.Image)
        Me.PIC_NL.Location = New System.Drawing.Point(6, 4)
        Me.PIC_NL.Name = "PIC_NL"
        Me.PIC_NL.Size = New System.Drawing.Size(153, 109)
        Me.PIC_NL.TabIndex = 28
        Me.PIC_NL.TabStop = False
        '
        'PAN_LEM_NL
        '
        Me.PAN_LEM_NL.Controls.Add(Me.CHK_NL_USE_LEM)
        Me.PAN_LEM_NL.Controls.Add(Me.CHK_CreateLinkedDS)
        Me.PAN_LEM_NL.Controls.Add(Me.PIC_LEM_NL)
        Me.PAN_LEM_NL.Enabled = False
        Me.PAN_LEM_NL.Location = New System.Drawing.Point(169, 49)
        Me.PAN_LEM_NL.Name = "PAN_LEM_NL"
        Me.PAN_LEM_NL.Size = New System.Drawing.Size(297, 151)
        Me.PAN_LEM_NL.TabIndex = 32
        '
        'CHK_NL_USE_LEM
        '
        Me.CHK_NL_USE_LEM.AutoSize = True
        Me.CHK_NL_USE_LEM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_NL_USE_LEM.Location = New System.Drawing.Point(9, 129)
        Me.CHK_NL_USE_LEM.Name = "CHK_NL_USE_LEM"
        Me.CHK_NL_USE_LEM.Size = New System.Drawing.Size(277, ProblemType_MSE_BlockWall)
        Me.CHK_NL_USE_LEM.TabIndex = 32
        Me.CHK_NL_USE_LEM.Text = "Use LEM apparent in NL analysis (not recommended)"
        Me.CHK_NL_USE_LEM.UseVisualStyleBackColor = True
        '
        'CHK_CreateLinkedDS
        '
        Me.CHK_CreateLinkedDS.AutoSize = True
        Me.CHK_CreateLinkedDS.Location = New System.Drawing.Point(9, 110)
        Me.CHK_CreateLinkedDS.Name = "CHK_CreateLinkedDS"
        Me.CHK_CreateLinkedDS.Size = New System.Drawing.Size(259, ProblemType_MSE_BlockWall)
        Me.CHK_CreateLinkedDS.TabIndex = 31
        Me.CHK_CreateLinkedDS.Text = "Create 2 design sections for LEM and NL"
        Me.CHK_CreateLinkedDS.UseVisualStyleBackColor = True
        '
        'PIC_LEM_NL
        '
        Me.PIC_LEM_NL.Enabled = False
        Me.PIC_LEM_NL.Image = CType(resources.GetObject("PIC_LEM_NL.Image"), System.Drawing.Image)
        Me.PIC_LEM_NL.Location = New System.Drawing.Point(8, 3)
        Me.PIC_LEM_NL.Name = "PIC_LEM_NL"
        Me.PIC_LEM_NL.Size = New System.Drawing.Size(303, 106)
        Me.PIC_LEM_NL.TabIndex = 30
        Me.PIC_LEM_NL.TabStop = False
        '
        'PAN_LEM_PIC
        '
        Me.PAN_LEM_PIC.Controls.Add(Me.PIC_LEM)
        Me.PAN_LEM_PIC.Enabled = False
        Me.PAN_LEM_PIC.Location = New System.Drawing.Point(4, 48)
        Me.PAN_LEM_PIC.Name = "PAN_LEM_PIC"
        Me.PAN_LEM_PIC.Size = New System.Drawing.Size(163, 117)
        Me.PAN_LEM_PIC.TabIndex = 31
        '
        'PIC_LEM
        '
        Me.PIC_LEM.Enabled = False
        Me.PIC_LEM.Image = CType(resources.GetObject("PIC_LEM.Image"), System.Drawing.Image)
        Me.PIC_LEM.Location = New System.Drawing.Point(5, 2)
        Me.PIC_LEM.Name = "PIC_LEM"
        Me.PIC_LEM.Size = New System.Drawing.Size(153, 109)
        Me.PIC_LEM.TabIndex = 29
        Me.PIC_LEM.TabStop = False
        '
        'GRB_ClassicalMethods
        '
        Me.GRB_ClassicalMethods.Controls.Add(Me.PAN_DriveFluidPressures)
        Me.GRB_ClassicalMethods.Controls.Add(Me.PAN_RESIST_PRESSURES)
        Me.GRB_ClassicalMethods.Controls.Add(Me.Label116)
        Me.GRB_ClassicalMethods.Controls.Add(Me.CBX_CantileverPressures)
        Me.GRB_ClassicalMethods.Controls.Add(Me.PAN_CUSTOM_APP_H)
        Me.GRB_ClassicalMethods.Controls.Add(Me.Label97b)
        Me.GRB_ClassicalMethods.Controls.Add(Me.CBX_FHWA_PECK_SOFT_CLAY_GH)
        Me.GRB_ClassicalMethods.Controls.Add(Me.CHK_Ciria_Passive_Softening)
        Me.GRB_ClassicalMethods.Controls.Add(Me.CHK_NetPressure)
        Me.GRB_ClassicalMethods.Controls.Add(Me.CBX_MIN_PRESSURE_TYPE)
        Me.GRB_ClassicalMethods.Controls.Add(Me.PAN_AdaptKaKo)
        Me.GRB_ClassicalMethods.Controls.Add(Me.CBX_LEM_BeamSupportAnalysis)
        Me.GRB_ClassicalMethods.Controls.Add(Me.CBX_Classical)
        Me.GRB_ClassicalMethods.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.GRB_ClassicalMethods.Location = New System.Drawing.Point(ProblemType_QuayWall, 200)
        Me.GRB_ClassicalMethods.Name = "GRB_ClassicalMethods"
        Me.GRB_ClassicalMethods.Size = New System.Drawing.Size(892, 218)
        Me.GRB_ClassicalMethods.TabIndex = 27
        Me.GRB_ClassicalMethods.TabStop = False
        Me.GRB_ClassicalMethods.Text = "Limit-equilibrium Pressures for Multiple Supports"
        '
        'PAN_DriveFluidPressures
        '
        Me.PAN_DriveFluidPressures.Controls.Add(Me.LAB_G4)
        Me.PAN_DriveFluidPressures.Controls.Add(Me.TXT_mAboveGWT)
        Me.PAN_DriveFluidPressures.Controls.Add(Me.LAB_G3)
        Me.PAN_DriveFluidPressures.Controls.Add(Me.Label123)
        Me.PAN_DriveFluidPressures.Controls.Add(Me.Label124)
        Me.PAN_DriveFluidPressures.Controls.Add(Me.TXT_mBelowGWT)
        Me.PAN_DriveFluidPressures.Location = New System.Drawing.Point(461, 104)
        Me.PAN_DriveFluidPressures.Name = "PAN_DriveFluidPressures"
        Me.PAN_DriveFluidPressures.Size = New System.Drawing.Size(420, ProblemType_BreakwaterWall)
        Me.PAN_DriveFluidPressures.TabIndex = 65
        Me.PAN_DriveFluidPressures.Visible = False
        '
        'LAB_G4
        '
        Me.LAB_G4.Location = New System.Drawing.Point(343, 7)
        Me.LAB_G4.Name = "LAB_G4"
        Me.LAB_G4.Size = New System.Drawing.Size(50, ProblemType_TieredWall)
        Me.LAB_G4.TabIndex = 42
        Me.LAB_G4.Text = "H"
        '
        'TXT_mAboveGWT
        '
        Me.TXT_mAboveGWT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mAboveGWT.Id = "4625c50d-e02e-46cd-a17f-677f8c63b826"
        Me.TXT_mAboveGWT.Location = New System.Drawing.Point(106, 3)
        Me.TXT_mAboveGWT.Name = "TXT_mAboveGWT"
        Me.TXT_mAboveGWT.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_mAboveGWT.TabIndex = 39
        Me.TXT_mAboveGWT.Text = "0.03"
        Me.TXT_mAboveGWT.TextEditorWidth = 45
        '
        'LAB_G3
        '
        Me.LAB_G3.Location = New System.Drawing.Point(159, 7)
        Me.LAB_G3.Name = "LAB_G3"
        Me.LAB_G3.Size = New System.Drawing.Size(33, ProblemType_TieredWall)
        Me.LAB_G3.TabIndex = 41
        Me.LAB_G3.Text = "H"
        '
        'Label123
        '
        Me.Label123.Location = New System.Drawing.Point(3, 5)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(99, ProblemType_MSE_BlockWall)
        Me.Label123.TabIndex = 40
        Me.Label123.Text = "m.Above.GWT"
        Me.Label123.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label124
        '
        Me.Label124.Location = New System.Drawing.Point(197, 5)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(92, ProblemType_MSE_BlockWall)
        Me.Label124.TabIndex = 38
        Me.Label124.Text = "m.Below.GWT"
        Me.Label124.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_mBelowGWT
        '
        Me.TXT_mBelowGWT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mBelowGWT.Id = "4e14fdc4-68fc-4cdf-aac8-1dbd16704f43"
        Me.TXT_mBelowGWT.Location = New System.Drawing.Point(291, 3)
        Me.TXT_mBelowGWT.Name = "TXT_mBelowGWT"
        Me.TXT_mBelowGWT.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_mBelowGWT.TabIndex = 36
        Me.TXT_mBelowGWT.Text = "0.03"
        Me.TXT_mBelowGWT.TextEditorWidth = 45
        '
        'PAN_RESIST_PRESSURES
        '
        Me.PAN_RESIST_PRESSURES.Controls.Add(Me.PAN_ResistUserSlope)
        Me.PAN_RESIST_PRESSURES.Controls.Add(Me.PAN_PASSIVE_MAX)
        Me.PAN_RESIST_PRESSURES.Controls.Add(Me.CHK_PassMax)
        Me.PAN_RESIST_PRESSURES.Controls.Add(Me.PAN_LF_Ko)
        Me.PAN_RESIST_PRESSURES.Controls.Add(Me.PAN_FS_PASS)
        Me.PAN_RESIST_PRESSURES.Controls.Add(Me.Label117)
        Me.PAN_RESIST_PRESSURES.Controls.Add(Me.CBX_ResistingPressures)
        Me.PAN_RESIST_PRESSURES.Location = New System.Drawing.Point(8, 131)
        Me.PAN_RESIST_PRESSURES.Name = "PAN_RESIST_PRESSURES"
        Me.PAN_RESIST_PRESSURES.Size = New System.Drawing.Size(821, 87)
        Me.PAN_RESIST_PRESSURES.TabIndex = 64
        '
        'PAN_ResistUserSlope
        '
        Me.PAN_ResistUserSlope.Controls.Add(Me.BTN_PassiveSlopeOptions)
        Me.PAN_ResistUserSlope.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_ResistUserSlope.Location = New System.Drawing.Point(0, 53)
        Me.PAN_ResistUserSlope.Name = "PAN_ResistUserSlope"
        Me.PAN_ResistUserSlope.Size = New System.Drawing.Size(821, 34)
        Me.PAN_ResistUserSlope.TabIndex = 39
        Me.PAN_ResistUserSlope.Visible = False
        '
        'BTN_PassiveSlopeOptions
        '
        Me.BTN_PassiveSlopeOptions.Id = "cbbadf27-b66d-40d2-8f8a-5a3428383a3d"
        Me.BTN_PassiveSlopeOptions.Location = New System.Drawing.Point(163, 2)
        Me.BTN_PassiveSlopeOptions.Name = "BTN_PassiveSlopeOptions"
        Me.BTN_PassiveSlopeOptions.Size = New System.Drawing.Size(280, 31)
        Me.BTN_PassiveSlopeOptions.TabIndex = 0
        Me.BTN_PassiveSlopeOptions.Text = "Edit passive pressure slope options"
        '
        'PAN_PASSIVE_MAX
        '
        Me.PAN_PASSIVE_MAX.Controls.Add(Me.LAB_S2)
        Me.PAN_PASSIVE_MAX.Controls.Add(Me.Label120)
        Me.PAN_PASSIVE_MAX.Controls.Add(Me.TXT_PassiveMax)
        Me.PAN_PASSIVE_MAX.Location = New System.Drawing.Point(222, 27)
        Me.PAN_PASSIVE_MAX.Name = "PAN_PASSIVE_MAX"
        Me.PAN_PASSIVE_MAX.Size = New System.Drawing.Size(218, ProblemType_BreakwaterWall)
        Me.PAN_PASSIVE_MAX.TabIndex = 67
        Me.PAN_PASSIVE_MAX.Visible = False
        '
        'LAB_S2
        '
        Me.LAB_S2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S2.Location = New System.Drawing.Point(178, 6)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(26, ProblemType_TieredWall)
        Me.LAB_S2.TabIndex = 39
        Me.LAB_S2.Text = "ksf"
        '
        'Label120
        '
        Me.Label120.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label120.Location = New System.Drawing.Point(3, 4)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(106, ProblemType_MSE_BlockWall)
        Me.Label120.TabIndex = 38
        Me.Label120.Text = "Passive.max"
        Me.Label120.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PassiveMax
        '
        Me.TXT_PassiveMax.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PassiveMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_PassiveMax.Id = "f612e13d-9187-4c41-8e88-ecb640927bc5"
        Me.TXT_PassiveMax.Location = New System.Drawing.Point(110, 2)
        Me.TXT_PassiveMax.Name = "TXT_PassiveMax"
        Me.TXT_PassiveMax.Size = New System.Drawing.Size(65, ProblemType_Cofferdam)
        Me.TXT_PassiveMax.TabIndex = 36
        Me.TXT_PassiveMax.Text = "6"
        Me.TXT_PassiveMax.TextEditorWidth = 59
        '
        'CHK_PassMax
        '
        Me.CHK_PassMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_PassMax.Location = New System.Drawing.Point(3, 30)
        Me.CHK_PassMax.Name = "CHK_PassMax"
        Me.CHK_PassMax.Size = New System.Drawing.Size(190, ProblemType_Cofferdam_3D)
        Me.CHK_PassMax.TabIndex = 66
        Me.CHK_PassMax.Text = "Use max. resisting pressures"
        Me.CHK_PassMax.UseVisualStyleBackColor = True
        '
        'PAN_LF_Ko
        '
        Me.PAN_LF_Ko.Controls.Add(Me.Label119)
        Me.PAN_LF_Ko.Controls.Add(Me.TXT_RES_KoLF)
        Me.PAN_LF_Ko.Location = New System.Drawing.Point(637, 0)
        Me.PAN_LF_Ko.Name = "PAN_LF_Ko"
        Me.PAN_LF_Ko.Size = New System.Drawing.Size(165, ProblemType_BreakwaterWall)
        Me.PAN_LF_Ko.TabIndex = 65
        Me.PAN_LF_Ko.Visible = False
        '
        'Label119
        '
        Me.Label119.Location = New System.Drawing.Point(3, 4)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(106, ProblemType_MSE_BlockWall)
        Me.Label119.TabIndex = 38
        Me.Label119.Text = "Res= Ko x LF"
        Me.Label119.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RES_KoLF
        '
        Me.TXT_RES_KoLF.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RES_KoLF.Id = "d6ba1380-5b4d-4af2-b881-7e7691a98f2b"
        Me.TXT_RES_KoLF.Location = New System.Drawing.Point(108, 1)
        Me.TXT_RES_KoLF.Name = "TXT_RES_KoLF"
        Me.TXT_RES_KoLF.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_RES_KoLF.TabIndex = 36
        Me.TXT_RES_KoLF.Text = "1.5"
        Me.TXT_RES_KoLF.TextEditorWidth = 45
        '
        'PAN_FS_PASS
        '
        Me.PAN_FS_PASS.Controls.Add(Me.Label118)
        Me.PAN_FS_PASS.Controls.Add(Me.TXT_FS_PASS)
        Me.PAN_FS_PASS.Location = New System.Drawing.Point(451, 0)
        Me.PAN_FS_PASS.Name = "PAN_FS_PASS"
        Me.PAN_FS_PASS.Size = New System.Drawing.Size(165, ProblemType_BreakwaterWall)
        Me.PAN_FS_PASS.TabIndex = 64
        Me.PAN_FS_PASS.Visible = False
        '
        'Label118
        '
        Me.Label118.Location = New System.Drawing.Point(3, 4)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(106, ProblemType_MSE_BlockWall)
        Me.Label118.TabIndex = 38
        Me.Label118.Text = "Passive FS"
        Me.Label118.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_PASS
        '
        Me.TXT_FS_PASS.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FS_PASS.Id = "ab7c0f40-e0b6-4db4-8a22-11d4db7a57de"
        Me.TXT_FS_PASS.Location = New System.Drawing.Point(108, 1)
        Me.TXT_FS_PASS.Name = "TXT_FS_PASS"
        Me.TXT_FS_PASS.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_FS_PASS.TabIndex = 36
        Me.TXT_FS_PASS.Text = "1.5"
        Me.TXT_FS_PASS.TextEditorWidth = 45
        '
        'Label117
        '
        Me.Label117.Location = New System.Drawing.Point(7, 5)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(142, ProblemType_MSE_BlockWall)
        Me.Label117.TabIndex = 63
        Me.Label117.Text = "Resisting pressures"
        Me.Label117.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ResistingPressures
        '
        Me.CBX_ResistingPressures.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ResistingPressures.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.CBX_ResistingPressures.Items.AddRange(New Object() {"Passive earth pressures (recommended)", "Passive divided by FS", "Ko x Load factor", "User defined slopes m x H"})
        Me.CBX_ResistingPressures.Location = New System.Drawing.Point(156, 4)
        Me.CBX_ResistingPressures.Name = "CBX_ResistingPressures"
        Me.CBX_ResistingPressures.Size = New System.Drawing.Size(284, ProblemType_Cofferdam)
        Me.CBX_ResistingPressures.TabIndex = 62
        '
        'Label116
        '
        Me.Label116.Location = New System.Drawing.Point(ProblemType_MSE_BlockWall, 110)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(142, ProblemType_MSE_BlockWall)
        Me.Label116.TabIndex = 61
        Me.Label116.Text = "For cantilever stages"
        Me.Label116.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CantileverPressures
        '
        Me.CBX_CantileverPressures.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CantileverPressures.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.CBX_CantileverPressures.Items.AddRange(New Object() {"Active pressures", "Active times load factor", "Between Ka-Ko (0.5)", "At-rest earth pressures", "Fluid pressure approach m H"})
        Me.CBX_CantileverPressures.Location = New System.Drawing.Point(164, 108)
        Me.CBX_CantileverPressures.Name = "CBX_CantileverPressures"
        Me.CBX_CantileverPressures.Size = New System.Drawing.Size(285, ProblemType_Cofferdam)
        Me.CBX_CantileverPressures.TabIndex = 60
        '
        'PAN_CUSTOM_APP_H
        '
        Me.PAN_CUSTOM_APP_H.Controls.Add(Me.Label115)
        Me.PAN_CUSTOM_APP_H.Controls.Add(Me.TXT_HtriTOP)
        Me.PAN_CUSTOM_APP_H.Controls.Add(Me.TXT_HtriBOT)
        Me.PAN_CUSTOM_APP_H.Controls.Add(Me.Label113)
        Me.PAN_CUSTOM_APP_H.Controls.Add(Me.Label112)
        Me.PAN_CUSTOM_APP_H.Controls.Add(Me.Label111)
        Me.PAN_CUSTOM_APP_H.Controls.Add(Me.TXT_mHexc)
        Me.PAN_CUSTOM_APP_H.Controls.Add(Me.Label114)
        Me.PAN_CUSTOM_APP_H.Location = New System.Drawing.Point(790, ProblemType_QuayWall_WaveBarrier)
        Me.PAN_CUSTOM_APP_H.Name = "PAN_CUSTOM_APP_H"
        Me.PAN_CUSTOM_APP_H.Size = New System.Drawing.Size(323, ProblemType_BreakwaterWall)
        Me.PAN_CUSTOM_APP_H.TabIndex = 41
        Me.PAN_CUSTOM_APP_H.Visible = False
        '
        'Label115
        '
        Me.Label115.Location = New System.Drawing.Point(214, 7)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(26, ProblemType_TieredWall)
        Me.Label115.TabIndex = 44
        Me.Label115.Text = "%H"
        '
        'TXT_HtriTOP
        '
        Me.TXT_HtriTOP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_HtriTOP.Id = "cb18dc85-63f2-4ce9-8271-ef88a918ace9"
        Me.TXT_HtriTOP.Location = New System.Drawing.Point(88, 3)
        Me.TXT_HtriTOP.Name = "TXT_HtriTOP"
        Me.TXT_HtriTOP.Size = New System.Drawing.Size(36, ProblemType_Cofferdam)
        Me.TXT_HtriTOP.TabIndex = 39
        Me.TXT_HtriTOP.Text = "20"
        Me.TXT_HtriTOP.TextEditorWidth = 30
        '
        'TXT_HtriBOT
        '
        Me.TXT_HtriBOT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_HtriBOT.Id = "41921e8c-56c1-436f-aa43-2fb55fd13057"
        Me.TXT_HtriBOT.Location = New System.Drawing.Point(175, 3)
        Me.TXT_HtriBOT.Name = "TXT_HtriBOT"
        Me.TXT_HtriBOT.Size = New System.Drawing.Size(38, ProblemType_Cofferdam)
        Me.TXT_HtriBOT.TabIndex = 42
        Me.TXT_HtriBOT.Text = "20"
        Me.TXT_HtriBOT.TextEditorWidth = 32
        '
        'Label113
        '
        Me.Label113.Location = New System.Drawing.Point(125, 7)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(26, ProblemType_TieredWall)
        Me.Label113.TabIndex = 41
        Me.Label113.Text = "%H"
        '
        'Label112
        '
        Me.Label112.Location = New System.Drawing.Point(3, 5)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(88, ProblemType_MSE_BlockWall)
        Me.Label112.TabIndex = 40
        Me.Label112.Text = "Htriangle.Top"
        Me.Label112.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label111
        '
        Me.Label111.Location = New System.Drawing.Point(236, 5)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(33, ProblemType_MSE_BlockWall)
        Me.Label111.TabIndex = 38
        Me.Label111.Text = "m"
        Me.Label111.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_mHexc
        '
        Me.TXT_mHexc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mHexc.Id = "de0c1621-8dae-4610-ba4b-8bbba237e062"
        Me.TXT_mHexc.Location = New System.Drawing.Point(271, 3)
        Me.TXT_mHexc.Name = "TXT_mHexc"
        Me.TXT_mHexc.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_mHexc.TabIndex = 36
        Me.TXT_mHexc.Text = "0.03"
        Me.TXT_mHexc.TextEditorWidth = 45
        '
        'Label114
        '
        Me.Label114.Location = New System.Drawing.Point(144, 5)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(33, ProblemType_MSE_BlockWall)
        Me.Label114.TabIndex = 43
        Me.Label114.Text = ".Bot"
        Me.Label114.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label97b
        '
        Me.Label97b.Location = New System.Drawing.Point(401, 72)
        Me.Label97b.Name = "Label97b"
        Me.Label97b.Size = New System.Drawing.Size(142, ProblemType_MSE_BlockWall)
        Me.Label97b.TabIndex = 59
        Me.Label97b.Text = "gH classification"
        Me.Label97b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FHWA_PECK_SOFT_CLAY_GH
        '
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.FormattingEnabled = True
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.Items.AddRange(New Object() {"Use effective gamma H (soft clays)", "Use total gamma H (soft clays)", "Classify with g.tot use g.eff for pressure"})
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.Location = New System.Drawing.Point(547, 71)
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.Name = "CBX_FHWA_PECK_SOFT_CLAY_GH"
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.Size = New System.Drawing.Size(237, ProblemType_Cofferdam)
        Me.CBX_FHWA_PECK_SOFT_CLAY_GH.TabIndex = 58
        '
        'CHK_Ciria_Passive_Softening
        '
        Me.CHK_Ciria_Passive_Softening.AutoSize = True
        Me.CHK_Ciria_Passive_Softening.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Ciria_Passive_Softening.Location = New System.Drawing.Point(8, 88)
        Me.CHK_Ciria_Passive_Softening.Name = "CHK_Ciria_Passive_Softening"
        Me.CHK_Ciria_Passive_Softening.Size = New System.Drawing.Size(212, ProblemType_MSE_BlockWall)
        Me.CHK_Ciria_Passive_Softening.TabIndex = 57
        Me.CHK_Ciria_Passive_Softening.Text = "Use CIRIA passive softening clays (UK)"
        Me.CHK_Ciria_Passive_Softening.UseVisualStyleBackColor = True
        '
        'CHK_NetPressure
        '
        Me.CHK_NetPressure.AutoSize = True
        Me.CHK_NetPressure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_NetPressure.Location = New System.Drawing.Point(8, 68)
        Me.CHK_NetPressure.Name = "CHK_NetPressure"
        Me.CHK_NetPressure.Size = New System.Drawing.Size(249, ProblemType_MSE_BlockWall)
        Me.CHK_NetPressure.TabIndex = 56
        Me.CHK_NetPressure.Text = "Use net pressure method for safety factors (UK)"
        Me.CHK_NetPressure.UseVisualStyleBackColor = True
        '
        'CBX_MIN_PRESSURE_TYPE
        '
        Me.CBX_MIN_PRESSURE_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MIN_PRESSURE_TYPE.FormattingEnabled = True
        Me.CBX_MIN_PRESSURE_TYPE.Items.AddRange(New Object() {"Do not apply minimum pressures", "Apply minimum Ka and lateral pressure", "Apply minimum factor x Depth", "Apply minimum pressures CIRIA (5z in kPa)", "WMATA min. apparent pressures 25H (psf)", "WMATA min. apparent pressures 29H (psf)", "AASHTO permanent walls, 0.25Ka and 0.035 kcf/ft x depth", "Chicago CTA-2017 (30H in psf above water)"})
        Me.CBX_MIN_PRESSURE_TYPE.Location = New System.Drawing.Point(455, 44)
        Me.CBX_MIN_PRESSURE_TYPE.Name = "CBX_MIN_PRESSURE_TYPE"
        Me.CBX_MIN_PRESSURE_TYPE.Size = New System.Drawing.Size(329, ProblemType_Cofferdam)
        Me.CBX_MIN_PRESSURE_TYPE.TabIndex = 55
        '
        'PAN_AdaptKaKo
        '
        Me.PAN_AdaptKaKo.Controls.Add(Me.LAB_AdaptKaKo)
        Me.PAN_AdaptKaKo.Controls.Add(Me.TXT_RatKaKo)
        Me.PAN_AdaptKaKo.Location = New System.Drawing.Point(455, ProblemType_TieredWall)
        Me.PAN_AdaptKaKo.Name = "PAN_AdaptKaKo"
        Me.PAN_AdaptKaKo.Size = New System.Drawing.Size(323, ProblemType_BreakwaterWall)
        Me.PAN_AdaptKaKo.TabIndex = 40
        Me.PAN_AdaptKaKo.Visible = False
        '
        'LAB_AdaptKaKo
        '
        Me.LAB_AdaptKaKo.Location = New System.Drawing.Point(151, 4)
        Me.LAB_AdaptKaKo.Name = "LAB_AdaptKaKo"
        Me.LAB_AdaptKaKo.Size = New System.Drawing.Size(106, ProblemType_MSE_BlockWall)
        Me.LAB_AdaptKaKo.TabIndex = 38
        Me.LAB_AdaptKaKo.Text = "m="
        Me.LAB_AdaptKaKo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RatKaKo
        '
        Me.TXT_RatKaKo.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RatKaKo.Id = "e67750e6-718a-473e-b6e5-b26bce7add4d"
        Me.TXT_RatKaKo.Location = New System.Drawing.Point(261, 3)
        Me.TXT_RatKaKo.Name = "TXT_RatKaKo"
        Me.TXT_RatKaKo.Size = New System.Drawing.Size(51, ProblemType_Cofferdam)
        Me.TXT_RatKaKo.TabIndex = 36
        Me.TXT_RatKaKo.Text = "0.25"
        Me.TXT_RatKaKo.TextEditorWidth = 45
        '
        'CBX_LEM_BeamSupportAnalysis
        '
        Me.CBX_LEM_BeamSupportAnalysis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LEM_BeamSupportAnalysis.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.CBX_LEM_BeamSupportAnalysis.Items.AddRange(New Object() {"Blum's method (pins at supports, and at zero net load)", "Tributary area method", "Simplified span analysis (FHWA approach)", "Simplified span analysis with negative moments", "California Trenching Manual 2011 (option negative moments)", "California Trenching Manual 2011 (20% negative moments)", "WMATA Adjacent Construction Manual 2015"})
        Me.CBX_LEM_BeamSupportAnalysis.Location = New System.Drawing.Point(5, 43)
        Me.CBX_LEM_BeamSupportAnalysis.Name = "CBX_LEM_BeamSupportAnalysis"
        Me.CBX_LEM_BeamSupportAnalysis.Size = New System.Drawing.Size(444, ProblemType_Cofferdam)
        Me.CBX_LEM_BeamSupportAnalysis.TabIndex = 2
        '
        'CBX_Classical
        '
        Me.CBX_Classical.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Classical.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.CBX_Classical.Items.AddRange(New Object() {"FHWA (USA)", "Custom Trapezoid (Active x 1.3)", "Peck 1969", "Adaptive pressures (from active or Hexc)", "Apparent between Ka and Ko", "German EAB (From active pressures)", "German EAB (Increased pressures)", "WMATA Adjacent Construction Manual", "New York City DEP (Sewers)", "AASHTO-17, Guide Design Spec. Temp. Bridges, 2nd Ed.", "Chicago CTA-17 Adjacent Construction Manual", "Schnabel 1982 (25H in psf)", "Active earth pressures (not recommended)", "Custom trapezoidal m Hexc (use 0.03 H ksf for 30 H psf) "})
        Me.CBX_Classical.Location = New System.Drawing.Point(4, 16)
        Me.CBX_Classical.Name = "CBX_Classical"
        Me.CBX_Classical.Size = New System.Drawing.Size(445, ProblemType_Cofferdam)
        Me.CBX_Classical.TabIndex = 1
        '
        'RB_AnalysisBoth
        '
        Me.RB_AnalysisBoth.Id = "0aa1e7c6-9ae4-4a8d-8505-902605d10f86"
        Me.RB_AnalysisBoth.Location = New System.Drawing.Point(178, ProblemType_TieredWall)
        Me.RB_AnalysisBoth.Name = "RB_AnalysisBoth"
        Me.RB_AnalysisBoth.RadioGroupName = "AnalysisType"
        Me.RB_AnalysisBoth.Size = New System.Drawing.Size(268, 33)
        Me.RB_AnalysisBoth.TabIndex = 2
        Me.RB_AnalysisBoth.Text = "Limit equilibrium analysis + Beam on elastoplastic foundations"
        Me.RB_AnalysisBoth.WordWrap = True
        '
        'RB_Conventional
        '
        Me.RB_Conventional.Id = "162fdfe0-c0ff-44d5-9f57-929dd7f1b407"
        Me.RB_Conventional.Location = New System.Drawing.Point(7, ProblemType_QuayWall)
        Me.RB_Conventional.Name = "RB_Conventional"
        Me.RB_Conventional.RadioGroupName = "AnalysisType"
        Me.RB_Conventional.Size = New System.Drawing.Size(172, 33)
        Me.RB_Conventional.TabIndex = 1
        Me.RB_Conventional.Text = "Conventional Analysis (Rigid Supports)"
        Me.RB_Conventional.WordWrap = True
        '
        'RB_Paratie
        '
        Me.RB_Paratie.Id = "e9354b9b-721c-415b-b986-ef5fcfd98424"
        Me.RB_Paratie.Location = New System.Drawing.Point(475, ProblemType_QuayWallSegmental)
        Me.RB_Paratie.Name = "RB_Paratie"
        Me.RB_Paratie.RadioGroupName = "AnalysisType"
        Me.RB_Paratie.Size = New System.Drawing.Size(163, 33)
        Me.RB_Paratie.TabIndex = 0
        Me.RB_Paratie.Text = "Beam on elastoplastic foundations"
        Me.RB_Paratie.WordWrap = True
        '
        'LAB_Describe
        '
        Me.LAB_Describe.Dock = System.Windows.Forms.DockStyle.Right
        Me.LAB_Describe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Describe.Location = New System.Drawing.Point(822, 16)
        Me.LAB_Describe.Name = "LAB_Describe"
        Me.LAB_Describe.Size = New System.Drawing.Size(387, 456)
        Me.LAB_Describe.TabIndex = 3
        '
        'Label39
        '
        Me.Label39.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(0, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(1212, 16)
        Me.Label39.TabIndex = ProblemType_TopDown
        Me.Label39.Text = "Press next to let the wizard guide you through creating a model."
        Me.Label39.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1212, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Welcome to the DEEP Wizard."
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.EfgGroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, ProblemType_Cofferdam_3D)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(1212, 803)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Dimensions"
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.GroupBox3)
        Me.EfgGroupBox1.Controls.Add(Me.GroupBox2)
        Me.EfgGroupBox1.Controls.Add(Me.GAL_PROB_TYPE)
        Me.EfgGroupBox1.Controls.Add(Me.Panel5)
        Me.EfgGroupBox1.Controls.Add(Me.Panel8)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.EfgGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(1212, 803)
        Me.EfgGroupBox1.TabIndex = 6
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "A. Dimensions"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox6)
        Me.GroupBox3.Controls.Add(Me.LAB_L6)
        Me.GroupBox3.Controls.Add(Me.LAB_L7)
        Me.GroupBox3.Controls.Add(Me.LAB_L15)
        Me.GroupBox3.Controls.Add(Me.Label37)
        Me.GroupBox3.Controls.Add(Me.TXT_Sact)
        Me.GroupBox3.Controls.Add(Me.TXT_Spas)
        Me.GroupBox3.Controls.Add(Me.TXT_Swall)
        Me.GroupBox3.Controls.Add(Me.TXT_Dwall)
        Me.GroupBox3.Controls.Add(Me.Label38)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.GroupBox3.Location = New System.Drawing.Point(1230, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(382, 175)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Dimensions"
        Me.GroupBox3.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label43)
        Me.GroupBox6.Controls.Add(Me.Label59)
        Me.GroupBox6.Controls.Add(Me.CBX_SheetPile1)
        Me.GroupBox6.Controls.Add(Me.CBX_SoldierPile1)
        Me.GroupBox6.Controls.Add(Me.BTN_Edit_RT_Wall)
        Me.GroupBox6.Controls.Add(Me.PBX_WallType)
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.GroupBox6.Location = New System.Drawing.Point(49, 169)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(382, 103)
        Me.GroupBox6.TabIndex = ProblemType_TopDown
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Sections"
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(7, 57)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(76, ProblemType_TieredWall)
        Me.Label43.TabIndex = ProblemType_SegmentedUnderpin
        Me.Label43.Text = "Sheet Piles"
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(7, ProblemType_MSE_PrecastPanels)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(96, ProblemType_TieredWall)
        Me.Label59.TabIndex = ProblemType_Cantilever
        Me.Label59.Text = "Soldier Piles"
        Me.Label59.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        '
        'CBX_SheetPile1
        '
        Me.CBX_SheetPile1.Enabled = False
        Me.CBX_SheetPile1.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.CBX_SheetPile1.Location = New System.Drawing.Point(7, 70)
        Me.CBX_SheetPile1.Name = "CBX_SheetPile1"
        Me.CBX_SheetPile1.Size = New System.Drawing.Size(96, ProblemType_Cofferdam)
        Me.CBX_SheetPile1.TabIndex = ProblemType_TopDown
        Me.CBX_SheetPile1.Text = "Custom"
        '
        'CBX_SoldierPile1
        '
        Me.CBX_SoldierPile1.Enabled = False
        Me.CBX_SoldierPile1.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.CBX_SoldierPile1.Location = New System.Drawing.Point(7, 31)
        Me.CBX_SoldierPile1.Name = "CBX_SoldierPile1"
        Me.CBX_SoldierPile1.Size = New System.Drawing.Size(96, ProblemType_Cofferdam)
        Me.CBX_SoldierPile1.TabIndex = 8
        Me.CBX_SoldierPile1.Text = "Custom"
        '
        'BTN_Edit_RT_Wall
        '
        Me.BTN_Edit_RT_Wall.Id = "7884d189-aeaa-4441-9ebf-ec6635e483a7"
        Me.BTN_Edit_RT_Wall.Location = New System.Drawing.Point(7, 16)
        Me.BTN_Edit_RT_Wall.Name = "BTN_Edit_RT_Wall"
        Me.BTN_Edit_RT_Wall.Size = New System.Drawing.Size(113, 78)
        Me.BTN_Edit_RT_Wall.TabIndex = 0
        Me.BTN_Edit_RT_Wall.Text = "Press to edit retaining wall properties"
        Me.BTN_Edit_RT_Wall.Visible = False
        '
        'PBX_WallType
        '
        Me.PBX_WallType.Image = CType(resources.GetObject("PBX_WallType.Image"), System.Drawing.Image)
        Me.PBX_WallType.Location = New System.Drawing.Point(123, ProblemType_TopDown)
        Me.PBX_WallType.Name = "PBX_WallType"
        Me.PBX_WallType.Size = New System.Drawing.Size(152, 88)
        Me.PBX_WallType.TabIndex = 1
        Me.PBX_WallType.TabStop = False
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(238, 138)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(38, ProblemType_TieredWall)
        Me.LAB_L6.TabIndex = 35
        Me.LAB_L6.Text = "ft"
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(238, 103)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(38, ProblemType_TieredWall)
        Me.LAB_L7.TabIndex = 34
        Me.LAB_L7.Text = "ft"
        '
        'LAB_L15
        '
        Me.LAB_L15.Location = New System.Drawing.Point(238, 57)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(38, ProblemType_TieredWall)
        Me.LAB_L15.TabIndex = 33
        Me.LAB_L15.Text = "ft"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(238, ProblemType_MSE_PrecastPanels)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(38, ProblemType_TieredWall)
        Me.Label37.TabIndex = 32
        Me.Label37.Text = "ft"
        '
        'TXT_Sact
        '
        Me.TXT_Sact.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Sact.Id = "39eda28d-923a-4e43-812c-56b25cd83385"
        Me.TXT_Sact.Location = New System.Drawing.Point(184, 134)
        Me.TXT_Sact.Name = "TXT_Sact"
        Me.TXT_Sact.Size = New System.Drawing.Size(50, ProblemType_Cofferdam)
        Me.TXT_Sact.TabIndex = 31
        Me.TXT_Sact.TextEditorWidth = 44
        '
        'TXT_Spas
        '
        Me.TXT_Spas.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Spas.Id = "70e572db-f6a4-4a5e-a923-2988b6169403"
        Me.TXT_Spas.Location = New System.Drawing.Point(184, 99)
        Me.TXT_Spas.Name = "TXT_Spas"
        Me.TXT_Spas.Size = New System.Drawing.Size(50, ProblemType_Cofferdam)
        Me.TXT_Spas.TabIndex = 30
        Me.TXT_Spas.TextEditorWidth = 44
        '
        'TXT_Swall
        '
        Me.TXT_Swall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Swall.Id = "899051b0-199d-4cb6-a456-0736b9e7898e"
        Me.TXT_Swall.Location = New System.Drawing.Point(184, 53)
        Me.TXT_Swall.Name = "TXT_Swall"
        Me.TXT_Swall.Size = New System.Drawing.Size(50, ProblemType_Cofferdam)
        Me.TXT_Swall.TabIndex = 29
        Me.TXT_Swall.TextEditorWidth = 44
        '
        'TXT_Dwall
        '
        Me.TXT_Dwall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Dwall.Id = "100833be-5cf5-437e-bf18-f11c148b854e"
        Me.TXT_Dwall.Location = New System.Drawing.Point(184, ProblemType_QuayWall)
        Me.TXT_Dwall.Name = "TXT_Dwall"
        Me.TXT_Dwall.Size = New System.Drawing.Size(50, ProblemType_Cofferdam)
        Me.TXT_Dwall.TabIndex = 28
        Me.TXT_Dwall.TextEditorWidth = 44
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(7, 130)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(170, 36)
        Me.Label38.TabIndex = 27
        Me.Label38.Text = "Active width (below exc.)"
        Me.Label38.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(7, 95)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(170, 32)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "Passive width (below exc.)"
        Me.Label20.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(38, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 32)
        Me.Label8.TabIndex = ProblemType_BreakwaterWall
        Me.Label8.Text = "Hor. Space S"
        Me.Label8.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(62, ProblemType_MSE_PrecastPanels)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(115, ProblemType_TieredWall)
        Me.Label6.TabIndex = ProblemType_SoilnailWall
        Me.Label6.Text = "Size"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB_Custom)
        Me.GroupBox2.Controls.Add(Me.RB_RT_Wall)
        Me.GroupBox2.Controls.Add(Me.RB_SPTCWall)
        Me.GroupBox2.Controls.Add(Me.RB_DiaphragmWall)
        Me.GroupBox2.Controls.Add(Me.RB_TangentPile)
        Me.GroupBox2.Controls.Add(Me.RB_SecantPile)
        Me.GroupBox2.Controls.Add(Me.RB_SheetPile)
        Me.GroupBox2.Controls.Add(Me.RB_SoldierPile)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(ProblemType_Cofferdam, 66, 139)
        Me.GroupBox2.Location = New System.Drawing.Point(1264, 381)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(116, 278)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Wall Type"
        Me.GroupBox2.Visible = False
        '
        'RB_Custom
        '
        Me.RB_Custom.Enabled = False
        Me.RB_Custom.Id = "a3639993-0236-4b24-9074-67e233479754"
        Me.RB_Custom.Location = New System.Drawing.Point(7, 265)
        Me.RB_Custom.Name = "RB_Custom"
        Me.RB_Custom.RadioGroupName = "WallType"
        Me.RB_Custom.Size = New System.Drawing.Size(75, 28)
        Me.RB_Custom.TabIndex = 7
        Me.RB_Custom.Text = "Custom"
        Me.RB_Custom.Visible = False
        Me.RB_Custom.WordWrap = True
        '
        'RB_RT_Wall
        '
        Me.RB_RT_Wall.Id = "e988cd21-5b69-414c-b736-e95982ae65ec"
        Me.RB_RT_Wall.Location = New System.Drawing.Point(7, 230)
        Me.RB_RT_Wall.Name = "RB_RT_Wall"
        Me.RB_RT_Wall.RadioGroupName = "WallType"
        Me.RB_RT_Wall.Size = New System.Drawing.Size(106, 32)
        Me.RB_RT_Wall.TabIndex = 6
        Me.RB_RT_Wall.Text = "Retaining wall"
        Me.RB_RT_Wall.Visible = False
        Me.RB_RT_Wall.WordWrap = True
        '
        'RB_SPTCWall
        '
        Me.RB_SPTCWall.Id = "c6849572-7239-4aeb-9824-67089e21f9fe"
        Me.RB_SPTCWall.Location = New System.Drawing.Point(7, 185)
        Me.RB_SPTCWall.Name = "RB_SPTCWall"
        Me.RB_SPTCWall.RadioGroupName = "WallType"
        Me.RB_SPTCWall.Size = New System.Drawing.Size(96, 38)
        Me.RB_SPTCWall.TabIndex = 5
        Me.RB_SPTCWall.Text = "Soldier pile and tremied concrete"
        Me.RB_SPTCWall.WordWrap = True
        '
        'RB_DiaphragmWall
        '
        Me.RB_DiaphragmWall.Id = "fdd50077-1a46-4f04-934b-14267e3538cc"
        Me.RB_DiaphragmWall.Location = New System.Drawing.Point(7, 149)
        Me.RB_DiaphragmWall.Name = "RB_DiaphragmWall"
        Me.RB_DiaphragmWall.RadioGroupName = "WallType"
        Me.RB_DiaphragmWall.Size = New System.Drawing.Size(96, 32)
        Me.RB_DiaphragmWall.TabIndex = 4
        Me.RB_DiaphragmWall.Text = "Diaphragm wall"
        Me.RB_DiaphragmWall.WordWrap = True
        '
        'RB_TangentPile
        '
        Me.RB_TangentPile.Id = "a14d611f-1c75-45de-b4d8-cfed1544e17c"
        Me.RB_TangentPile.Location = New System.Drawing.Point(7, 114)
        Me.RB_TangentPile.Name = "RB_TangentPile"
        Me.RB_TangentPile.RadioGroupName = "WallType"
        Me.RB_TangentPile.Size = New System.Drawing.Size(106, 32)
        Me.RB_TangentPile.TabIndex = 3
        Me.RB_TangentPile.Text = "Tangent Pile Wall"
        Me.RB_TangentPile.WordWrap = True
        '
        'RB_SecantPile
        '
        Me.RB_SecantPile.Id = "1947adf8-224e-4bd1-bf38-0a36761dc6e2"
        Me.RB_SecantPile.Location = New System.Drawing.Point(7, 80)
        Me.RB_SecantPile.Name = "RB_SecantPile"
        Me.RB_SecantPile.RadioGroupName = "WallType"
        Me.RB_SecantPile.Size = New System.Drawing.Size(106, 32)
        Me.RB_SecantPile.TabIndex = 2
        Me.RB_SecantPile.Text = "Secant pile wall"
        Me.RB_SecantPile.WordWrap = True
        '
        'RB_SheetPile
        '
        Me.RB_SheetPile.Id = "fb0107c5-2bbc-46c7-b881-5eeb0e0cf732"
        Me.RB_SheetPile.Location = New System.Drawing.Point(7, 48)
        Me.RB_SheetPile.Name = "RB_SheetPile"
        Me.RB_SheetPile.RadioGroupName = "WallType"
        Me.RB_SheetPile.Size = New System.Drawing.Size(106, 32)
        Me.RB_SheetPile.TabIndex = 1
        Me.RB_SheetPile.Text = "Sheet pile wall"
        Me.RB_SheetPile.WordWrap = True
        '
        'RB_SoldierPile
        '
        Me.RB_SoldierPile.Id = "770f3c11-a3aa-40e8-9bc6-12f094ebc540"
        Me.RB_SoldierPile.Location = New System.Drawing.Point(7, 16)
        Me.RB_SoldierPile.Name = "RB_SoldierPile"
        Me.RB_SoldierPile.RadioGroupName = "WallType"
        Me.RB_SoldierPile.Size = New System.Drawing.Size(106, 32)
        Me.RB_SoldierPile.TabIndex = 0
        Me.RB_SoldierPile.Text = "Soldier pile and lagging"
        Me.RB_SoldierPile.WordWrap = True
        '
        'GAL_PROB_TYPE
        '
        Me.GAL_PROB_TYPE.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.GAL_PROB_TYPE.Id = "8c6c6aea-9d67-447a-8887-2086c624255e"
        Me.GAL_PROB_TYPE.ItemCategories.AddRange(New Elegant.Ui.GalleryItemCategory() {New Elegant.Ui.GalleryItemCategory("CAT_TIEBACKS", "Tiebacks and tierods", True, True, "Tiebacks (ground anchors)", Nothing), New Elegant.Ui.GalleryItemCategory("CAT_STRUTS", "Struts, rakers, or concrete slabs", True, True, "Model a wall with struts or Rakers", Nothing), New Elegant.Ui.GalleryItemCategory("CAT_OTHER", "Frames, circular shafts, and cantilever excavations", True, True, Nothing, Nothing), New Elegant.Ui.GalleryItemCategory("CAT_SPECIAL", "Special cases", True, True, Nothing, Nothing), New Elegant.Ui.GalleryItemCategory("CAT_MSE", "MSE", False, True, Nothing, Nothing)})
        Me.GAL_PROB_TYPE.ItemHeight = 100

    End Sub
End Class
End Namespace
