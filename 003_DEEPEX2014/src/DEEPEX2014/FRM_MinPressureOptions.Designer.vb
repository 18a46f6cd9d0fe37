Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_MinPressureOptions
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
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
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_3 = New System.Windows.Forms.Panel()
        Me.CHK_ApplyToActive = New System.Windows.Forms.CheckBox()
        Me.CHK_DoNotApplyToRock = New System.Windows.Forms.CheckBox()
        Me.CHK_ApplyToApparentPressures = New System.Windows.Forms.CheckBox()
        Me.PAN_2 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_AlphaZ = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PAN_1 = New System.Windows.Forms.Panel()
        Me.TXT_minKa = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_MinSh = New System.Windows.Forms.TextBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_3.SuspendLayout()
        Me.PAN_2.SuspendLayout()
        Me.PAN_1.SuspendLayout()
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
        Me.GroupBox1.Location = New System.Drawing.Point(0, 222)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(449, 140)
        Me.GroupBox1.TabIndex = 53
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
        Me.Panel1.Location = New System.Drawing.Point(0, 362)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(449, 31)
        Me.Panel1.TabIndex = 52
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "9a3a431d-a247-42a4-b080-12830bda3a49"
        Me.BTNCancel.Location = New System.Drawing.Point(358, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "f90a4c6b-9e27-42fb-bffa-e88344b06d38"
        Me.BTNOk.Location = New System.Drawing.Point(294, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Do not apply minimum pressures", "Apply minimum Ka and lateral pressure", "Apply minimum factor x Depth", "Apply minimum pressures CIRIA (5z in kPa)", "WMATA 25H (psf) applicable to WMATA apparent pressures only", "WMATA 29H (psf) applicable to WMATA apparent pressures only", "AASHTO LRFD permanent walls, 0.25Ka and 0.035 kcf/ft x depth", "Chicago CTA 2017, Adjacent Construction Manual (30psf above water)"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(12, 12)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(417, 21)
        Me.CBX_TYPE.TabIndex = 54
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_3)
        Me.GroupBox2.Controls.Add(Me.PAN_2)
        Me.GroupBox2.Controls.Add(Me.PAN_1)
        Me.GroupBox2.Location = New System.Drawing.Point(2, 45)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(438, 171)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'PAN_3
        '
        Me.PAN_3.Controls.Add(Me.CHK_ApplyToActive)
        Me.PAN_3.Controls.Add(Me.CHK_DoNotApplyToRock)
        Me.PAN_3.Controls.Add(Me.CHK_ApplyToApparentPressures)
        Me.PAN_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_3.Location = New System.Drawing.Point(3, 104)
        Me.PAN_3.Name = "PAN_3"
        Me.PAN_3.Size = New System.Drawing.Size(432, 67)
        Me.PAN_3.TabIndex = 4
        Me.PAN_3.Visible = False
        '
        'CHK_ApplyToActive
        '
        Me.CHK_ApplyToActive.AutoSize = True
        Me.CHK_ApplyToActive.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ApplyToActive.Location = New System.Drawing.Point(0, 34)
        Me.CHK_ApplyToActive.Name = "CHK_ApplyToActive"
        Me.CHK_ApplyToActive.Size = New System.Drawing.Size(432, 17)
        Me.CHK_ApplyToActive.TabIndex = 4
        Me.CHK_ApplyToActive.Text = "Apply min. pressures to active lateral"
        Me.CHK_ApplyToActive.UseVisualStyleBackColor = True
        '
        'CHK_DoNotApplyToRock
        '
        Me.CHK_DoNotApplyToRock.AutoSize = True
        Me.CHK_DoNotApplyToRock.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_DoNotApplyToRock.Location = New System.Drawing.Point(0, 17)
        Me.CHK_DoNotApplyToRock.Name = "CHK_DoNotApplyToRock"
        Me.CHK_DoNotApplyToRock.Size = New System.Drawing.Size(432, 17)
        Me.CHK_DoNotApplyToRock.TabIndex = 3
        Me.CHK_DoNotApplyToRock.Text = "Do not apply min pressures when rock is encountered"
        Me.CHK_DoNotApplyToRock.UseVisualStyleBackColor = True
        '
        'CHK_ApplyToApparentPressures
        '
        Me.CHK_ApplyToApparentPressures.AutoSize = True
        Me.CHK_ApplyToApparentPressures.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ApplyToApparentPressures.Location = New System.Drawing.Point(0, 0)
        Me.CHK_ApplyToApparentPressures.Name = "CHK_ApplyToApparentPressures"
        Me.CHK_ApplyToApparentPressures.Size = New System.Drawing.Size(432, 17)
        Me.CHK_ApplyToApparentPressures.TabIndex = 2
        Me.CHK_ApplyToApparentPressures.Text = "Apply to apparent pressures (including triangular portions)"
        Me.CHK_ApplyToApparentPressures.UseVisualStyleBackColor = True
        '
        'PAN_2
        '
        Me.PAN_2.Controls.Add(Me.Label5)
        Me.PAN_2.Controls.Add(Me.TXT_AlphaZ)
        Me.PAN_2.Controls.Add(Me.Label4)
        Me.PAN_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_2.Location = New System.Drawing.Point(3, 71)
        Me.PAN_2.Name = "PAN_2"
        Me.PAN_2.Size = New System.Drawing.Size(432, 33)
        Me.PAN_2.TabIndex = 1
        Me.PAN_2.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(248, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 19)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "x depth"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AlphaZ
        '
        Me.TXT_AlphaZ.Location = New System.Drawing.Point(205, 6)
        Me.TXT_AlphaZ.Name = "TXT_AlphaZ"
        Me.TXT_AlphaZ.Size = New System.Drawing.Size(40, 20)
        Me.TXT_AlphaZ.TabIndex = 36
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label4.Location = New System.Drawing.Point(26, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(175, 16)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Factor times depth m"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_1
        '
        Me.PAN_1.Controls.Add(Me.TXT_minKa)
        Me.PAN_1.Controls.Add(Me.Label15)
        Me.PAN_1.Controls.Add(Me.TXT_MinSh)
        Me.PAN_1.Controls.Add(Me.LAB_S1)
        Me.PAN_1.Controls.Add(Me.Label3)
        Me.PAN_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_1.Location = New System.Drawing.Point(3, 16)
        Me.PAN_1.Name = "PAN_1"
        Me.PAN_1.Size = New System.Drawing.Size(432, 55)
        Me.PAN_1.TabIndex = 0
        Me.PAN_1.Visible = False
        '
        'TXT_minKa
        '
        Me.TXT_minKa.Location = New System.Drawing.Point(205, 30)
        Me.TXT_minKa.Name = "TXT_minKa"
        Me.TXT_minKa.Size = New System.Drawing.Size(40, 20)
        Me.TXT_minKa.TabIndex = 34
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label15.Location = New System.Drawing.Point(58, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(143, 16)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Min lateral pressure sh'"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MinSh
        '
        Me.TXT_MinSh.Location = New System.Drawing.Point(205, 7)
        Me.TXT_MinSh.Name = "TXT_MinSh"
        Me.TXT_MinSh.Size = New System.Drawing.Size(40, 20)
        Me.TXT_MinSh.TabIndex = 31
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(248, 8)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(59, 19)
        Me.LAB_S1.TabIndex = 32
        Me.LAB_S1.Text = "ksf"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.Location = New System.Drawing.Point(26, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(175, 16)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Minimum lateral Ka"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_MinPressureOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(449, 393)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CBX_TYPE)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_MinPressureOptions"
        Me.ShowIcon = False
        Me.Text = "Minimum Driving PressureOptions"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.PAN_3.ResumeLayout(False)
        Me.PAN_3.PerformLayout()
        Me.PAN_2.ResumeLayout(False)
        Me.PAN_2.PerformLayout()
        Me.PAN_1.ResumeLayout(False)
        Me.PAN_1.PerformLayout()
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
    Friend WithEvents CBX_TYPE As ComboBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents PAN_1 As Panel
    Friend WithEvents TXT_minKa As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TXT_MinSh As TextBox
    Friend WithEvents LAB_S1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents CHK_DoNotApplyToRock As CheckBox
    Friend WithEvents CHK_ApplyToApparentPressures As CheckBox
    Friend WithEvents PAN_2 As Panel
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_AlphaZ As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents PAN_3 As Panel
    Friend WithEvents CHK_ApplyToActive As CheckBox
End Class
End Namespace
