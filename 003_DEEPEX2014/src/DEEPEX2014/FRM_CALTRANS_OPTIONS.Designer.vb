Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_CALTRANS_OPTIONS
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
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TXT_DepthIgnore = New Elegant.Ui.TextBox()
        Me.Label41 = New Elegant.Ui.Label()
        Me.CHK_IgnorePassive = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_NegativePercent = New Elegant.Ui.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.CHK_CreateNegativeDX = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_DoPercentFix = New Elegant.Ui.TextBox()
        Me.Label6 = New Elegant.Ui.Label()
        Me.CHK_UseCALTRANScantilever = New System.Windows.Forms.CheckBox()
        Me.CHK_OptWLbyVAL = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TXT_WLbyVAL = New Elegant.Ui.TextBox()
        Me.Label7 = New Elegant.Ui.Label()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 317)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(474, 140)
        Me.GroupBox1.TabIndex = 51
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
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TXT_DepthIgnore)
        Me.Panel2.Controls.Add(Me.Label41)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Enabled = False
        Me.Panel2.Location = New System.Drawing.Point(3, 144)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(468, 31)
        Me.Panel2.TabIndex = 50
        '
        'TXT_DepthIgnore
        '
        Me.TXT_DepthIgnore.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DepthIgnore.Id = "e69bb54c-a0e3-4524-b9c7-d4aafa578bf7"
        Me.TXT_DepthIgnore.Location = New System.Drawing.Point(293, 3)
        Me.TXT_DepthIgnore.Name = "TXT_DepthIgnore"
        Me.TXT_DepthIgnore.Size = New System.Drawing.Size(56, 21)
        Me.TXT_DepthIgnore.TabIndex = 9
        Me.TXT_DepthIgnore.TextEditorWidth = 50
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(70, 7)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(218, 13)
        Me.Label41.TabIndex = 8
        Me.Label41.Text = "Factor for multiplying top brace force"
        Me.Label41.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_IgnorePassive
        '
        Me.CHK_IgnorePassive.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IgnorePassive.Location = New System.Drawing.Point(3, 102)
        Me.CHK_IgnorePassive.Name = "CHK_IgnorePassive"
        Me.CHK_IgnorePassive.Size = New System.Drawing.Size(468, 42)
        Me.CHK_IgnorePassive.TabIndex = 49
        Me.CHK_IgnorePassive.Text = "Multiply top strut force by a factor (DM7.2 pg 103, recommends 1.15). Used when w" &
    "alls are braced by more than one support."
        Me.CHK_IgnorePassive.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 457)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(474, 31)
        Me.Panel1.TabIndex = 48
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "7367e9dc-97fa-4c69-8354-fd5c98189377"
        Me.BTNCancel.Location = New System.Drawing.Point(358, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "b3c96592-90ec-464b-8bc8-84a3fffd91f3"
        Me.BTNOk.Location = New System.Drawing.Point(294, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.TXT_NegativePercent)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Enabled = False
        Me.Panel3.Location = New System.Drawing.Point(3, 58)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(468, 44)
        Me.Panel3.TabIndex = 53
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(352, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 19)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "%"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_NegativePercent
        '
        Me.TXT_NegativePercent.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_NegativePercent.Id = "0ad6b2a6-9c0e-4755-9c17-ece146982f59"
        Me.TXT_NegativePercent.Location = New System.Drawing.Point(293, 3)
        Me.TXT_NegativePercent.Name = "TXT_NegativePercent"
        Me.TXT_NegativePercent.Size = New System.Drawing.Size(56, 21)
        Me.TXT_NegativePercent.TabIndex = 9
        Me.TXT_NegativePercent.TextEditorWidth = 50
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(288, 26)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Negative displacement percent of simple span displacement" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_CreateNegativeDX
        '
        Me.CHK_CreateNegativeDX.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_CreateNegativeDX.Location = New System.Drawing.Point(3, 16)
        Me.CHK_CreateNegativeDX.Name = "CHK_CreateNegativeDX"
        Me.CHK_CreateNegativeDX.Size = New System.Drawing.Size(468, 42)
        Me.CHK_CreateNegativeDX.TabIndex = 52
        Me.CHK_CreateNegativeDX.Text = "Produce negative displacements at base as a percentage of simple span displacemen" &
    "ts (reasonable values 8 o 20%, default value 15%)"
        Me.CHK_CreateNegativeDX.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.CHK_IgnorePassive)
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Controls.Add(Me.CHK_CreateNegativeDX)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 73)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(474, 183)
        Me.GroupBox2.TabIndex = 54
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options for multiple supports"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Controls.Add(Me.CHK_UseCALTRANScantilever)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(474, 73)
        Me.GroupBox3.TabIndex = 55
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Options for cantilever walls and walls with one brace"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.TXT_DoPercentFix)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Enabled = False
        Me.Panel4.Location = New System.Drawing.Point(3, 43)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(468, 27)
        Me.Panel4.TabIndex = 54
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(352, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 19)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "%"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_DoPercentFix
        '
        Me.TXT_DoPercentFix.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DoPercentFix.Id = "876d47e2-4134-49d8-9e65-b1bdde66d6ef"
        Me.TXT_DoPercentFix.Location = New System.Drawing.Point(293, 3)
        Me.TXT_DoPercentFix.Name = "TXT_DoPercentFix"
        Me.TXT_DoPercentFix.Size = New System.Drawing.Size(56, 21)
        Me.TXT_DoPercentFix.TabIndex = 9
        Me.TXT_DoPercentFix.TextEditorWidth = 50
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(288, 17)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Virtual point of fixity depth = % of fixity embedment"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseCALTRANScantilever
        '
        Me.CHK_UseCALTRANScantilever.AutoSize = True
        Me.CHK_UseCALTRANScantilever.Location = New System.Drawing.Point(3, 19)
        Me.CHK_UseCALTRANScantilever.Name = "CHK_UseCALTRANScantilever"
        Me.CHK_UseCALTRANScantilever.Size = New System.Drawing.Size(288, 17)
        Me.CHK_UseCALTRANScantilever.TabIndex = 0
        Me.CHK_UseCALTRANScantilever.Text = "Use CALTRANS approximate method for displacements"
        Me.CHK_UseCALTRANScantilever.UseVisualStyleBackColor = True
        '
        'CHK_OptWLbyVAL
        '
        Me.CHK_OptWLbyVAL.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_OptWLbyVAL.Location = New System.Drawing.Point(0, 256)
        Me.CHK_OptWLbyVAL.Name = "CHK_OptWLbyVAL"
        Me.CHK_OptWLbyVAL.Size = New System.Drawing.Size(474, 30)
        Me.CHK_OptWLbyVAL.TabIndex = 56
        Me.CHK_OptWLbyVAL.Text = "Multiple support clear spans M= w L^2/val" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CHK_OptWLbyVAL.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.TXT_WLbyVAL)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Enabled = False
        Me.Panel5.Location = New System.Drawing.Point(0, 286)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(474, 31)
        Me.Panel5.TabIndex = 57
        '
        'TXT_WLbyVAL
        '
        Me.TXT_WLbyVAL.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WLbyVAL.Id = "32c7cd24-f584-4b61-9b90-a8cb6e4d7523"
        Me.TXT_WLbyVAL.Location = New System.Drawing.Point(293, 3)
        Me.TXT_WLbyVAL.Name = "TXT_WLbyVAL"
        Me.TXT_WLbyVAL.Size = New System.Drawing.Size(56, 21)
        Me.TXT_WLbyVAL.TabIndex = 9
        Me.TXT_WLbyVAL.TextEditorWidth = 50
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(70, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(218, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "M= wL^2/val, val="
        Me.Label7.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_CALTRANS_OPTIONS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(474, 488)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.CHK_OptWLbyVAL)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_CALTRANS_OPTIONS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Caltrans Shoring Manual Analysis Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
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
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TXT_DepthIgnore As Elegant.Ui.TextBox
    Friend WithEvents Label41 As Elegant.Ui.Label
    Friend WithEvents CHK_IgnorePassive As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_NegativePercent As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents CHK_CreateNegativeDX As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_DoPercentFix As Elegant.Ui.TextBox
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents CHK_UseCALTRANScantilever As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_OptWLbyVAL As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TXT_WLbyVAL As Elegant.Ui.TextBox
    Friend WithEvents Label7 As Elegant.Ui.Label
End Class
End Namespace
