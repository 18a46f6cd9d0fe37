Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DriveFluidPressures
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_DriveFluidPressures))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_AdaptKaKo = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_G2 = New System.Windows.Forms.Label()
        Me.LAB_G1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_mBelowGWT = New Elegant.Ui.TextBox()
        Me.LAB_1 = New System.Windows.Forms.Label()
        Me.TXT_mAboveGWT = New Elegant.Ui.TextBox()
        Me.CBX_FLUIDMETHOD = New System.Windows.Forms.ComboBox()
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
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_WALLS = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_WALLS = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_AdaptKaKo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_WALLS.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_AdaptKaKo)
        Me.GroupBox2.Controls.Add(Me.CBX_FLUIDMETHOD)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(560, 139)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Method for calculating driving fluid pressures"
        '
        'PAN_AdaptKaKo
        '
        Me.PAN_AdaptKaKo.Controls.Add(Me.Label4)
        Me.PAN_AdaptKaKo.Controls.Add(Me.LAB_G2)
        Me.PAN_AdaptKaKo.Controls.Add(Me.LAB_G1)
        Me.PAN_AdaptKaKo.Controls.Add(Me.Label3)
        Me.PAN_AdaptKaKo.Controls.Add(Me.TXT_mBelowGWT)
        Me.PAN_AdaptKaKo.Controls.Add(Me.LAB_1)
        Me.PAN_AdaptKaKo.Controls.Add(Me.TXT_mAboveGWT)
        Me.PAN_AdaptKaKo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_AdaptKaKo.Location = New System.Drawing.Point(3, 37)
        Me.PAN_AdaptKaKo.Name = "PAN_AdaptKaKo"
        Me.PAN_AdaptKaKo.Size = New System.Drawing.Size(554, 96)
        Me.PAN_AdaptKaKo.TabIndex = 51
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(266, 96)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'LAB_G2
        '
        Me.LAB_G2.AutoSize = True
        Me.LAB_G2.Location = New System.Drawing.Point(492, 32)
        Me.LAB_G2.Name = "LAB_G2"
        Me.LAB_G2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_G2.TabIndex = 42
        Me.LAB_G2.Text = "Label4"
        '
        'LAB_G1
        '
        Me.LAB_G1.AutoSize = True
        Me.LAB_G1.Location = New System.Drawing.Point(492, 8)
        Me.LAB_G1.Name = "LAB_G1"
        Me.LAB_G1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_G1.TabIndex = 41
        Me.LAB_G1.Text = "Label4"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(249, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(182, 17)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "m.Below water="
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_mBelowGWT
        '
        Me.TXT_mBelowGWT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mBelowGWT.Id = "d1cee848-064b-4414-a9a0-a55368d08f2a"
        Me.TXT_mBelowGWT.Location = New System.Drawing.Point(435, 28)
        Me.TXT_mBelowGWT.Name = "TXT_mBelowGWT"
        Me.TXT_mBelowGWT.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mBelowGWT.TabIndex = 39
        Me.TXT_mBelowGWT.Text = "TextBox1"
        Me.TXT_mBelowGWT.TextEditorWidth = 45
        '
        'LAB_1
        '
        Me.LAB_1.Location = New System.Drawing.Point(249, 4)
        Me.LAB_1.Name = "LAB_1"
        Me.LAB_1.Size = New System.Drawing.Size(182, 17)
        Me.LAB_1.TabIndex = 38
        Me.LAB_1.Text = "m.Above water="
        Me.LAB_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_mAboveGWT
        '
        Me.TXT_mAboveGWT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mAboveGWT.Id = "6b97dca8-fb0d-451e-98db-86c0b9ba1a5a"
        Me.TXT_mAboveGWT.Location = New System.Drawing.Point(435, 3)
        Me.TXT_mAboveGWT.Name = "TXT_mAboveGWT"
        Me.TXT_mAboveGWT.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mAboveGWT.TabIndex = 36
        Me.TXT_mAboveGWT.Text = "TextBox1"
        Me.TXT_mAboveGWT.TextEditorWidth = 45
        '
        'CBX_FLUIDMETHOD
        '
        Me.CBX_FLUIDMETHOD.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_FLUIDMETHOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FLUIDMETHOD.Enabled = False
        Me.CBX_FLUIDMETHOD.FormattingEnabled = True
        Me.CBX_FLUIDMETHOD.Items.AddRange(New Object() {"Parameters used only for earth pressures", "Parameters describe total earth+water pressures"})
        Me.CBX_FLUIDMETHOD.Location = New System.Drawing.Point(3, 16)
        Me.CBX_FLUIDMETHOD.Name = "CBX_FLUIDMETHOD"
        Me.CBX_FLUIDMETHOD.Size = New System.Drawing.Size(554, 21)
        Me.CBX_FLUIDMETHOD.TabIndex = 50
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 139)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(560, 139)
        Me.GroupBox1.TabIndex = 52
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
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "84d35ff1-78a5-4cfa-aa06-eb531626a12f"
        Me.BTNCancel.Location = New System.Drawing.Point(489, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 38)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "8bbbf65c-7971-49cd-a437-eb2fa7065330"
        Me.BTNOk.Location = New System.Drawing.Point(420, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 38)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_WALLS)
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 278)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(560, 38)
        Me.Panel2.TabIndex = 54
        '
        'PAN_WALLS
        '
        Me.PAN_WALLS.Controls.Add(Me.Label5)
        Me.PAN_WALLS.Controls.Add(Me.CBX_WALLS)
        Me.PAN_WALLS.Location = New System.Drawing.Point(0, 0)
        Me.PAN_WALLS.Name = "PAN_WALLS"
        Me.PAN_WALLS.Size = New System.Drawing.Size(343, 34)
        Me.PAN_WALLS.TabIndex = 48
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(33, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 19)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Walls to apply"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WALLS
        '
        Me.CBX_WALLS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALLS.FormattingEnabled = True
        Me.CBX_WALLS.Location = New System.Drawing.Point(121, 6)
        Me.CBX_WALLS.Name = "CBX_WALLS"
        Me.CBX_WALLS.Size = New System.Drawing.Size(219, 21)
        Me.CBX_WALLS.TabIndex = 46
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(475, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(14, 38)
        Me.Panel1.TabIndex = 45
        '
        'FRM_DriveFluidPressures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(560, 316)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DriveFluidPressures"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "FRM_DriveFluidPressures"
        Me.GroupBox2.ResumeLayout(False)
        Me.PAN_AdaptKaKo.ResumeLayout(False)
        Me.PAN_AdaptKaKo.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PAN_WALLS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_AdaptKaKo As System.Windows.Forms.Panel
    Friend WithEvents LAB_1 As System.Windows.Forms.Label
    Friend WithEvents TXT_mAboveGWT As Elegant.Ui.TextBox
    Friend WithEvents CBX_FLUIDMETHOD As System.Windows.Forms.ComboBox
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
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_G2 As System.Windows.Forms.Label
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_mBelowGWT As Elegant.Ui.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_WALLS As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_WALLS As ComboBox
End Class
End Namespace
