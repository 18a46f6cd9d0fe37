Namespace DEEPEX2014
Partial Class FRM_CPT
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.COL_MeanGamma = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_ImportGEF = New System.Windows.Forms.Button()
        Me.BTN_ImportACS = New System.Windows.Forms.Button()
        Me.BTN_DeleteCPT = New System.Windows.Forms.Button()
        Me.BTN_ImportTab = New System.Windows.Forms.Button()
        Me.BTN_ImportGreg = New System.Windows.Forms.Button()
        Me.LST_CPT = New System.Windows.Forms.ListBox()
        Me.COL_MeanSu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanOCR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanPHI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanIc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanEs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanN60 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanFriction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanDr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_St = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanQt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Fratio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.COL_StartDepth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EndDepth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Color = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanG0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanKsbt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MeanSuRatio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_meanM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_SBTnDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_SBTn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevSu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevPhi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevQt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevOCR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevDR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevN60 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevKsbt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevgamma = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevFriction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevG0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_StdDevSuRatio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_stdDevEs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Bq = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OpenFileCPT = New System.Windows.Forms.OpenFileDialog()
        Me.COL_Du = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Q_tn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_ProcessCPT = New System.Windows.Forms.Button()
        Me.COL_Q_t = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Nkt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_Y = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_TD = New System.Windows.Forms.Label()
        Me.LAB_WD = New System.Windows.Forms.Label()
        Me.TXT_TestDepth = New System.Windows.Forms.TextBox()
        Me.TXT_WaterDepth = New System.Windows.Forms.TextBox()
        Me.TXT_NofSamples = New System.Windows.Forms.TextBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_RANGE_PERCENT = New System.Windows.Forms.TextBox()
        Me.CHK_ResetSoils = New System.Windows.Forms.CheckBox()
        Me.BTN_Export_ToSoils_Average = New System.Windows.Forms.Button()
        Me.BTN_Export_To_SoilsMinusSTD = New System.Windows.Forms.Button()
        Me.CHB2 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_ElRef = New System.Windows.Forms.TextBox()
        Me.CHB1 = New System.Windows.Forms.CheckBox()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Gen = New System.Windows.Forms.DataGridView()
        Me.COL_qc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_fs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_u2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_qt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Rf = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TBC_CPT = New System.Windows.Forms.TabControl()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CHK_Export_ALL = New System.Windows.Forms.CheckBox()
        Me.CHK_MergeAll = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DGV_Gen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.TBC_CPT.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'COL_MeanGamma
        '
        Me.COL_MeanGamma.HeaderText = "Mean Gamma"
        Me.COL_MeanGamma.Name = "COL_MeanGamma"
        Me.COL_MeanGamma.Width = 60
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_ImportGEF)
        Me.GroupBox2.Controls.Add(Me.BTN_ImportACS)
        Me.GroupBox2.Controls.Add(Me.BTN_DeleteCPT)
        Me.GroupBox2.Controls.Add(Me.BTN_ImportTab)
        Me.GroupBox2.Controls.Add(Me.BTN_ImportGreg)
        Me.GroupBox2.Controls.Add(Me.LST_CPT)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(179, 489)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Available CPT logs"
        '
        'BTN_ImportGEF
        '
        Me.BTN_ImportGEF.Location = New System.Drawing.Point(7, 428)
        Me.BTN_ImportGEF.Name = "BTN_ImportGEF"
        Me.BTN_ImportGEF.Size = New System.Drawing.Size(165, 23)
        Me.BTN_ImportGEF.TabIndex = 7
        Me.BTN_ImportGEF.Text = "Import GEF File"
        Me.BTN_ImportGEF.UseVisualStyleBackColor = True
        '
        'BTN_ImportACS
        '
        Me.BTN_ImportACS.Location = New System.Drawing.Point(6, 404)
        Me.BTN_ImportACS.Name = "BTN_ImportACS"
        Me.BTN_ImportACS.Size = New System.Drawing.Size(165, 23)
        Me.BTN_ImportACS.TabIndex = 6
        Me.BTN_ImportACS.Text = "Import ASC File"
        Me.BTN_ImportACS.UseVisualStyleBackColor = True
        '
        'BTN_DeleteCPT
        '
        Me.BTN_DeleteCPT.Location = New System.Drawing.Point(7, 455)
        Me.BTN_DeleteCPT.Name = "BTN_DeleteCPT"
        Me.BTN_DeleteCPT.Size = New System.Drawing.Size(166, 23)
        Me.BTN_DeleteCPT.TabIndex = 4
        Me.BTN_DeleteCPT.Text = "Delete CPT log"
        Me.BTN_DeleteCPT.UseVisualStyleBackColor = True
        '
        'BTN_ImportTab
        '
        Me.BTN_ImportTab.Location = New System.Drawing.Point(7, 352)
        Me.BTN_ImportTab.Name = "BTN_ImportTab"
        Me.BTN_ImportTab.Size = New System.Drawing.Size(166, 23)
        Me.BTN_ImportTab.TabIndex = 3
        Me.BTN_ImportTab.Text = "Import From Tab file"
        Me.BTN_ImportTab.UseVisualStyleBackColor = True
        '
        'BTN_ImportGreg
        '
        Me.BTN_ImportGreg.Location = New System.Drawing.Point(6, 378)
        Me.BTN_ImportGreg.Name = "BTN_ImportGreg"
        Me.BTN_ImportGreg.Size = New System.Drawing.Size(166, 23)
        Me.BTN_ImportGreg.TabIndex = 1
        Me.BTN_ImportGreg.Text = "Import Greg Drilling CPT"
        Me.BTN_ImportGreg.UseVisualStyleBackColor = True
        '
        'LST_CPT
        '
        Me.LST_CPT.FormattingEnabled = True
        Me.LST_CPT.Location = New System.Drawing.Point(6, 17)
        Me.LST_CPT.Name = "LST_CPT"
        Me.LST_CPT.Size = New System.Drawing.Size(166, 329)
        Me.LST_CPT.TabIndex = 0
        '
        'COL_MeanSu
        '
        Me.COL_MeanSu.HeaderText = "Mean Su"
        Me.COL_MeanSu.Name = "COL_MeanSu"
        Me.COL_MeanSu.Width = 60
        '
        'COL_MeanOCR
        '
        Me.COL_MeanOCR.HeaderText = "Mean OCR"
        Me.COL_MeanOCR.Name = "COL_MeanOCR"
        Me.COL_MeanOCR.Width = 60
        '
        'COL_MeanPHI
        '
        Me.COL_MeanPHI.HeaderText = "Mean PHI"
        Me.COL_MeanPHI.Name = "COL_MeanPHI"
        Me.COL_MeanPHI.Width = 60
        '
        'COL_MeanIc
        '
        Me.COL_MeanIc.HeaderText = "Mean Ic"
        Me.COL_MeanIc.Name = "COL_MeanIc"
        Me.COL_MeanIc.Width = 60
        '
        'COL_MeanEs
        '
        Me.COL_MeanEs.HeaderText = "Mean Es"
        Me.COL_MeanEs.Name = "COL_MeanEs"
        Me.COL_MeanEs.Width = 60
        '
        'COL_MeanN60
        '
        Me.COL_MeanN60.HeaderText = "Mean N60"
        Me.COL_MeanN60.Name = "COL_MeanN60"
        Me.COL_MeanN60.Width = 60
        '
        'COL_MeanFriction
        '
        Me.COL_MeanFriction.HeaderText = "Mean Friction"
        Me.COL_MeanFriction.Name = "COL_MeanFriction"
        Me.COL_MeanFriction.Width = 60
        '
        'COL_MeanDr
        '
        Me.COL_MeanDr.HeaderText = "Mean Dr"
        Me.COL_MeanDr.Name = "COL_MeanDr"
        Me.COL_MeanDr.Width = 60
        '
        'COL_St
        '
        Me.COL_St.HeaderText = "St"
        Me.COL_St.Name = "COL_St"
        Me.COL_St.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_St.Width = 60
        '
        'COL_MeanQt
        '
        Me.COL_MeanQt.HeaderText = "Mean Qt"
        Me.COL_MeanQt.Name = "COL_MeanQt"
        Me.COL_MeanQt.Width = 60
        '
        'COL_Fratio
        '
        Me.COL_Fratio.HeaderText = "Fr"
        Me.COL_Fratio.Name = "COL_Fratio"
        Me.COL_Fratio.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Fratio.Width = 60
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DGR)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(865, 356)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Processed Averages"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToDeleteRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_StartDepth, Me.COL_EndDepth, Me.COL_Color, Me.COL_MeanQt, Me.COL_MeanFriction, Me.COL_MeanPHI, Me.COL_MeanSu, Me.COL_MeanGamma, Me.COL_MeanOCR, Me.COL_MeanEs, Me.COL_MeanDr, Me.COL_MeanN60, Me.COL_MeanIc, Me.COL_MeanG0, Me.COL_MeanKsbt, Me.COL_MeanSuRatio, Me.COL_meanM, Me.COL_SBTnDescription, Me.COL_SBTn, Me.COL_StdDevSu, Me.COL_StdDevPhi, Me.COL_StdDevQt, Me.COL_StdDevOCR, Me.COL_StdDevDR, Me.COL_StdDevN60, Me.COL_StdDevM, Me.COL_StdDevKsbt, Me.COL_StdDevgamma, Me.COL_StdDevFriction, Me.COL_StdDevG0, Me.COL_StdDevSuRatio, Me.COL_stdDevEs})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.GridColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR.Location = New System.Drawing.Point(3, 3)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(859, 350)
        Me.DGR.TabIndex = 4
        '
        'COL_StartDepth
        '
        Me.COL_StartDepth.HeaderText = "Start Depth"
        Me.COL_StartDepth.Name = "COL_StartDepth"
        Me.COL_StartDepth.Width = 60
        '
        'COL_EndDepth
        '
        Me.COL_EndDepth.HeaderText = "End Depth"
        Me.COL_EndDepth.Name = "COL_EndDepth"
        Me.COL_EndDepth.Width = 60
        '
        'COL_Color
        '
        Me.COL_Color.HeaderText = "Color"
        Me.COL_Color.Name = "COL_Color"
        Me.COL_Color.Width = 60
        '
        'COL_MeanG0
        '
        Me.COL_MeanG0.HeaderText = "Mean G0"
        Me.COL_MeanG0.Name = "COL_MeanG0"
        Me.COL_MeanG0.Width = 60
        '
        'COL_MeanKsbt
        '
        Me.COL_MeanKsbt.HeaderText = "Mean Ksbt"
        Me.COL_MeanKsbt.Name = "COL_MeanKsbt"
        Me.COL_MeanKsbt.Width = 60
        '
        'COL_MeanSuRatio
        '
        Me.COL_MeanSuRatio.HeaderText = "Mean Su Ratio"
        Me.COL_MeanSuRatio.Name = "COL_MeanSuRatio"
        Me.COL_MeanSuRatio.Width = 60
        '
        'COL_meanM
        '
        Me.COL_meanM.HeaderText = "mean M"
        Me.COL_meanM.Name = "COL_meanM"
        Me.COL_meanM.Width = 60
        '
        'COL_SBTnDescription
        '
        Me.COL_SBTnDescription.HeaderText = "SBTn Description"
        Me.COL_SBTnDescription.Name = "COL_SBTnDescription"
        '
        'COL_SBTn
        '
        Me.COL_SBTn.HeaderText = "SBTn"
        Me.COL_SBTn.Name = "COL_SBTn"
        Me.COL_SBTn.Width = 60
        '
        'COL_StdDevSu
        '
        Me.COL_StdDevSu.HeaderText = "Std Dev Su"
        Me.COL_StdDevSu.Name = "COL_StdDevSu"
        Me.COL_StdDevSu.Width = 60
        '
        'COL_StdDevPhi
        '
        Me.COL_StdDevPhi.HeaderText = "Std Dev Phi"
        Me.COL_StdDevPhi.Name = "COL_StdDevPhi"
        Me.COL_StdDevPhi.Width = 60
        '
        'COL_StdDevQt
        '
        Me.COL_StdDevQt.HeaderText = "Std Dev Qt"
        Me.COL_StdDevQt.Name = "COL_StdDevQt"
        Me.COL_StdDevQt.Width = 60
        '
        'COL_StdDevOCR
        '
        Me.COL_StdDevOCR.HeaderText = "Std Dev OCR"
        Me.COL_StdDevOCR.Name = "COL_StdDevOCR"
        Me.COL_StdDevOCR.Width = 60
        '
        'COL_StdDevDR
        '
        Me.COL_StdDevDR.HeaderText = "Std Dev DR"
        Me.COL_StdDevDR.Name = "COL_StdDevDR"
        Me.COL_StdDevDR.Width = 60
        '
        'COL_StdDevN60
        '
        Me.COL_StdDevN60.HeaderText = "Std Dev N60"
        Me.COL_StdDevN60.Name = "COL_StdDevN60"
        Me.COL_StdDevN60.Width = 60
        '
        'COL_StdDevM
        '
        Me.COL_StdDevM.HeaderText = "Std Dev M"
        Me.COL_StdDevM.Name = "COL_StdDevM"
        Me.COL_StdDevM.Width = 60
        '
        'COL_StdDevKsbt
        '
        Me.COL_StdDevKsbt.HeaderText = "Std Dev Ksbt"
        Me.COL_StdDevKsbt.Name = "COL_StdDevKsbt"
        '
        'COL_StdDevgamma
        '
        Me.COL_StdDevgamma.HeaderText = "Std Dev Gamma"
        Me.COL_StdDevgamma.Name = "COL_StdDevgamma"
        Me.COL_StdDevgamma.Width = 60
        '
        'COL_StdDevFriction
        '
        Me.COL_StdDevFriction.HeaderText = "Std Dev Friction"
        Me.COL_StdDevFriction.Name = "COL_StdDevFriction"
        Me.COL_StdDevFriction.Width = 60
        '
        'COL_StdDevG0
        '
        Me.COL_StdDevG0.HeaderText = "Std Dev G0"
        Me.COL_StdDevG0.Name = "COL_StdDevG0"
        Me.COL_StdDevG0.Width = 60
        '
        'COL_StdDevSuRatio
        '
        Me.COL_StdDevSuRatio.HeaderText = "Std Dev Su Ratio"
        Me.COL_StdDevSuRatio.Name = "COL_StdDevSuRatio"
        Me.COL_StdDevSuRatio.Width = 60
        '
        'COL_stdDevEs
        '
        Me.COL_stdDevEs.HeaderText = "Std Dev Es"
        Me.COL_stdDevEs.Name = "COL_stdDevEs"
        Me.COL_stdDevEs.Width = 60
        '
        'COL_Bq
        '
        Me.COL_Bq.HeaderText = "Bq"
        Me.COL_Bq.Name = "COL_Bq"
        Me.COL_Bq.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Bq.Width = 60
        '
        'COL_Du
        '
        Me.COL_Du.HeaderText = "Du"
        Me.COL_Du.Name = "COL_Du"
        Me.COL_Du.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Du.Width = 60
        '
        'COL_Q_tn
        '
        Me.COL_Q_tn.HeaderText = "Qtn"
        Me.COL_Q_tn.Name = "COL_Q_tn"
        Me.COL_Q_tn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Q_tn.Width = 60
        '
        'BTN_ProcessCPT
        '
        Me.BTN_ProcessCPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_ProcessCPT.Location = New System.Drawing.Point(473, 43)
        Me.BTN_ProcessCPT.Name = "BTN_ProcessCPT"
        Me.BTN_ProcessCPT.Size = New System.Drawing.Size(183, 37)
        Me.BTN_ProcessCPT.TabIndex = 24
        Me.BTN_ProcessCPT.Text = "Process CPT data and estimate properties"
        Me.BTN_ProcessCPT.UseVisualStyleBackColor = True
        '
        'COL_Q_t
        '
        Me.COL_Q_t.HeaderText = "Qt"
        Me.COL_Q_t.Name = "COL_Q_t"
        Me.COL_Q_t.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Q_t.Width = 60
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(454, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 21)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Cone factor Nkt"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Nkt
        '
        Me.TXT_Nkt.Location = New System.Drawing.Point(560, 19)
        Me.TXT_Nkt.Name = "TXT_Nkt"
        Me.TXT_Nkt.Size = New System.Drawing.Size(68, 20)
        Me.TXT_Nkt.TabIndex = 22
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(250, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 21)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Test depth"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.LAB_L5)
        Me.GroupBox1.Controls.Add(Me.TXT_Y)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.LAB_L4)
        Me.GroupBox1.Controls.Add(Me.TXT_X)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.LAB_L3)
        Me.GroupBox1.Controls.Add(Me.TXT_Z)
        Me.GroupBox1.Controls.Add(Me.BTN_ProcessCPT)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TXT_Nkt)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.LAB_TD)
        Me.GroupBox1.Controls.Add(Me.LAB_WD)
        Me.GroupBox1.Controls.Add(Me.TXT_TestDepth)
        Me.GroupBox1.Controls.Add(Me.TXT_WaterDepth)
        Me.GroupBox1.Controls.Add(Me.TXT_NofSamples)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(179, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(879, 88)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "CPT log Properties"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(701, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 21)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "y"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(823, 63)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L5.TabIndex = 32
        Me.LAB_L5.Text = "m"
        '
        'TXT_Y
        '
        Me.TXT_Y.Location = New System.Drawing.Point(752, 61)
        Me.TXT_Y.Name = "TXT_Y"
        Me.TXT_Y.Size = New System.Drawing.Size(68, 20)
        Me.TXT_Y.TabIndex = 31
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(701, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 21)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "x"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(823, 40)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L4.TabIndex = 29
        Me.LAB_L4.Text = "m"
        '
        'TXT_X
        '
        Me.TXT_X.Location = New System.Drawing.Point(752, 38)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(68, 20)
        Me.TXT_X.TabIndex = 28
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(660, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 21)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Elev."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(823, 14)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L3.TabIndex = 26
        Me.LAB_L3.Text = "m"
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(752, 12)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(68, 20)
        Me.TXT_Z.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(250, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 21)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Water depth"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(17, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 39)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Number of samples"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(17, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 21)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_TD
        '
        Me.LAB_TD.Location = New System.Drawing.Point(419, 50)
        Me.LAB_TD.Name = "LAB_TD"
        Me.LAB_TD.Size = New System.Drawing.Size(32, 16)
        Me.LAB_TD.TabIndex = 16
        Me.LAB_TD.Text = "m"
        '
        'LAB_WD
        '
        Me.LAB_WD.Location = New System.Drawing.Point(419, 24)
        Me.LAB_WD.Name = "LAB_WD"
        Me.LAB_WD.Size = New System.Drawing.Size(32, 16)
        Me.LAB_WD.TabIndex = 15
        Me.LAB_WD.Text = "m"
        '
        'TXT_TestDepth
        '
        Me.TXT_TestDepth.Location = New System.Drawing.Point(345, 46)
        Me.TXT_TestDepth.Name = "TXT_TestDepth"
        Me.TXT_TestDepth.Size = New System.Drawing.Size(68, 20)
        Me.TXT_TestDepth.TabIndex = 8
        '
        'TXT_WaterDepth
        '
        Me.TXT_WaterDepth.Location = New System.Drawing.Point(345, 20)
        Me.TXT_WaterDepth.Name = "TXT_WaterDepth"
        Me.TXT_WaterDepth.Size = New System.Drawing.Size(68, 20)
        Me.TXT_WaterDepth.TabIndex = 7
        '
        'TXT_NofSamples
        '
        Me.TXT_NofSamples.Enabled = False
        Me.TXT_NofSamples.Location = New System.Drawing.Point(112, 50)
        Me.TXT_NofSamples.Name = "TXT_NofSamples"
        Me.TXT_NofSamples.Size = New System.Drawing.Size(56, 20)
        Me.TXT_NofSamples.TabIndex = 4
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(112, 20)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(109, 20)
        Me.TXT_Name.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 489)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1058, 88)
        Me.Panel1.TabIndex = 17
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Location = New System.Drawing.Point(880, 17)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(83, 44)
        Me.BTN_Ok.TabIndex = 11
        Me.BTN_Ok.Text = "Ok"
        Me.BTN_Ok.UseVisualStyleBackColor = True
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(969, 17)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(83, 44)
        Me.BTN_Cancel.TabIndex = 10
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CHK_Export_ALL)
        Me.GroupBox4.Controls.Add(Me.CHK_MergeAll)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.TXT_RANGE_PERCENT)
        Me.GroupBox4.Controls.Add(Me.CHK_ResetSoils)
        Me.GroupBox4.Controls.Add(Me.BTN_Export_ToSoils_Average)
        Me.GroupBox4.Controls.Add(Me.BTN_Export_To_SoilsMinusSTD)
        Me.GroupBox4.Controls.Add(Me.CHB2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.TXT_ElRef)
        Me.GroupBox4.Controls.Add(Me.CHB1)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(871, 70)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Export"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(433, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 16)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Lower%"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RANGE_PERCENT
        '
        Me.TXT_RANGE_PERCENT.Location = New System.Drawing.Point(510, 16)
        Me.TXT_RANGE_PERCENT.Name = "TXT_RANGE_PERCENT"
        Me.TXT_RANGE_PERCENT.Size = New System.Drawing.Size(68, 20)
        Me.TXT_RANGE_PERCENT.TabIndex = 27
        Me.TXT_RANGE_PERCENT.Text = "20"
        '
        'CHK_ResetSoils
        '
        Me.CHK_ResetSoils.AutoSize = True
        Me.CHK_ResetSoils.Location = New System.Drawing.Point(463, 45)
        Me.CHK_ResetSoils.Name = "CHK_ResetSoils"
        Me.CHK_ResetSoils.Size = New System.Drawing.Size(77, 17)
        Me.CHK_ResetSoils.TabIndex = 26
        Me.CHK_ResetSoils.Text = "Reset soils"
        Me.CHK_ResetSoils.UseVisualStyleBackColor = True
        '
        'BTN_Export_ToSoils_Average
        '
        Me.BTN_Export_ToSoils_Average.Location = New System.Drawing.Point(186, 43)
        Me.BTN_Export_ToSoils_Average.Name = "BTN_Export_ToSoils_Average"
        Me.BTN_Export_ToSoils_Average.Size = New System.Drawing.Size(244, 23)
        Me.BTN_Export_ToSoils_Average.TabIndex = 25
        Me.BTN_Export_ToSoils_Average.Tag = "0"
        Me.BTN_Export_ToSoils_Average.Text = "Export to soils average properties"
        Me.BTN_Export_ToSoils_Average.UseVisualStyleBackColor = True
        '
        'BTN_Export_To_SoilsMinusSTD
        '
        Me.BTN_Export_To_SoilsMinusSTD.Location = New System.Drawing.Point(186, 13)
        Me.BTN_Export_To_SoilsMinusSTD.Name = "BTN_Export_To_SoilsMinusSTD"
        Me.BTN_Export_To_SoilsMinusSTD.Size = New System.Drawing.Size(244, 23)
        Me.BTN_Export_To_SoilsMinusSTD.TabIndex = 24
        Me.BTN_Export_To_SoilsMinusSTD.Tag = "1"
        Me.BTN_Export_To_SoilsMinusSTD.Text = "Export to soils minus Standard Deviation"
        Me.BTN_Export_To_SoilsMinusSTD.UseVisualStyleBackColor = True
        '
        'CHB2
        '
        Me.CHB2.AutoSize = True
        Me.CHB2.Location = New System.Drawing.Point(598, 50)
        Me.CHB2.Name = "CHB2"
        Me.CHB2.Size = New System.Drawing.Size(126, 17)
        Me.CHB2.TabIndex = 23
        Me.CHB2.Text = "Use Rounded values"
        Me.CHB2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(817, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "m"
        '
        'TXT_ElRef
        '
        Me.TXT_ElRef.Location = New System.Drawing.Point(743, 16)
        Me.TXT_ElRef.Name = "TXT_ElRef"
        Me.TXT_ElRef.Size = New System.Drawing.Size(68, 20)
        Me.TXT_ElRef.TabIndex = 21
        '
        'CHB1
        '
        Me.CHB1.AutoSize = True
        Me.CHB1.Checked = True
        Me.CHB1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHB1.Location = New System.Drawing.Point(598, 14)
        Me.CHB1.Name = "CHB1"
        Me.CHB1.Size = New System.Drawing.Size(139, 30)
        Me.CHB1.TabIndex = 20
        Me.CHB1.Text = "Import Soil with specific " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Elevation Reference"
        Me.CHB1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.CHB1.UseVisualStyleBackColor = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Depth"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 60
        '
        'DGV_Gen
        '
        Me.DGV_Gen.AllowUserToAddRows = False
        Me.DGV_Gen.AllowUserToDeleteRows = False
        Me.DGV_Gen.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_Gen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Gen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.COL_qc, Me.COL_fs, Me.col_u2, Me.COL_qt, Me.COL_Rf, Me.COL_Q_t, Me.COL_Q_tn, Me.COL_Du, Me.COL_Bq, Me.COL_Fratio, Me.COL_St})
        Me.DGV_Gen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Gen.GridColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_Gen.Location = New System.Drawing.Point(3, 3)
        Me.DGV_Gen.Name = "DGV_Gen"
        Me.DGV_Gen.Size = New System.Drawing.Size(859, 350)
        Me.DGV_Gen.TabIndex = 5
        '
        'COL_qc
        '
        Me.COL_qc.HeaderText = "qc"
        Me.COL_qc.Name = "COL_qc"
        Me.COL_qc.Width = 60
        '
        'COL_fs
        '
        Me.COL_fs.HeaderText = "fs"
        Me.COL_fs.Name = "COL_fs"
        Me.COL_fs.Width = 60
        '
        'col_u2
        '
        Me.col_u2.HeaderText = "u2"
        Me.col_u2.Name = "col_u2"
        Me.col_u2.Width = 60
        '
        'COL_qt
        '
        Me.COL_qt.HeaderText = "qt"
        Me.COL_qt.Name = "COL_qt"
        Me.COL_qt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_qt.Width = 60
        '
        'COL_Rf
        '
        Me.COL_Rf.HeaderText = "Rf"
        Me.COL_Rf.Name = "COL_Rf"
        Me.COL_Rf.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Rf.Width = 60
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DGV_Gen)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(865, 356)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General Data"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TBC_CPT
        '
        Me.TBC_CPT.Controls.Add(Me.TabPage1)
        Me.TBC_CPT.Controls.Add(Me.TabPage2)
        Me.TBC_CPT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBC_CPT.Location = New System.Drawing.Point(3, 16)
        Me.TBC_CPT.Name = "TBC_CPT"
        Me.TBC_CPT.SelectedIndex = 0
        Me.TBC_CPT.Size = New System.Drawing.Size(873, 382)
        Me.TBC_CPT.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TBC_CPT)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(179, 88)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(879, 401)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "CPT Sample Properties"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CHK_Export_ALL
        '
        Me.CHK_Export_ALL.Location = New System.Drawing.Point(8, 16)
        Me.CHK_Export_ALL.Name = "CHK_Export_ALL"
        Me.CHK_Export_ALL.Size = New System.Drawing.Size(164, 20)
        Me.CHK_Export_ALL.TabIndex = 32
        Me.CHK_Export_ALL.Text = "Export all CPT logs"
        Me.CHK_Export_ALL.UseVisualStyleBackColor = True
        '
        'CHK_MergeAll
        '
        Me.CHK_MergeAll.Location = New System.Drawing.Point(7, 34)
        Me.CHK_MergeAll.Name = "CHK_MergeAll"
        Me.CHK_MergeAll.Size = New System.Drawing.Size(163, 44)
        Me.CHK_MergeAll.TabIndex = 31
        Me.CHK_MergeAll.Text = "Unify similar layers along different CPT records"
        Me.CHK_MergeAll.UseVisualStyleBackColor = True
        '
        'FRM_CPT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1058, 577)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "FRM_CPT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Available CPT logs"
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.DGV_Gen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TBC_CPT.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
