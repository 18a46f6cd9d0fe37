Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ArchingOptions
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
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
        Me.PAN_ARCH = New System.Windows.Forms.Panel
        Me.GRB_Advanced = New System.Windows.Forms.GroupBox
        Me.CHK_UseAutomaticAdjustment = New System.Windows.Forms.CheckBox
        Me.TXT_ArchingRatioBetweenSupports = New Elegant.Ui.TextBox
        Me.Label7 = New Elegant.Ui.Label
        Me.CHK_UseStressesAtLowestSupport = New System.Windows.Forms.CheckBox
        Me.TXT_Dfactor = New Elegant.Ui.TextBox
        Me.Label6 = New Elegant.Ui.Label
        Me.TXT_y3 = New Elegant.Ui.TextBox
        Me.Label3 = New Elegant.Ui.Label
        Me.TXT_X2 = New Elegant.Ui.TextBox
        Me.Label5 = New Elegant.Ui.Label
        Me.TXT_KaReduce = New Elegant.Ui.TextBox
        Me.Label4 = New Elegant.Ui.Label
        Me.PAN_ARCH1 = New System.Windows.Forms.Panel
        Me.BTN_Reset = New Elegant.Ui.Button
        Me.TOG_Advanced = New Elegant.Ui.ToggleButton
        Me.CHK_UseArching = New System.Windows.Forms.CheckBox
        Me.CHK_OptEAB = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_ARCH.SuspendLayout()
        Me.GRB_Advanced.SuspendLayout()
        Me.PAN_ARCH1.SuspendLayout()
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
        Me.GroupBox1.Location = New System.Drawing.Point(0, 319)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 139)
        Me.GroupBox1.TabIndex = 54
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
        Me.Panel1.Location = New System.Drawing.Point(0, 458)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(460, 31)
        Me.Panel1.TabIndex = 53
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "bf1aea5e-2fee-41eb-9262-82efcc249a69"
        Me.BTNCancel.Location = New System.Drawing.Point(370, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "faa167a9-dfaf-47ff-b106-bfbc8593f745"
        Me.BTNOk.Location = New System.Drawing.Point(311, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_ARCH)
        Me.GroupBox2.Controls.Add(Me.CHK_UseArching)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(460, 319)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Arching options"
        '
        'PAN_ARCH
        '
        Me.PAN_ARCH.Controls.Add(Me.GRB_Advanced)
        Me.PAN_ARCH.Controls.Add(Me.PAN_ARCH1)
        Me.PAN_ARCH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_ARCH.Location = New System.Drawing.Point(3, 33)
        Me.PAN_ARCH.Name = "PAN_ARCH"
        Me.PAN_ARCH.Size = New System.Drawing.Size(454, 283)
        Me.PAN_ARCH.TabIndex = 3
        '
        'GRB_Advanced
        '
        Me.GRB_Advanced.Controls.Add(Me.CHK_OptEAB)
        Me.GRB_Advanced.Controls.Add(Me.CHK_UseAutomaticAdjustment)
        Me.GRB_Advanced.Controls.Add(Me.TXT_ArchingRatioBetweenSupports)
        Me.GRB_Advanced.Controls.Add(Me.Label7)
        Me.GRB_Advanced.Controls.Add(Me.CHK_UseStressesAtLowestSupport)
        Me.GRB_Advanced.Controls.Add(Me.TXT_Dfactor)
        Me.GRB_Advanced.Controls.Add(Me.Label6)
        Me.GRB_Advanced.Controls.Add(Me.TXT_y3)
        Me.GRB_Advanced.Controls.Add(Me.Label3)
        Me.GRB_Advanced.Controls.Add(Me.TXT_X2)
        Me.GRB_Advanced.Controls.Add(Me.Label5)
        Me.GRB_Advanced.Controls.Add(Me.TXT_KaReduce)
        Me.GRB_Advanced.Controls.Add(Me.Label4)
        Me.GRB_Advanced.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Advanced.Enabled = False
        Me.GRB_Advanced.Location = New System.Drawing.Point(0, 29)
        Me.GRB_Advanced.Name = "GRB_Advanced"
        Me.GRB_Advanced.Size = New System.Drawing.Size(454, 254)
        Me.GRB_Advanced.TabIndex = 2
        Me.GRB_Advanced.TabStop = False
        Me.GRB_Advanced.Text = "Advanced options"
        '
        'CHK_UseAutomaticAdjustment
        '
        Me.CHK_UseAutomaticAdjustment.AutoSize = True
        Me.CHK_UseAutomaticAdjustment.Location = New System.Drawing.Point(9, 174)
        Me.CHK_UseAutomaticAdjustment.Name = "CHK_UseAutomaticAdjustment"
        Me.CHK_UseAutomaticAdjustment.Size = New System.Drawing.Size(225, 17)
        Me.CHK_UseAutomaticAdjustment.TabIndex = 30
        Me.CHK_UseAutomaticAdjustment.Text = "Automatically adjust arching stress method"
        Me.CHK_UseAutomaticAdjustment.UseVisualStyleBackColor = True
        '
        'TXT_ArchingRatioBetweenSupports
        '
        Me.TXT_ArchingRatioBetweenSupports.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ArchingRatioBetweenSupports.Id = "fbeea34b-f2d1-4fc5-8704-ced093e9cda8"
        Me.TXT_ArchingRatioBetweenSupports.Location = New System.Drawing.Point(367, 136)
        Me.TXT_ArchingRatioBetweenSupports.Name = "TXT_ArchingRatioBetweenSupports"
        Me.TXT_ArchingRatioBetweenSupports.Size = New System.Drawing.Size(56, 21)
        Me.TXT_ArchingRatioBetweenSupports.TabIndex = 29
        Me.TXT_ArchingRatioBetweenSupports.TextEditorWidth = 50
        '
        'Label7
        '
        Me.Label7.AutoSize = False
        Me.Label7.Location = New System.Drawing.Point(49, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(314, 21)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Negative pressure arching ratio between supports"
        Me.Label7.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseStressesAtLowestSupport
        '
        Me.CHK_UseStressesAtLowestSupport.AutoSize = True
        Me.CHK_UseStressesAtLowestSupport.Location = New System.Drawing.Point(9, 197)
        Me.CHK_UseStressesAtLowestSupport.Name = "CHK_UseStressesAtLowestSupport"
        Me.CHK_UseStressesAtLowestSupport.Size = New System.Drawing.Size(340, 17)
        Me.CHK_UseStressesAtLowestSupport.TabIndex = 27
        Me.CHK_UseStressesAtLowestSupport.Text = "Use initial Ka stresses at lowest support to adjust arching pressures"
        Me.CHK_UseStressesAtLowestSupport.UseVisualStyleBackColor = True
        '
        'TXT_Dfactor
        '
        Me.TXT_Dfactor.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Dfactor.Id = "f337a4a5-ab3d-447b-b703-96f2ad1ad972"
        Me.TXT_Dfactor.Location = New System.Drawing.Point(367, 108)
        Me.TXT_Dfactor.Name = "TXT_Dfactor"
        Me.TXT_Dfactor.Size = New System.Drawing.Size(56, 21)
        Me.TXT_Dfactor.TabIndex = 26
        Me.TXT_Dfactor.TextEditorWidth = 50
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.Location = New System.Drawing.Point(118, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(245, 21)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Zero arching at Span ratio above support "
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_y3
        '
        Me.TXT_y3.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_y3.Id = "2f07ce48-5678-4643-9d41-7a86e7d005bb"
        Me.TXT_y3.Location = New System.Drawing.Point(367, 77)
        Me.TXT_y3.Name = "TXT_y3"
        Me.TXT_y3.Size = New System.Drawing.Size(56, 21)
        Me.TXT_y3.TabIndex = 24
        Me.TXT_y3.TextEditorWidth = 50
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.Location = New System.Drawing.Point(129, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(234, 21)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Change of stress ratio at support"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X2
        '
        Me.TXT_X2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_X2.Id = "486330e6-355f-404d-8139-adebdc11948e"
        Me.TXT_X2.Location = New System.Drawing.Point(367, 49)
        Me.TXT_X2.Name = "TXT_X2"
        Me.TXT_X2.Size = New System.Drawing.Size(56, 21)
        Me.TXT_X2.TabIndex = 22
        Me.TXT_X2.TextEditorWidth = 50
        '
        'Label5
        '
        Me.Label5.AutoSize = False
        Me.Label5.Location = New System.Drawing.Point(129, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(234, 21)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Ratio of H at zero arching change"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_KaReduce
        '
        Me.TXT_KaReduce.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_KaReduce.Id = "ae265b93-6aaf-4cbf-9dc8-93577c7e84ce"
        Me.TXT_KaReduce.Location = New System.Drawing.Point(367, 22)
        Me.TXT_KaReduce.Name = "TXT_KaReduce"
        Me.TXT_KaReduce.Size = New System.Drawing.Size(56, 21)
        Me.TXT_KaReduce.TabIndex = 18
        Me.TXT_KaReduce.TextEditorWidth = 50
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.Location = New System.Drawing.Point(86, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(277, 21)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Max. Arching reduction ratio (between exc. and support)"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_ARCH1
        '
        Me.PAN_ARCH1.Controls.Add(Me.BTN_Reset)
        Me.PAN_ARCH1.Controls.Add(Me.TOG_Advanced)
        Me.PAN_ARCH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_ARCH1.Location = New System.Drawing.Point(0, 0)
        Me.PAN_ARCH1.Name = "PAN_ARCH1"
        Me.PAN_ARCH1.Size = New System.Drawing.Size(454, 29)
        Me.PAN_ARCH1.TabIndex = 1
        '
        'BTN_Reset
        '
        Me.BTN_Reset.Id = "eaed606d-cab2-46c4-bd1f-3ceaac8c50eb"
        Me.BTN_Reset.Location = New System.Drawing.Point(231, 2)
        Me.BTN_Reset.Name = "BTN_Reset"
        Me.BTN_Reset.Size = New System.Drawing.Size(195, 26)
        Me.BTN_Reset.TabIndex = 1
        Me.BTN_Reset.Text = "Reset parameters"
        '
        'TOG_Advanced
        '
        Me.TOG_Advanced.Id = "12b89428-343f-47a5-a46e-864cfc6fcacf"
        Me.TOG_Advanced.Location = New System.Drawing.Point(6, 2)
        Me.TOG_Advanced.Name = "TOG_Advanced"
        Me.TOG_Advanced.Size = New System.Drawing.Size(189, 25)
        Me.TOG_Advanced.TabIndex = 0
        Me.TOG_Advanced.Text = "Edit advanced options"
        '
        'CHK_UseArching
        '
        Me.CHK_UseArching.AutoSize = True
        Me.CHK_UseArching.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseArching.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseArching.Name = "CHK_UseArching"
        Me.CHK_UseArching.Size = New System.Drawing.Size(454, 17)
        Me.CHK_UseArching.TabIndex = 0
        Me.CHK_UseArching.Text = "Use arching effect approximation"
        Me.CHK_UseArching.UseVisualStyleBackColor = True
        '
        'CHK_OptEAB
        '
        Me.CHK_OptEAB.AutoSize = True
        Me.CHK_OptEAB.Location = New System.Drawing.Point(9, 220)
        Me.CHK_OptEAB.Name = "CHK_OptEAB"
        Me.CHK_OptEAB.Size = New System.Drawing.Size(238, 17)
        Me.CHK_OptEAB.TabIndex = 31
        Me.CHK_OptEAB.Text = "Use EAB approach for single supported walls"
        Me.CHK_OptEAB.UseVisualStyleBackColor = True
        '
        'FRM_ArchingOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(460, 489)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ArchingOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Soil arching options for NL analysis"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PAN_ARCH.ResumeLayout(False)
        Me.GRB_Advanced.ResumeLayout(False)
        Me.GRB_Advanced.PerformLayout()
        Me.PAN_ARCH1.ResumeLayout(False)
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
    Friend WithEvents PAN_ARCH As System.Windows.Forms.Panel
    Friend WithEvents GRB_Advanced As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_ARCH1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Reset As Elegant.Ui.Button
    Friend WithEvents TOG_Advanced As Elegant.Ui.ToggleButton
    Friend WithEvents CHK_UseArching As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_KaReduce As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents TXT_X2 As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents TXT_y3 As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents TXT_Dfactor As Elegant.Ui.TextBox
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents TXT_ArchingRatioBetweenSupports As Elegant.Ui.TextBox
    Friend WithEvents Label7 As Elegant.Ui.Label
    Friend WithEvents CHK_UseStressesAtLowestSupport As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_UseAutomaticAdjustment As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_OptEAB As System.Windows.Forms.CheckBox
End Class
End Namespace
