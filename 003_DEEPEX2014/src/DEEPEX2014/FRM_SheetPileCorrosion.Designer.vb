Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SheetPileCorrosion
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CBX_ApplyStage = New System.Windows.Forms.ComboBox
        Me.PAN_ApplyToStages = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.CBX_Stage2 = New System.Windows.Forms.ComboBox
        Me.CBX_Stage1 = New System.Windows.Forms.ComboBox
        Me.RB_Apply_FromStageToStage = New System.Windows.Forms.RadioButton
        Me.RB_Apply_ToStage = New System.Windows.Forms.RadioButton
        Me.RB_ApplyToAll = New System.Windows.Forms.RadioButton
        Me.Panel1 = New Elegant.Ui.Panel
        Me.BTNCancel = New Elegant.Ui.Button
        Me.BTNOk = New Elegant.Ui.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CHK_ExamineAllStages = New System.Windows.Forms.CheckBox
        Me.CHK_ExamineDesignLife = New System.Windows.Forms.CheckBox
        Me.GRB_2 = New System.Windows.Forms.GroupBox
        Me.CBX_AnalysisType = New System.Windows.Forms.ComboBox
        Me.TXT_DesignLife = New Elegant.Ui.TextBox
        Me.Label4 = New Elegant.Ui.Label
        Me.GRB_3A = New System.Windows.Forms.GroupBox
        Me.LAB_R3 = New System.Windows.Forms.Label
        Me.TXT_R3 = New Elegant.Ui.TextBox
        Me.Label8 = New Elegant.Ui.Label
        Me.LAB_R2 = New System.Windows.Forms.Label
        Me.TXT_R2 = New Elegant.Ui.TextBox
        Me.Label7 = New Elegant.Ui.Label
        Me.LAB_R1 = New System.Windows.Forms.Label
        Me.TXT_R1 = New Elegant.Ui.TextBox
        Me.Label5 = New Elegant.Ui.Label
        Me.GRB_3B = New System.Windows.Forms.GroupBox
        Me.LAB_DX3 = New System.Windows.Forms.Label
        Me.TXT_T3 = New Elegant.Ui.TextBox
        Me.Label6 = New Elegant.Ui.Label
        Me.LAB_DX2 = New System.Windows.Forms.Label
        Me.TXT_T2 = New Elegant.Ui.TextBox
        Me.Label10 = New Elegant.Ui.Label
        Me.LAB_DX1 = New System.Windows.Forms.Label
        Me.TXT_T1 = New Elegant.Ui.TextBox
        Me.Label12 = New Elegant.Ui.Label
        Me.PAN_COR = New System.Windows.Forms.Panel
        Me.GRB_5 = New System.Windows.Forms.GroupBox
        Me.PAN_PERCENT = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.TXT_MinPercent = New Elegant.Ui.TextBox
        Me.CHK_UseMinSectionPercent = New System.Windows.Forms.CheckBox
        Me.LAB_DX4 = New System.Windows.Forms.Label
        Me.TXT_MinT = New Elegant.Ui.TextBox
        Me.Label16 = New Elegant.Ui.Label
        Me.GRB_4 = New System.Windows.Forms.GroupBox
        Me.CHK_GWT_UseAbsolute = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.LAB_L4 = New System.Windows.Forms.Label
        Me.TXT_SPLASH_LOW = New Elegant.Ui.TextBox
        Me.LAB_L3 = New System.Windows.Forms.Label
        Me.TXT_SPLASH_HIGH = New Elegant.Ui.TextBox
        Me.Label9 = New Elegant.Ui.Label
        Me.LAB_L2 = New System.Windows.Forms.Label
        Me.TXT_GWT_LOW = New Elegant.Ui.TextBox
        Me.Label13 = New Elegant.Ui.Label
        Me.LAB_L1 = New System.Windows.Forms.Label
        Me.TXT_GWT_HIGH = New Elegant.Ui.TextBox
        Me.Label15 = New Elegant.Ui.Label
        Me.CHK_ApplyToAllSections = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_2.SuspendLayout()
        Me.GRB_3A.SuspendLayout()
        Me.GRB_3B.SuspendLayout()
        Me.PAN_COR.SuspendLayout()
        Me.GRB_5.SuspendLayout()
        Me.PAN_PERCENT.SuspendLayout()
        Me.GRB_4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 424)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(469, 139)
        Me.GroupBox1.TabIndex = 56
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply settings to stages"
        '
        'CBX_ApplyStage
        '
        Me.CBX_ApplyStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyStage.Enabled = False
        Me.CBX_ApplyStage.FormattingEnabled = True
        Me.CBX_ApplyStage.Location = New System.Drawing.Point(140, 46)
        Me.CBX_ApplyStage.Name = "CBX_ApplyStage"
        Me.CBX_ApplyStage.Size = New System.Drawing.Size(289, 21)
        Me.CBX_ApplyStage.TabIndex = 4
        '
        'PAN_ApplyToStages
        '
        Me.PAN_ApplyToStages.Controls.Add(Me.Label2)
        Me.PAN_ApplyToStages.Controls.Add(Me.Label1)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage2)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage1)
        Me.PAN_ApplyToStages.Enabled = False
        Me.PAN_ApplyToStages.Location = New System.Drawing.Point(121, 74)
        Me.PAN_ApplyToStages.Name = "PAN_ApplyToStages"
        Me.PAN_ApplyToStages.Size = New System.Drawing.Size(320, 58)
        Me.PAN_ApplyToStages.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 19)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "From stage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stage2
        '
        Me.CBX_Stage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage2.FormattingEnabled = True
        Me.CBX_Stage2.Location = New System.Drawing.Point(89, 30)
        Me.CBX_Stage2.Name = "CBX_Stage2"
        Me.CBX_Stage2.Size = New System.Drawing.Size(219, 21)
        Me.CBX_Stage2.TabIndex = 6
        '
        'CBX_Stage1
        '
        Me.CBX_Stage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage1.FormattingEnabled = True
        Me.CBX_Stage1.Location = New System.Drawing.Point(89, 3)
        Me.CBX_Stage1.Name = "CBX_Stage1"
        Me.CBX_Stage1.Size = New System.Drawing.Size(220, 21)
        Me.CBX_Stage1.TabIndex = 5
        '
        'RB_Apply_FromStageToStage
        '
        Me.RB_Apply_FromStageToStage.Location = New System.Drawing.Point(6, 74)
        Me.RB_Apply_FromStageToStage.Name = "RB_Apply_FromStageToStage"
        Me.RB_Apply_FromStageToStage.Size = New System.Drawing.Size(185, 20)
        Me.RB_Apply_FromStageToStage.TabIndex = 2
        Me.RB_Apply_FromStageToStage.Text = "Apply to stages"
        Me.RB_Apply_FromStageToStage.UseVisualStyleBackColor = True
        '
        'RB_Apply_ToStage
        '
        Me.RB_Apply_ToStage.Location = New System.Drawing.Point(6, 45)
        Me.RB_Apply_ToStage.Name = "RB_Apply_ToStage"
        Me.RB_Apply_ToStage.Size = New System.Drawing.Size(185, 21)
        Me.RB_Apply_ToStage.TabIndex = 1
        Me.RB_Apply_ToStage.Text = "Apply to one stage"
        Me.RB_Apply_ToStage.UseVisualStyleBackColor = True
        '
        'RB_ApplyToAll
        '
        Me.RB_ApplyToAll.AutoSize = True
        Me.RB_ApplyToAll.Checked = True
        Me.RB_ApplyToAll.Location = New System.Drawing.Point(6, 19)
        Me.RB_ApplyToAll.Name = "RB_ApplyToAll"
        Me.RB_ApplyToAll.Size = New System.Drawing.Size(110, 17)
        Me.RB_ApplyToAll.TabIndex = 0
        Me.RB_ApplyToAll.TabStop = True
        Me.RB_ApplyToAll.Text = "Apply to all stages"
        Me.RB_ApplyToAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 563)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(469, 31)
        Me.Panel1.TabIndex = 55
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "92120408-7020-422d-90d5-42d0cad3f9ab"
        Me.BTNCancel.Location = New System.Drawing.Point(370, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "d8007ffd-5a75-40a1-985b-96d3bfb8c7b6"
        Me.BTNOk.Location = New System.Drawing.Point(311, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_ExamineAllStages)
        Me.GroupBox2.Controls.Add(Me.CHK_ExamineDesignLife)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(469, 44)
        Me.GroupBox2.TabIndex = 57
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Consider Corrosion and Design Life"
        '
        'CHK_ExamineAllStages
        '
        Me.CHK_ExamineAllStages.Location = New System.Drawing.Point(293, 13)
        Me.CHK_ExamineAllStages.Name = "CHK_ExamineAllStages"
        Me.CHK_ExamineAllStages.Size = New System.Drawing.Size(164, 31)
        Me.CHK_ExamineAllStages.TabIndex = 1
        Me.CHK_ExamineAllStages.Text = "for all stages (usually selected for last stage only)"
        Me.CHK_ExamineAllStages.UseVisualStyleBackColor = True
        '
        'CHK_ExamineDesignLife
        '
        Me.CHK_ExamineDesignLife.AutoSize = True
        Me.CHK_ExamineDesignLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ExamineDesignLife.Location = New System.Drawing.Point(12, 19)
        Me.CHK_ExamineDesignLife.Name = "CHK_ExamineDesignLife"
        Me.CHK_ExamineDesignLife.Size = New System.Drawing.Size(135, 17)
        Me.CHK_ExamineDesignLife.TabIndex = 0
        Me.CHK_ExamineDesignLife.Text = "Examine design life"
        Me.CHK_ExamineDesignLife.UseVisualStyleBackColor = True
        '
        'GRB_2
        '
        Me.GRB_2.Controls.Add(Me.CHK_ApplyToAllSections)
        Me.GRB_2.Controls.Add(Me.CBX_AnalysisType)
        Me.GRB_2.Controls.Add(Me.TXT_DesignLife)
        Me.GRB_2.Controls.Add(Me.Label4)
        Me.GRB_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_2.Location = New System.Drawing.Point(0, 0)
        Me.GRB_2.Name = "GRB_2"
        Me.GRB_2.Size = New System.Drawing.Size(469, 59)
        Me.GRB_2.TabIndex = 58
        Me.GRB_2.TabStop = False
        Me.GRB_2.Text = "2. Design life"
        '
        'CBX_AnalysisType
        '
        Me.CBX_AnalysisType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_AnalysisType.FormattingEnabled = True
        Me.CBX_AnalysisType.Items.AddRange(New Object() {"Defined corrosion rates", "Defined thickness losses"})
        Me.CBX_AnalysisType.Location = New System.Drawing.Point(211, 16)
        Me.CBX_AnalysisType.Name = "CBX_AnalysisType"
        Me.CBX_AnalysisType.Size = New System.Drawing.Size(219, 21)
        Me.CBX_AnalysisType.TabIndex = 21
        '
        'TXT_DesignLife
        '
        Me.TXT_DesignLife.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesignLife.Id = "d23aa5b1-6803-4839-a05b-c436ce2f762b"
        Me.TXT_DesignLife.Location = New System.Drawing.Point(135, 16)
        Me.TXT_DesignLife.Name = "TXT_DesignLife"
        Me.TXT_DesignLife.Size = New System.Drawing.Size(56, 21)
        Me.TXT_DesignLife.TabIndex = 20
        Me.TXT_DesignLife.TextEditorWidth = 50
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.Location = New System.Drawing.Point(12, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 21)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Design life in years"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_3A
        '
        Me.GRB_3A.Controls.Add(Me.LAB_R3)
        Me.GRB_3A.Controls.Add(Me.TXT_R3)
        Me.GRB_3A.Controls.Add(Me.Label8)
        Me.GRB_3A.Controls.Add(Me.LAB_R2)
        Me.GRB_3A.Controls.Add(Me.TXT_R2)
        Me.GRB_3A.Controls.Add(Me.Label7)
        Me.GRB_3A.Controls.Add(Me.LAB_R1)
        Me.GRB_3A.Controls.Add(Me.TXT_R1)
        Me.GRB_3A.Controls.Add(Me.Label5)
        Me.GRB_3A.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_3A.Location = New System.Drawing.Point(0, 59)
        Me.GRB_3A.Name = "GRB_3A"
        Me.GRB_3A.Size = New System.Drawing.Size(469, 88)
        Me.GRB_3A.TabIndex = 59
        Me.GRB_3A.TabStop = False
        Me.GRB_3A.Text = "3.a Corrosion rates"
        Me.GRB_3A.Visible = False
        '
        'LAB_R3
        '
        Me.LAB_R3.AutoSize = True
        Me.LAB_R3.Location = New System.Drawing.Point(352, 68)
        Me.LAB_R3.Name = "LAB_R3"
        Me.LAB_R3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_R3.TabIndex = 29
        Me.LAB_R3.Text = "Label6"
        '
        'TXT_R3
        '
        Me.TXT_R3.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_R3.Id = "d8095869-b861-48c1-a3d4-e340933b0d27"
        Me.TXT_R3.Location = New System.Drawing.Point(293, 63)
        Me.TXT_R3.Name = "TXT_R3"
        Me.TXT_R3.Size = New System.Drawing.Size(56, 21)
        Me.TXT_R3.TabIndex = 28
        Me.TXT_R3.TextEditorWidth = 50
        '
        'Label8
        '
        Me.Label8.AutoSize = False
        Me.Label8.Location = New System.Drawing.Point(21, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(269, 21)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Corrosion rate in intertidal zone"
        Me.Label8.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_R2
        '
        Me.LAB_R2.AutoSize = True
        Me.LAB_R2.Location = New System.Drawing.Point(352, 45)
        Me.LAB_R2.Name = "LAB_R2"
        Me.LAB_R2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_R2.TabIndex = 26
        Me.LAB_R2.Text = "Label6"
        '
        'TXT_R2
        '
        Me.TXT_R2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_R2.Id = "7789ddd3-a237-4fec-b0ba-f0213032e9f1"
        Me.TXT_R2.Location = New System.Drawing.Point(293, 40)
        Me.TXT_R2.Name = "TXT_R2"
        Me.TXT_R2.Size = New System.Drawing.Size(56, 21)
        Me.TXT_R2.TabIndex = 25
        Me.TXT_R2.TextEditorWidth = 50
        '
        'Label7
        '
        Me.Label7.AutoSize = False
        Me.Label7.Location = New System.Drawing.Point(21, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(269, 21)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Corrosion rate in soil"
        Me.Label7.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_R1
        '
        Me.LAB_R1.AutoSize = True
        Me.LAB_R1.Location = New System.Drawing.Point(352, 21)
        Me.LAB_R1.Name = "LAB_R1"
        Me.LAB_R1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_R1.TabIndex = 23
        Me.LAB_R1.Text = "Label6"
        '
        'TXT_R1
        '
        Me.TXT_R1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_R1.Id = "50e2ca55-ad24-4542-b231-180ce7d51668"
        Me.TXT_R1.Location = New System.Drawing.Point(293, 16)
        Me.TXT_R1.Name = "TXT_R1"
        Me.TXT_R1.Size = New System.Drawing.Size(56, 21)
        Me.TXT_R1.TabIndex = 22
        Me.TXT_R1.TextEditorWidth = 50
        '
        'Label5
        '
        Me.Label5.AutoSize = False
        Me.Label5.Location = New System.Drawing.Point(21, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(269, 21)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Corrosion rate in splash zone (high attack)"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_3B
        '
        Me.GRB_3B.Controls.Add(Me.LAB_DX3)
        Me.GRB_3B.Controls.Add(Me.TXT_T3)
        Me.GRB_3B.Controls.Add(Me.Label6)
        Me.GRB_3B.Controls.Add(Me.LAB_DX2)
        Me.GRB_3B.Controls.Add(Me.TXT_T2)
        Me.GRB_3B.Controls.Add(Me.Label10)
        Me.GRB_3B.Controls.Add(Me.LAB_DX1)
        Me.GRB_3B.Controls.Add(Me.TXT_T1)
        Me.GRB_3B.Controls.Add(Me.Label12)
        Me.GRB_3B.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_3B.Location = New System.Drawing.Point(0, 147)
        Me.GRB_3B.Name = "GRB_3B"
        Me.GRB_3B.Size = New System.Drawing.Size(469, 88)
        Me.GRB_3B.TabIndex = 60
        Me.GRB_3B.TabStop = False
        Me.GRB_3B.Text = "3.b Corrosion thickness loss specified"
        Me.GRB_3B.Visible = False
        '
        'LAB_DX3
        '
        Me.LAB_DX3.AutoSize = True
        Me.LAB_DX3.Location = New System.Drawing.Point(352, 68)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX3.TabIndex = 29
        Me.LAB_DX3.Text = "Label6"
        '
        'TXT_T3
        '
        Me.TXT_T3.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T3.Id = "c3f43e55-db63-483e-a28d-7aa44b62f28a"
        Me.TXT_T3.Location = New System.Drawing.Point(293, 63)
        Me.TXT_T3.Name = "TXT_T3"
        Me.TXT_T3.Size = New System.Drawing.Size(56, 21)
        Me.TXT_T3.TabIndex = 28
        Me.TXT_T3.TextEditorWidth = 50
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.Location = New System.Drawing.Point(21, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(269, 21)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Thickness loss in intertidal zone"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX2
        '
        Me.LAB_DX2.AutoSize = True
        Me.LAB_DX2.Location = New System.Drawing.Point(352, 45)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX2.TabIndex = 26
        Me.LAB_DX2.Text = "Label6"
        '
        'TXT_T2
        '
        Me.TXT_T2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T2.Id = "87abaefb-d019-4b10-9e94-349b54bb9506"
        Me.TXT_T2.Location = New System.Drawing.Point(293, 40)
        Me.TXT_T2.Name = "TXT_T2"
        Me.TXT_T2.Size = New System.Drawing.Size(56, 21)
        Me.TXT_T2.TabIndex = 25
        Me.TXT_T2.TextEditorWidth = 50
        '
        'Label10
        '
        Me.Label10.AutoSize = False
        Me.Label10.Location = New System.Drawing.Point(21, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(269, 21)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Thickness loss in soil"
        Me.Label10.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX1
        '
        Me.LAB_DX1.AutoSize = True
        Me.LAB_DX1.Location = New System.Drawing.Point(352, 21)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX1.TabIndex = 23
        Me.LAB_DX1.Text = "Label6"
        '
        'TXT_T1
        '
        Me.TXT_T1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_T1.Id = "603222b5-3883-4616-b890-24cc7d2be5a5"
        Me.TXT_T1.Location = New System.Drawing.Point(293, 16)
        Me.TXT_T1.Name = "TXT_T1"
        Me.TXT_T1.Size = New System.Drawing.Size(56, 21)
        Me.TXT_T1.TabIndex = 22
        Me.TXT_T1.TextEditorWidth = 50
        '
        'Label12
        '
        Me.Label12.AutoSize = False
        Me.Label12.Location = New System.Drawing.Point(21, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(269, 21)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Thickness loss in splash zone (high attack)"
        Me.Label12.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_COR
        '
        Me.PAN_COR.Controls.Add(Me.GRB_5)
        Me.PAN_COR.Controls.Add(Me.GRB_4)
        Me.PAN_COR.Controls.Add(Me.GRB_3B)
        Me.PAN_COR.Controls.Add(Me.GRB_3A)
        Me.PAN_COR.Controls.Add(Me.GRB_2)
        Me.PAN_COR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_COR.Enabled = False
        Me.PAN_COR.Location = New System.Drawing.Point(0, 44)
        Me.PAN_COR.Name = "PAN_COR"
        Me.PAN_COR.Size = New System.Drawing.Size(469, 380)
        Me.PAN_COR.TabIndex = 61
        '
        'GRB_5
        '
        Me.GRB_5.Controls.Add(Me.PAN_PERCENT)
        Me.GRB_5.Controls.Add(Me.CHK_UseMinSectionPercent)
        Me.GRB_5.Controls.Add(Me.LAB_DX4)
        Me.GRB_5.Controls.Add(Me.TXT_MinT)
        Me.GRB_5.Controls.Add(Me.Label16)
        Me.GRB_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_5.Location = New System.Drawing.Point(0, 325)
        Me.GRB_5.Name = "GRB_5"
        Me.GRB_5.Size = New System.Drawing.Size(469, 55)
        Me.GRB_5.TabIndex = 62
        Me.GRB_5.TabStop = False
        Me.GRB_5.Text = "5. Thickness requirements"
        '
        'PAN_PERCENT
        '
        Me.PAN_PERCENT.Controls.Add(Me.Label3)
        Me.PAN_PERCENT.Controls.Add(Me.TXT_MinPercent)
        Me.PAN_PERCENT.Location = New System.Drawing.Point(5, 58)
        Me.PAN_PERCENT.Name = "PAN_PERCENT"
        Me.PAN_PERCENT.Size = New System.Drawing.Size(452, 45)
        Me.PAN_PERCENT.TabIndex = 36
        Me.PAN_PERCENT.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(239, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "%"
        '
        'TXT_MinPercent
        '
        Me.TXT_MinPercent.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MinPercent.Id = "a56b5d6d-5673-4272-ba5f-669e050cf761"
        Me.TXT_MinPercent.Location = New System.Drawing.Point(179, 5)
        Me.TXT_MinPercent.Name = "TXT_MinPercent"
        Me.TXT_MinPercent.Size = New System.Drawing.Size(56, 21)
        Me.TXT_MinPercent.TabIndex = 27
        Me.TXT_MinPercent.TextEditorWidth = 50
        '
        'CHK_UseMinSectionPercent
        '
        Me.CHK_UseMinSectionPercent.Location = New System.Drawing.Point(12, 40)
        Me.CHK_UseMinSectionPercent.Name = "CHK_UseMinSectionPercent"
        Me.CHK_UseMinSectionPercent.Size = New System.Drawing.Size(429, 20)
        Me.CHK_UseMinSectionPercent.TabIndex = 35
        Me.CHK_UseMinSectionPercent.Text = "Examine minimum section properties percentage (i.e. Florida DOT 85%)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CHK_UseMinSectionPercent.UseVisualStyleBackColor = True
        '
        'LAB_DX4
        '
        Me.LAB_DX4.AutoSize = True
        Me.LAB_DX4.Location = New System.Drawing.Point(244, 21)
        Me.LAB_DX4.Name = "LAB_DX4"
        Me.LAB_DX4.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX4.TabIndex = 26
        Me.LAB_DX4.Text = "Label6"
        '
        'TXT_MinT
        '
        Me.TXT_MinT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MinT.Id = "74357c36-a50c-47b9-9a5c-9df89afe7614"
        Me.TXT_MinT.Location = New System.Drawing.Point(184, 16)
        Me.TXT_MinT.Name = "TXT_MinT"
        Me.TXT_MinT.Size = New System.Drawing.Size(56, 21)
        Me.TXT_MinT.TabIndex = 25
        Me.TXT_MinT.TextEditorWidth = 50
        '
        'Label16
        '
        Me.Label16.AutoSize = False
        Me.Label16.Location = New System.Drawing.Point(10, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(170, 21)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Min. recommended thickness"
        Me.Label16.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_4
        '
        Me.GRB_4.Controls.Add(Me.CHK_GWT_UseAbsolute)
        Me.GRB_4.Controls.Add(Me.Label14)
        Me.GRB_4.Controls.Add(Me.Label11)
        Me.GRB_4.Controls.Add(Me.LAB_L4)
        Me.GRB_4.Controls.Add(Me.TXT_SPLASH_LOW)
        Me.GRB_4.Controls.Add(Me.LAB_L3)
        Me.GRB_4.Controls.Add(Me.TXT_SPLASH_HIGH)
        Me.GRB_4.Controls.Add(Me.Label9)
        Me.GRB_4.Controls.Add(Me.LAB_L2)
        Me.GRB_4.Controls.Add(Me.TXT_GWT_LOW)
        Me.GRB_4.Controls.Add(Me.Label13)
        Me.GRB_4.Controls.Add(Me.LAB_L1)
        Me.GRB_4.Controls.Add(Me.TXT_GWT_HIGH)
        Me.GRB_4.Controls.Add(Me.Label15)
        Me.GRB_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_4.Location = New System.Drawing.Point(0, 235)
        Me.GRB_4.Name = "GRB_4"
        Me.GRB_4.Size = New System.Drawing.Size(469, 90)
        Me.GRB_4.TabIndex = 61
        Me.GRB_4.TabStop = False
        Me.GRB_4.Text = "4. Water elevations (relative or absolute)"
        '
        'CHK_GWT_UseAbsolute
        '
        Me.CHK_GWT_UseAbsolute.Location = New System.Drawing.Point(12, 16)
        Me.CHK_GWT_UseAbsolute.Name = "CHK_GWT_UseAbsolute"
        Me.CHK_GWT_UseAbsolute.Size = New System.Drawing.Size(267, 20)
        Me.CHK_GWT_UseAbsolute.TabIndex = 34
        Me.CHK_GWT_UseAbsolute.Text = "Use absolute water elevations"
        Me.CHK_GWT_UseAbsolute.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(297, 65)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(10, 13)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "-"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(296, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(13, 13)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "+"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(371, 66)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L4.TabIndex = 31
        Me.LAB_L4.Text = "Label6"
        '
        'TXT_SPLASH_LOW
        '
        Me.TXT_SPLASH_LOW.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SPLASH_LOW.Id = "0a41b112-6857-492e-be0a-dadf22ec3119"
        Me.TXT_SPLASH_LOW.Location = New System.Drawing.Point(311, 61)
        Me.TXT_SPLASH_LOW.Name = "TXT_SPLASH_LOW"
        Me.TXT_SPLASH_LOW.Size = New System.Drawing.Size(56, 21)
        Me.TXT_SPLASH_LOW.TabIndex = 30
        Me.TXT_SPLASH_LOW.TextEditorWidth = 50
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(371, 43)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L3.TabIndex = 29
        Me.LAB_L3.Text = "Label6"
        '
        'TXT_SPLASH_HIGH
        '
        Me.TXT_SPLASH_HIGH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SPLASH_HIGH.Id = "96b1e2b3-1ab1-4ddc-a3b7-50e923fddf97"
        Me.TXT_SPLASH_HIGH.Location = New System.Drawing.Point(311, 38)
        Me.TXT_SPLASH_HIGH.Name = "TXT_SPLASH_HIGH"
        Me.TXT_SPLASH_HIGH.Size = New System.Drawing.Size(56, 21)
        Me.TXT_SPLASH_HIGH.TabIndex = 28
        Me.TXT_SPLASH_HIGH.TextEditorWidth = 50
        '
        'Label9
        '
        Me.Label9.AutoSize = False
        Me.Label9.Location = New System.Drawing.Point(297, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 21)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Splash depth"
        Me.Label9.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(244, 65)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 26
        Me.LAB_L2.Text = "Label6"
        '
        'TXT_GWT_LOW
        '
        Me.TXT_GWT_LOW.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_GWT_LOW.Id = "4f37a4ff-ad23-49a4-993d-ab7817324876"
        Me.TXT_GWT_LOW.Location = New System.Drawing.Point(184, 60)
        Me.TXT_GWT_LOW.Name = "TXT_GWT_LOW"
        Me.TXT_GWT_LOW.Size = New System.Drawing.Size(56, 21)
        Me.TXT_GWT_LOW.TabIndex = 25
        Me.TXT_GWT_LOW.TextEditorWidth = 50
        '
        'Label13
        '
        Me.Label13.AutoSize = False
        Me.Label13.Location = New System.Drawing.Point(10, 61)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(170, 21)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Low water table"
        Me.Label13.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(244, 42)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 23
        Me.LAB_L1.Text = "Label6"
        '
        'TXT_GWT_HIGH
        '
        Me.TXT_GWT_HIGH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_GWT_HIGH.Id = "4de1afb7-3877-4aff-a7b3-11f50592af8e"
        Me.TXT_GWT_HIGH.Location = New System.Drawing.Point(184, 37)
        Me.TXT_GWT_HIGH.Name = "TXT_GWT_HIGH"
        Me.TXT_GWT_HIGH.Size = New System.Drawing.Size(56, 21)
        Me.TXT_GWT_HIGH.TabIndex = 22
        Me.TXT_GWT_HIGH.TextEditorWidth = 50
        '
        'Label15
        '
        Me.Label15.AutoSize = False
        Me.Label15.Location = New System.Drawing.Point(10, 37)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(170, 21)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Mean high water"
        Me.Label15.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ApplyToAllSections
        '
        Me.CHK_ApplyToAllSections.AutoSize = True
        Me.CHK_ApplyToAllSections.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ApplyToAllSections.Location = New System.Drawing.Point(12, 40)
        Me.CHK_ApplyToAllSections.Name = "CHK_ApplyToAllSections"
        Me.CHK_ApplyToAllSections.Size = New System.Drawing.Size(419, 16)
        Me.CHK_ApplyToAllSections.TabIndex = 22
        Me.CHK_ApplyToAllSections.Text = "Apply to all steel sections including ones covered by concrete (not including cus" & _
            "tom RC sections)"
        Me.CHK_ApplyToAllSections.UseVisualStyleBackColor = True
        '
        'FRM_SheetPileCorrosion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(469, 594)
        Me.Controls.Add(Me.PAN_COR)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SheetPileCorrosion"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Steel Section Corrosion Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GRB_2.ResumeLayout(False)
        Me.GRB_2.PerformLayout()
        Me.GRB_3A.ResumeLayout(False)
        Me.GRB_3A.PerformLayout()
        Me.GRB_3B.ResumeLayout(False)
        Me.GRB_3B.PerformLayout()
        Me.PAN_COR.ResumeLayout(False)
        Me.GRB_5.ResumeLayout(False)
        Me.GRB_5.PerformLayout()
        Me.PAN_PERCENT.ResumeLayout(False)
        Me.PAN_PERCENT.PerformLayout()
        Me.GRB_4.ResumeLayout(False)
        Me.GRB_4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ApplyStage As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ApplyToStages As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Stage2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Stage1 As System.Windows.Forms.ComboBox
    Friend WithEvents RB_Apply_FromStageToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Apply_ToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ApplyToAll As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_ExamineAllStages As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ExamineDesignLife As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_DesignLife As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents CBX_AnalysisType As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_3A As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_R3 As System.Windows.Forms.Label
    Friend WithEvents TXT_R3 As Elegant.Ui.TextBox
    Friend WithEvents Label8 As Elegant.Ui.Label
    Friend WithEvents LAB_R2 As System.Windows.Forms.Label
    Friend WithEvents TXT_R2 As Elegant.Ui.TextBox
    Friend WithEvents Label7 As Elegant.Ui.Label
    Friend WithEvents LAB_R1 As System.Windows.Forms.Label
    Friend WithEvents TXT_R1 As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents GRB_3B As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents TXT_T3 As Elegant.Ui.TextBox
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_T2 As Elegant.Ui.TextBox
    Friend WithEvents Label10 As Elegant.Ui.Label
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_T1 As Elegant.Ui.TextBox
    Friend WithEvents Label12 As Elegant.Ui.Label
    Friend WithEvents PAN_COR As System.Windows.Forms.Panel
    Friend WithEvents GRB_4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPLASH_LOW As Elegant.Ui.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPLASH_HIGH As Elegant.Ui.TextBox
    Friend WithEvents Label9 As Elegant.Ui.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_GWT_LOW As Elegant.Ui.TextBox
    Friend WithEvents Label13 As Elegant.Ui.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_GWT_HIGH As Elegant.Ui.TextBox
    Friend WithEvents Label15 As Elegant.Ui.Label
    Friend WithEvents CHK_GWT_UseAbsolute As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_5 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_PERCENT As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseMinSectionPercent As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_DX4 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinT As Elegant.Ui.TextBox
    Friend WithEvents Label16 As Elegant.Ui.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinPercent As Elegant.Ui.TextBox
    Friend WithEvents CHK_ApplyToAllSections As System.Windows.Forms.CheckBox
End Class
End Namespace
