Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_AutoThrustCalculations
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_ApplyStage = New System.Windows.Forms.ComboBox()
        Me.PAN_ApplyToStages = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Stage2 = New System.Windows.Forms.ComboBox()
        Me.CBX_Stage1 = New System.Windows.Forms.ComboBox()
        Me.RB_Apply_FromStageToStage = New System.Windows.Forms.RadioButton()
        Me.RB_Apply_ToStage = New System.Windows.Forms.RadioButton()
        Me.RB_ApplyToAll = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_SearchAlgo = New System.Windows.Forms.ComboBox()
        Me.CHK_ForceWedge = New Elegant.Ui.CheckBox()
        Me.CBX_CulmansApproach = New System.Windows.Forms.ComboBox()
        Me.PAN_THETA = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_THETA = New Elegant.Ui.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CHK_UseDistributionAngleAct = New System.Windows.Forms.CheckBox()
        Me.CBX_WedgeAnalysisType = New System.Windows.Forms.ComboBox()
        Me.CHK_Wedge_ACT = New Elegant.Ui.CheckBox()
        Me.GRB_2A = New System.Windows.Forms.GroupBox()
        Me.CBX_SmoothingActive = New System.Windows.Forms.ComboBox()
        Me.PAN_STEP_INCREMENT = New System.Windows.Forms.Panel()
        Me.TXT_StepIncrement = New Elegant.Ui.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CBX_IncrementType = New System.Windows.Forms.ComboBox()
        Me.CHK_IncludeNailsInAct = New System.Windows.Forms.CheckBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_DZ = New Elegant.Ui.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_Dxi = New Elegant.Ui.TextBox()
        Me.PAN_2 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_XmaxM = New Elegant.Ui.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_AUTOKa_Xmin_M = New Elegant.Ui.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_Np = New Elegant.Ui.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_DXtol = New Elegant.Ui.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GRB_2B = New System.Windows.Forms.GroupBox()
        Me.CBX_SmoothingPassive = New System.Windows.Forms.ComboBox()
        Me.CHK_IncludeNailsInPass = New System.Windows.Forms.CheckBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_DZ = New Elegant.Ui.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_Dxi = New Elegant.Ui.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_XmaxM = New Elegant.Ui.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_AUTOKp_Xmin_M = New Elegant.Ui.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_Np = New Elegant.Ui.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_DXtol = New Elegant.Ui.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GRB_2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TXT_WpassMax = New Elegant.Ui.TextBox()
        Me.TXT_WpassMIN = New Elegant.Ui.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TXT_WactMAX = New Elegant.Ui.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_WactMIN = New Elegant.Ui.TextBox()
        Me.GRB_ACT_SMOOTH = New System.Windows.Forms.GroupBox()
        Me.PAN_ErrorCorAct = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_ActErrorLimit = New Elegant.Ui.TextBox()
        Me.CHK_Act_RemoveExtremes = New System.Windows.Forms.CheckBox()
        Me.CHK_UseActiveSmoothing = New Elegant.Ui.CheckBox()
        Me.CHK_UseRatingMethod = New System.Windows.Forms.CheckBox()
        Me.CHK_OptimizeWedge = New Elegant.Ui.CheckBox()
        Me.CHK_SmoothPassivePressures = New Elegant.Ui.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_THETA.SuspendLayout()
        Me.GRB_2A.SuspendLayout()
        Me.PAN_STEP_INCREMENT.SuspendLayout()
        Me.PAN_2.SuspendLayout()
        Me.GRB_2B.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GRB_2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GRB_ACT_SMOOTH.SuspendLayout()
        Me.PAN_ErrorCorAct.SuspendLayout()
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
        Me.GroupBox1.Location = New System.Drawing.Point(0, 446)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(728, 131)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply settings to stages"
        '
        'CBX_ApplyStage
        '
        Me.CBX_ApplyStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyStage.Enabled = False
        Me.CBX_ApplyStage.FormattingEnabled = True
        Me.CBX_ApplyStage.Location = New System.Drawing.Point(140, 40)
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
        Me.PAN_ApplyToStages.Location = New System.Drawing.Point(121, 68)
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
        Me.RB_Apply_FromStageToStage.Location = New System.Drawing.Point(6, 68)
        Me.RB_Apply_FromStageToStage.Name = "RB_Apply_FromStageToStage"
        Me.RB_Apply_FromStageToStage.Size = New System.Drawing.Size(185, 20)
        Me.RB_Apply_FromStageToStage.TabIndex = 2
        Me.RB_Apply_FromStageToStage.Text = "Apply to stages"
        Me.RB_Apply_FromStageToStage.UseVisualStyleBackColor = True
        '
        'RB_Apply_ToStage
        '
        Me.RB_Apply_ToStage.Location = New System.Drawing.Point(6, 39)
        Me.RB_Apply_ToStage.Name = "RB_Apply_ToStage"
        Me.RB_Apply_ToStage.Size = New System.Drawing.Size(128, 21)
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
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 577)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 31)
        Me.Panel1.TabIndex = 53
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "cd764936-9456-44dc-87cd-3957d3617d40"
        Me.BTNCancel.Location = New System.Drawing.Point(657, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "7dda281e-b8a2-44d1-81f2-285c05a98c4a"
        Me.BTNOk.Location = New System.Drawing.Point(573, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_SearchAlgo)
        Me.GroupBox2.Controls.Add(Me.CHK_ForceWedge)
        Me.GroupBox2.Controls.Add(Me.CBX_CulmansApproach)
        Me.GroupBox2.Controls.Add(Me.PAN_THETA)
        Me.GroupBox2.Controls.Add(Me.CHK_UseDistributionAngleAct)
        Me.GroupBox2.Controls.Add(Me.CBX_WedgeAnalysisType)
        Me.GroupBox2.Controls.Add(Me.CHK_Wedge_ACT)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(728, 127)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Analysis type (when ground surface is irregular)"
        '
        'CBX_SearchAlgo
        '
        Me.CBX_SearchAlgo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SearchAlgo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBX_SearchAlgo.FormattingEnabled = True
        Me.CBX_SearchAlgo.Items.AddRange(New Object() {"Random genetic evolution", "Simulated annealing", "Particle swarm"})
        Me.CBX_SearchAlgo.Location = New System.Drawing.Point(348, 43)
        Me.CBX_SearchAlgo.Name = "CBX_SearchAlgo"
        Me.CBX_SearchAlgo.Size = New System.Drawing.Size(275, 21)
        Me.CBX_SearchAlgo.TabIndex = 24
        Me.CBX_SearchAlgo.Visible = False
        '
        'CHK_ForceWedge
        '
        Me.CHK_ForceWedge.Id = "9524e8ce-7d5f-42f3-af47-5c5a771b21bf"
        Me.CHK_ForceWedge.Location = New System.Drawing.Point(380, 92)
        Me.CHK_ForceWedge.Name = "CHK_ForceWedge"
        Me.CHK_ForceWedge.Size = New System.Drawing.Size(288, 29)
        Me.CHK_ForceWedge.TabIndex = 20
        Me.CHK_ForceWedge.Text = "Use passive force search for all cases "
        '
        'CBX_CulmansApproach
        '
        Me.CBX_CulmansApproach.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CulmansApproach.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBX_CulmansApproach.FormattingEnabled = True
        Me.CBX_CulmansApproach.Items.AddRange(New Object() {"Accelerated method (slope stability slices)", "Traditional approach (slower)", "Accelerated method (Newton Rapson)"})
        Me.CBX_CulmansApproach.Location = New System.Drawing.Point(12, 43)
        Me.CBX_CulmansApproach.Name = "CBX_CulmansApproach"
        Me.CBX_CulmansApproach.Size = New System.Drawing.Size(330, 21)
        Me.CBX_CulmansApproach.TabIndex = 8
        Me.CBX_CulmansApproach.Visible = False
        '
        'PAN_THETA
        '
        Me.PAN_THETA.Controls.Add(Me.Label20)
        Me.PAN_THETA.Controls.Add(Me.TXT_THETA)
        Me.PAN_THETA.Controls.Add(Me.Label17)
        Me.PAN_THETA.Location = New System.Drawing.Point(348, 65)
        Me.PAN_THETA.Name = "PAN_THETA"
        Me.PAN_THETA.Size = New System.Drawing.Size(275, 30)
        Me.PAN_THETA.TabIndex = 7
        Me.PAN_THETA.Visible = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label20.Location = New System.Drawing.Point(233, 3)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(39, 19)
        Me.Label20.TabIndex = 63
        Me.Label20.Text = "deg"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_THETA
        '
        Me.TXT_THETA.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_THETA.Id = "8304e277-889c-4f00-95e8-ffa487303428"
        Me.TXT_THETA.Location = New System.Drawing.Point(179, 3)
        Me.TXT_THETA.Name = "TXT_THETA"
        Me.TXT_THETA.Size = New System.Drawing.Size(50, 21)
        Me.TXT_THETA.TabIndex = 54
        Me.TXT_THETA.Text = "4"
        Me.TXT_THETA.TextEditorWidth = 44
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label17.Location = New System.Drawing.Point(3, 3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(171, 19)
        Me.Label17.TabIndex = 53
        Me.Label17.Text = "Angle from horizontal"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CHK_UseDistributionAngleAct
        '
        Me.CHK_UseDistributionAngleAct.AutoSize = True
        Me.CHK_UseDistributionAngleAct.Location = New System.Drawing.Point(6, 68)
        Me.CHK_UseDistributionAngleAct.Name = "CHK_UseDistributionAngleAct"
        Me.CHK_UseDistributionAngleAct.Size = New System.Drawing.Size(322, 17)
        Me.CHK_UseDistributionAngleAct.TabIndex = 6
        Me.CHK_UseDistributionAngleAct.Text = "Use distribution angle approach for active pressures"
        Me.CHK_UseDistributionAngleAct.UseVisualStyleBackColor = True
        '
        'CBX_WedgeAnalysisType
        '
        Me.CBX_WedgeAnalysisType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WedgeAnalysisType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBX_WedgeAnalysisType.FormattingEnabled = True
        Me.CBX_WedgeAnalysisType.Items.AddRange(New Object() {"Culman's method - Linear wedge search between specified limits to determine Ka-Kp th" & _
                        "rust", "Automatic search with non-linear surfaces"})
        Me.CBX_WedgeAnalysisType.Location = New System.Drawing.Point(12, 19)
        Me.CBX_WedgeAnalysisType.Name = "CBX_WedgeAnalysisType"
        Me.CBX_WedgeAnalysisType.Size = New System.Drawing.Size(611, 21)
        Me.CBX_WedgeAnalysisType.TabIndex = 5
        '
        'CHK_Wedge_ACT
        '
        Me.CHK_Wedge_ACT.Id = "0290b239-63aa-4060-a199-9250f5e663eb"
        Me.CHK_Wedge_ACT.Location = New System.Drawing.Point(6, 94)
        Me.CHK_Wedge_ACT.Name = "CHK_Wedge_ACT"
        Me.CHK_Wedge_ACT.Size = New System.Drawing.Size(336, 25)
        Me.CHK_Wedge_ACT.TabIndex = 23
        Me.CHK_Wedge_ACT.Text = "Use active force search for all cases (even for horizontal ground)"
        '
        'GRB_2A
        '
        Me.GRB_2A.Controls.Add(Me.CBX_SmoothingActive)
        Me.GRB_2A.Controls.Add(Me.PAN_STEP_INCREMENT)
        Me.GRB_2A.Controls.Add(Me.CBX_IncrementType)
        Me.GRB_2A.Controls.Add(Me.CHK_IncludeNailsInAct)
        Me.GRB_2A.Controls.Add(Me.LAB_L5)
        Me.GRB_2A.Controls.Add(Me.TXT_AutoKa_DZ)
        Me.GRB_2A.Controls.Add(Me.Label18)
        Me.GRB_2A.Controls.Add(Me.LAB_L2)
        Me.GRB_2A.Controls.Add(Me.LAB_L1)
        Me.GRB_2A.Controls.Add(Me.TXT_AutoKa_Dxi)
        Me.GRB_2A.Controls.Add(Me.PAN_2)
        Me.GRB_2A.Controls.Add(Me.Label6)
        Me.GRB_2A.Controls.Add(Me.TXT_AutoKa_Np)
        Me.GRB_2A.Controls.Add(Me.Label5)
        Me.GRB_2A.Controls.Add(Me.TXT_AutoKa_DXtol)
        Me.GRB_2A.Controls.Add(Me.Label7)
        Me.GRB_2A.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_2A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_2A.Location = New System.Drawing.Point(441, 127)
        Me.GRB_2A.Name = "GRB_2A"
        Me.GRB_2A.Size = New System.Drawing.Size(319, 319)
        Me.GRB_2A.TabIndex = 56
        Me.GRB_2A.TabStop = False
        Me.GRB_2A.Text = "2.A: Active Pressure Search Options"
        '
        'CBX_SmoothingActive
        '
        Me.CBX_SmoothingActive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SmoothingActive.FormattingEnabled = True
        Me.CBX_SmoothingActive.Items.AddRange(New Object() {"No pressure smoothing", "Iterative pressure smoothing"})
        Me.CBX_SmoothingActive.Location = New System.Drawing.Point(15, 263)
        Me.CBX_SmoothingActive.Name = "CBX_SmoothingActive"
        Me.CBX_SmoothingActive.Size = New System.Drawing.Size(290, 21)
        Me.CBX_SmoothingActive.TabIndex = 70
        '
        'PAN_STEP_INCREMENT
        '
        Me.PAN_STEP_INCREMENT.Controls.Add(Me.TXT_StepIncrement)
        Me.PAN_STEP_INCREMENT.Controls.Add(Me.Label21)
        Me.PAN_STEP_INCREMENT.Location = New System.Drawing.Point(5, 224)
        Me.PAN_STEP_INCREMENT.Name = "PAN_STEP_INCREMENT"
        Me.PAN_STEP_INCREMENT.Size = New System.Drawing.Size(310, 33)
        Me.PAN_STEP_INCREMENT.TabIndex = 69
        Me.PAN_STEP_INCREMENT.Visible = False
        '
        'TXT_StepIncrement
        '
        Me.TXT_StepIncrement.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StepIncrement.Id = "0e462a25-497d-4417-9b55-67c77aa3321f"
        Me.TXT_StepIncrement.Location = New System.Drawing.Point(137, 1)
        Me.TXT_StepIncrement.Name = "TXT_StepIncrement"
        Me.TXT_StepIncrement.Size = New System.Drawing.Size(50, 21)
        Me.TXT_StepIncrement.TabIndex = 63
        Me.TXT_StepIncrement.Text = "1.05"
        Me.TXT_StepIncrement.TextEditorWidth = 44
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label21.Location = New System.Drawing.Point(3, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(129, 19)
        Me.Label21.TabIndex = 62
        Me.Label21.Text = "Increment factor"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CBX_IncrementType
        '
        Me.CBX_IncrementType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_IncrementType.FormattingEnabled = True
        Me.CBX_IncrementType.Items.AddRange(New Object() {"Equally space initial increments", "Exponential increments (denser closer to wall)"})
        Me.CBX_IncrementType.Location = New System.Drawing.Point(15, 201)
        Me.CBX_IncrementType.Name = "CBX_IncrementType"
        Me.CBX_IncrementType.Size = New System.Drawing.Size(290, 21)
        Me.CBX_IncrementType.TabIndex = 68
        '
        'CHK_IncludeNailsInAct
        '
        Me.CHK_IncludeNailsInAct.AutoSize = True
        Me.CHK_IncludeNailsInAct.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_IncludeNailsInAct.Location = New System.Drawing.Point(3, 299)
        Me.CHK_IncludeNailsInAct.Name = "CHK_IncludeNailsInAct"
        Me.CHK_IncludeNailsInAct.Size = New System.Drawing.Size(313, 17)
        Me.CHK_IncludeNailsInAct.TabIndex = 67
        Me.CHK_IncludeNailsInAct.Text = "Include nails to reduce active thrust"
        Me.CHK_IncludeNailsInAct.UseVisualStyleBackColor = True
        '
        'LAB_L5
        '
        Me.LAB_L5.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L5.Location = New System.Drawing.Point(195, 179)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L5.TabIndex = 62
        Me.LAB_L5.Text = "ft"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKa_DZ
        '
        Me.TXT_AutoKa_DZ.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_DZ.Id = "bfda539c-c4fa-42ed-80ec-a49e8ff682bb"
        Me.TXT_AutoKa_DZ.Location = New System.Drawing.Point(141, 177)
        Me.TXT_AutoKa_DZ.Name = "TXT_AutoKa_DZ"
        Me.TXT_AutoKa_DZ.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_DZ.TabIndex = 61
        Me.TXT_AutoKa_DZ.Text = "0.25"
        Me.TXT_AutoKa_DZ.TextEditorWidth = 44
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label18.Location = New System.Drawing.Point(7, 176)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(129, 19)
        Me.Label18.TabIndex = 60
        Me.Label18.Text = "Intervals along wall"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L2.Location = New System.Drawing.Point(195, 139)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L2.TabIndex = 59
        Me.LAB_L2.Text = "ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L1
        '
        Me.LAB_L1.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L1.Location = New System.Drawing.Point(195, 106)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L1.TabIndex = 58
        Me.LAB_L1.Text = "ft"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKa_Dxi
        '
        Me.TXT_AutoKa_Dxi.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_Dxi.Id = "13d58b21-757a-4c20-a463-79dac1800d8c"
        Me.TXT_AutoKa_Dxi.Location = New System.Drawing.Point(141, 137)
        Me.TXT_AutoKa_Dxi.Name = "TXT_AutoKa_Dxi"
        Me.TXT_AutoKa_Dxi.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_Dxi.TabIndex = 56
        Me.TXT_AutoKa_Dxi.Text = "0.25"
        Me.TXT_AutoKa_Dxi.TextEditorWidth = 44
        '
        'PAN_2
        '
        Me.PAN_2.Controls.Add(Me.Label9)
        Me.PAN_2.Controls.Add(Me.Label8)
        Me.PAN_2.Controls.Add(Me.TXT_AutoKa_XmaxM)
        Me.PAN_2.Controls.Add(Me.Label3)
        Me.PAN_2.Controls.Add(Me.TXT_AUTOKa_Xmin_M)
        Me.PAN_2.Controls.Add(Me.Label4)
        Me.PAN_2.Location = New System.Drawing.Point(1, 42)
        Me.PAN_2.Name = "PAN_2"
        Me.PAN_2.Size = New System.Drawing.Size(304, 61)
        Me.PAN_2.TabIndex = 57
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label9.Location = New System.Drawing.Point(194, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(97, 19)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "x Hwall"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label8.Location = New System.Drawing.Point(194, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 19)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "x Hwall"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKa_XmaxM
        '
        Me.TXT_AutoKa_XmaxM.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_XmaxM.Id = "7fca0315-68ef-444b-b547-f81a4b3a8e18"
        Me.TXT_AutoKa_XmaxM.Location = New System.Drawing.Point(140, 35)
        Me.TXT_AutoKa_XmaxM.Name = "TXT_AutoKa_XmaxM"
        Me.TXT_AutoKa_XmaxM.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_XmaxM.TabIndex = 43
        Me.TXT_AutoKa_XmaxM.Text = "-8"
        Me.TXT_AutoKa_XmaxM.TextEditorWidth = 44
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label3.Location = New System.Drawing.Point(5, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 18)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Xsearch.max m2="
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AUTOKa_Xmin_M
        '
        Me.TXT_AUTOKa_Xmin_M.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AUTOKa_Xmin_M.Id = "8d0c771a-a921-49c7-b876-eea15fa6a2c2"
        Me.TXT_AUTOKa_Xmin_M.Location = New System.Drawing.Point(140, 7)
        Me.TXT_AUTOKa_Xmin_M.Name = "TXT_AUTOKa_Xmin_M"
        Me.TXT_AUTOKa_Xmin_M.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AUTOKa_Xmin_M.TabIndex = 41
        Me.TXT_AUTOKa_Xmin_M.Text = "-20"
        Me.TXT_AUTOKa_Xmin_M.TextEditorWidth = 44
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label4.Location = New System.Drawing.Point(11, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 18)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Xsearch.min m1="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label6.Location = New System.Drawing.Point(7, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 19)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "Initial DX"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKa_Np
        '
        Me.TXT_AutoKa_Np.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_Np.Id = "4a827bc4-be40-4346-96bc-4f6a2bb26ee8"
        Me.TXT_AutoKa_Np.Location = New System.Drawing.Point(141, 20)
        Me.TXT_AutoKa_Np.Name = "TXT_AutoKa_Np"
        Me.TXT_AutoKa_Np.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_Np.TabIndex = 52
        Me.TXT_AutoKa_Np.Text = "4"
        Me.TXT_AutoKa_Np.TextEditorWidth = 44
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label5.Location = New System.Drawing.Point(7, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(129, 19)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Number of points"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKa_DXtol
        '
        Me.TXT_AutoKa_DXtol.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_DXtol.Id = "dd95e514-c236-4370-8ee1-74c6ecce1565"
        Me.TXT_AutoKa_DXtol.Location = New System.Drawing.Point(141, 106)
        Me.TXT_AutoKa_DXtol.Name = "TXT_AutoKa_DXtol"
        Me.TXT_AutoKa_DXtol.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_DXtol.TabIndex = 54
        Me.TXT_AutoKa_DXtol.Text = "0.1"
        Me.TXT_AutoKa_DXtol.TextEditorWidth = 44
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label7.Location = New System.Drawing.Point(7, 105)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 19)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "DX tolerance"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GRB_2B
        '
        Me.GRB_2B.Controls.Add(Me.CBX_SmoothingPassive)
        Me.GRB_2B.Controls.Add(Me.CHK_IncludeNailsInPass)
        Me.GRB_2B.Controls.Add(Me.LAB_L6)
        Me.GRB_2B.Controls.Add(Me.TXT_AutoKp_DZ)
        Me.GRB_2B.Controls.Add(Me.Label19)
        Me.GRB_2B.Controls.Add(Me.LAB_L4)
        Me.GRB_2B.Controls.Add(Me.LAB_L3)
        Me.GRB_2B.Controls.Add(Me.TXT_AutoKp_Dxi)
        Me.GRB_2B.Controls.Add(Me.Panel2)
        Me.GRB_2B.Controls.Add(Me.Label14)
        Me.GRB_2B.Controls.Add(Me.TXT_AutoKp_Np)
        Me.GRB_2B.Controls.Add(Me.Label15)
        Me.GRB_2B.Controls.Add(Me.TXT_AutoKp_DXtol)
        Me.GRB_2B.Controls.Add(Me.Label16)
        Me.GRB_2B.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_2B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_2B.Location = New System.Drawing.Point(760, 127)
        Me.GRB_2B.Name = "GRB_2B"
        Me.GRB_2B.Size = New System.Drawing.Size(342, 319)
        Me.GRB_2B.TabIndex = 57
        Me.GRB_2B.TabStop = False
        Me.GRB_2B.Text = "2.B: Passive Pressure Search Options"
        '
        'CBX_SmoothingPassive
        '
        Me.CBX_SmoothingPassive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SmoothingPassive.FormattingEnabled = True
        Me.CBX_SmoothingPassive.Items.AddRange(New Object() {"No pressure smoothing", "Iterative pressure smoothing"})
        Me.CBX_SmoothingPassive.Location = New System.Drawing.Point(9, 263)
        Me.CBX_SmoothingPassive.Name = "CBX_SmoothingPassive"
        Me.CBX_SmoothingPassive.Size = New System.Drawing.Size(290, 21)
        Me.CBX_SmoothingPassive.TabIndex = 71
        '
        'CHK_IncludeNailsInPass
        '
        Me.CHK_IncludeNailsInPass.AutoSize = True
        Me.CHK_IncludeNailsInPass.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_IncludeNailsInPass.Location = New System.Drawing.Point(3, 299)
        Me.CHK_IncludeNailsInPass.Name = "CHK_IncludeNailsInPass"
        Me.CHK_IncludeNailsInPass.Size = New System.Drawing.Size(336, 17)
        Me.CHK_IncludeNailsInPass.TabIndex = 66
        Me.CHK_IncludeNailsInPass.Text = "Include passive nails or rock bolts"
        Me.CHK_IncludeNailsInPass.UseVisualStyleBackColor = True
        '
        'LAB_L6
        '
        Me.LAB_L6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L6.Location = New System.Drawing.Point(194, 178)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L6.TabIndex = 65
        Me.LAB_L6.Text = "ft"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKp_DZ
        '
        Me.TXT_AutoKp_DZ.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_DZ.Id = "89e8e2ee-4bdf-4d30-9010-e8d3d070b7cc"
        Me.TXT_AutoKp_DZ.Location = New System.Drawing.Point(140, 176)
        Me.TXT_AutoKp_DZ.Name = "TXT_AutoKp_DZ"
        Me.TXT_AutoKp_DZ.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_DZ.TabIndex = 64
        Me.TXT_AutoKp_DZ.Text = "0.25"
        Me.TXT_AutoKp_DZ.TextEditorWidth = 44
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label19.Location = New System.Drawing.Point(6, 175)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(129, 19)
        Me.Label19.TabIndex = 63
        Me.Label19.Text = "Intervals along wall"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L4.Location = New System.Drawing.Point(194, 138)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L4.TabIndex = 60
        Me.LAB_L4.Text = "ft"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L3
        '
        Me.LAB_L3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L3.Location = New System.Drawing.Point(194, 108)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L3.TabIndex = 59
        Me.LAB_L3.Text = "ft"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKp_Dxi
        '
        Me.TXT_AutoKp_Dxi.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_Dxi.Id = "a906cb20-b51d-404d-8f39-63723f625db4"
        Me.TXT_AutoKp_Dxi.Location = New System.Drawing.Point(140, 137)
        Me.TXT_AutoKp_Dxi.Name = "TXT_AutoKp_Dxi"
        Me.TXT_AutoKp_Dxi.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_Dxi.TabIndex = 56
        Me.TXT_AutoKp_Dxi.Text = "0.25"
        Me.TXT_AutoKp_Dxi.TextEditorWidth = 44
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.TXT_AutoKp_XmaxM)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.TXT_AUTOKp_Xmin_M)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Location = New System.Drawing.Point(0, 42)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(304, 61)
        Me.Panel2.TabIndex = 57
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label10.Location = New System.Drawing.Point(194, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(97, 19)
        Me.Label10.TabIndex = 57
        Me.Label10.Text = "x Hwall"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label11.Location = New System.Drawing.Point(194, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(97, 19)
        Me.Label11.TabIndex = 56
        Me.Label11.Text = "x Hwall"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKp_XmaxM
        '
        Me.TXT_AutoKp_XmaxM.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_XmaxM.Id = "3eb5ebaa-facf-411b-8a34-23bf0ccc43a0"
        Me.TXT_AutoKp_XmaxM.Location = New System.Drawing.Point(140, 35)
        Me.TXT_AutoKp_XmaxM.Name = "TXT_AutoKp_XmaxM"
        Me.TXT_AutoKp_XmaxM.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_XmaxM.TabIndex = 43
        Me.TXT_AutoKp_XmaxM.Text = "-8"
        Me.TXT_AutoKp_XmaxM.TextEditorWidth = 44
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label12.Location = New System.Drawing.Point(5, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(132, 18)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "Xsearch.max m2="
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AUTOKp_Xmin_M
        '
        Me.TXT_AUTOKp_Xmin_M.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AUTOKp_Xmin_M.Id = "ed6a8faf-ad38-409d-a745-47b7c8cfec8f"
        Me.TXT_AUTOKp_Xmin_M.Location = New System.Drawing.Point(140, 7)
        Me.TXT_AUTOKp_Xmin_M.Name = "TXT_AUTOKp_Xmin_M"
        Me.TXT_AUTOKp_Xmin_M.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AUTOKp_Xmin_M.TabIndex = 41
        Me.TXT_AUTOKp_Xmin_M.Text = "-20"
        Me.TXT_AUTOKp_Xmin_M.TextEditorWidth = 44
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label13.Location = New System.Drawing.Point(11, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(126, 18)
        Me.Label13.TabIndex = 40
        Me.Label13.Text = "Xsearch.min m1="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label14.Location = New System.Drawing.Point(6, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(129, 19)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "Initial DX"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKp_Np
        '
        Me.TXT_AutoKp_Np.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_Np.Id = "23899dd0-6d36-4935-ac94-06347585ab27"
        Me.TXT_AutoKp_Np.Location = New System.Drawing.Point(140, 20)
        Me.TXT_AutoKp_Np.Name = "TXT_AutoKp_Np"
        Me.TXT_AutoKp_Np.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_Np.TabIndex = 52
        Me.TXT_AutoKp_Np.Text = "4"
        Me.TXT_AutoKp_Np.TextEditorWidth = 44
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label15.Location = New System.Drawing.Point(6, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(129, 19)
        Me.Label15.TabIndex = 51
        Me.Label15.Text = "Number of points"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKp_DXtol
        '
        Me.TXT_AutoKp_DXtol.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_DXtol.Id = "9134b9d4-ddc1-4373-85f4-4ecbe72d5ad2"
        Me.TXT_AutoKp_DXtol.Location = New System.Drawing.Point(140, 106)
        Me.TXT_AutoKp_DXtol.Name = "TXT_AutoKp_DXtol"
        Me.TXT_AutoKp_DXtol.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_DXtol.TabIndex = 54
        Me.TXT_AutoKp_DXtol.Text = "0.1"
        Me.TXT_AutoKp_DXtol.TextEditorWidth = 44
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label16.Location = New System.Drawing.Point(6, 105)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(129, 19)
        Me.Label16.TabIndex = 53
        Me.Label16.Text = "DX tolerance"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GRB_2
        '
        Me.GRB_2.Controls.Add(Me.GroupBox5)
        Me.GRB_2.Controls.Add(Me.CHK_SmoothPassivePressures)
        Me.GRB_2.Controls.Add(Me.GRB_ACT_SMOOTH)
        Me.GRB_2.Controls.Add(Me.CHK_UseActiveSmoothing)
        Me.GRB_2.Controls.Add(Me.CHK_UseRatingMethod)
        Me.GRB_2.Controls.Add(Me.CHK_OptimizeWedge)
        Me.GRB_2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_2.Location = New System.Drawing.Point(0, 127)
        Me.GRB_2.Name = "GRB_2"
        Me.GRB_2.Size = New System.Drawing.Size(441, 319)
        Me.GRB_2.TabIndex = 58
        Me.GRB_2.TabStop = False
        Me.GRB_2.Text = "2: Culmans method options (Linear wedge analysis)"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label47)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.TXT_WpassMax)
        Me.GroupBox5.Controls.Add(Me.TXT_WpassMIN)
        Me.GroupBox5.Controls.Add(Me.Label39)
        Me.GroupBox5.Controls.Add(Me.Label38)
        Me.GroupBox5.Controls.Add(Me.TXT_WactMAX)
        Me.GroupBox5.Controls.Add(Me.Label30)
        Me.GroupBox5.Controls.Add(Me.TXT_WactMIN)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 152)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(435, 109)
        Me.GroupBox5.TabIndex = 22
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Wedge search limits"
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(17, 63)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(197, 13)
        Me.Label47.TabIndex = 24
        Me.Label47.Text = "Passive limits (x H tan(45+fr/2))"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(94, 78)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(32, 20)
        Me.Label40.TabIndex = 23
        Me.Label40.Text = "max"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(17, 78)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(32, 20)
        Me.Label41.TabIndex = 22
        Me.Label41.Text = "min"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_WpassMax
        '
        Me.TXT_WpassMax.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WpassMax.Id = "3d882901-e680-4ce0-aa67-7d9ccfb8ecde"
        Me.TXT_WpassMax.Location = New System.Drawing.Point(129, 80)
        Me.TXT_WpassMax.Name = "TXT_WpassMax"
        Me.TXT_WpassMax.Size = New System.Drawing.Size(35, 21)
        Me.TXT_WpassMax.TabIndex = 21
        Me.TXT_WpassMax.Text = "1.25"
        Me.TXT_WpassMax.TextEditorWidth = 29
        '
        'TXT_WpassMIN
        '
        Me.TXT_WpassMIN.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WpassMIN.Id = "a6d32197-64f2-41fc-9f87-059304f6dc01"
        Me.TXT_WpassMIN.Location = New System.Drawing.Point(53, 79)
        Me.TXT_WpassMIN.Name = "TXT_WpassMIN"
        Me.TXT_WpassMIN.Size = New System.Drawing.Size(35, 21)
        Me.TXT_WpassMIN.TabIndex = 20
        Me.TXT_WpassMIN.Text = "0.75"
        Me.TXT_WpassMIN.TextEditorWidth = 29
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(93, 35)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(32, 20)
        Me.Label39.TabIndex = 19
        Me.Label39.Text = "max"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(17, 35)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(32, 20)
        Me.Label38.TabIndex = 18
        Me.Label38.Text = "min"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_WactMAX
        '
        Me.TXT_WactMAX.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WactMAX.Id = "500751b9-4324-491b-a71c-68f10c405a12"
        Me.TXT_WactMAX.Location = New System.Drawing.Point(129, 37)
        Me.TXT_WactMAX.Name = "TXT_WactMAX"
        Me.TXT_WactMAX.Size = New System.Drawing.Size(35, 21)
        Me.TXT_WactMAX.TabIndex = 17
        Me.TXT_WactMAX.Text = "1.25"
        Me.TXT_WactMAX.TextEditorWidth = 29
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(17, 16)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(205, 15)
        Me.Label30.TabIndex = 15
        Me.Label30.Text = "Active limits (x H tan(45-fr/2))"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TXT_WactMIN
        '
        Me.TXT_WactMIN.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WactMIN.Id = "571fcd5f-c4e3-442a-bb5b-660ee5ba8091"
        Me.TXT_WactMIN.Location = New System.Drawing.Point(53, 36)
        Me.TXT_WactMIN.Name = "TXT_WactMIN"
        Me.TXT_WactMIN.Size = New System.Drawing.Size(35, 21)
        Me.TXT_WactMIN.TabIndex = 16
        Me.TXT_WactMIN.Text = "0.75"
        Me.TXT_WactMIN.TextEditorWidth = 29
        '
        'GRB_ACT_SMOOTH
        '
        Me.GRB_ACT_SMOOTH.Controls.Add(Me.PAN_ErrorCorAct)
        Me.GRB_ACT_SMOOTH.Controls.Add(Me.CHK_Act_RemoveExtremes)
        Me.GRB_ACT_SMOOTH.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ACT_SMOOTH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_ACT_SMOOTH.Location = New System.Drawing.Point(3, 83)
        Me.GRB_ACT_SMOOTH.Name = "GRB_ACT_SMOOTH"
        Me.GRB_ACT_SMOOTH.Size = New System.Drawing.Size(435, 44)
        Me.GRB_ACT_SMOOTH.TabIndex = 26
        Me.GRB_ACT_SMOOTH.TabStop = False
        Me.GRB_ACT_SMOOTH.Text = "Smoothing correction options"
        Me.GRB_ACT_SMOOTH.Visible = False
        '
        'PAN_ErrorCorAct
        '
        Me.PAN_ErrorCorAct.Controls.Add(Me.Label22)
        Me.PAN_ErrorCorAct.Controls.Add(Me.TXT_ActErrorLimit)
        Me.PAN_ErrorCorAct.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_ErrorCorAct.Location = New System.Drawing.Point(207, 16)
        Me.PAN_ErrorCorAct.Name = "PAN_ErrorCorAct"
        Me.PAN_ErrorCorAct.Size = New System.Drawing.Size(225, 25)
        Me.PAN_ErrorCorAct.TabIndex = 28
        Me.PAN_ErrorCorAct.Visible = False
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(3, 1)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(154, 20)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "Error limit from average"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_ActErrorLimit
        '
        Me.TXT_ActErrorLimit.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ActErrorLimit.Id = "4e7359c3-c5ae-49ee-8ef5-8af68afccaa5"
        Me.TXT_ActErrorLimit.Location = New System.Drawing.Point(161, 2)
        Me.TXT_ActErrorLimit.Name = "TXT_ActErrorLimit"
        Me.TXT_ActErrorLimit.Size = New System.Drawing.Size(58, 21)
        Me.TXT_ActErrorLimit.TabIndex = 19
        Me.TXT_ActErrorLimit.Text = "0.75"
        Me.TXT_ActErrorLimit.TextEditorWidth = 52
        '
        'CHK_Act_RemoveExtremes
        '
        Me.CHK_Act_RemoveExtremes.AutoSize = True
        Me.CHK_Act_RemoveExtremes.Location = New System.Drawing.Point(9, 21)
        Me.CHK_Act_RemoveExtremes.Name = "CHK_Act_RemoveExtremes"
        Me.CHK_Act_RemoveExtremes.Size = New System.Drawing.Size(140, 17)
        Me.CHK_Act_RemoveExtremes.TabIndex = 27
        Me.CHK_Act_RemoveExtremes.Text = "Remove extreme values"
        Me.CHK_Act_RemoveExtremes.UseVisualStyleBackColor = True
        '
        'CHK_UseActiveSmoothing
        '
        Me.CHK_UseActiveSmoothing.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseActiveSmoothing.Id = "50becd88-ceaf-4db9-9e49-6f50ee12ecb5"
        Me.CHK_UseActiveSmoothing.Location = New System.Drawing.Point(3, 58)
        Me.CHK_UseActiveSmoothing.Name = "CHK_UseActiveSmoothing"
        Me.CHK_UseActiveSmoothing.Size = New System.Drawing.Size(435, 25)
        Me.CHK_UseActiveSmoothing.TabIndex = 25
        Me.CHK_UseActiveSmoothing.Text = "Smooth spikes in active pressures"
        '
        'CHK_UseRatingMethod
        '
        Me.CHK_UseRatingMethod.AutoSize = True
        Me.CHK_UseRatingMethod.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseRatingMethod.Location = New System.Drawing.Point(3, 41)
        Me.CHK_UseRatingMethod.Name = "CHK_UseRatingMethod"
        Me.CHK_UseRatingMethod.Size = New System.Drawing.Size(435, 17)
        Me.CHK_UseRatingMethod.TabIndex = 24
        Me.CHK_UseRatingMethod.Text = "Use rating force approach for passive pressures"
        Me.CHK_UseRatingMethod.UseVisualStyleBackColor = True
        '
        'CHK_OptimizeWedge
        '
        Me.CHK_OptimizeWedge.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_OptimizeWedge.Id = "8ec4b6f6-9993-4ae6-b497-ff690b267cc4"
        Me.CHK_OptimizeWedge.Location = New System.Drawing.Point(3, 16)
        Me.CHK_OptimizeWedge.Name = "CHK_OptimizeWedge"
        Me.CHK_OptimizeWedge.Size = New System.Drawing.Size(435, 25)
        Me.CHK_OptimizeWedge.TabIndex = 21
        Me.CHK_OptimizeWedge.Text = "Optimize wedge analysis"
        '
        'CHK_SmoothPassivePressures
        '
        Me.CHK_SmoothPassivePressures.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SmoothPassivePressures.Id = "fba43943-8a75-4cca-bf60-18bee66a1c61"
        Me.CHK_SmoothPassivePressures.Location = New System.Drawing.Point(3, 127)
        Me.CHK_SmoothPassivePressures.Name = "CHK_SmoothPassivePressures"
        Me.CHK_SmoothPassivePressures.Size = New System.Drawing.Size(435, 25)
        Me.CHK_SmoothPassivePressures.TabIndex = 27
        Me.CHK_SmoothPassivePressures.Text = "Smooth noise in passive pressures"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(628, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(29, 31)
        Me.Panel3.TabIndex = 45
        '
        'FRM_AutoThrustCalculations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(728, 608)
        Me.Controls.Add(Me.GRB_2B)
        Me.Controls.Add(Me.GRB_2A)
        Me.Controls.Add(Me.GRB_2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_AutoThrustCalculations"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Automatic thrust calculations"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PAN_THETA.ResumeLayout(False)
        Me.PAN_THETA.PerformLayout()
        Me.GRB_2A.ResumeLayout(False)
        Me.GRB_2A.PerformLayout()
        Me.PAN_STEP_INCREMENT.ResumeLayout(False)
        Me.PAN_STEP_INCREMENT.PerformLayout()
        Me.PAN_2.ResumeLayout(False)
        Me.PAN_2.PerformLayout()
        Me.GRB_2B.ResumeLayout(False)
        Me.GRB_2B.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GRB_2.ResumeLayout(False)
        Me.GRB_2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GRB_ACT_SMOOTH.ResumeLayout(False)
        Me.GRB_ACT_SMOOTH.PerformLayout()
        Me.PAN_ErrorCorAct.ResumeLayout(False)
        Me.PAN_ErrorCorAct.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CBX_ApplyStage As ComboBox
    Friend WithEvents PAN_ApplyToStages As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents CBX_Stage2 As ComboBox
    Friend WithEvents CBX_Stage1 As ComboBox
    Friend WithEvents RB_Apply_FromStageToStage As RadioButton
    Friend WithEvents RB_Apply_ToStage As RadioButton
    Friend WithEvents RB_ApplyToAll As RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CBX_WedgeAnalysisType As ComboBox
    Friend WithEvents GRB_2A As GroupBox
    Friend WithEvents TXT_AutoKa_Dxi As Elegant.Ui.TextBox
    Friend WithEvents PAN_2 As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_AutoKa_XmaxM As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_AUTOKa_Xmin_M As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TXT_AutoKa_Np As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_AutoKa_DXtol As Elegant.Ui.TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents GRB_2B As GroupBox
    Friend WithEvents TXT_AutoKp_Dxi As Elegant.Ui.TextBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_AutoKp_XmaxM As Elegant.Ui.TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents TXT_AUTOKp_Xmin_M As Elegant.Ui.TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents TXT_AutoKp_Np As Elegant.Ui.TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TXT_AutoKp_DXtol As Elegant.Ui.TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents GRB_2 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label47 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents TXT_WpassMax As Elegant.Ui.TextBox
    Friend WithEvents TXT_WpassMIN As Elegant.Ui.TextBox
    Friend WithEvents Label39 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents TXT_WactMAX As Elegant.Ui.TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents TXT_WactMIN As Elegant.Ui.TextBox
    Friend WithEvents CHK_OptimizeWedge As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ForceWedge As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Wedge_ACT As Elegant.Ui.CheckBox
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents LAB_L4 As Label
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents LAB_L5 As Label
    Friend WithEvents TXT_AutoKa_DZ As Elegant.Ui.TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents LAB_L6 As Label
    Friend WithEvents TXT_AutoKp_DZ As Elegant.Ui.TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents CHK_UseRatingMethod As CheckBox
    Friend WithEvents CHK_IncludeNailsInPass As CheckBox
    Friend WithEvents CHK_UseDistributionAngleAct As CheckBox
    Friend WithEvents PAN_THETA As Panel
    Friend WithEvents TXT_THETA As Elegant.Ui.TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents CHK_IncludeNailsInAct As CheckBox
    Friend WithEvents PAN_STEP_INCREMENT As Panel
    Friend WithEvents TXT_StepIncrement As Elegant.Ui.TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents CBX_IncrementType As ComboBox
    Friend WithEvents CHK_UseActiveSmoothing As Elegant.Ui.CheckBox
    Friend WithEvents GRB_ACT_SMOOTH As GroupBox
    Friend WithEvents PAN_ErrorCorAct As Panel
    Friend WithEvents Label22 As Label
    Friend WithEvents TXT_ActErrorLimit As Elegant.Ui.TextBox
    Friend WithEvents CHK_Act_RemoveExtremes As CheckBox
    Friend WithEvents CBX_CulmansApproach As ComboBox
    Friend WithEvents CBX_SearchAlgo As ComboBox
    Friend WithEvents CBX_SmoothingActive As ComboBox
    Friend WithEvents CBX_SmoothingPassive As ComboBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents CHK_SmoothPassivePressures As Elegant.Ui.CheckBox
End Class
End Namespace
