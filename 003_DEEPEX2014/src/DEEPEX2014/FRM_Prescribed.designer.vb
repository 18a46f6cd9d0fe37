Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Prescribed
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Prescribed))
        Me.CHK_Active = New System.Windows.Forms.CheckBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.RB_Moment = New System.Windows.Forms.RadioButton()
        Me.RB_idir_2 = New System.Windows.Forms.RadioButton()
        Me.RB_iDIR_1 = New System.Windows.Forms.RadioButton()
        Me.LAB_FL1 = New System.Windows.Forms.Label()
        Me.TXT_Px = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_Windex = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.RB_Abs = New System.Windows.Forms.RadioButton()
        Me.RB_Rel = New System.Windows.Forms.RadioButton()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.BTNCancel = New System.Windows.Forms.Button()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'CHK_Active
        '
        Me.CHK_Active.Location = New System.Drawing.Point(9, 16)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(136, 21)
        Me.CHK_Active.TabIndex = 21
        Me.CHK_Active.Text = "Activate for this Stage"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Location = New System.Drawing.Point(6, 19)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(80, 18)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.Text = "All Stages"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Location = New System.Drawing.Point(158, 41)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Location = New System.Drawing.Point(86, 41)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Checked = True
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(86, 19)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(120, 18)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.TabStop = True
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(6, 43)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 18)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'RB_Moment
        '
        Me.RB_Moment.AutoSize = True
        Me.RB_Moment.Location = New System.Drawing.Point(6, 83)
        Me.RB_Moment.Name = "RB_Moment"
        Me.RB_Moment.Size = New System.Drawing.Size(63, 17)
        Me.RB_Moment.TabIndex = 7
        Me.RB_Moment.TabStop = True
        Me.RB_Moment.Text = "Moment"
        Me.RB_Moment.UseVisualStyleBackColor = True
        Me.RB_Moment.Visible = False
        '
        'RB_idir_2
        '
        Me.RB_idir_2.AutoSize = True
        Me.RB_idir_2.Location = New System.Drawing.Point(6, 62)
        Me.RB_idir_2.Name = "RB_idir_2"
        Me.RB_idir_2.Size = New System.Drawing.Size(65, 17)
        Me.RB_idir_2.TabIndex = 6
        Me.RB_idir_2.TabStop = True
        Me.RB_idir_2.Text = "Rotation"
        Me.RB_idir_2.UseVisualStyleBackColor = True
        '
        'RB_iDIR_1
        '
        Me.RB_iDIR_1.AutoSize = True
        Me.RB_iDIR_1.Location = New System.Drawing.Point(6, 43)
        Me.RB_iDIR_1.Name = "RB_iDIR_1"
        Me.RB_iDIR_1.Size = New System.Drawing.Size(89, 17)
        Me.RB_iDIR_1.TabIndex = 5
        Me.RB_iDIR_1.TabStop = True
        Me.RB_iDIR_1.Text = "Displacement"
        Me.RB_iDIR_1.UseVisualStyleBackColor = True
        '
        'LAB_FL1
        '
        Me.LAB_FL1.Location = New System.Drawing.Point(73, 19)
        Me.LAB_FL1.Name = "LAB_FL1"
        Me.LAB_FL1.Size = New System.Drawing.Size(39, 19)
        Me.LAB_FL1.TabIndex = 4
        Me.LAB_FL1.Text = "in"
        Me.LAB_FL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Px
        '
        Me.TXT_Px.Location = New System.Drawing.Point(6, 19)
        Me.TXT_Px.Name = "TXT_Px"
        Me.TXT_Px.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Px.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Applied to Wall"
        '
        'CBX_Windex
        '
        Me.CBX_Windex.FormattingEnabled = True
        Me.CBX_Windex.Location = New System.Drawing.Point(25, 32)
        Me.CBX_Windex.Name = "CBX_Windex"
        Me.CBX_Windex.Size = New System.Drawing.Size(92, 21)
        Me.CBX_Windex.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Z"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(25, 58)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Enabled = False
        Me.TXT_X.Location = New System.Drawing.Point(25, 84)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X.TabIndex = 0
        '
        'RB_Abs
        '
        Me.RB_Abs.AutoSize = True
        Me.RB_Abs.Location = New System.Drawing.Point(165, 18)
        Me.RB_Abs.Name = "RB_Abs"
        Me.RB_Abs.Size = New System.Drawing.Size(66, 17)
        Me.RB_Abs.TabIndex = 1
        Me.RB_Abs.TabStop = True
        Me.RB_Abs.Text = "Absolute"
        Me.RB_Abs.UseVisualStyleBackColor = True
        '
        'RB_Rel
        '
        Me.RB_Rel.AutoSize = True
        Me.RB_Rel.Location = New System.Drawing.Point(6, 17)
        Me.RB_Rel.Name = "RB_Rel"
        Me.RB_Rel.Size = New System.Drawing.Size(148, 17)
        Me.RB_Rel.TabIndex = 0
        Me.RB_Rel.TabStop = True
        Me.RB_Rel.Text = "Relative to previous stage"
        Me.RB_Rel.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 274)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 40)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Note: Conditions only apply to Winkler Beam Analyses (i.e. Paratie)"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_Rel)
        Me.GroupBox1.Controls.Add(Me.RB_Abs)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(5, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(269, 43)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Condition Type"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.CBX_Windex)
        Me.GroupBox3.Controls.Add(Me.TXT_Z)
        Me.GroupBox3.Controls.Add(Me.TXT_X)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(5, 45)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(134, 115)
        Me.GroupBox3.TabIndex = 45
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. Coordinates"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RB_Moment)
        Me.GroupBox4.Controls.Add(Me.TXT_Px)
        Me.GroupBox4.Controls.Add(Me.RB_iDIR_1)
        Me.GroupBox4.Controls.Add(Me.RB_idir_2)
        Me.GroupBox4.Controls.Add(Me.LAB_FL1)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(143, 45)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(131, 115)
        Me.GroupBox4.TabIndex = 46
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "3. Value"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TXT_Pr1)
        Me.GroupBox5.Controls.Add(Me.RB_PrestALL)
        Me.GroupBox5.Controls.Add(Me.RB_PrestThisStage)
        Me.GroupBox5.Controls.Add(Me.TXT_Pr2)
        Me.GroupBox5.Controls.Add(Me.RB_PrestFromTo)
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(4, 163)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(269, 68)
        Me.GroupBox5.TabIndex = 47
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "4. Apply Condition to Stages"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_Active)
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(5, 233)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(269, 38)
        Me.GroupBox6.TabIndex = 48
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "5. Activate/Deactivate"
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Location = New System.Drawing.Point(148, 289)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(56, 23)
        Me.BTNOk.TabIndex = 41
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Location = New System.Drawing.Point(210, 289)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(59, 23)
        Me.BTNCancel.TabIndex = 49
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'FRM_Prescribed
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(277, 318)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Prescribed"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Prescribed Load"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CHK_Active As System.Windows.Forms.CheckBox
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestThisStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents LAB_FL1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Px As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents RB_iDIR_1 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_idir_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_Windex As System.Windows.Forms.ComboBox
    Friend WithEvents RB_Abs As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Rel As System.Windows.Forms.RadioButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents RB_Moment As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
End Class
End Namespace
