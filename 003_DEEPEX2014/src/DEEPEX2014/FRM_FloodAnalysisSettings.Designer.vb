Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FloodAnalysisSettings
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
        Me.CBX_ApplyToWalls = New System.Windows.Forms.ComboBox()
        Me.CBX_ApplyStage = New System.Windows.Forms.ComboBox()
        Me.PAN_ApplyToStages = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CBX_Stage2 = New System.Windows.Forms.ComboBox()
        Me.CBX_Stage1 = New System.Windows.Forms.ComboBox()
        Me.RB_Apply_FromStageToStage = New System.Windows.Forms.RadioButton()
        Me.RB_Apply_ToStage = New System.Windows.Forms.RadioButton()
        Me.RB_ApplyToAll = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_LOW_METHOD = New System.Windows.Forms.Panel()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.CBX_WALL_SIDE = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_CalcMode = New System.Windows.Forms.ComboBox()
        Me.GRB_METHODS = New System.Windows.Forms.GroupBox()
        Me.GRB_ASCE7 = New System.Windows.Forms.GroupBox()
        Me.PAN_SWELL = New System.Windows.Forms.Panel()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_DSLR = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_SWEL100 = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_Zdatum = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CBX_WaterELMODE = New System.Windows.Forms.ComboBox()
        Me.PAN_CMRI = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_CMRI = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_CMRI_MODE = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_RiskCategory = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CBX_LocationType = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PAN_LEFT = New System.Windows.Forms.Panel()
        Me.GRB_DEBRIS = New System.Windows.Forms.GroupBox()
        Me.PAN_DEBRIS = New System.Windows.Forms.Panel()
        Me.PAN_DAMNING = New System.Windows.Forms.Panel()
        Me.PAN_DebrisHeightUser = New System.Windows.Forms.Panel()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_DebrisHeightUser = New System.Windows.Forms.TextBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CBX_DebrisDamningHeightMode = New System.Windows.Forms.ComboBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_CcxUser = New System.Windows.Forms.TextBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CBX_DebrisDamningClosure = New System.Windows.Forms.ComboBox()
        Me.PAN_DEBRIS_USER = New System.Windows.Forms.Panel()
        Me.LAB_FL1 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_ke = New System.Windows.Forms.TextBox()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_Wdebris = New System.Windows.Forms.TextBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_HoverToApply = New System.Windows.Forms.TextBox()
        Me.PAN_ASCE_LOADTYPE = New System.Windows.Forms.Panel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CBX_ASCE_LOADTYPE = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_DebrisImpactMode = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_Cd = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_Cd = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CBX_DragCoefficientMode = New System.Windows.Forms.ComboBox()
        Me.PAN_VPERCENT_BASE = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_VbasePercent = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_WaterVelocityDistribution = New System.Windows.Forms.ComboBox()
        Me.PAN_VUSER = New System.Windows.Forms.Panel()
        Me.LAB_V1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Vuser = New System.Windows.Forms.TextBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CBX_DebrisImpactDistribution = New System.Windows.Forms.ComboBox()
        Me.PAN_IMPACT_DISTRIBUTION = New System.Windows.Forms.Panel()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_DebrisImpactWidth = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_LOW_METHOD.SuspendLayout()
        Me.GRB_METHODS.SuspendLayout()
        Me.GRB_ASCE7.SuspendLayout()
        Me.PAN_SWELL.SuspendLayout()
        Me.PAN_CMRI.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_LEFT.SuspendLayout()
        Me.GRB_DEBRIS.SuspendLayout()
        Me.PAN_DEBRIS.SuspendLayout()
        Me.PAN_DAMNING.SuspendLayout()
        Me.PAN_DebrisHeightUser.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.PAN_DEBRIS_USER.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.PAN_ASCE_LOADTYPE.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_Cd.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PAN_VPERCENT_BASE.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PAN_VUSER.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.PAN_IMPACT_DISTRIBUTION.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyToWalls)
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 461)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(827, 95)
        Me.GroupBox1.TabIndex = 99
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply settings to stages"
        '
        'CBX_ApplyToWalls
        '
        Me.CBX_ApplyToWalls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyToWalls.Enabled = False
        Me.CBX_ApplyToWalls.FormattingEnabled = True
        Me.CBX_ApplyToWalls.Location = New System.Drawing.Point(471, 19)
        Me.CBX_ApplyToWalls.Name = "CBX_ApplyToWalls"
        Me.CBX_ApplyToWalls.Size = New System.Drawing.Size(282, 21)
        Me.CBX_ApplyToWalls.TabIndex = 5
        '
        'CBX_ApplyStage
        '
        Me.CBX_ApplyStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyStage.Enabled = False
        Me.CBX_ApplyStage.FormattingEnabled = True
        Me.CBX_ApplyStage.Location = New System.Drawing.Point(140, 39)
        Me.CBX_ApplyStage.Name = "CBX_ApplyStage"
        Me.CBX_ApplyStage.Size = New System.Drawing.Size(289, 21)
        Me.CBX_ApplyStage.TabIndex = 4
        '
        'PAN_ApplyToStages
        '
        Me.PAN_ApplyToStages.Controls.Add(Me.Label32)
        Me.PAN_ApplyToStages.Controls.Add(Me.Label33)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage2)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage1)
        Me.PAN_ApplyToStages.Enabled = False
        Me.PAN_ApplyToStages.Location = New System.Drawing.Point(121, 63)
        Me.PAN_ApplyToStages.Name = "PAN_ApplyToStages"
        Me.PAN_ApplyToStages.Size = New System.Drawing.Size(636, 33)
        Me.PAN_ApplyToStages.TabIndex = 3
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(315, 3)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(83, 19)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "To stage"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(3, 3)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(83, 19)
        Me.Label33.TabIndex = 7
        Me.Label33.Text = "From stage"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stage2
        '
        Me.CBX_Stage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage2.FormattingEnabled = True
        Me.CBX_Stage2.Location = New System.Drawing.Point(401, 3)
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
        Me.RB_Apply_FromStageToStage.Location = New System.Drawing.Point(6, 62)
        Me.RB_Apply_FromStageToStage.Name = "RB_Apply_FromStageToStage"
        Me.RB_Apply_FromStageToStage.Size = New System.Drawing.Size(185, 20)
        Me.RB_Apply_FromStageToStage.TabIndex = 2
        Me.RB_Apply_FromStageToStage.Text = "Apply to stages"
        Me.RB_Apply_FromStageToStage.UseVisualStyleBackColor = True
        '
        'RB_Apply_ToStage
        '
        Me.RB_Apply_ToStage.Location = New System.Drawing.Point(6, 37)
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
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 556)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(827, 29)
        Me.Panel1.TabIndex = 98
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "e78d5db8-41ed-48c7-9523-a135cf957f97"
        Me.BTNOk.Location = New System.Drawing.Point(660, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel10.Location = New System.Drawing.Point(735, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(17, 29)
        Me.Panel10.TabIndex = 45
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "3f787368-072b-46d4-b918-9c9d104d891c"
        Me.BTNCancel.Location = New System.Drawing.Point(752, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_LOW_METHOD)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.CBX_CalcMode)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(827, 32)
        Me.Panel2.TabIndex = 100
        '
        'PAN_LOW_METHOD
        '
        Me.PAN_LOW_METHOD.Controls.Add(Me.Label38)
        Me.PAN_LOW_METHOD.Controls.Add(Me.CBX_WALL_SIDE)
        Me.PAN_LOW_METHOD.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_LOW_METHOD.Location = New System.Drawing.Point(458, 0)
        Me.PAN_LOW_METHOD.Name = "PAN_LOW_METHOD"
        Me.PAN_LOW_METHOD.Size = New System.Drawing.Size(369, 32)
        Me.PAN_LOW_METHOD.TabIndex = 2
        Me.PAN_LOW_METHOD.Visible = False
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(36, 4)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(100, 20)
        Me.Label38.TabIndex = 54
        Me.Label38.Text = "Wall side"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WALL_SIDE
        '
        Me.CBX_WALL_SIDE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALL_SIDE.FormattingEnabled = True
        Me.CBX_WALL_SIDE.Items.AddRange(New Object() {"Automatic", "Left", "Right"})
        Me.CBX_WALL_SIDE.Location = New System.Drawing.Point(142, 5)
        Me.CBX_WALL_SIDE.Name = "CBX_WALL_SIDE"
        Me.CBX_WALL_SIDE.Size = New System.Drawing.Size(228, 21)
        Me.CBX_WALL_SIDE.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 22)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Design method"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CalcMode
        '
        Me.CBX_CalcMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CalcMode.FormattingEnabled = True
        Me.CBX_CalcMode.Items.AddRange(New Object() {"Not performed", "ASCE/SEI 7-22", "User velocity"})
        Me.CBX_CalcMode.Location = New System.Drawing.Point(116, 3)
        Me.CBX_CalcMode.Name = "CBX_CalcMode"
        Me.CBX_CalcMode.Size = New System.Drawing.Size(280, 21)
        Me.CBX_CalcMode.TabIndex = 0
        '
        'GRB_METHODS
        '
        Me.GRB_METHODS.Controls.Add(Me.GRB_DEBRIS)
        Me.GRB_METHODS.Controls.Add(Me.GroupBox3)
        Me.GRB_METHODS.Controls.Add(Me.PAN_LEFT)
        Me.GRB_METHODS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_METHODS.Enabled = False
        Me.GRB_METHODS.Location = New System.Drawing.Point(0, 32)
        Me.GRB_METHODS.Name = "GRB_METHODS"
        Me.GRB_METHODS.Size = New System.Drawing.Size(827, 429)
        Me.GRB_METHODS.TabIndex = 101
        Me.GRB_METHODS.TabStop = False
        Me.GRB_METHODS.Text = "Water flow and debris impact settings"
        '
        'GRB_ASCE7
        '
        Me.GRB_ASCE7.Controls.Add(Me.PAN_SWELL)
        Me.GRB_ASCE7.Controls.Add(Me.Label23)
        Me.GRB_ASCE7.Controls.Add(Me.CBX_WaterELMODE)
        Me.GRB_ASCE7.Controls.Add(Me.PAN_CMRI)
        Me.GRB_ASCE7.Controls.Add(Me.Label8)
        Me.GRB_ASCE7.Controls.Add(Me.CBX_CMRI_MODE)
        Me.GRB_ASCE7.Controls.Add(Me.Label6)
        Me.GRB_ASCE7.Controls.Add(Me.CBX_RiskCategory)
        Me.GRB_ASCE7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_ASCE7.Location = New System.Drawing.Point(0, 157)
        Me.GRB_ASCE7.Name = "GRB_ASCE7"
        Me.GRB_ASCE7.Size = New System.Drawing.Size(435, 253)
        Me.GRB_ASCE7.TabIndex = 1
        Me.GRB_ASCE7.TabStop = False
        Me.GRB_ASCE7.Text = "ASCE-SEI 7-22 Options"
        Me.GRB_ASCE7.Visible = False
        '
        'PAN_SWELL
        '
        Me.PAN_SWELL.Controls.Add(Me.LAB_L3)
        Me.PAN_SWELL.Controls.Add(Me.Label11)
        Me.PAN_SWELL.Controls.Add(Me.TXT_DSLR)
        Me.PAN_SWELL.Controls.Add(Me.LAB_L2)
        Me.PAN_SWELL.Controls.Add(Me.Label10)
        Me.PAN_SWELL.Controls.Add(Me.TXT_SWEL100)
        Me.PAN_SWELL.Controls.Add(Me.LAB_L1)
        Me.PAN_SWELL.Controls.Add(Me.Label9)
        Me.PAN_SWELL.Controls.Add(Me.TXT_Zdatum)
        Me.PAN_SWELL.Location = New System.Drawing.Point(7, 74)
        Me.PAN_SWELL.Name = "PAN_SWELL"
        Me.PAN_SWELL.Size = New System.Drawing.Size(389, 90)
        Me.PAN_SWELL.TabIndex = 70
        Me.PAN_SWELL.Visible = False
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(252, 62)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L3.TabIndex = 64
        Me.LAB_L3.Text = "Label1"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 59)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(137, 20)
        Me.Label11.TabIndex = 63
        Me.Label11.Text = "Sea level rise DeltaSLR"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DSLR
        '
        Me.TXT_DSLR.Location = New System.Drawing.Point(155, 59)
        Me.TXT_DSLR.Name = "TXT_DSLR"
        Me.TXT_DSLR.Size = New System.Drawing.Size(96, 20)
        Me.TXT_DSLR.TabIndex = 62
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(252, 36)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 61
        Me.LAB_L2.Text = "Label1"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(0, 33)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(149, 20)
        Me.Label10.TabIndex = 60
        Me.Label10.Text = "100 year flood El SWEL100"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SWEL100
        '
        Me.TXT_SWEL100.Location = New System.Drawing.Point(155, 33)
        Me.TXT_SWEL100.Name = "TXT_SWEL100"
        Me.TXT_SWEL100.Size = New System.Drawing.Size(96, 20)
        Me.TXT_SWEL100.TabIndex = 59
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(252, 10)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 54
        Me.LAB_L1.Text = "Label1"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(9, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(140, 20)
        Me.Label9.TabIndex = 53
        Me.Label9.Text = "Reference datum Zdatum"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Zdatum
        '
        Me.TXT_Zdatum.Location = New System.Drawing.Point(155, 7)
        Me.TXT_Zdatum.Name = "TXT_Zdatum"
        Me.TXT_Zdatum.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Zdatum.TabIndex = 52
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(-6, 49)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(162, 20)
        Me.Label23.TabIndex = 69
        Me.Label23.Text = "Water Elevation"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WaterELMODE
        '
        Me.CBX_WaterELMODE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WaterELMODE.FormattingEnabled = True
        Me.CBX_WaterELMODE.Items.AddRange(New Object() {"Controlled from design section", "ASCE-7 both wall sides", "ASCE-7 Left wall side", "ASCE-7 Right wall side"})
        Me.CBX_WaterELMODE.Location = New System.Drawing.Point(162, 48)
        Me.CBX_WaterELMODE.Name = "CBX_WaterELMODE"
        Me.CBX_WaterELMODE.Size = New System.Drawing.Size(235, 21)
        Me.CBX_WaterELMODE.TabIndex = 68
        '
        'PAN_CMRI
        '
        Me.PAN_CMRI.Controls.Add(Me.Label13)
        Me.PAN_CMRI.Controls.Add(Me.TXT_CMRI)
        Me.PAN_CMRI.Location = New System.Drawing.Point(4, 189)
        Me.PAN_CMRI.Name = "PAN_CMRI"
        Me.PAN_CMRI.Size = New System.Drawing.Size(362, 23)
        Me.PAN_CMRI.TabIndex = 67
        Me.PAN_CMRI.Visible = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(9, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(146, 20)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "User CMRI"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CMRI
        '
        Me.TXT_CMRI.Location = New System.Drawing.Point(159, 3)
        Me.TXT_CMRI.Name = "TXT_CMRI"
        Me.TXT_CMRI.Size = New System.Drawing.Size(96, 20)
        Me.TXT_CMRI.TabIndex = 52
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(-6, 166)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(162, 20)
        Me.Label8.TabIndex = 66
        Me.Label8.Text = "Calculation for CMRI"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CMRI_MODE
        '
        Me.CBX_CMRI_MODE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CMRI_MODE.FormattingEnabled = True
        Me.CBX_CMRI_MODE.Items.AddRange(New Object() {"User defined", "ASCE/SEI 7-22"})
        Me.CBX_CMRI_MODE.Location = New System.Drawing.Point(162, 167)
        Me.CBX_CMRI_MODE.Name = "CBX_CMRI_MODE"
        Me.CBX_CMRI_MODE.Size = New System.Drawing.Size(235, 21)
        Me.CBX_CMRI_MODE.TabIndex = 65
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(-6, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(162, 20)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "Risk Category"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RiskCategory
        '
        Me.CBX_RiskCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RiskCategory.FormattingEnabled = True
        Me.CBX_RiskCategory.Items.AddRange(New Object() {"Category I", "Category II", "Category III", "Category IV"})
        Me.CBX_RiskCategory.Location = New System.Drawing.Point(162, 19)
        Me.CBX_RiskCategory.Name = "CBX_RiskCategory"
        Me.CBX_RiskCategory.Size = New System.Drawing.Size(235, 21)
        Me.CBX_RiskCategory.TabIndex = 55
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBX_LocationType)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(438, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(386, 52)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Location Type"
        '
        'CBX_LocationType
        '
        Me.CBX_LocationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LocationType.FormattingEnabled = True
        Me.CBX_LocationType.Items.AddRange(New Object() {"Gulf of Mexico", "Other coastal area", "Great lakes", "Riverine"})
        Me.CBX_LocationType.Location = New System.Drawing.Point(162, 16)
        Me.CBX_LocationType.Name = "CBX_LocationType"
        Me.CBX_LocationType.Size = New System.Drawing.Size(200, 21)
        Me.CBX_LocationType.TabIndex = 57
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(26, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 20)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Location type"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_LEFT
        '
        Me.PAN_LEFT.Controls.Add(Me.GRB_ASCE7)
        Me.PAN_LEFT.Controls.Add(Me.GroupBox2)
        Me.PAN_LEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_LEFT.Location = New System.Drawing.Point(3, 16)
        Me.PAN_LEFT.Name = "PAN_LEFT"
        Me.PAN_LEFT.Size = New System.Drawing.Size(435, 410)
        Me.PAN_LEFT.TabIndex = 2
        '
        'GRB_DEBRIS
        '
        Me.GRB_DEBRIS.Controls.Add(Me.PAN_DEBRIS)
        Me.GRB_DEBRIS.Controls.Add(Me.Panel4)
        Me.GRB_DEBRIS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_DEBRIS.Location = New System.Drawing.Point(438, 68)
        Me.GRB_DEBRIS.Name = "GRB_DEBRIS"
        Me.GRB_DEBRIS.Size = New System.Drawing.Size(386, 358)
        Me.GRB_DEBRIS.TabIndex = 1
        Me.GRB_DEBRIS.TabStop = False
        Me.GRB_DEBRIS.Text = "Debris Impact Options"
        '
        'PAN_DEBRIS
        '
        Me.PAN_DEBRIS.Controls.Add(Me.PAN_IMPACT_DISTRIBUTION)
        Me.PAN_DEBRIS.Controls.Add(Me.Panel11)
        Me.PAN_DEBRIS.Controls.Add(Me.PAN_DAMNING)
        Me.PAN_DEBRIS.Controls.Add(Me.Panel7)
        Me.PAN_DEBRIS.Controls.Add(Me.PAN_DEBRIS_USER)
        Me.PAN_DEBRIS.Controls.Add(Me.Panel6)
        Me.PAN_DEBRIS.Controls.Add(Me.PAN_ASCE_LOADTYPE)
        Me.PAN_DEBRIS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_DEBRIS.Location = New System.Drawing.Point(3, 44)
        Me.PAN_DEBRIS.Name = "PAN_DEBRIS"
        Me.PAN_DEBRIS.Size = New System.Drawing.Size(380, 311)
        Me.PAN_DEBRIS.TabIndex = 8
        Me.PAN_DEBRIS.Visible = False
        '
        'PAN_DAMNING
        '
        Me.PAN_DAMNING.Controls.Add(Me.PAN_DebrisHeightUser)
        Me.PAN_DAMNING.Controls.Add(Me.Panel9)
        Me.PAN_DAMNING.Controls.Add(Me.Panel8)
        Me.PAN_DAMNING.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_DAMNING.Location = New System.Drawing.Point(0, 130)
        Me.PAN_DAMNING.Name = "PAN_DAMNING"
        Me.PAN_DAMNING.Size = New System.Drawing.Size(380, 74)
        Me.PAN_DAMNING.TabIndex = 12
        Me.PAN_DAMNING.Visible = False
        '
        'PAN_DebrisHeightUser
        '
        Me.PAN_DebrisHeightUser.Controls.Add(Me.LAB_L5)
        Me.PAN_DebrisHeightUser.Controls.Add(Me.Label24)
        Me.PAN_DebrisHeightUser.Controls.Add(Me.TXT_DebrisHeightUser)
        Me.PAN_DebrisHeightUser.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_DebrisHeightUser.Location = New System.Drawing.Point(0, 51)
        Me.PAN_DebrisHeightUser.Name = "PAN_DebrisHeightUser"
        Me.PAN_DebrisHeightUser.Size = New System.Drawing.Size(380, 23)
        Me.PAN_DebrisHeightUser.TabIndex = 13
        Me.PAN_DebrisHeightUser.Visible = False
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(258, 5)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L5.TabIndex = 54
        Me.LAB_L5.Text = "Label1"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(9, 1)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(146, 20)
        Me.Label24.TabIndex = 53
        Me.Label24.Text = "Damning debris height"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DebrisHeightUser
        '
        Me.TXT_DebrisHeightUser.Location = New System.Drawing.Point(159, 2)
        Me.TXT_DebrisHeightUser.Name = "TXT_DebrisHeightUser"
        Me.TXT_DebrisHeightUser.Size = New System.Drawing.Size(96, 20)
        Me.TXT_DebrisHeightUser.TabIndex = 52
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label21)
        Me.Panel9.Controls.Add(Me.CBX_DebrisDamningHeightMode)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 23)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(380, 28)
        Me.Panel9.TabIndex = 12
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(4, 4)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(151, 17)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "Damning height"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DebrisDamningHeightMode
        '
        Me.CBX_DebrisDamningHeightMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DebrisDamningHeightMode.FormattingEnabled = True
        Me.CBX_DebrisDamningHeightMode.Items.AddRange(New Object() {"Full water height", "User defined"})
        Me.CBX_DebrisDamningHeightMode.Location = New System.Drawing.Point(159, 2)
        Me.CBX_DebrisDamningHeightMode.Name = "CBX_DebrisDamningHeightMode"
        Me.CBX_DebrisDamningHeightMode.Size = New System.Drawing.Size(200, 21)
        Me.CBX_DebrisDamningHeightMode.TabIndex = 2
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Label22)
        Me.Panel8.Controls.Add(Me.TXT_CcxUser)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(380, 23)
        Me.Panel8.TabIndex = 11
        Me.Panel8.Visible = False
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(9, 1)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(146, 20)
        Me.Label22.TabIndex = 53
        Me.Label22.Text = "Damning Ccx"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CcxUser
        '
        Me.TXT_CcxUser.Location = New System.Drawing.Point(159, 2)
        Me.TXT_CcxUser.Name = "TXT_CcxUser"
        Me.TXT_CcxUser.Size = New System.Drawing.Size(96, 20)
        Me.TXT_CcxUser.TabIndex = 52
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label17)
        Me.Panel7.Controls.Add(Me.CBX_DebrisDamningClosure)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 102)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(380, 28)
        Me.Panel7.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(4, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(151, 17)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Damning closure"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DebrisDamningClosure
        '
        Me.CBX_DebrisDamningClosure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DebrisDamningClosure.FormattingEnabled = True
        Me.CBX_DebrisDamningClosure.Items.AddRange(New Object() {"No damning closure", "ASCE/SEI 7-22", "User defined"})
        Me.CBX_DebrisDamningClosure.Location = New System.Drawing.Point(159, 2)
        Me.CBX_DebrisDamningClosure.Name = "CBX_DebrisDamningClosure"
        Me.CBX_DebrisDamningClosure.Size = New System.Drawing.Size(200, 21)
        Me.CBX_DebrisDamningClosure.TabIndex = 2
        '
        'PAN_DEBRIS_USER
        '
        Me.PAN_DEBRIS_USER.Controls.Add(Me.LAB_FL1)
        Me.PAN_DEBRIS_USER.Controls.Add(Me.Label20)
        Me.PAN_DEBRIS_USER.Controls.Add(Me.TXT_ke)
        Me.PAN_DEBRIS_USER.Controls.Add(Me.LAB_F1)
        Me.PAN_DEBRIS_USER.Controls.Add(Me.Label19)
        Me.PAN_DEBRIS_USER.Controls.Add(Me.TXT_Wdebris)
        Me.PAN_DEBRIS_USER.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_DEBRIS_USER.Location = New System.Drawing.Point(0, 51)
        Me.PAN_DEBRIS_USER.Name = "PAN_DEBRIS_USER"
        Me.PAN_DEBRIS_USER.Size = New System.Drawing.Size(380, 51)
        Me.PAN_DEBRIS_USER.TabIndex = 9
        Me.PAN_DEBRIS_USER.Visible = False
        '
        'LAB_FL1
        '
        Me.LAB_FL1.AutoSize = True
        Me.LAB_FL1.Location = New System.Drawing.Point(259, 28)
        Me.LAB_FL1.Name = "LAB_FL1"
        Me.LAB_FL1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_FL1.TabIndex = 57
        Me.LAB_FL1.Text = "Label1"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(10, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(146, 20)
        Me.Label20.TabIndex = 56
        Me.Label20.Text = "Debris stiffness Ke"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ke
        '
        Me.TXT_ke.Location = New System.Drawing.Point(159, 25)
        Me.TXT_ke.Name = "TXT_ke"
        Me.TXT_ke.Size = New System.Drawing.Size(96, 20)
        Me.TXT_ke.TabIndex = 55
        '
        'LAB_F1
        '
        Me.LAB_F1.AutoSize = True
        Me.LAB_F1.Location = New System.Drawing.Point(258, 5)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_F1.TabIndex = 54
        Me.LAB_F1.Text = "Label1"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(9, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(146, 20)
        Me.Label19.TabIndex = 53
        Me.Label19.Text = "Debris Weight Wdebris"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Wdebris
        '
        Me.TXT_Wdebris.Location = New System.Drawing.Point(159, 2)
        Me.TXT_Wdebris.Name = "TXT_Wdebris"
        Me.TXT_Wdebris.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Wdebris.TabIndex = 52
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.LAB_L4)
        Me.Panel6.Controls.Add(Me.Label18)
        Me.Panel6.Controls.Add(Me.TXT_HoverToApply)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 28)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(380, 23)
        Me.Panel6.TabIndex = 8
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(258, 5)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L4.TabIndex = 54
        Me.LAB_L4.Text = "Label1"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(9, 1)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(146, 20)
        Me.Label18.TabIndex = 53
        Me.Label18.Text = "Height above water to apply"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HoverToApply
        '
        Me.TXT_HoverToApply.Location = New System.Drawing.Point(159, 2)
        Me.TXT_HoverToApply.Name = "TXT_HoverToApply"
        Me.TXT_HoverToApply.Size = New System.Drawing.Size(96, 20)
        Me.TXT_HoverToApply.TabIndex = 52
        '
        'PAN_ASCE_LOADTYPE
        '
        Me.PAN_ASCE_LOADTYPE.Controls.Add(Me.Label25)
        Me.PAN_ASCE_LOADTYPE.Controls.Add(Me.CBX_ASCE_LOADTYPE)
        Me.PAN_ASCE_LOADTYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ASCE_LOADTYPE.Location = New System.Drawing.Point(0, 0)
        Me.PAN_ASCE_LOADTYPE.Name = "PAN_ASCE_LOADTYPE"
        Me.PAN_ASCE_LOADTYPE.Size = New System.Drawing.Size(380, 28)
        Me.PAN_ASCE_LOADTYPE.TabIndex = 13
        Me.PAN_ASCE_LOADTYPE.Visible = False
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(4, 4)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(151, 17)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "ASCE Load Type"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ASCE_LOADTYPE
        '
        Me.CBX_ASCE_LOADTYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ASCE_LOADTYPE.FormattingEnabled = True
        Me.CBX_ASCE_LOADTYPE.Items.AddRange(New Object() {"Wood log pole", "Passenger vehicle", "Small vesel", "20 ft shipping container", "40 ft shipping container", "Large timber", "Ship Barges"})
        Me.CBX_ASCE_LOADTYPE.Location = New System.Drawing.Point(159, 2)
        Me.CBX_ASCE_LOADTYPE.Name = "CBX_ASCE_LOADTYPE"
        Me.CBX_ASCE_LOADTYPE.Size = New System.Drawing.Size(200, 21)
        Me.CBX_ASCE_LOADTYPE.TabIndex = 2
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Controls.Add(Me.CBX_DebrisImpactMode)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(380, 28)
        Me.Panel4.TabIndex = 7
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(4, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(151, 17)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Debris Impact Mode"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DebrisImpactMode
        '
        Me.CBX_DebrisImpactMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DebrisImpactMode.FormattingEnabled = True
        Me.CBX_DebrisImpactMode.Items.AddRange(New Object() {"None (no debris)", "Simple vessel (ASCE 7-22)", "ASCE 7-22 Selection", "User defined from mass and stiffness"})
        Me.CBX_DebrisImpactMode.Location = New System.Drawing.Point(159, 2)
        Me.CBX_DebrisImpactMode.Name = "CBX_DebrisImpactMode"
        Me.CBX_DebrisImpactMode.Size = New System.Drawing.Size(200, 21)
        Me.CBX_DebrisImpactMode.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_Cd)
        Me.GroupBox2.Controls.Add(Me.Panel5)
        Me.GroupBox2.Controls.Add(Me.PAN_VPERCENT_BASE)
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Controls.Add(Me.PAN_VUSER)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(435, 157)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Water velocity flow options"
        '
        'PAN_Cd
        '
        Me.PAN_Cd.Controls.Add(Me.Label14)
        Me.PAN_Cd.Controls.Add(Me.Label15)
        Me.PAN_Cd.Controls.Add(Me.TXT_Cd)
        Me.PAN_Cd.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Cd.Location = New System.Drawing.Point(3, 125)
        Me.PAN_Cd.Name = "PAN_Cd"
        Me.PAN_Cd.Size = New System.Drawing.Size(429, 23)
        Me.PAN_Cd.TabIndex = 9
        Me.PAN_Cd.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(258, 5)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(69, 13)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "(typ. 1 to 2.5)"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(9, 2)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(146, 20)
        Me.Label15.TabIndex = 53
        Me.Label15.Text = "drag coefficient Cd"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Cd
        '
        Me.TXT_Cd.Location = New System.Drawing.Point(159, 3)
        Me.TXT_Cd.Name = "TXT_Cd"
        Me.TXT_Cd.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Cd.TabIndex = 52
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.CBX_DragCoefficientMode)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 95)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(429, 30)
        Me.Panel5.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(4, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(151, 17)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Drag coefficient mode"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DragCoefficientMode
        '
        Me.CBX_DragCoefficientMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DragCoefficientMode.FormattingEnabled = True
        Me.CBX_DragCoefficientMode.Items.AddRange(New Object() {"User defined", "Linear structure (ASCE/SEI 7-22)", "Automatic determination"})
        Me.CBX_DragCoefficientMode.Location = New System.Drawing.Point(159, 5)
        Me.CBX_DragCoefficientMode.Name = "CBX_DragCoefficientMode"
        Me.CBX_DragCoefficientMode.Size = New System.Drawing.Size(200, 21)
        Me.CBX_DragCoefficientMode.TabIndex = 2
        '
        'PAN_VPERCENT_BASE
        '
        Me.PAN_VPERCENT_BASE.Controls.Add(Me.Label4)
        Me.PAN_VPERCENT_BASE.Controls.Add(Me.Label5)
        Me.PAN_VPERCENT_BASE.Controls.Add(Me.TXT_VbasePercent)
        Me.PAN_VPERCENT_BASE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_VPERCENT_BASE.Location = New System.Drawing.Point(3, 69)
        Me.PAN_VPERCENT_BASE.Name = "PAN_VPERCENT_BASE"
        Me.PAN_VPERCENT_BASE.Size = New System.Drawing.Size(429, 26)
        Me.PAN_VPERCENT_BASE.TabIndex = 7
        Me.PAN_VPERCENT_BASE.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(258, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "% Vmax"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(28, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 20)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Base velocity Vbase"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VbasePercent
        '
        Me.TXT_VbasePercent.Location = New System.Drawing.Point(159, 3)
        Me.TXT_VbasePercent.Name = "TXT_VbasePercent"
        Me.TXT_VbasePercent.Size = New System.Drawing.Size(96, 20)
        Me.TXT_VbasePercent.TabIndex = 52
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.CBX_WaterVelocityDistribution)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 39)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(429, 30)
        Me.Panel3.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Velocity distribution"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WaterVelocityDistribution
        '
        Me.CBX_WaterVelocityDistribution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WaterVelocityDistribution.FormattingEnabled = True
        Me.CBX_WaterVelocityDistribution.Items.AddRange(New Object() {"Uniform with depth", "Triangular (0 at base)", "Trapezoidal"})
        Me.CBX_WaterVelocityDistribution.Location = New System.Drawing.Point(159, 5)
        Me.CBX_WaterVelocityDistribution.Name = "CBX_WaterVelocityDistribution"
        Me.CBX_WaterVelocityDistribution.Size = New System.Drawing.Size(200, 21)
        Me.CBX_WaterVelocityDistribution.TabIndex = 2
        '
        'PAN_VUSER
        '
        Me.PAN_VUSER.Controls.Add(Me.LAB_V1)
        Me.PAN_VUSER.Controls.Add(Me.Label3)
        Me.PAN_VUSER.Controls.Add(Me.TXT_Vuser)
        Me.PAN_VUSER.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_VUSER.Location = New System.Drawing.Point(3, 16)
        Me.PAN_VUSER.Name = "PAN_VUSER"
        Me.PAN_VUSER.Size = New System.Drawing.Size(429, 23)
        Me.PAN_VUSER.TabIndex = 5
        Me.PAN_VUSER.Visible = False
        '
        'LAB_V1
        '
        Me.LAB_V1.AutoSize = True
        Me.LAB_V1.Location = New System.Drawing.Point(258, 5)
        Me.LAB_V1.Name = "LAB_V1"
        Me.LAB_V1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_V1.TabIndex = 54
        Me.LAB_V1.Text = "Label1"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(146, 20)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Water velocoty Vuser"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Vuser
        '
        Me.TXT_Vuser.Location = New System.Drawing.Point(159, 3)
        Me.TXT_Vuser.Name = "TXT_Vuser"
        Me.TXT_Vuser.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Vuser.TabIndex = 52
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Label26)
        Me.Panel11.Controls.Add(Me.CBX_DebrisImpactDistribution)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(0, 204)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(380, 28)
        Me.Panel11.TabIndex = 14
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(4, 4)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(151, 17)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Impact distribution"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DebrisImpactDistribution
        '
        Me.CBX_DebrisImpactDistribution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DebrisImpactDistribution.FormattingEnabled = True
        Me.CBX_DebrisImpactDistribution.Items.AddRange(New Object() {"Use wall spacing", "Define distribution width"})
        Me.CBX_DebrisImpactDistribution.Location = New System.Drawing.Point(159, 2)
        Me.CBX_DebrisImpactDistribution.Name = "CBX_DebrisImpactDistribution"
        Me.CBX_DebrisImpactDistribution.Size = New System.Drawing.Size(200, 21)
        Me.CBX_DebrisImpactDistribution.TabIndex = 2
        '
        'PAN_IMPACT_DISTRIBUTION
        '
        Me.PAN_IMPACT_DISTRIBUTION.Controls.Add(Me.LAB_L8)
        Me.PAN_IMPACT_DISTRIBUTION.Controls.Add(Me.Label28)
        Me.PAN_IMPACT_DISTRIBUTION.Controls.Add(Me.TXT_DebrisImpactWidth)
        Me.PAN_IMPACT_DISTRIBUTION.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_IMPACT_DISTRIBUTION.Location = New System.Drawing.Point(0, 232)
        Me.PAN_IMPACT_DISTRIBUTION.Name = "PAN_IMPACT_DISTRIBUTION"
        Me.PAN_IMPACT_DISTRIBUTION.Size = New System.Drawing.Size(380, 23)
        Me.PAN_IMPACT_DISTRIBUTION.TabIndex = 15
        Me.PAN_IMPACT_DISTRIBUTION.Visible = False
        '
        'LAB_L8
        '
        Me.LAB_L8.AutoSize = True
        Me.LAB_L8.Location = New System.Drawing.Point(258, 5)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L8.TabIndex = 54
        Me.LAB_L8.Text = "Label1"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(9, 1)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(146, 20)
        Me.Label28.TabIndex = 53
        Me.Label28.Text = "Impact distribution width"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DebrisImpactWidth
        '
        Me.TXT_DebrisImpactWidth.Location = New System.Drawing.Point(159, 2)
        Me.TXT_DebrisImpactWidth.Name = "TXT_DebrisImpactWidth"
        Me.TXT_DebrisImpactWidth.Size = New System.Drawing.Size(96, 20)
        Me.TXT_DebrisImpactWidth.TabIndex = 52
        '
        'FRM_FloodAnalysisSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(827, 585)
        Me.Controls.Add(Me.GRB_METHODS)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FloodAnalysisSettings"
        Me.Text = "Flood Analysis Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PAN_LOW_METHOD.ResumeLayout(False)
        Me.GRB_METHODS.ResumeLayout(False)
        Me.GRB_ASCE7.ResumeLayout(False)
        Me.PAN_SWELL.ResumeLayout(False)
        Me.PAN_SWELL.PerformLayout()
        Me.PAN_CMRI.ResumeLayout(False)
        Me.PAN_CMRI.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.PAN_LEFT.ResumeLayout(False)
        Me.GRB_DEBRIS.ResumeLayout(False)
        Me.PAN_DEBRIS.ResumeLayout(False)
        Me.PAN_DAMNING.ResumeLayout(False)
        Me.PAN_DebrisHeightUser.ResumeLayout(False)
        Me.PAN_DebrisHeightUser.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.PAN_DEBRIS_USER.ResumeLayout(False)
        Me.PAN_DEBRIS_USER.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.PAN_ASCE_LOADTYPE.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.PAN_Cd.ResumeLayout(False)
        Me.PAN_Cd.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.PAN_VPERCENT_BASE.ResumeLayout(False)
        Me.PAN_VPERCENT_BASE.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.PAN_VUSER.ResumeLayout(False)
        Me.PAN_VUSER.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.PAN_IMPACT_DISTRIBUTION.ResumeLayout(False)
        Me.PAN_IMPACT_DISTRIBUTION.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ApplyToWalls As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_ApplyStage As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ApplyToStages As System.Windows.Forms.Panel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents CBX_Stage2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Stage1 As System.Windows.Forms.ComboBox
    Friend WithEvents RB_Apply_FromStageToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Apply_ToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ApplyToAll As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_LOW_METHOD As System.Windows.Forms.Panel
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents CBX_WALL_SIDE As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_CalcMode As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_METHODS As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_VUSER As System.Windows.Forms.Panel
    Friend WithEvents LAB_V1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Vuser As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_WaterVelocityDistribution As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_VPERCENT_BASE As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_VbasePercent As System.Windows.Forms.TextBox
    Friend WithEvents GRB_ASCE7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBX_LocationType As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_RiskCategory As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_DSLR As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_SWEL100 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_Zdatum As System.Windows.Forms.TextBox
    Friend WithEvents PAN_CMRI As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_CMRI As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CBX_CMRI_MODE As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_LEFT As System.Windows.Forms.Panel
    Friend WithEvents GRB_DEBRIS As System.Windows.Forms.GroupBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CBX_DragCoefficientMode As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_Cd As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_Cd As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CBX_DebrisImpactMode As System.Windows.Forms.ComboBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_HoverToApply As System.Windows.Forms.TextBox
    Friend WithEvents PAN_DEBRIS As System.Windows.Forms.Panel
    Friend WithEvents PAN_DEBRIS_USER As System.Windows.Forms.Panel
    Friend WithEvents LAB_FL1 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_ke As System.Windows.Forms.TextBox
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TXT_Wdebris As System.Windows.Forms.TextBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CBX_DebrisDamningClosure As System.Windows.Forms.ComboBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_CcxUser As System.Windows.Forms.TextBox
    Friend WithEvents PAN_DAMNING As System.Windows.Forms.Panel
    Friend WithEvents PAN_DebrisHeightUser As System.Windows.Forms.Panel
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TXT_DebrisHeightUser As System.Windows.Forms.TextBox
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CBX_DebrisDamningHeightMode As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_SWELL As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CBX_WaterELMODE As System.Windows.Forms.ComboBox
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents PAN_ASCE_LOADTYPE As System.Windows.Forms.Panel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CBX_ASCE_LOADTYPE As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_IMPACT_DISTRIBUTION As System.Windows.Forms.Panel
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TXT_DebrisImpactWidth As System.Windows.Forms.TextBox
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CBX_DebrisImpactDistribution As System.Windows.Forms.ComboBox
End Class
End Namespace
