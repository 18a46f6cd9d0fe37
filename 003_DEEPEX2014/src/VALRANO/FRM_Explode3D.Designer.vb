Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Explode3D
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
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_ExplodeAll = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RB_ExplodeByLevel = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "1e7eae22-2b3f-448a-bee0-620fe927f185"
        Me.BTNCancel.Location = New System.Drawing.Point(292, 156)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 23)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "4da36958-cb32-4be7-9953-9bef9fc94e13"
        Me.BTNOk.Location = New System.Drawing.Point(231, 156)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 23)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_ExplodeByLevel)
        Me.GroupBox1.Controls.Add(Me.RB_ExplodeAll)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(340, 153)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Control options"
        '
        'RB_ExplodeAll
        '
        Me.RB_ExplodeAll.Location = New System.Drawing.Point(6, 64)
        Me.RB_ExplodeAll.Name = "RB_ExplodeAll"
        Me.RB_ExplodeAll.Size = New System.Drawing.Size(320, 37)
        Me.RB_ExplodeAll.TabIndex = 1
        Me.RB_ExplodeAll.Text = "Explode all items (assign one structural section to each member)"
        Me.RB_ExplodeAll.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(334, 45)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "With these options you can assign individual structural sections to walers and str" & _
    "uts. Doing so may help in optimizing the overall frame design."
        '
        'RB_ExplodeByLevel
        '
        Me.RB_ExplodeByLevel.Checked = True
        Me.RB_ExplodeByLevel.Location = New System.Drawing.Point(6, 107)
        Me.RB_ExplodeByLevel.Name = "RB_ExplodeByLevel"
        Me.RB_ExplodeByLevel.Size = New System.Drawing.Size(320, 37)
        Me.RB_ExplodeByLevel.TabIndex = 2
        Me.RB_ExplodeByLevel.TabStop = True
        Me.RB_ExplodeByLevel.Text = "Explode and assign same structural section to members on same elevation"
        Me.RB_ExplodeByLevel.UseVisualStyleBackColor = True
        '
        'FRM_Explode3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(346, 187)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Explode3D"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Explode 3D items"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_ExplodeAll As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RB_ExplodeByLevel As System.Windows.Forms.RadioButton
End Class
End Namespace
