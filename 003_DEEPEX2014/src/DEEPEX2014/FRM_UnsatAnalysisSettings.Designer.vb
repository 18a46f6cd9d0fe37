Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_UnsatAnalysisSettings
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
        Me.PanelOk = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_EDIT_PTS = New Elegant.Ui.Button()
        Me.CBX_AnalysisMode = New System.Windows.Forms.ComboBox()
        Me.GRB2 = New System.Windows.Forms.GroupBox()
        Me.PAN_USER_INF = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_InfiltrationDepth = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_SurfaceSat = New System.Windows.Forms.TextBox()
        Me.CBX_SurfaceInfiltrationMode = New System.Windows.Forms.ComboBox()
        Me.GRB3 = New System.Windows.Forms.GroupBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_MaxSuction = New System.Windows.Forms.TextBox()
        Me.PanelOk.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB2.SuspendLayout()
        Me.PAN_USER_INF.SuspendLayout()
        Me.GRB3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOk
        '
        Me.PanelOk.Controls.Add(Me.BTNOk)
        Me.PanelOk.Controls.Add(Me.Panel7)
        Me.PanelOk.Controls.Add(Me.BTNCancel)
        Me.PanelOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelOk.Location = New System.Drawing.Point(0, 415)
        Me.PanelOk.Name = "PanelOk"
        Me.PanelOk.Size = New System.Drawing.Size(446, 33)
        Me.PanelOk.TabIndex = 74
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "f589d748-ecf0-4a50-a162-22edbbceca16"
        Me.BTNOk.Location = New System.Drawing.Point(262, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 33)
        Me.BTNOk.TabIndex = 67
        Me.BTNOk.Text = "OK"
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(337, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(34, 33)
        Me.Panel7.TabIndex = 69
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "eb031d63-7e69-4eba-81be-cf7e97cf3529"
        Me.BTNCancel.Location = New System.Drawing.Point(371, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 33)
        Me.BTNCancel.TabIndex = 68
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 276)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(446, 139)
        Me.GroupBox1.TabIndex = 75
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_EDIT_PTS)
        Me.GroupBox2.Controls.Add(Me.CBX_AnalysisMode)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(446, 85)
        Me.GroupBox2.TabIndex = 76
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Analysis Mode"
        '
        'BTN_EDIT_PTS
        '
        Me.BTN_EDIT_PTS.Id = "148eb81a-b8bd-498f-ae6b-f3a9573d5695"
        Me.BTN_EDIT_PTS.Location = New System.Drawing.Point(263, 43)
        Me.BTN_EDIT_PTS.Name = "BTN_EDIT_PTS"
        Me.BTN_EDIT_PTS.Size = New System.Drawing.Size(166, 21)
        Me.BTN_EDIT_PTS.TabIndex = 68
        Me.BTN_EDIT_PTS.Text = "Edit points"
        Me.BTN_EDIT_PTS.Visible = False
        '
        'CBX_AnalysisMode
        '
        Me.CBX_AnalysisMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_AnalysisMode.FormattingEnabled = True
        Me.CBX_AnalysisMode.Items.AddRange(New Object() {"Ignore unsaturated behavior", "Compute saturation line (SWCC)", "User defined saturation line (SWCC)"})
        Me.CBX_AnalysisMode.Location = New System.Drawing.Point(12, 19)
        Me.CBX_AnalysisMode.Name = "CBX_AnalysisMode"
        Me.CBX_AnalysisMode.Size = New System.Drawing.Size(417, 21)
        Me.CBX_AnalysisMode.TabIndex = 5
        '
        'GRB2
        '
        Me.GRB2.Controls.Add(Me.PAN_USER_INF)
        Me.GRB2.Controls.Add(Me.CBX_SurfaceInfiltrationMode)
        Me.GRB2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB2.Enabled = False
        Me.GRB2.Location = New System.Drawing.Point(0, 85)
        Me.GRB2.Name = "GRB2"
        Me.GRB2.Size = New System.Drawing.Size(446, 97)
        Me.GRB2.TabIndex = 77
        Me.GRB2.TabStop = False
        Me.GRB2.Text = "2. Surface Water Infiltration"
        '
        'PAN_USER_INF
        '
        Me.PAN_USER_INF.Controls.Add(Me.LAB_L1)
        Me.PAN_USER_INF.Controls.Add(Me.Label6)
        Me.PAN_USER_INF.Controls.Add(Me.TXT_InfiltrationDepth)
        Me.PAN_USER_INF.Controls.Add(Me.Label5)
        Me.PAN_USER_INF.Controls.Add(Me.Label4)
        Me.PAN_USER_INF.Controls.Add(Me.TXT_SurfaceSat)
        Me.PAN_USER_INF.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_USER_INF.Location = New System.Drawing.Point(3, 46)
        Me.PAN_USER_INF.Name = "PAN_USER_INF"
        Me.PAN_USER_INF.Size = New System.Drawing.Size(440, 48)
        Me.PAN_USER_INF.TabIndex = 7
        Me.PAN_USER_INF.Visible = False
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(262, 28)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(48, 16)
        Me.LAB_L1.TabIndex = 57
        Me.LAB_L1.Text = "(0 to 1)"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(29, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 20)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "Infiltration depth"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_InfiltrationDepth
        '
        Me.TXT_InfiltrationDepth.Location = New System.Drawing.Point(181, 26)
        Me.TXT_InfiltrationDepth.Name = "TXT_InfiltrationDepth"
        Me.TXT_InfiltrationDepth.Size = New System.Drawing.Size(75, 20)
        Me.TXT_InfiltrationDepth.TabIndex = 55
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(262, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "(0 to 1)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(29, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 20)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Surface saturation"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SurfaceSat
        '
        Me.TXT_SurfaceSat.Location = New System.Drawing.Point(181, 3)
        Me.TXT_SurfaceSat.Name = "TXT_SurfaceSat"
        Me.TXT_SurfaceSat.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SurfaceSat.TabIndex = 52
        '
        'CBX_SurfaceInfiltrationMode
        '
        Me.CBX_SurfaceInfiltrationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SurfaceInfiltrationMode.FormattingEnabled = True
        Me.CBX_SurfaceInfiltrationMode.Items.AddRange(New Object() {"Residual infiltration", "User defined"})
        Me.CBX_SurfaceInfiltrationMode.Location = New System.Drawing.Point(12, 19)
        Me.CBX_SurfaceInfiltrationMode.Name = "CBX_SurfaceInfiltrationMode"
        Me.CBX_SurfaceInfiltrationMode.Size = New System.Drawing.Size(247, 21)
        Me.CBX_SurfaceInfiltrationMode.TabIndex = 6
        '
        'GRB3
        '
        Me.GRB3.Controls.Add(Me.LAB_S1)
        Me.GRB3.Controls.Add(Me.Label7)
        Me.GRB3.Controls.Add(Me.TXT_MaxSuction)
        Me.GRB3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB3.Enabled = False
        Me.GRB3.Location = New System.Drawing.Point(0, 182)
        Me.GRB3.Name = "GRB3"
        Me.GRB3.Size = New System.Drawing.Size(446, 94)
        Me.GRB3.TabIndex = 78
        Me.GRB3.TabStop = False
        Me.GRB3.Text = "3. Parameters"
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(265, 21)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(48, 16)
        Me.LAB_S1.TabIndex = 57
        Me.LAB_S1.Text = "(0 to 1)"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 20)
        Me.Label7.TabIndex = 56
        Me.Label7.Text = "Max. suction cutoff"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MaxSuction
        '
        Me.TXT_MaxSuction.Location = New System.Drawing.Point(184, 19)
        Me.TXT_MaxSuction.Name = "TXT_MaxSuction"
        Me.TXT_MaxSuction.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MaxSuction.TabIndex = 55
        '
        'FRM_UnsatAnalysisSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(446, 448)
        Me.Controls.Add(Me.GRB3)
        Me.Controls.Add(Me.GRB2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PanelOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_UnsatAnalysisSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Unsaturated Analysis Settings"
        Me.PanelOk.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB2.ResumeLayout(False)
        Me.PAN_USER_INF.ResumeLayout(False)
        Me.PAN_USER_INF.PerformLayout()
        Me.GRB3.ResumeLayout(False)
        Me.GRB3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelOk As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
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
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_AnalysisMode As System.Windows.Forms.ComboBox
    Friend WithEvents GRB2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SurfaceInfiltrationMode As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_USER_INF As System.Windows.Forms.Panel
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_InfiltrationDepth As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_SurfaceSat As System.Windows.Forms.TextBox
    Friend WithEvents GRB3 As System.Windows.Forms.GroupBox
    Private WithEvents BTN_EDIT_PTS As Elegant.Ui.Button
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_MaxSuction As System.Windows.Forms.TextBox
End Class
End Namespace
