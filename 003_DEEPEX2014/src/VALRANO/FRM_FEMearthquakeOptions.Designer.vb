Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_FEMearthquakeOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.CBX_leftBoundary = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GRP_ver = New System.Windows.Forms.GroupBox()
        Me.TXT_pgaZ = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CHK_multiply_az = New System.Windows.Forms.CheckBox()
        Me.BTN_edit_az = New System.Windows.Forms.Button()
        Me.CBX_accelerationZ = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CHK_include_az = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GRP_hor = New System.Windows.Forms.GroupBox()
        Me.TXT_pgaX = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LBL_scalex = New System.Windows.Forms.Label()
        Me.CHK_multiply_ax = New System.Windows.Forms.CheckBox()
        Me.BTN_edit_ax = New System.Windows.Forms.Button()
        Me.CBX_accelerationX = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CHK_include_ax = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TXT_scaleX = New System.Windows.Forms.TextBox()
        Me.TXT_scaleZ = New System.Windows.Forms.TextBox()
        Me.LBL_scalez = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GRP_ver.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRP_hor.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.CBX_leftBoundary)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 322)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(576, 119)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Infinite Boundary options"
        Me.GroupBox1.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 90)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Bottom side:"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"Lysmer Boundaries", "VSAB Boundaries", "Fixed Boundaries"})
        Me.ComboBox2.Location = New System.Drawing.Point(118, 88)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(158, 21)
        Me.ComboBox2.TabIndex = 4
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Lysmer Boundaries", "VSAB Boundaries", "Fixed Boundaries"})
        Me.ComboBox1.Location = New System.Drawing.Point(118, 58)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(158, 21)
        Me.ComboBox1.TabIndex = 3
        '
        'CBX_leftBoundary
        '
        Me.CBX_leftBoundary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_leftBoundary.FormattingEnabled = True
        Me.CBX_leftBoundary.Items.AddRange(New Object() {"Lysmer Boundaries", "VSAB Boundaries", "Fixed Boundaries"})
        Me.CBX_leftBoundary.Location = New System.Drawing.Point(118, 30)
        Me.CBX_leftBoundary.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_leftBoundary.Name = "CBX_leftBoundary"
        Me.CBX_leftBoundary.Size = New System.Drawing.Size(158, 21)
        Me.CBX_leftBoundary.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(38, 61)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Right side:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(45, 32)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Left side:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GRP_ver)
        Me.GroupBox4.Controls.Add(Me.CHK_include_az)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 164)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Size = New System.Drawing.Size(576, 158)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Eartquake Excitation Vertical Direction"
        '
        'GRP_ver
        '
        Me.GRP_ver.Controls.Add(Me.TXT_scaleZ)
        Me.GRP_ver.Controls.Add(Me.LBL_scalez)
        Me.GRP_ver.Controls.Add(Me.TXT_pgaZ)
        Me.GRP_ver.Controls.Add(Me.Label12)
        Me.GRP_ver.Controls.Add(Me.CHK_multiply_az)
        Me.GRP_ver.Controls.Add(Me.BTN_edit_az)
        Me.GRP_ver.Controls.Add(Me.CBX_accelerationZ)
        Me.GRP_ver.Controls.Add(Me.Label10)
        Me.GRP_ver.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRP_ver.Location = New System.Drawing.Point(2, 45)
        Me.GRP_ver.Margin = New System.Windows.Forms.Padding(2)
        Me.GRP_ver.Name = "GRP_ver"
        Me.GRP_ver.Padding = New System.Windows.Forms.Padding(2)
        Me.GRP_ver.Size = New System.Drawing.Size(572, 111)
        Me.GRP_ver.TabIndex = 15
        Me.GRP_ver.TabStop = False
        '
        'TXT_pgaZ
        '
        Me.TXT_pgaZ.Enabled = False
        Me.TXT_pgaZ.Location = New System.Drawing.Point(184, 44)
        Me.TXT_pgaZ.Name = "TXT_pgaZ"
        Me.TXT_pgaZ.Size = New System.Drawing.Size(46, 20)
        Me.TXT_pgaZ.TabIndex = 19
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 47)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(166, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Peak Ground Acceleration (PGA):"
        '
        'CHK_multiply_az
        '
        Me.CHK_multiply_az.AutoSize = True
        Me.CHK_multiply_az.Location = New System.Drawing.Point(15, 76)
        Me.CHK_multiply_az.Margin = New System.Windows.Forms.Padding(2)
        Me.CHK_multiply_az.Name = "CHK_multiply_az"
        Me.CHK_multiply_az.Size = New System.Drawing.Size(282, 17)
        Me.CHK_multiply_az.TabIndex = 14
        Me.CHK_multiply_az.Text = "scale to match seismic Tab Peak Ground Acceleration"
        Me.CHK_multiply_az.UseVisualStyleBackColor = True
        '
        'BTN_edit_az
        '
        Me.BTN_edit_az.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_edit_az.Location = New System.Drawing.Point(336, 12)
        Me.BTN_edit_az.Name = "BTN_edit_az"
        Me.BTN_edit_az.Size = New System.Drawing.Size(75, 23)
        Me.BTN_edit_az.TabIndex = 8
        Me.BTN_edit_az.Text = "Edit"
        Me.BTN_edit_az.UseVisualStyleBackColor = False
        '
        'CBX_accelerationZ
        '
        Me.CBX_accelerationZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_accelerationZ.FormattingEnabled = True
        Me.CBX_accelerationZ.Location = New System.Drawing.Point(164, 12)
        Me.CBX_accelerationZ.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_accelerationZ.Name = "CBX_accelerationZ"
        Me.CBX_accelerationZ.Size = New System.Drawing.Size(158, 21)
        Me.CBX_accelerationZ.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(18, 17)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(134, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Bedrock Acceleration Ver.:"
        '
        'CHK_include_az
        '
        Me.CHK_include_az.AutoSize = True
        Me.CHK_include_az.Location = New System.Drawing.Point(17, 24)
        Me.CHK_include_az.Margin = New System.Windows.Forms.Padding(2)
        Me.CHK_include_az.Name = "CHK_include_az"
        Me.CHK_include_az.Size = New System.Drawing.Size(203, 17)
        Me.CHK_include_az.TabIndex = 0
        Me.CHK_include_az.Text = "Include Vertical excitation component"
        Me.CHK_include_az.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GRP_hor)
        Me.GroupBox2.Controls.Add(Me.CHK_include_ax)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(576, 164)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Eartquake Excitation Horizontal Direction"
        '
        'GRP_hor
        '
        Me.GRP_hor.Controls.Add(Me.TXT_scaleX)
        Me.GRP_hor.Controls.Add(Me.TXT_pgaX)
        Me.GRP_hor.Controls.Add(Me.Label8)
        Me.GRP_hor.Controls.Add(Me.Label7)
        Me.GRP_hor.Controls.Add(Me.LBL_scalex)
        Me.GRP_hor.Controls.Add(Me.CHK_multiply_ax)
        Me.GRP_hor.Controls.Add(Me.BTN_edit_ax)
        Me.GRP_hor.Controls.Add(Me.CBX_accelerationX)
        Me.GRP_hor.Controls.Add(Me.Label4)
        Me.GRP_hor.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRP_hor.Location = New System.Drawing.Point(2, 51)
        Me.GRP_hor.Margin = New System.Windows.Forms.Padding(2)
        Me.GRP_hor.Name = "GRP_hor"
        Me.GRP_hor.Padding = New System.Windows.Forms.Padding(2)
        Me.GRP_hor.Size = New System.Drawing.Size(572, 111)
        Me.GRP_hor.TabIndex = 13
        Me.GRP_hor.TabStop = False
        '
        'TXT_pgaX
        '
        Me.TXT_pgaX.Enabled = False
        Me.TXT_pgaX.Location = New System.Drawing.Point(185, 44)
        Me.TXT_pgaX.Name = "TXT_pgaX"
        Me.TXT_pgaX.Size = New System.Drawing.Size(46, 20)
        Me.TXT_pgaX.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(166, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Peak Ground Acceleration (PGA):"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(0, 13)
        Me.Label7.TabIndex = 14
        '
        'LBL_scalex
        '
        Me.LBL_scalex.AutoSize = True
        Me.LBL_scalex.Location = New System.Drawing.Point(333, 77)
        Me.LBL_scalex.Name = "LBL_scalex"
        Me.LBL_scalex.Size = New System.Drawing.Size(38, 13)
        Me.LBL_scalex.TabIndex = 13
        Me.LBL_scalex.Text = "scale :"
        '
        'CHK_multiply_ax
        '
        Me.CHK_multiply_ax.AutoSize = True
        Me.CHK_multiply_ax.Location = New System.Drawing.Point(16, 76)
        Me.CHK_multiply_ax.Margin = New System.Windows.Forms.Padding(2)
        Me.CHK_multiply_ax.Name = "CHK_multiply_ax"
        Me.CHK_multiply_ax.Size = New System.Drawing.Size(282, 17)
        Me.CHK_multiply_ax.TabIndex = 12
        Me.CHK_multiply_ax.Text = "scale to match seismic Tab Peak Ground Acceleration"
        Me.CHK_multiply_ax.UseVisualStyleBackColor = True
        '
        'BTN_edit_ax
        '
        Me.BTN_edit_ax.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_edit_ax.Location = New System.Drawing.Point(336, 10)
        Me.BTN_edit_ax.Name = "BTN_edit_ax"
        Me.BTN_edit_ax.Size = New System.Drawing.Size(75, 23)
        Me.BTN_edit_ax.TabIndex = 8
        Me.BTN_edit_ax.Text = "Edit"
        Me.BTN_edit_ax.UseVisualStyleBackColor = False
        '
        'CBX_accelerationX
        '
        Me.CBX_accelerationX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_accelerationX.FormattingEnabled = True
        Me.CBX_accelerationX.Location = New System.Drawing.Point(164, 11)
        Me.CBX_accelerationX.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_accelerationX.Name = "CBX_accelerationX"
        Me.CBX_accelerationX.Size = New System.Drawing.Size(158, 21)
        Me.CBX_accelerationX.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 15)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Bedrock Acceleration Hor.:"
        '
        'CHK_include_ax
        '
        Me.CHK_include_ax.AutoSize = True
        Me.CHK_include_ax.Location = New System.Drawing.Point(18, 30)
        Me.CHK_include_ax.Margin = New System.Windows.Forms.Padding(2)
        Me.CHK_include_ax.Name = "CHK_include_ax"
        Me.CHK_include_ax.Size = New System.Drawing.Size(215, 17)
        Me.CHK_include_ax.TabIndex = 0
        Me.CHK_include_ax.Text = "Include Horizontal excitation component"
        Me.CHK_include_ax.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.Location = New System.Drawing.Point(0, 336)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Size = New System.Drawing.Size(576, 34)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Button3.Location = New System.Drawing.Point(406, 6)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Cancel"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Button2.Location = New System.Drawing.Point(488, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Ok"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'TXT_scaleX
        '
        Me.TXT_scaleX.Enabled = False
        Me.TXT_scaleX.Location = New System.Drawing.Point(377, 73)
        Me.TXT_scaleX.Name = "TXT_scaleX"
        Me.TXT_scaleX.Size = New System.Drawing.Size(46, 20)
        Me.TXT_scaleX.TabIndex = 18
        '
        'TXT_scaleZ
        '
        Me.TXT_scaleZ.Enabled = False
        Me.TXT_scaleZ.Location = New System.Drawing.Point(377, 72)
        Me.TXT_scaleZ.Name = "TXT_scaleZ"
        Me.TXT_scaleZ.Size = New System.Drawing.Size(46, 20)
        Me.TXT_scaleZ.TabIndex = 22
        '
        'LBL_scalez
        '
        Me.LBL_scalez.AutoSize = True
        Me.LBL_scalez.Location = New System.Drawing.Point(333, 76)
        Me.LBL_scalez.Name = "LBL_scalez"
        Me.LBL_scalez.Size = New System.Drawing.Size(38, 13)
        Me.LBL_scalez.TabIndex = 21
        Me.LBL_scalez.Text = "scale :"
        '
        'FRM_FEMearthquakeOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(576, 370)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FEMearthquakeOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Time History Seismic Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GRP_ver.ResumeLayout(False)
        Me.GRP_ver.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GRP_hor.ResumeLayout(False)
        Me.GRP_hor.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_leftBoundary As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_edit_az As System.Windows.Forms.Button
    Friend WithEvents CBX_accelerationZ As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CHK_include_az As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_edit_ax As System.Windows.Forms.Button
    Friend WithEvents CBX_accelerationX As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CHK_include_ax As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CHK_multiply_az As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_multiply_ax As System.Windows.Forms.CheckBox
    Friend WithEvents GRP_ver As System.Windows.Forms.GroupBox
    Friend WithEvents GRP_hor As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_pgaZ As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_pgaX As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LBL_scalex As System.Windows.Forms.Label
    Friend WithEvents TXT_scaleZ As TextBox
    Friend WithEvents LBL_scalez As Label
    Friend WithEvents TXT_scaleX As TextBox
End Class
End Namespace
