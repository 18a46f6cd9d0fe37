Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SoilData))
        Me.MN_FRcv3.Size = New System.Drawing.Size(205, 22)
        Me.MN_FRcv3.Tag = "32"
        Me.MN_FRcv3.Text = "Sand and Gravel - 32 deg"
        '
        'MN_FRcv4
        '
        Me.MN_FRcv4.Name = "MN_FRcv4"
        Me.MN_FRcv4.Size = New System.Drawing.Size(205, 22)
        Me.MN_FRcv4.Tag = "33"
        Me.MN_FRcv4.Text = "Gravel - 33 deg"
        '
        'CNTM_FRpeak_Estimate
        '
        Me.CNTM_FRpeak_Estimate.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_FRpeak_Estimate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MN_FRpeak_Bolton, Me.MN_FRpeak_Schmertmann})
        Me.CNTM_FRpeak_Estimate.Name = "CNTM_FRpeak_Estimate"
        Me.CNTM_FRpeak_Estimate.Size = New System.Drawing.Size(255, 48)
        '
        'MN_FRpeak_Bolton
        '
        Me.MN_FRpeak_Bolton.Name = "MN_FRpeak_Bolton"
        Me.MN_FRpeak_Bolton.Size = New System.Drawing.Size(254, 22)
        Me.MN_FRpeak_Bolton.Text = "Bolton 1986, Granular Soils"
        '
        'MN_FRpeak_Schmertmann
        '
        Me.MN_FRpeak_Schmertmann.Name = "MN_FRpeak_Schmertmann"
        Me.MN_FRpeak_Schmertmann.Size = New System.Drawing.Size(254, 22)
        Me.MN_FRpeak_Schmertmann.Text = "Schmertmann 1977, Granular Soils"
        '
        'CNTM_Su_Est
        '
        Me.CNTM_Su_Est.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Su_Est.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MN_Su_Est_Cone15, Me.MN_Su_Est_ConeVar, Me.MN_Su_Est_OCR_PI})
        Me.CNTM_Su_Est.Name = "CNTM_Su_Est"
        Me.CNTM_Su_Est.Size = New System.Drawing.Size(270, 70)
        '
        'MN_Su_Est_Cone15
        '
        Me.MN_Su_Est_Cone15.Name = "MN_Su_Est_Cone15"
        Me.MN_Su_Est_Cone15.Size = New System.Drawing.Size(269, 22)
        Me.MN_Su_Est_Cone15.Text = "CPT Correlation Cone Factor= 15"
        '
        'MN_Su_Est_ConeVar
        '
        Me.MN_Su_Est_ConeVar.Name = "MN_Su_Est_ConeVar"
        Me.MN_Su_Est_ConeVar.Size = New System.Drawing.Size(269, 22)
        Me.MN_Su_Est_ConeVar.Text = "CPT Correlation Variable Cone Factor"
        '
        'MN_Su_Est_OCR_PI
        '
        Me.MN_Su_Est_OCR_PI.Name = "MN_Su_Est_OCR_PI"
        Me.MN_Su_Est_OCR_PI.Size = New System.Drawing.Size(269, 22)
        Me.MN_Su_Est_OCR_PI.Text = "Correlation with OCR and PI"
        '
        'CNTM_FrCV_Clay
        '
        Me.CNTM_FrCV_Clay.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_FrCV_Clay.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CNTM_FrCV_Clay1})
        Me.CNTM_FrCV_Clay.Name = "CNTM_FrCV_Clay"
        Me.CNTM_FrCV_Clay.Size = New System.Drawing.Size(192, 26)
        '
        'CNTM_FrCV_Clay1
        '
        Me.CNTM_FrCV_Clay1.Name = "CNTM_FrCV_Clay1"
        Me.CNTM_FrCV_Clay1.Size = New System.Drawing.Size(191, 22)
        Me.CNTM_FrCV_Clay1.Text = "vs PI for cohesive soils"
        '
        'CNTM_FRpeak_EstClay
        '
        Me.CNTM_FRpeak_EstClay.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_FRpeak_EstClay.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MN_FRpeak_EstClay})
        Me.CNTM_FRpeak_EstClay.Name = "CNTM_FRpeak_EstClay"
        Me.CNTM_FRpeak_EstClay.Size = New System.Drawing.Size(246, 26)
        '
        'MN_FRpeak_EstClay
        '
        Me.MN_FRpeak_EstClay.Name = "MN_FRpeak_EstClay"
        Me.MN_FRpeak_EstClay.Size = New System.Drawing.Size(245, 22)
        Me.MN_FRpeak_EstClay.Text = "FR peak = arctan(tan(FR Cv)/1.5)"
        '
        'CNTM_DR_Estimate
        '
        Me.CNTM_DR_Estimate.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_DR_Estimate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MN_DR_EstN60, Me.MN_DR_EstOCQc, Me.MN_DR_EstNCqc})
        Me.CNTM_DR_Estimate.Name = "CNTM_DR_Estimate"
        Me.CNTM_DR_Estimate.Size = New System.Drawing.Size(268, 70)
        '
        'MN_DR_EstN60
        '
        Me.MN_DR_EstN60.Name = "MN_DR_EstN60"
        Me.MN_DR_EstN60.Size = New System.Drawing.Size(267, 22)
        Me.MN_DR_EstN60.Text = "Dr / N60"
        '
        'MN_DR_EstOCQc
        '
        Me.MN_DR_EstOCQc.Name = "MN_DR_EstOCQc"
        Me.MN_DR_EstOCQc.Size = New System.Drawing.Size(267, 22)
        Me.MN_DR_EstOCQc.Text = "Dr / qc OC Sands, Baldi (1981-1986)"
        '
        'MN_DR_EstNCqc
        '
        Me.MN_DR_EstNCqc.Name = "MN_DR_EstNCqc"
        Me.MN_DR_EstNCqc.Size = New System.Drawing.Size(267, 22)
        Me.MN_DR_EstNCqc.Text = "Dr / qc NC Sands, Jamiolkowski 1988"
        '
        'CNTM_Est_Ko
        '
        Me.CNTM_Est_Ko.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Est_Ko.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EST_KoJacky, Me.KoNC095SinFRToolStripMenuItem})
        Me.CNTM_Est_Ko.Name = "CNTM_Est_Ko"
        Me.CNTM_Est_Ko.Size = New System.Drawing.Size(234, 48)
        '
        'EST_KoJacky
        '
        Me.EST_KoJacky.Name = "EST_KoJacky"
        Me.EST_KoJacky.Size = New System.Drawing.Size(233, 22)
        Me.EST_KoJacky.Text = "KoNC = 1 - sin(FR), Jacky 1949"
        '
        'KoNC095SinFRToolStripMenuItem
        '
        Me.KoNC095SinFRToolStripMenuItem.Name = "KoNC095SinFRToolStripMenuItem"
        Me.KoNC095SinFRToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.KoNC095SinFRToolStripMenuItem.Text = "KoNC = 0.95 - sin(FR)"
        '
        'CNTM_EstKp
        '
        Me.CNTM_EstKp.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EstKp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MN_Kp_Est_Graph, Me.MN_Kp_Est_Rankine, Me.MN_Kp_Est_Caquot})
        Me.CNTM_EstKp.Name = "CNTM_EstKp"
        Me.CNTM_EstKp.Size = New System.Drawing.Size(230, 70)
        '
        'MN_Kp_Est_Graph
        '
        Me.MN_Kp_Est_Graph.Name = "MN_Kp_Est_Graph"
        Me.MN_Kp_Est_Graph.Size = New System.Drawing.Size(229, 22)
        Me.MN_Kp_Est_Graph.Text = "Kp = From Graphs"
        '
        'MN_Kp_Est_Rankine
        '
        Me.MN_Kp_Est_Rankine.Name = "MN_Kp_Est_Rankine"
        Me.MN_Kp_Est_Rankine.Size = New System.Drawing.Size(229, 22)
        Me.MN_Kp_Est_Rankine.Text = "Kp = Rankine Equation (d=0) "
        '
        'MN_Kp_Est_Caquot
        '
        Me.MN_Kp_Est_Caquot.Name = "MN_Kp_Est_Caquot"
        Me.MN_Kp_Est_Caquot.Size = New System.Drawing.Size(229, 22)
        Me.MN_Kp_Est_Caquot.Text = "Kp = Caquot Equation (d=0)"
        '
        'CNTM_EstKa
        '
        Me.CNTM_EstKa.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EstKa.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MN_EstKa_Rankine, Me.MN_EstKa_Graph})
        Me.CNTM_EstKa.Name = "CNTM_EstKa"
        Me.CNTM_EstKa.Size = New System.Drawing.Size(257, 48)
        '
        'MN_EstKa_Rankine
        '
        Me.MN_EstKa_Rankine.Name = "MN_EstKa_Rankine"
        Me.MN_EstKa_Rankine.Size = New System.Drawing.Size(256, 22)
        Me.MN_EstKa_Rankine.Text = "Ka = From Rankine Equation (d=0)"
        '
        'MN_EstKa_Graph
        '
        Me.MN_EstKa_Graph.Name = "MN_EstKa_Graph"
        Me.MN_EstKa_Graph.Size = New System.Drawing.Size(256, 22)
        Me.MN_EstKa_Graph.Text = "Ka = From Graph Correlations"
        '
        'CNTM_n60
        '
        Me.CNTM_n60.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_n60.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tool_n60Calc})
        Me.CNTM_n60.Name = "CNTM_Calculate"
        Me.CNTM_n60.Size = New System.Drawing.Size(124, 26)
        '
        'Tool_n60Calc
        '
        Me.Tool_n60Calc.Name = "Tool_n60Calc"
        Me.Tool_n60Calc.Size = New System.Drawing.Size(123, 22)
        Me.Tool_n60Calc.Text = "Calculate"
        '
        'CNTM_Bond
        '
        Me.CNTM_Bond.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Bond.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromBustamante, Me.XP94240FrancesoilNailsgravityToolStripMenuItem, Me.FHWA2003PressuremeterToolStripMenuItem, Me.FromGraphsToolStripMenuItem, Me.Q1FASCICULE62FrancePressuremeterToolStripMenuItem, Me.Q2FASCICULE62FrancePressuremeterToolStripMenuItem, Me.Q3FASCICULE62FrancePressuremeterToolStripMenuItem, Me.Q4FASCICULE62FrancePressuremeterToolStripMenuItem})
        Me.CNTM_Bond.Name = "CNTM_Bond"
        Me.CNTM_Bond.Size = New System.Drawing.Size(301, 180)
        '
        'FromBustamante
        '
        Me.FromBustamante.Name = "FromBustamante"
        Me.FromBustamante.Size = New System.Drawing.Size(300, 22)
        Me.FromBustamante.Text = "Bustamante TA95 - Pressuremeter Pl"
        '
        'XP94240FrancesoilNailsgravityToolStripMenuItem
        '
        Me.XP94240FrancesoilNailsgravityToolStripMenuItem.Name = "XP94240FrancesoilNailsgravityToolStripMenuItem"
        Me.XP94240FrancesoilNailsgravityToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.XP94240FrancesoilNailsgravityToolStripMenuItem.Text = "XP 94-240 France (soil nails-gravity)"
        '
        'FHWA2003PressuremeterToolStripMenuItem
        '
        Me.FHWA2003PressuremeterToolStripMenuItem.Name = "FHWA2003PressuremeterToolStripMenuItem"
        Me.FHWA2003PressuremeterToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.FHWA2003PressuremeterToolStripMenuItem.Tag = "0"
        Me.FHWA2003PressuremeterToolStripMenuItem.Text = "FHWA 2003 (Pressuremeter)"
        '
        'FromGraphsToolStripMenuItem
        '
        Me.FromGraphsToolStripMenuItem.Name = "FromGraphsToolStripMenuItem"
        Me.FromGraphsToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.FromGraphsToolStripMenuItem.Tag = "-1"
        Me.FromGraphsToolStripMenuItem.Text = "From Graphs and Pressuremeter Pl"
        '
        'Q1FASCICULE62FrancePressuremeterToolStripMenuItem
        '
        Me.Q1FASCICULE62FrancePressuremeterToolStripMenuItem.Name = "Q1FASCICULE62FrancePressuremeterToolStripMenuItem"
        Me.Q1FASCICULE62FrancePressuremeterToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.Q1FASCICULE62FrancePressuremeterToolStripMenuItem.Tag = "1"
        Me.Q1FASCICULE62FrancePressuremeterToolStripMenuItem.Text = "Q1 - FASCICULE 62, France (Pressuremeter)"
        '
        'Q2FASCICULE62FrancePressuremeterToolStripMenuItem
        '
        Me.Q2FASCICULE62FrancePressuremeterToolStripMenuItem.Name = "Q2FASCICULE62FrancePressuremeterToolStripMenuItem"
        Me.Q2FASCICULE62FrancePressuremeterToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.Q2FASCICULE62FrancePressuremeterToolStripMenuItem.Tag = "2"
        Me.Q2FASCICULE62FrancePressuremeterToolStripMenuItem.Text = "Q2 - FASCICULE 62, France (Pressuremeter)"
        '
        'Q3FASCICULE62FrancePressuremeterToolStripMenuItem
        '
        Me.Q3FASCICULE62FrancePressuremeterToolStripMenuItem.Name = "Q3FASCICULE62FrancePressuremeterToolStripMenuItem"
        Me.Q3FASCICULE62FrancePressuremeterToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.Q3FASCICULE62FrancePressuremeterToolStripMenuItem.Tag = "3"
        Me.Q3FASCICULE62FrancePressuremeterToolStripMenuItem.Text = "Q3 - FASCICULE 62, France (Pressuremeter)"
        '
        'Q4FASCICULE62FrancePressuremeterToolStripMenuItem
        '
        Me.Q4FASCICULE62FrancePressuremeterToolStripMenuItem.Name = "Q4FASCICULE62FrancePressuremeterToolStripMenuItem"
        Me.Q4FASCICULE62FrancePressuremeterToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.Q4FASCICULE62FrancePressuremeterToolStripMenuItem.Tag = "4"
        Me.Q4FASCICULE62FrancePressuremeterToolStripMenuItem.Text = "Q4 - FASCICULE 62, France (Pressuremeter)"
        '
        'CNTM_EST_Evc
        '
        Me.CNTM_EST_Evc.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EST_Evc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EFromNsptToolStripMenuItem, Me.EFromQcToolStripMenuItem, Me.E25NsptMPaToolStripMenuItem, Me.EFromDRToolStripMenuItem})
        Me.CNTM_EST_Evc.Name = "CNTM_EST_Evc"
        Me.CNTM_EST_Evc.Size = New System.Drawing.Size(173, 92)
        '
        'EFromNsptToolStripMenuItem
        '
        Me.EFromNsptToolStripMenuItem.Name = "EFromNsptToolStripMenuItem"
        Me.EFromNsptToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.EFromNsptToolStripMenuItem.Text = "From Nspt"
        '
        'EFromQcToolStripMenuItem
        '
        Me.EFromQcToolStripMenuItem.Name = "EFromQcToolStripMenuItem"
        Me.EFromQcToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.EFromQcToolStripMenuItem.Text = "E from qc"
        '
        'E25NsptMPaToolStripMenuItem
        '
        Me.E25NsptMPaToolStripMenuItem.Name = "E25NsptMPaToolStripMenuItem"
        Me.E25NsptMPaToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.E25NsptMPaToolStripMenuItem.Text = "E = 2.5 Nspt (MPa)"
        '
        'EFromDRToolStripMenuItem
        '
        Me.EFromDRToolStripMenuItem.Name = "EFromDRToolStripMenuItem"
        Me.EFromDRToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.EFromDRToolStripMenuItem.Text = "E from DR (Sands)"
        '
        'CNTM_EST_EUR
        '
        Me.CNTM_EST_EUR.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EST_EUR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NCEurSandsToolStripMenuItem, Me.OCR_EurSQRT, Me.Eur3XEloadToolStripMenuItem})
        Me.CNTM_EST_EUR.Name = "CNTM_EST_EUR"
        Me.CNTM_EST_EUR.Size = New System.Drawing.Size(334, 70)
        '
        'NCEurSandsToolStripMenuItem
        '
        Me.NCEurSandsToolStripMenuItem.Name = "NCEurSandsToolStripMenuItem"
        Me.NCEurSandsToolStripMenuItem.Size = New System.Drawing.Size(333, 22)
        Me.NCEurSandsToolStripMenuItem.Tag = "1.6"
        Me.NCEurSandsToolStripMenuItem.Text = "NC or Moderately OC Sands = 1.6 x Eload"
        '
        'OCR_EurSQRT
        '
        Me.OCR_EurSQRT.Name = "OCR_EurSQRT"
        Me.OCR_EurSQRT.Size = New System.Drawing.Size(333, 22)
        Me.OCR_EurSQRT.Text = "OC Granural Soils = Square root of (OCR) x Eload "
        '
        'Eur3XEloadToolStripMenuItem
        '
        Me.Eur3XEloadToolStripMenuItem.Name = "Eur3XEloadToolStripMenuItem"
        Me.Eur3XEloadToolStripMenuItem.Size = New System.Drawing.Size(333, 22)
        Me.Eur3XEloadToolStripMenuItem.Tag = "3"
        Me.Eur3XEloadToolStripMenuItem.Text = "Eur = 3 x Eload"
        '
        'CNTM_ATM
        '
        Me.CNTM_ATM.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_ATM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AtmToolStripMenuItem})
        Me.CNTM_ATM.Name = "CNTM_ATM"
        Me.CNTM_ATM.Size = New System.Drawing.Size(107, 26)
        '
        'AtmToolStripMenuItem
        '
        Me.AtmToolStripMenuItem.Name = "AtmToolStripMenuItem"
        Me.AtmToolStripMenuItem.Size = New System.Drawing.Size(106, 22)
        Me.AtmToolStripMenuItem.Text = "1 Atm"
        '
        'CNTM_Eu
        '
        Me.CNTM_Eu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Eu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EuSuWithPIOCRToolStripMenuItem})
        Me.CNTM_Eu.Name = "CNTM_Eu"
        Me.CNTM_Eu.Size = New System.Drawing.Size(195, 26)
        '
        'EuSuWithPIOCRToolStripMenuItem
        '
        Me.EuSuWithPIOCRToolStripMenuItem.Name = "EuSuWithPIOCRToolStripMenuItem"
        Me.EuSuWithPIOCRToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.EuSuWithPIOCRToolStripMenuItem.Text = "Eu/Su with PI and OCR"
        '
        'CNTM_FR_Calc
        '
        Me.CNTM_FR_Calc.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_FR_Calc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FRFRcvToolStripMenuItem, Me.FRFRcvFRpeakFRcv15ToolStripMenuItem, Me.FRFRcvFRpeakFRcv13ToolStripMenuItem})
        Me.CNTM_FR_Calc.Name = "CNTM_FR_Calc"
        Me.CNTM_FR_Calc.Size = New System.Drawing.Size(237, 70)
        '
        'FRFRcvToolStripMenuItem
        '
        Me.FRFRcvToolStripMenuItem.Name = "FRFRcvToolStripMenuItem"
        Me.FRFRcvToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.FRFRcvToolStripMenuItem.Tag = "1.3"
        Me.FRFRcvToolStripMenuItem.Text = "FR' = FRcv - (FRpeak-FRcv)/1.3"
        '
        'FRFRcvFRpeakFRcv15ToolStripMenuItem
        '
        Me.FRFRcvFRpeakFRcv15ToolStripMenuItem.Name = "FRFRcvFRpeakFRcv15ToolStripMenuItem"
        Me.FRFRcvFRpeakFRcv15ToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.FRFRcvFRpeakFRcv15ToolStripMenuItem.Tag = "1.5"
        Me.FRFRcvFRpeakFRcv15ToolStripMenuItem.Text = "FR' = FRcv - (FRpeak-FRcv)/1.5"
        '
        'FRFRcvFRpeakFRcv13ToolStripMenuItem
        '
        Me.FRFRcvFRpeakFRcv13ToolStripMenuItem.Name = "FRFRcvFRpeakFRcv13ToolStripMenuItem"
        Me.FRFRcvFRpeakFRcv13ToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.FRFRcvFRpeakFRcv13ToolStripMenuItem.Tag = "1.7"
        Me.FRFRcvFRpeakFRcv13ToolStripMenuItem.Text = "FR' = FRcv - (FRpeak-FRcv)/1.7"
        '
        'CNTM_Poisson
        '
        Me.CNTM_Poisson.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Poisson.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SandLooseV04ToolStripMenuItem, Me.SandMEDV035ToolStripMenuItem, Me.SandDenseV030ToolStripMenuItem, Me.SiltV0325ToolStripMenuItem})
        Me.CNTM_Poisson.Name = "CNTM_Poisson"
        Me.CNTM_Poisson.Size = New System.Drawing.Size(200, 92)
        '
        'SandLooseV04ToolStripMenuItem
        '
        Me.SandLooseV04ToolStripMenuItem.Name = "SandLooseV04ToolStripMenuItem"
        Me.SandLooseV04ToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SandLooseV04ToolStripMenuItem.Tag = "0.4"
        Me.SandLooseV04ToolStripMenuItem.Text = "Sand - Loose     v=0.40"
        '
        'SandMEDV035ToolStripMenuItem
        '
        Me.SandMEDV035ToolStripMenuItem.Name = "SandMEDV035ToolStripMenuItem"
        Me.SandMEDV035ToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SandMEDV035ToolStripMenuItem.Tag = "0.35"
        Me.SandMEDV035ToolStripMenuItem.Text = "Sand - Medium  v=0.35"
        '
        'SandDenseV030ToolStripMenuItem
        '
        Me.SandDenseV030ToolStripMenuItem.Name = "SandDenseV030ToolStripMenuItem"
        Me.SandDenseV030ToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SandDenseV030ToolStripMenuItem.Tag = "0.3"
        Me.SandDenseV030ToolStripMenuItem.Text = "Sand - Dense    v= 0.30"
        '
        'SiltV0325ToolStripMenuItem
        '
        Me.SiltV0325ToolStripMenuItem.Name = "SiltV0325ToolStripMenuItem"
        Me.SiltV0325ToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SiltV0325ToolStripMenuItem.Tag = "0.325"
        Me.SiltV0325ToolStripMenuItem.Text = "Silt -                    v=0.325"
        '
        'CNTM_PoissonClay
        '
        Me.CNTM_PoissonClay.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_PoissonClay.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClaySoftV04ToolStripMenuItem, Me.ClayMediumV035ToolStripMenuItem, Me.ClayMediumV030ToolStripMenuItem, Me.ClayHardV025ToolStripMenuItem, Me.ClaystiffToolStripMenuItem, Me.ClaySaturatedV05ToolStripMenuItem})
        Me.CNTM_PoissonClay.Name = "CNTM_PoissonClay"
        Me.CNTM_PoissonClay.Size = New System.Drawing.Size(194, 136)
        '
        'ClaySoftV04ToolStripMenuItem
        '
        Me.ClaySoftV04ToolStripMenuItem.Name = "ClaySoftV04ToolStripMenuItem"
        Me.ClaySoftV04ToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ClaySoftV04ToolStripMenuItem.Tag = "0.4"
        Me.ClaySoftV04ToolStripMenuItem.Text = "Clay-Soft          v=0.40"
        '
        'ClayMediumV035ToolStripMenuItem
        '
        Me.ClayMediumV035ToolStripMenuItem.Name = "ClayMediumV035ToolStripMenuItem"
        Me.ClayMediumV035ToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ClayMediumV035ToolStripMenuItem.Tag = "0.35"
        Me.ClayMediumV035ToolStripMenuItem.Text = "Clay-Medium   v=0.35"
        '
        'ClayMediumV030ToolStripMenuItem
        '
        Me.ClayMediumV030ToolStripMenuItem.Name = "ClayMediumV030ToolStripMenuItem"
        Me.ClayMediumV030ToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ClayMediumV030ToolStripMenuItem.Tag = "0.3"
        Me.ClayMediumV030ToolStripMenuItem.Text = "Clay-Medium   v=0.30"
        '
        'ClayHardV025ToolStripMenuItem
        '
        Me.ClayHardV025ToolStripMenuItem.Name = "ClayHardV025ToolStripMenuItem"
        Me.ClayHardV025ToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ClayHardV025ToolStripMenuItem.Tag = "0.25"
        Me.ClayHardV025ToolStripMenuItem.Text = "Clay - Hard       v=0.25"
        '
        'ClaystiffToolStripMenuItem
        '
        Me.ClaystiffToolStripMenuItem.Name = "ClaystiffToolStripMenuItem"
        Me.ClaystiffToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ClaystiffToolStripMenuItem.Tag = "0.2"
        Me.ClaystiffToolStripMenuItem.Text = "Clay-stiff OC    v=0.20"
        '
        'ClaySaturatedV05ToolStripMenuItem
        '
        Me.ClaySaturatedV05ToolStripMenuItem.Name = "ClaySaturatedV05ToolStripMenuItem"
        Me.ClaySaturatedV05ToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ClaySaturatedV05ToolStripMenuItem.Tag = "0.5"
        Me.ClaySaturatedV05ToolStripMenuItem.Text = "Clay -Saturated   v=0.5"
        '
        'CNTM_EST_Kz
        '
        Me.CNTM_EST_Kz.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EST_Kz.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Gravel001CmsecToolStripMenuItem, Me.SanToolStripMenuItem, Me.FineSand0001CmsecToolStripMenuItem, Me.SiltKz105CmsecToolStripMenuItem, Me.SiltyClayKz107CmsecToolStripMenuItem, Me.ClayKz108CmsecToolStripMenuItem})
        Me.CNTM_EST_Kz.Name = "CNTM_EST_Kx"
        Me.CNTM_EST_Kz.Size = New System.Drawing.Size(229, 136)
        '
        'Gravel001CmsecToolStripMenuItem
        '
        Me.Gravel001CmsecToolStripMenuItem.Name = "Gravel001CmsecToolStripMenuItem"
        Me.Gravel001CmsecToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.Gravel001CmsecToolStripMenuItem.Tag = "0.1"
        Me.Gravel001CmsecToolStripMenuItem.Text = "Gravel  Kz= 0.1 cm/sec"
        '
        'SanToolStripMenuItem
        '
        Me.SanToolStripMenuItem.Name = "SanToolStripMenuItem"
        Me.SanToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.SanToolStripMenuItem.Tag = "0.01"
        Me.SanToolStripMenuItem.Text = "Clean Sand   Kz= 0.01 cm/sec"
        '
        'FineSand0001CmsecToolStripMenuItem
        '
        Me.FineSand0001CmsecToolStripMenuItem.Name = "FineSand0001CmsecToolStripMenuItem"
        Me.FineSand0001CmsecToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.FineSand0001CmsecToolStripMenuItem.Tag = "0.001"
        Me.FineSand0001CmsecToolStripMenuItem.Text = "Fine Sand  Kz = 0.001 cm/sec"
        '
        'SiltKz105CmsecToolStripMenuItem
        '
        Me.SiltKz105CmsecToolStripMenuItem.Name = "SiltKz105CmsecToolStripMenuItem"
        Me.SiltKz105CmsecToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.SiltKz105CmsecToolStripMenuItem.Tag = "0.00001"
        Me.SiltKz105CmsecToolStripMenuItem.Text = "Silt Kz= 10^-5 cm/sec"
        '
        'SiltyClayKz107CmsecToolStripMenuItem
        '
        Me.SiltyClayKz107CmsecToolStripMenuItem.Name = "SiltyClayKz107CmsecToolStripMenuItem"
        Me.SiltyClayKz107CmsecToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.SiltyClayKz107CmsecToolStripMenuItem.Tag = "0.0000001"
        Me.SiltyClayKz107CmsecToolStripMenuItem.Text = "Silty Clay Kz = 10^-7 cm/sec"
        '
        'ClayKz108CmsecToolStripMenuItem
        '
        Me.ClayKz108CmsecToolStripMenuItem.Name = "ClayKz108CmsecToolStripMenuItem"
        Me.ClayKz108CmsecToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ClayKz108CmsecToolStripMenuItem.Tag = "0.00000001"
        Me.ClayKz108CmsecToolStripMenuItem.Text = "Clay Kz= 10^-8 cm/sec"
        '
        'CNTM_EST_Kx
        '
        Me.CNTM_EST_Kx.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_EST_Kx.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KxKzToolStripMenuItem, Me.Kx3KzToolStripMenuItem})
        Me.CNTM_EST_Kx.Name = "CNTM_EST_Kx"
        Me.CNTM_EST_Kx.Size = New System.Drawing.Size(122, 48)
        '
        'KxKzToolStripMenuItem
        '
        Me.KxKzToolStripMenuItem.Name = "KxKzToolStripMenuItem"
        Me.KxKzToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.KxKzToolStripMenuItem.Tag = "1"
        Me.KxKzToolStripMenuItem.Text = "Kx = Kz"
        '
        'Kx3KzToolStripMenuItem
        '
        Me.Kx3KzToolStripMenuItem.Name = "Kx3KzToolStripMenuItem"
        Me.Kx3KzToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.Kx3KzToolStripMenuItem.Tag = "3"
        Me.Kx3KzToolStripMenuItem.Text = "Kx = 3 Kz"
        '
        'CNTM_Gsat
        '
        Me.CNTM_Gsat.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Gsat.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SandStandardOttawaX20GwToolStripMenuItem, Me.SandCleanUniformX20GwToolStripMenuItem, Me.SiltUniformIX20GwToolStripMenuItem, Me.SiltySandWellGradedX21GwToolStripMenuItem, Me.SandCleanFineToCoarseToolStripMenuItem, Me.SandMicaceousX20GwToolStripMenuItem, Me.SiltySandAndGravelX22GwToolStripMenuItem, Me.SiltySandyClayX22GwToolStripMenuItem, Me.ClayX205GwToolStripMenuItem, Me.OrganicSiltX20GwToolStripMenuItem, Me.OrganicClay19GwToolStripMenuItem, Me.PeatX15GwToolStripMenuItem})
        Me.CNTM_Gsat.Name = "CNTM_Gsat"
        Me.CNTM_Gsat.Size = New System.Drawing.Size(270, 268)
        '
        'SandStandardOttawaX20GwToolStripMenuItem
        '
        Me.SandStandardOttawaX20GwToolStripMenuItem.Name = "SandStandardOttawaX20GwToolStripMenuItem"
        Me.SandStandardOttawaX20GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SandStandardOttawaX20GwToolStripMenuItem.Tag = "1.9"
        Me.SandStandardOttawaX20GwToolStripMenuItem.Text = "Sand - Standard Ottawa   x 1.90 gw"
        '
        'SandCleanUniformX20GwToolStripMenuItem
        '
        Me.SandCleanUniformX20GwToolStripMenuItem.Name = "SandCleanUniformX20GwToolStripMenuItem"
        Me.SandCleanUniformX20GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SandCleanUniformX20GwToolStripMenuItem.Tag = "1.95"
        Me.SandCleanUniformX20GwToolStripMenuItem.Text = "Sand - Clean Uniform   x 1.95 gw"
        '
        'SiltUniformIX20GwToolStripMenuItem
        '
        Me.SiltUniformIX20GwToolStripMenuItem.Name = "SiltUniformIX20GwToolStripMenuItem"
        Me.SiltUniformIX20GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SiltUniformIX20GwToolStripMenuItem.Tag = "2"
        Me.SiltUniformIX20GwToolStripMenuItem.Text = "Silt - Inorganic Uniform x 2.0 gw"
        '
        'SiltySandWellGradedX21GwToolStripMenuItem
        '
        Me.SiltySandWellGradedX21GwToolStripMenuItem.Name = "SiltySandWellGradedX21GwToolStripMenuItem"
        Me.SiltySandWellGradedX21GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SiltySandWellGradedX21GwToolStripMenuItem.Tag = "2.05"
        Me.SiltySandWellGradedX21GwToolStripMenuItem.Text = "Silty Sand - Well graded x.2.05 gw"
        '
        'SandCleanFineToCoarseToolStripMenuItem
        '
        Me.SandCleanFineToCoarseToolStripMenuItem.Name = "SandCleanFineToCoarseToolStripMenuItem"
        Me.SandCleanFineToCoarseToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SandCleanFineToCoarseToolStripMenuItem.Tag = "2.15"
        Me.SandCleanFineToCoarseToolStripMenuItem.Text = "Sand - Clean fine to coarse x 2.15 gw "
        '
        'SandMicaceousX20GwToolStripMenuItem
        '
        Me.SandMicaceousX20GwToolStripMenuItem.Name = "SandMicaceousX20GwToolStripMenuItem"
        Me.SandMicaceousX20GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SandMicaceousX20GwToolStripMenuItem.Tag = "2.0"
        Me.SandMicaceousX20GwToolStripMenuItem.Text = "Sand - Micaceous   x 2.0 gw"
        '
        'SiltySandAndGravelX22GwToolStripMenuItem
        '
        Me.SiltySandAndGravelX22GwToolStripMenuItem.Name = "SiltySandAndGravelX22GwToolStripMenuItem"
        Me.SiltySandAndGravelX22GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SiltySandAndGravelX22GwToolStripMenuItem.Tag = "2.15"
        Me.SiltySandAndGravelX22GwToolStripMenuItem.Text = "Silty Sand and Gravel x 2.15 gw"
        '
        'SiltySandyClayX22GwToolStripMenuItem
        '
        Me.SiltySandyClayX22GwToolStripMenuItem.Name = "SiltySandyClayX22GwToolStripMenuItem"
        Me.SiltySandyClayX22GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SiltySandyClayX22GwToolStripMenuItem.Tag = "2.15"
        Me.SiltySandyClayX22GwToolStripMenuItem.Text = "Silty - Sandy Clay  x 2.15 gw"
        '
        'ClayX205GwToolStripMenuItem
        '
        Me.ClayX205GwToolStripMenuItem.Name = "ClayX205GwToolStripMenuItem"
        Me.ClayX205GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.ClayX205GwToolStripMenuItem.Tag = "2.0"
        Me.ClayX205GwToolStripMenuItem.Text = "Clay -                     x 2.0 gw"
        '
        'OrganicSiltX20GwToolStripMenuItem
        '
        Me.OrganicSiltX20GwToolStripMenuItem.Name = "OrganicSiltX20GwToolStripMenuItem"
        Me.OrganicSiltX20GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.OrganicSiltX20GwToolStripMenuItem.Tag = "1.95"
        Me.OrganicSiltX20GwToolStripMenuItem.Text = "Organic silt           x 1.95 gw"
        '
        'OrganicClay19GwToolStripMenuItem
        '
        Me.OrganicClay19GwToolStripMenuItem.Name = "OrganicClay19GwToolStripMenuItem"
        Me.OrganicClay19GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.OrganicClay19GwToolStripMenuItem.Tag = "1.9"
        Me.OrganicClay19GwToolStripMenuItem.Text = "Organic Clay            x  1.9 gw"
        '
        'PeatX15GwToolStripMenuItem
        '
        Me.PeatX15GwToolStripMenuItem.Name = "PeatX15GwToolStripMenuItem"
        Me.PeatX15GwToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.PeatX15GwToolStripMenuItem.Tag = "1.5"
        Me.PeatX15GwToolStripMenuItem.Text = "Peat                         x 1.5 gw"
        '
        'CNTM_Cohesion
        '
        Me.CNTM_Cohesion.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Cohesion.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_SetC_0})
        Me.CNTM_Cohesion.Name = "CNTM_Cohesion"
        Me.CNTM_Cohesion.Size = New System.Drawing.Size(270, 26)
        '
        'MNU_SetC_0
        '
        Me.MNU_SetC_0.Name = "MNU_SetC_0"
        Me.MNU_SetC_0.Size = New System.Drawing.Size(269, 22)
        Me.MNU_SetC_0.Tag = "0"
        Me.MNU_SetC_0.Text = "Set effective cohesion to zero (sands)"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "6d1b89d3-15f7-4be1-a77a-932f220b96ea"
        Me.BTNCancel.Location = New System.Drawing.Point(812, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 33)
        Me.BTNCancel.TabIndex = 68
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "63925767-ffcf-4ddc-b595-cf3710604a2d"
        Me.BTNOk.Location = New System.Drawing.Point(703, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 33)
        Me.BTNOk.TabIndex = 67
        Me.BTNOk.Text = "OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TAB_LATERAL)
        Me.TabControl1.Location = New System.Drawing.Point(121, 184)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(372, 455)
        Me.TabControl1.TabIndex = 69
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Panel4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(364, 429)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.GRN_Unsat)
        Me.Panel4.Controls.Add(Me.GRB_ANISOTROPIC)
        Me.Panel4.Controls.Add(Me.BTN_FE)
        Me.Panel4.Controls.Add(Me.GroupBox2)
        Me.Panel4.Controls.Add(Me.GroupBox6)
        Me.Panel4.Controls.Add(Me.GroupBox10)
        Me.Panel4.Controls.Add(Me.GRBSoilData)
        Me.Panel4.Controls.Add(Me.GroupBox9)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(364, 429)
        Me.Panel4.TabIndex = 6
        '
        'GRN_Unsat
        '
        Me.GRN_Unsat.Controls.Add(Me.CHK_UseUnsat)
        Me.GRN_Unsat.Controls.Add(Me.BTN_UnsatEdit)
        Me.GRN_Unsat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRN_Unsat.Location = New System.Drawing.Point(0, 390)
        Me.GRN_Unsat.Name = "GRN_Unsat"
        Me.GRN_Unsat.Size = New System.Drawing.Size(364, 39)
        Me.GRN_Unsat.TabIndex = 77
        Me.GRN_Unsat.TabStop = False
        Me.GRN_Unsat.Text = "10. Unsaturated parameters"
        '
        'CHK_UseUnsat
        '
        Me.CHK_UseUnsat.AutoSize = True
        Me.CHK_UseUnsat.Location = New System.Drawing.Point(17, 19)
        Me.CHK_UseUnsat.Name = "CHK_UseUnsat"
        Me.CHK_UseUnsat.Size = New System.Drawing.Size(166, 17)
        Me.CHK_UseUnsat.TabIndex = 52
        Me.CHK_UseUnsat.Text = "Include unsaturated response"
        Me.CHK_UseUnsat.UseVisualStyleBackColor = True
        '
        'BTN_UnsatEdit
        '
        Me.BTN_UnsatEdit.Id = "f3a0df1b-abb0-45c1-94e9-e0d4ba5d47a8"
        Me.BTN_UnsatEdit.Location = New System.Drawing.Point(243, 13)
        Me.BTN_UnsatEdit.Name = "BTN_UnsatEdit"
        Me.BTN_UnsatEdit.Size = New System.Drawing.Size(119, 20)
        Me.BTN_UnsatEdit.TabIndex = 51
        Me.BTN_UnsatEdit.Text = "Edit Parameters"
        Me.BTN_UnsatEdit.Enabled = False
        '
        'GRB_ANISOTROPIC
        '
        Me.GRB_ANISOTROPIC.Controls.Add(Me.BTN_ANISOTROPY)
        Me.GRB_ANISOTROPIC.Controls.Add(Me.CBX_Anisotropy)
        Me.GRB_ANISOTROPIC.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ANISOTROPIC.Location = New System.Drawing.Point(0, 350)
        Me.GRB_ANISOTROPIC.Name = "GRB_ANISOTROPIC"
        Me.GRB_ANISOTROPIC.Size = New System.Drawing.Size(364, 40)
        Me.GRB_ANISOTROPIC.TabIndex = 76
        Me.GRB_ANISOTROPIC.TabStop = False
        Me.GRB_ANISOTROPIC.Text = "9.  Anisotropic strength (LEM-Slope Stability)"
        '
        'BTN_ANISOTROPY
        '
        Me.BTN_ANISOTROPY.Enabled = False
        Me.BTN_ANISOTROPY.Id = "e38b8b4f-7637-458e-b471-99c5b7bb6c76"
        Me.BTN_ANISOTROPY.Location = New System.Drawing.Point(242, 16)
        Me.BTN_ANISOTROPY.Name = "BTN_ANISOTROPY"
        Me.BTN_ANISOTROPY.Size = New System.Drawing.Size(119, 20)
        Me.BTN_ANISOTROPY.TabIndex = 50
        Me.BTN_ANISOTROPY.Text = "Options"
        '
        'CBX_Anisotropy
        '
        Me.CBX_Anisotropy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Anisotropy.FormattingEnabled = True
        Me.CBX_Anisotropy.Items.AddRange(New Object() {"Isotropic material", "Elliptical anisotropic", "Discrete anisotropic"})
        Me.CBX_Anisotropy.Location = New System.Drawing.Point(16, 16)
        Me.CBX_Anisotropy.Name = "CBX_Anisotropy"
        Me.CBX_Anisotropy.Size = New System.Drawing.Size(219, 21)
        Me.CBX_Anisotropy.TabIndex = 0
        '
        'BTN_FE
        '
        Me.BTN_FE.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_FE.Id = "aa634fe9-e702-459f-a493-0caf309aa4ee"
        Me.BTN_FE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_FE.Location = New System.Drawing.Point(0, 323)
        Me.BTN_FE.Name = "BTN_FE"
        Me.BTN_FE.ScreenTip.Caption = "Finite Element Analysis Soil Properties"
        Me.BTN_FE.ScreenTip.Text = "Summarizes soil properties for finite element analysis and provides additional op" & _
    "tions for calibration"
        Me.BTN_FE.Size = New System.Drawing.Size(364, 27)
        Me.BTN_FE.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_FE.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_FE.TabIndex = 72
        Me.BTN_FE.Text = "FEM properties (summary-tools)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_Est_KoNC)
        Me.GroupBox2.Controls.Add(Me.Label55)
        Me.GroupBox2.Controls.Add(Me.Label52)
        Me.GroupBox2.Controls.Add(Me.Label53)
        Me.GroupBox2.Controls.Add(Me.TXT_KoNC)
        Me.GroupBox2.Controls.Add(Me.TXT_nOCR)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 281)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(364, 42)
        Me.GroupBox2.TabIndex = 73
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "8. At-rest coefficients"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TXT_minKa)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.TXT_MinSh)
        Me.GroupBox6.Controls.Add(Me.LAB_S5)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(0, 241)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(364, 40)
        Me.GroupBox6.TabIndex = 75
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "7. Minimum Pressures for clays (Conventional Calcs)"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Button2N)
        Me.GroupBox10.Controls.Add(Me.Label35)
        Me.GroupBox10.Controls.Add(Me.Button1N)
        Me.GroupBox10.Controls.Add(Me.LAB_K2)
        Me.GroupBox10.Controls.Add(Me.LAB_K1)
        Me.GroupBox10.Controls.Add(Me.TXT_Ky)
        Me.GroupBox10.Controls.Add(Me.Label34)
        Me.GroupBox10.Controls.Add(Me.TXT_kx)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.Location = New System.Drawing.Point(0, 201)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(364, 40)
        Me.GroupBox10.TabIndex = 74
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "6. Permeability"
        '
        'GRBSoilData
        '
        Me.GRBSoilData.Controls.Add(Me.GRB_HoekBrown)
        Me.GRBSoilData.Controls.Add(Me.GRB_CLAYS_FCV)
        Me.GRBSoilData.Controls.Add(Me.GRB_Clays)
        Me.GRBSoilData.Controls.Add(Me.TXT_v)
        Me.GRBSoilData.Controls.Add(Me.Button8)
        Me.GRBSoilData.Controls.Add(Me.Label22)
        Me.GRBSoilData.Controls.Add(Me.GroupBox15)
        Me.GRBSoilData.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRBSoilData.Location = New System.Drawing.Point(0, 44)
        Me.GRBSoilData.Name = "GRBSoilData"
        Me.GRBSoilData.Size = New System.Drawing.Size(364, 157)
        Me.GRBSoilData.TabIndex = 73
        Me.GRBSoilData.TabStop = False
        Me.GRBSoilData.Text = "5. Strength Parameters and Poisson Ratio"
        '
        'GRB_HoekBrown
        '
        Me.GRB_HoekBrown.Controls.Add(Me.PAN_HB_17)
        Me.GRB_HoekBrown.Controls.Add(Me.Label157v)
        Me.GRB_HoekBrown.Controls.Add(Me.LAB_S20)
        Me.GRB_HoekBrown.Controls.Add(Me.TXT_RockQu2)
        Me.GRB_HoekBrown.Controls.Add(Me.Label148)
        Me.GRB_HoekBrown.Controls.Add(Me.Label154vv)
        Me.GRB_HoekBrown.Controls.Add(Me.TXT_HB_psi)
        Me.GRB_HoekBrown.Controls.Add(Me.Label42v)
        Me.GRB_HoekBrown.Controls.Add(Me.TXT_HB_mi)
        Me.GRB_HoekBrown.Controls.Add(Me.LBL_FU18)
        Me.GRB_HoekBrown.Controls.Add(Me.Label41v)
        Me.GRB_HoekBrown.Controls.Add(Me.TXT_HB_sci)
        Me.GRB_HoekBrown.Controls.Add(Me.Label5v)
        Me.GRB_HoekBrown.Controls.Add(Me.TXT_HB_D)
        Me.GRB_HoekBrown.Controls.Add(Me.Label26v)
        Me.GRB_HoekBrown.Controls.Add(Me.TXT_HB_GSI)
        Me.GRB_HoekBrown.Location = New System.Drawing.Point(3, 16)
        Me.GRB_HoekBrown.Name = "GRB_HoekBrown"
        Me.GRB_HoekBrown.Size = New System.Drawing.Size(342, 103)
        Me.GRB_HoekBrown.TabIndex = 73
        Me.GRB_HoekBrown.TabStop = False
        Me.GRB_HoekBrown.Text = "Hoek-Brown Parameters"
        Me.GRB_HoekBrown.Visible = False
        '
        'PAN_HB_17
        '
        Me.PAN_HB_17.Controls.Add(Me.BTN_SEL_HOEKBROWN_LEM)
        Me.PAN_HB_17.Controls.Add(Me.Label156)
        Me.PAN_HB_17.Controls.Add(Me.TXT_s_HB)
        Me.PAN_HB_17.Controls.Add(Me.Label155)
        Me.PAN_HB_17.Controls.Add(Me.TXT_mm_HB)
        Me.PAN_HB_17.Location = New System.Drawing.Point(3, 56)
        Me.PAN_HB_17.Name = "PAN_HB_17"
        Me.PAN_HB_17.Size = New System.Drawing.Size(156, 46)
        Me.PAN_HB_17.TabIndex = 58
        '
        'BTN_SEL_HOEKBROWN_LEM
        '
        Me.BTN_SEL_HOEKBROWN_LEM.Id = "e590cf1f-8fe1-4dc8-bcbb-24a304024722"
        Me.BTN_SEL_HOEKBROWN_LEM.Location = New System.Drawing.Point(130, 3)
        Me.BTN_SEL_HOEKBROWN_LEM.Name = "BTN_SEL_HOEKBROWN_LEM"
        Me.BTN_SEL_HOEKBROWN_LEM.Size = New System.Drawing.Size(20, 41)
        Me.BTN_SEL_HOEKBROWN_LEM.TabIndex = 54
        Me.BTN_SEL_HOEKBROWN_LEM.Text = ">"
        '
        'Label156
        '
        Me.Label156.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label156.Location = New System.Drawing.Point(-3, 24)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(56, 20)
        Me.Label156.TabIndex = 53
        Me.Label156.Text = "LEM s"
        Me.Label156.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_s_HB
        '
        Me.TXT_s_HB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_s_HB.Location = New System.Drawing.Point(55, 24)
        Me.TXT_s_HB.Name = "TXT_s_HB"
        Me.TXT_s_HB.Size = New System.Drawing.Size(75, 20)
        Me.TXT_s_HB.TabIndex = 52
        '
        'Label155
        '
        Me.Label155.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label155.Location = New System.Drawing.Point(-3, 2)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(56, 20)
        Me.Label155.TabIndex = 51
        Me.Label155.Text = "LEM m.b"
        Me.Label155.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_mm_HB
        '
        Me.TXT_mm_HB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_mm_HB.Location = New System.Drawing.Point(55, 2)
        Me.TXT_mm_HB.Name = "TXT_mm_HB"
        Me.TXT_mm_HB.Size = New System.Drawing.Size(75, 20)
        Me.TXT_mm_HB.TabIndex = 50
        '
        'Label157v
        '
        Me.Label157v.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label157v.Location = New System.Drawing.Point(208, 37)
        Me.Label157v.Name = "Label157v"
        Me.Label157v.Size = New System.Drawing.Size(26, 16)
        Me.Label157v.TabIndex = 57
        Me.Label157v.Text = "Qu"
        Me.Label157v.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S20
        '
        Me.LAB_S20.Location = New System.Drawing.Point(317, 35)
        Me.LAB_S20.Name = "LAB_S20"
        Me.LAB_S20.Size = New System.Drawing.Size(30, 22)
        Me.LAB_S20.TabIndex = 56
        Me.LAB_S20.Text = "Kpa"
        Me.LAB_S20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RockQu2
        '
        Me.TXT_RockQu2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_RockQu2.Location = New System.Drawing.Point(240, 36)
        Me.TXT_RockQu2.Name = "TXT_RockQu2"
        Me.TXT_RockQu2.Size = New System.Drawing.Size(75, 20)
        Me.TXT_RockQu2.TabIndex = 55
        '
        'Label148
        '
        Me.Label148.Location = New System.Drawing.Point(321, 80)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(13, 26)
        Me.Label148.TabIndex = 49
        Me.Label148.Text = "°"
        Me.Label148.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label154vv
        '
        Me.Label154vv.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label154vv.Location = New System.Drawing.Point(161, 80)
        Me.Label154vv.Name = "Label154vv"
        Me.Label154vv.Size = New System.Drawing.Size(98, 20)
        Me.Label154vv.TabIndex = 48
        Me.Label154vv.Text = "Dilatancy Angle (ψ):"
        Me.Label154vv.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_psi
        '
        Me.TXT_HB_psi.Location = New System.Drawing.Point(260, 80)
        Me.TXT_HB_psi.Name = "TXT_HB_psi"
        Me.TXT_HB_psi.Size = New System.Drawing.Size(55, 20)
        Me.TXT_HB_psi.TabIndex = 47
        '
        'Label42v
        '
        Me.Label42v.Location = New System.Drawing.Point(0, 36)
        Me.Label42v.Name = "Label42v"
        Me.Label42v.Size = New System.Drawing.Size(56, 20)
        Me.Label42v.TabIndex = 46
        Me.Label42v.Text = "material mi"
        Me.Label42v.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_mi
        '
        Me.TXT_HB_mi.Location = New System.Drawing.Point(58, 36)
        Me.TXT_HB_mi.Name = "TXT_HB_mi"
        Me.TXT_HB_mi.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_mi.TabIndex = 45
        '
        'LBL_FU18
        '
        Me.LBL_FU18.Location = New System.Drawing.Point(317, 11)
        Me.LBL_FU18.Name = "LBL_FU18"
        Me.LBL_FU18.Size = New System.Drawing.Size(30, 22)
        Me.LBL_FU18.TabIndex = 44
        Me.LBL_FU18.Text = "Kpa"
        Me.LBL_FU18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41v
        '
        Me.Label41v.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41v.Location = New System.Drawing.Point(159, 9)
        Me.Label41v.Name = "Label41v"
        Me.Label41v.Size = New System.Drawing.Size(80, 26)
        Me.Label41v.TabIndex = 43
        Me.Label41v.Text = "Intact comp. strength σci"
        Me.Label41v.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_sci
        '
        Me.TXT_HB_sci.Location = New System.Drawing.Point(240, 13)
        Me.TXT_HB_sci.Name = "TXT_HB_sci"
        Me.TXT_HB_sci.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_sci.TabIndex = 42
        '
        'Label5v
        '
        Me.Label5v.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5v.Location = New System.Drawing.Point(165, 56)
        Me.Label5v.Name = "Label5v"
        Me.Label5v.Size = New System.Drawing.Size(69, 26)
        Me.Label5v.TabIndex = 30
        Me.Label5v.Text = "Disturbance factor D"
        Me.Label5v.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_D
        '
        Me.TXT_HB_D.Location = New System.Drawing.Point(240, 59)
        Me.TXT_HB_D.Name = "TXT_HB_D"
        Me.TXT_HB_D.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_D.TabIndex = 29
        '
        'Label26v
        '
        Me.Label26v.Location = New System.Drawing.Point(8, 14)
        Me.Label26v.Name = "Label26v"
        Me.Label26v.Size = New System.Drawing.Size(48, 20)
        Me.Label26v.TabIndex = 28
        Me.Label26v.Text = "GSI"
        Me.Label26v.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HB_GSI
        '
        Me.TXT_HB_GSI.Location = New System.Drawing.Point(58, 14)
        Me.TXT_HB_GSI.Name = "TXT_HB_GSI"
        Me.TXT_HB_GSI.Size = New System.Drawing.Size(75, 20)
        Me.TXT_HB_GSI.TabIndex = 27
        '
        'GRB_CLAYS_FCV
        '
        Me.GRB_CLAYS_FCV.Controls.Add(Me.Label14)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.BTN_FRpeak_EstimateN)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.Label13)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.Label1)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.BTN_FRcv_EstimateN)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.TXT_FRcv)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.Label77)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.TXT_FRpeak)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.Label80)
        Me.GRB_CLAYS_FCV.Controls.Add(Me.Label78)
        Me.GRB_CLAYS_FCV.Location = New System.Drawing.Point(141, 59)
        Me.GRB_CLAYS_FCV.Name = "GRB_CLAYS_FCV"
        Me.GRB_CLAYS_FCV.Size = New System.Drawing.Size(222, 67)
        Me.GRB_CLAYS_FCV.TabIndex = 56
        Me.GRB_CLAYS_FCV.TabStop = False
        Me.GRB_CLAYS_FCV.Text = "Elastoplastic analysis (for clays)"
        '
        'GRB_Clays
        '
        Me.GRB_Clays.Controls.Add(Me.BTN_Su_Estimate)
        Me.GRB_Clays.Controls.Add(Me.Label57)
        Me.GRB_Clays.Controls.Add(Me.TXT_Su)
        Me.GRB_Clays.Controls.Add(Me.LAB_c2)
        Me.GRB_Clays.Location = New System.Drawing.Point(2, 60)
        Me.GRB_Clays.Name = "GRB_Clays"
        Me.GRB_Clays.Size = New System.Drawing.Size(133, 42)
        Me.GRB_Clays.TabIndex = 54
        Me.GRB_Clays.TabStop = False
        Me.GRB_Clays.Text = "Undrained strength"
        Me.GRB_Clays.Visible = False
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.LAB_SU1)
        Me.GroupBox15.Controls.Add(Me.BTN_FRestimaten)
        Me.GroupBox15.Controls.Add(Me.BTN_EST_C)
        Me.GroupBox15.Controls.Add(Me.Label12)
        Me.GroupBox15.Controls.Add(Me.LAB_C)
        Me.GroupBox15.Controls.Add(Me.TXTfr)
        Me.GroupBox15.Controls.Add(Me.Label54)
        Me.GroupBox15.Controls.Add(Me.Label11)
        Me.GroupBox15.Controls.Add(Me.TXTc)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox15.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(358, 36)
        Me.GroupBox15.TabIndex = 55
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Drained strength"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.TXTgt)
        Me.GroupBox9.Controls.Add(Me.Label7)
        Me.GroupBox9.Controls.Add(Me.Button3)
        Me.GroupBox9.Controls.Add(Me.Label4)
        Me.GroupBox9.Controls.Add(Me.LAB_GammaB)
        Me.GroupBox9.Controls.Add(Me.Label93)
        Me.GroupBox9.Controls.Add(Me.Label94)
        Me.GroupBox9.Controls.Add(Me.Label6)
        Me.GroupBox9.Controls.Add(Me.LAB_g1)
        Me.GroupBox9.Controls.Add(Me.LAB_g2)
        Me.GroupBox9.Controls.Add(Me.TXTgd)
        Me.GroupBox9.Controls.Add(Me.Label5γ)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(364, 44)
        Me.GroupBox9.TabIndex = 72
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "4. Unit Weights - Density"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(364, 429)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Thrust"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GRB_advancedKp)
        Me.Panel3.Controls.Add(Me.Label95)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(364, 429)
        Me.Panel3.TabIndex = 4
        '
        'GRB_advancedKp
        '
        Me.GRB_advancedKp.Controls.Add(Me.GRB_Springs)
        Me.GRB_advancedKp.Controls.Add(Me.BTN_ResetToRankine)
        Me.GRB_advancedKp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_advancedKp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_advancedKp.Location = New System.Drawing.Point(0, 0)
        Me.GRB_advancedKp.Name = "GRB_advancedKp"
        Me.GRB_advancedKp.Size = New System.Drawing.Size(364, 327)
        Me.GRB_advancedKp.TabIndex = 75
        Me.GRB_advancedKp.TabStop = False
        Me.GRB_advancedKp.Text = "Advanced Ka-Kp options"
        '
        'GRB_Springs
        '
        Me.GRB_Springs.Controls.Add(Me.BTN_Est_KpP)
        Me.GRB_Springs.Controls.Add(Me.LAB_KaCV)
        Me.GRB_Springs.Controls.Add(Me.BTTN_Est_KpCV)
        Me.GRB_Springs.Controls.Add(Me.TXT_KaP)
        Me.GRB_Springs.Controls.Add(Me.BTN_KaP_Est)
        Me.GRB_Springs.Controls.Add(Me.LAB_KaP)
        Me.GRB_Springs.Controls.Add(Me.BTN_KaCV_Est)
        Me.GRB_Springs.Controls.Add(Me.LAB_KpP)
        Me.GRB_Springs.Controls.Add(Me.TXT_KpCV)
        Me.GRB_Springs.Controls.Add(Me.CHK_UseParatieResistance)
        Me.GRB_Springs.Controls.Add(Me.TXT_KpP)
        Me.GRB_Springs.Controls.Add(Me.TXT_KaCV)
        Me.GRB_Springs.Controls.Add(Me.LAB_KpCV)
        Me.GRB_Springs.Controls.Add(Me.CHK_Caquot_KeriselKP)
        Me.GRB_Springs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Springs.Enabled = False
        Me.GRB_Springs.Location = New System.Drawing.Point(3, 38)
        Me.GRB_Springs.Name = "GRB_Springs"
        Me.GRB_Springs.Size = New System.Drawing.Size(358, 286)
        Me.GRB_Springs.TabIndex = 72
        Me.GRB_Springs.TabStop = False
        Me.GRB_Springs.Text = "9 Soil Resistance for BEF Analysis (PARATIE)"
        '
        'BTN_ResetToRankine
        '
        Me.BTN_ResetToRankine.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_ResetToRankine.Id = "3c635920-9d12-435b-a005-6a8379a3f44e"
        Me.BTN_ResetToRankine.Location = New System.Drawing.Point(3, 16)
        Me.BTN_ResetToRankine.Name = "BTN_ResetToRankine"
        Me.BTN_ResetToRankine.Size = New System.Drawing.Size(358, 22)
        Me.BTN_ResetToRankine.TabIndex = 73
        Me.BTN_ResetToRankine.Text = "Reset all Ka and Kp to Rankine"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(364, 429)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "C. Elasto-plastic"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_EXP_SOIL_MODEL_EQ)
        Me.Panel2.Controls.Add(Me.GRB_HSsmall)
        Me.Panel2.Controls.Add(Me.GRB_SubgradeModulus)
        Me.Panel2.Controls.Add(Me.GRB_Ereload)
        Me.Panel2.Controls.Add(Me.GRB_SimpleClay)
        Me.Panel2.Controls.Add(Me.GRB_Eload)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(364, 429)
        Me.Panel2.TabIndex = 5
        '
        'PAN_EXP_SOIL_MODEL_EQ
        '
        Me.PAN_EXP_SOIL_MODEL_EQ.Controls.Add(Me.PictureBox1)
        Me.PAN_EXP_SOIL_MODEL_EQ.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_EXP_SOIL_MODEL_EQ.Location = New System.Drawing.Point(0, 348)
        Me.PAN_EXP_SOIL_MODEL_EQ.Name = "PAN_EXP_SOIL_MODEL_EQ"
        Me.PAN_EXP_SOIL_MODEL_EQ.Size = New System.Drawing.Size(364, 41)
        Me.PAN_EXP_SOIL_MODEL_EQ.TabIndex = 75
        Me.PAN_EXP_SOIL_MODEL_EQ.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(63, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(199, 30)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'GRB_HSsmall
        '
        Me.GRB_HSsmall.Controls.Add(Me.LabelGo)
        Me.GRB_HSsmall.Controls.Add(Me.LAB_S8)
        Me.GRB_HSsmall.Controls.Add(Me.TXT_Go)
        Me.GRB_HSsmall.Controls.Add(Me.Label143)
        Me.GRB_HSsmall.Controls.Add(Me.TXT_g70)
        Me.GRB_HSsmall.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_HSsmall.Location = New System.Drawing.Point(0, 309)
        Me.GRB_HSsmall.Name = "GRB_HSsmall"
        Me.GRB_HSsmall.Size = New System.Drawing.Size(364, 39)
        Me.GRB_HSsmall.TabIndex = 73
        Me.GRB_HSsmall.TabStop = False
        Me.GRB_HSsmall.Text = "10.4 Small Strain Parameters"
        Me.GRB_HSsmall.Visible = False
        '
        'LabelGo
        '
        Me.LabelGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelGo.Location = New System.Drawing.Point(35, 16)
        Me.LabelGo.Name = "LabelGo"
        Me.LabelGo.Size = New System.Drawing.Size(28, 20)
        Me.LabelGo.TabIndex = 3
        Me.LabelGo.Text = "Go"
        Me.LabelGo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S8
        '
        Me.LAB_S8.Location = New System.Drawing.Point(117, 20)
        Me.LAB_S8.Name = "LAB_S8"
    End Sub

End Class
End Namespace
