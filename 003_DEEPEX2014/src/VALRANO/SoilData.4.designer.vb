Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SoilData))
        Me.GroupBox7.Size = New System.Drawing.Size(251, 67)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "2. Soil Type - Behaviour"
        '
        'CBX_RockStrengthType
        '
        Me.CBX_RockStrengthType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RockStrengthType.FormattingEnabled = True
        Me.CBX_RockStrengthType.Items.AddRange(New Object() {"Cohesion and Friction", "Hoek Brown (J.W. Bray)", "Hoek Brown Generalized (GSI-1997)", "Hoek-Torres-Corkrum -2002"})
        Me.CBX_RockStrengthType.Location = New System.Drawing.Point(11, 43)
        Me.CBX_RockStrengthType.Name = "CBX_RockStrengthType"
        Me.CBX_RockStrengthType.Size = New System.Drawing.Size(213, 21)
        Me.CBX_RockStrengthType.TabIndex = 25
        Me.CBX_RockStrengthType.Visible = False
        '
        'CBX_CHARACTER
        '
        Me.CBX_CHARACTER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CHARACTER.FormattingEnabled = True
        Me.CBX_CHARACTER.Items.AddRange(New Object() {"Clean fine sands, and slightly silty sands", "Medium sands", "Coarse sands and sands with little gravel"})
        Me.CBX_CHARACTER.Location = New System.Drawing.Point(32, 43)
        Me.CBX_CHARACTER.Name = "CBX_CHARACTER"
        Me.CBX_CHARACTER.Size = New System.Drawing.Size(213, 21)
        Me.CBX_CHARACTER.TabIndex = 1
        Me.CBX_CHARACTER.Visible = False
        '
        'CBX_SoilType
        '
        Me.CBX_SoilType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SoilType.FormattingEnabled = True
        Me.CBX_SoilType.Items.AddRange(New Object() {"Sand", "Clays (drained and undrained)", "Silt", "Gravel", "Intermediate geo-material", "Rock"})
        Me.CBX_SoilType.Location = New System.Drawing.Point(11, 19)
        Me.CBX_SoilType.Name = "CBX_SoilType"
        Me.CBX_SoilType.Size = New System.Drawing.Size(234, 21)
        Me.CBX_SoilType.TabIndex = 0
        '
        'CNTM_PlFromSPT
        '
        Me.CNTM_PlFromSPT.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_PlFromSPT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PL_NSPT1, Me.PL_NSPT2, Me.PL_NSPT3})
        Me.CNTM_PlFromSPT.Name = "CNTM_PlFromSPT"
        Me.CNTM_PlFromSPT.Size = New System.Drawing.Size(394, 70)
        Me.CNTM_PlFromSPT.Tag = "3"
        Me.CNTM_PlFromSPT.Text = "Estimate Pl Chalks-Marls (decomposed) from Nspt"
        '
        'PL_NSPT1
        '
        Me.PL_NSPT1.Name = "PL_NSPT1"
        Me.PL_NSPT1.Size = New System.Drawing.Size(393, 22)
        Me.PL_NSPT1.Tag = "1"
        Me.PL_NSPT1.Text = "Estimate Pl Sands-Gravels from Nspt/20 (MPa)"
        '
        'PL_NSPT2
        '
        Me.PL_NSPT2.Name = "PL_NSPT2"
        Me.PL_NSPT2.Size = New System.Drawing.Size(393, 22)
        Me.PL_NSPT2.Tag = "2"
        Me.PL_NSPT2.Text = "Estimate Pl Silts-Clays from Nspt/15 (MPa)"
        '
        'PL_NSPT3
        '
        Me.PL_NSPT3.Name = "PL_NSPT3"
        Me.PL_NSPT3.Size = New System.Drawing.Size(393, 22)
        Me.PL_NSPT3.Tag = "3"
        Me.PL_NSPT3.Text = "Estimate Pl Chalks-Marls (decomposed) from Nspt/20 (MPa)"
        '
        'PanelOk
        '
        Me.PanelOk.Controls.Add(Me.BTN_DataBaseSave)
        Me.PanelOk.Controls.Add(Me.BTN_DataBase)
        Me.PanelOk.Controls.Add(Me.BTNOk)
        Me.PanelOk.Controls.Add(Me.Panel7)
        Me.PanelOk.Controls.Add(Me.BTNCancel)
        Me.PanelOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelOk.Location = New System.Drawing.Point(0, 654)
        Me.PanelOk.Name = "PanelOk"
        Me.PanelOk.Size = New System.Drawing.Size(887, 33)
        Me.PanelOk.TabIndex = 72
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "aa829997-5088-4491-b717-da57b7cd9d52"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(125, 1)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 71
        Me.BTN_DataBaseSave.Text = "Database"
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "136f084e-fc40-4b05-97e2-b7f8f05bb59d"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(4, 1)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 70
        Me.BTN_DataBase.Text = "Database"
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(778, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(34, 33)
        Me.Panel7.TabIndex = 69
        '
        'IMGL_SoilModels
        '
        Me.IMGL_SoilModels.ImageStream = CType(resources.GetObject("IMGL_SoilModels.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IMGL_SoilModels.TransparentColor = System.Drawing.Color.Transparent
        Me.IMGL_SoilModels.Images.SetKeyName(0, "ELPLSoilModel.jpg")
        Me.IMGL_SoilModels.Images.SetKeyName(1, "ExponentialSoilModel.jpg")
        Me.IMGL_SoilModels.Images.SetKeyName(2, "SubgradeReactionSoilModel.jpg")
        '
        'CNTM_Kreese
        '
        Me.CNTM_Kreese.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Kreese.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmergedSandloose20PciToolStripMenuItem, Me.SubmergedSandmedium60PciToolStripMenuItem, Me.SubmergedSanddense125PciToolStripMenuItem, Me.SandAboveWaterloose25PciToolStripMenuItem, Me.SandAboveWatermedium90PciToolStripMenuItem, Me.SandAboveWaterdense225PciToolStripMenuItem})
        Me.CNTM_Kreese.Name = "CNTM_Kreese"
        Me.CNTM_Kreese.Size = New System.Drawing.Size(258, 136)
        '
        'SubmergedSandloose20PciToolStripMenuItem
        '
        Me.SubmergedSandloose20PciToolStripMenuItem.Name = "SubmergedSandloose20PciToolStripMenuItem"
        Me.SubmergedSandloose20PciToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.SubmergedSandloose20PciToolStripMenuItem.Tag = "20"
        Me.SubmergedSandloose20PciToolStripMenuItem.Text = "Submerged sand (loose) 20 pci"
        '
        'SubmergedSandmedium60PciToolStripMenuItem
        '
        Me.SubmergedSandmedium60PciToolStripMenuItem.Name = "SubmergedSandmedium60PciToolStripMenuItem"
        Me.SubmergedSandmedium60PciToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.SubmergedSandmedium60PciToolStripMenuItem.Tag = "60"
        Me.SubmergedSandmedium60PciToolStripMenuItem.Text = "Submerged sand (medium) 60 pci"
        '
        'SubmergedSanddense125PciToolStripMenuItem
        '
        Me.SubmergedSanddense125PciToolStripMenuItem.Name = "SubmergedSanddense125PciToolStripMenuItem"
        Me.SubmergedSanddense125PciToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.SubmergedSanddense125PciToolStripMenuItem.Tag = "125"
        Me.SubmergedSanddense125PciToolStripMenuItem.Text = "Submerged sand (dense) 125 pci"
        '
        'SandAboveWaterloose25PciToolStripMenuItem
        '
        Me.SandAboveWaterloose25PciToolStripMenuItem.Name = "SandAboveWaterloose25PciToolStripMenuItem"
        Me.SandAboveWaterloose25PciToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.SandAboveWaterloose25PciToolStripMenuItem.Tag = "25"
        Me.SandAboveWaterloose25PciToolStripMenuItem.Text = "Sand above water (loose) 25 pci"
        '
        'SandAboveWatermedium90PciToolStripMenuItem
        '
        Me.SandAboveWatermedium90PciToolStripMenuItem.Name = "SandAboveWatermedium90PciToolStripMenuItem"
        Me.SandAboveWatermedium90PciToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.SandAboveWatermedium90PciToolStripMenuItem.Tag = "90"
        Me.SandAboveWatermedium90PciToolStripMenuItem.Text = "Sand above water (medium) 90 pci"
        '
        'SandAboveWaterdense225PciToolStripMenuItem
        '
        Me.SandAboveWaterdense225PciToolStripMenuItem.Name = "SandAboveWaterdense225PciToolStripMenuItem"
        Me.SandAboveWaterdense225PciToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.SandAboveWaterdense225PciToolStripMenuItem.Tag = "225"
        Me.SandAboveWaterdense225PciToolStripMenuItem.Text = "Sand above water (dense) 225 pci"
        '
        'CNTM_e50_Clays
        '
        Me.CNTM_e50_Clays.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_e50_Clays.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SoftClays002ToolStripMenuItem, Me.MediumClaysToolStripMenuItem, Me.StiffClays50100KPa1ToolStripMenuItem, Me.StiffClays100200KPa21To42Ksf0005ToolStripMenuItem, Me.StiffClays300400KPa63To84Ksf0004ToolStripMenuItem})
        Me.CNTM_e50_Clays.Name = "CNTM_e50_Clays"
        Me.CNTM_e50_Clays.Size = New System.Drawing.Size(307, 114)
        '
        'SoftClays002ToolStripMenuItem
        '
        Me.SoftClays002ToolStripMenuItem.Name = "SoftClays002ToolStripMenuItem"
        Me.SoftClays002ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.SoftClays002ToolStripMenuItem.Tag = "0.02"
        Me.SoftClays002ToolStripMenuItem.Text = "Soft clays:                                                   0.02"
        '
        'MediumClaysToolStripMenuItem
        '
        Me.MediumClaysToolStripMenuItem.Name = "MediumClaysToolStripMenuItem"
        Me.MediumClaysToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.MediumClaysToolStripMenuItem.Tag = "0.01"
        Me.MediumClaysToolStripMenuItem.Text = "Medium clays:                                           0.01"
        '
        'StiffClays50100KPa1ToolStripMenuItem
        '
        Me.StiffClays50100KPa1ToolStripMenuItem.Name = "StiffClays50100KPa1ToolStripMenuItem"
        Me.StiffClays50100KPa1ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.StiffClays50100KPa1ToolStripMenuItem.Tag = "0.007"
        Me.StiffClays50100KPa1ToolStripMenuItem.Text = "Stiff clays 50 - 100 kPa, 1 to 2.1 ksf:        0.007"
        '
        'StiffClays100200KPa21To42Ksf0005ToolStripMenuItem
        '
        Me.StiffClays100200KPa21To42Ksf0005ToolStripMenuItem.Name = "StiffClays100200KPa21To42Ksf0005ToolStripMenuItem"
        Me.StiffClays100200KPa21To42Ksf0005ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.StiffClays100200KPa21To42Ksf0005ToolStripMenuItem.Tag = "0.005"
        Me.StiffClays100200KPa21To42Ksf0005ToolStripMenuItem.Text = "Stiff clays 100 - 200 kPa, 2.1 to 4.2 ksf:   0.005"
        '
        'StiffClays300400KPa63To84Ksf0004ToolStripMenuItem
        '
        Me.StiffClays300400KPa63To84Ksf0004ToolStripMenuItem.Name = "StiffClays300400KPa63To84Ksf0004ToolStripMenuItem"
        Me.StiffClays300400KPa63To84Ksf0004ToolStripMenuItem.Size = New System.Drawing.Size(306, 22)
        Me.StiffClays300400KPa63To84Ksf0004ToolStripMenuItem.Tag = "0.004"
        Me.StiffClays300400KPa63To84Ksf0004ToolStripMenuItem.Text = "Stiff clays 300 - 400 kPa, 6.3 to 8.4 ksf:   0.004"
        '
        'SoilData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(887, 687)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.EfgGroupBox1)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.PanelOk)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SoilData"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.Text = "Soil Types"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.CNTM_EST_EXP.ResumeLayout(False)
        Me.CNTM_EST_AlphaV.ResumeLayout(False)
        Me.CNTM_EST_AlphaH.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.EfgGroupBox5.PerformLayout()
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.EfgGroupBox4.PerformLayout()
        Me.EfgGroupBox3.ResumeLayout(False)
        Me.EfgGroupBox3.PerformLayout()
        Me.EfgGroupBox2.ResumeLayout(False)
        Me.EfgGroupBox2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.TRC_Nspt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRC_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRC_Su, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRC_Gt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRC_C, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.CNTM_FRcv_Estimate.ResumeLayout(False)
        Me.CNTM_FRpeak_Estimate.ResumeLayout(False)
        Me.CNTM_Su_Est.ResumeLayout(False)
        Me.CNTM_FrCV_Clay.ResumeLayout(False)
        Me.CNTM_FRpeak_EstClay.ResumeLayout(False)
        Me.CNTM_DR_Estimate.ResumeLayout(False)
        Me.CNTM_Est_Ko.ResumeLayout(False)
        Me.CNTM_EstKp.ResumeLayout(False)
        Me.CNTM_EstKa.ResumeLayout(False)
        Me.CNTM_n60.ResumeLayout(False)
        Me.CNTM_Bond.ResumeLayout(False)
        Me.CNTM_EST_Evc.ResumeLayout(False)
        Me.CNTM_EST_EUR.ResumeLayout(False)
        Me.CNTM_ATM.ResumeLayout(False)
        Me.CNTM_Eu.ResumeLayout(False)
        Me.CNTM_FR_Calc.ResumeLayout(False)
        Me.CNTM_Poisson.ResumeLayout(False)
        Me.CNTM_PoissonClay.ResumeLayout(False)
        Me.CNTM_EST_Kz.ResumeLayout(False)
        Me.CNTM_EST_Kx.ResumeLayout(False)
        Me.CNTM_Gsat.ResumeLayout(False)
        Me.CNTM_Cohesion.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GRN_Unsat.ResumeLayout(False)
        Me.GRN_Unsat.PerformLayout()
        Me.GRB_ANISOTROPIC.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GRBSoilData.ResumeLayout(False)
        Me.GRBSoilData.PerformLayout()
        Me.GRB_HoekBrown.ResumeLayout(False)
        Me.GRB_HoekBrown.PerformLayout()
        Me.PAN_HB_17.ResumeLayout(False)
        Me.PAN_HB_17.PerformLayout()
        Me.GRB_CLAYS_FCV.ResumeLayout(False)
        Me.GRB_CLAYS_FCV.PerformLayout()
        Me.GRB_Clays.ResumeLayout(False)
        Me.GRB_Clays.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GRB_advancedKp.ResumeLayout(False)
        Me.GRB_Springs.ResumeLayout(False)
        Me.GRB_Springs.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PAN_EXP_SOIL_MODEL_EQ.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_HSsmall.ResumeLayout(False)
        Me.GRB_HSsmall.PerformLayout()
        Me.GRB_SubgradeModulus.ResumeLayout(False)
        Me.GRB_SubgradeModulus.PerformLayout()
        Me.GRB_Ereload.ResumeLayout(False)
        Me.GRB_Ereload.PerformLayout()
        Me.GRB_SimpleClay.ResumeLayout(False)
        Me.GRB_SimpleClay.PerformLayout()
        Me.GRB_Eload.ResumeLayout(False)
        Me.GRB_Eload.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PIC_SoilModel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GRB_SoilNails2.ResumeLayout(False)
        Me.GRB_SoilNails2.PerformLayout()
        Me.GRB_SoilNails.ResumeLayout(False)
        Me.GRB_SoilNails.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.GRB_FRu.ResumeLayout(False)
        Me.GRB_FRu.PerformLayout()
        Me.GRB_ClayAdvanced.ResumeLayout(False)
        Me.GRB_ClayAdvanced.PerformLayout()
        Me.PAN_SuSVE.ResumeLayout(False)
        Me.PAN_SuSVE.PerformLayout()
        Me.EfgGroup3_TwoStepPress.ResumeLayout(False)
        Me.EfgGroup3_TwoStepPress.PerformLayout()
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.TAB_LATERAL.ResumeLayout(False)
        Me.GRB_PyModel.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.PAN_LAT_RockQu.ResumeLayout(False)
        Me.PAN_LAT_RockQu.PerformLayout()
        Me.PAN_qu_ROCK.ResumeLayout(False)
        Me.PAN_qu_ROCK.PerformLayout()
        Me.PAN_LAT_e50.ResumeLayout(False)
        Me.PAN_LAT_e50.PerformLayout()
        Me.PAN_LAT_Subgrade.ResumeLayout(False)
        Me.PAN_LAT_Subgrade.PerformLayout()
        Me.GRB_PY_RockOptions.ResumeLayout(False)
        Me.PAN_ROCK2.ResumeLayout(False)
        Me.PAN_ROCK2.PerformLayout()
        Me.GRB_PY_ClayOptions.ResumeLayout(False)
        Me.GRB_PY_SiltOptions.ResumeLayout(False)
        Me.GRB_PY_SandOptions.ResumeLayout(False)
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.CNTM_PlFromSPT.ResumeLayout(False)
        Me.PanelOk.ResumeLayout(False)
        Me.CNTM_Kreese.ResumeLayout(False)
        Me.CNTM_e50_Clays.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
