Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SupportSpacing_Opt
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
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_OK1 = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_TIEBACK_TYPE = New System.Windows.Forms.ComboBox()
        Me.GRB_TB = New System.Windows.Forms.GroupBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_TB_SPACE_MIN = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_TB_SPACE_MAX = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_TB_STEP = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GRB_SP = New System.Windows.Forms.GroupBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_SP_STEP = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_SP_SPACE_MAX = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_SP_SPACE_MIN = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_TB_ANGLE = New System.Windows.Forms.ComboBox()
        Me.GRB_TB_ANGLE = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_TB_ANGLE_STEP = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_TB_ANGLE_MAX = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_TB_ANGLE_MIN = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_TB.SuspendLayout()
        Me.GRB_SP.SuspendLayout()
        Me.GRB_TB_ANGLE.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_OK1)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 386)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(517, 32)
        Me.Panel2.TabIndex = 20
        '
        'BTN_OK1
        '
        Me.BTN_OK1.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_OK1.Location = New System.Drawing.Point(297, 0)
        Me.BTN_OK1.Margin = New System.Windows.Forms.Padding(2)
        Me.BTN_OK1.Name = "BTN_OK1"
        Me.BTN_OK1.Size = New System.Drawing.Size(76, 32)
        Me.BTN_OK1.TabIndex = 16
        Me.BTN_OK1.Text = "OK"
        Me.BTN_OK1.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(373, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(34, 32)
        Me.Panel3.TabIndex = 17
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button1.Location = New System.Drawing.Point(407, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 32)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GRB_TB_ANGLE)
        Me.GroupBox1.Controls.Add(Me.CBX_TB_ANGLE)
        Me.GroupBox1.Controls.Add(Me.GRB_SP)
        Me.GroupBox1.Controls.Add(Me.GRB_TB)
        Me.GroupBox1.Controls.Add(Me.CBX_TIEBACK_TYPE)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(517, 386)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options for optimizing horizontal support spacing"
        '
        'CBX_TIEBACK_TYPE
        '
        Me.CBX_TIEBACK_TYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_TIEBACK_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TIEBACK_TYPE.FormattingEnabled = True
        Me.CBX_TIEBACK_TYPE.Items.AddRange(New Object() {"Use initially default values", "Tieback spacing matches wall spacing", "Vary tieback spacing within limits"})
        Me.CBX_TIEBACK_TYPE.Location = New System.Drawing.Point(3, 16)
        Me.CBX_TIEBACK_TYPE.Name = "CBX_TIEBACK_TYPE"
        Me.CBX_TIEBACK_TYPE.Size = New System.Drawing.Size(511, 21)
        Me.CBX_TIEBACK_TYPE.TabIndex = 0
        '
        'GRB_TB
        '
        Me.GRB_TB.Controls.Add(Me.LAB_L3)
        Me.GRB_TB.Controls.Add(Me.TXT_TB_STEP)
        Me.GRB_TB.Controls.Add(Me.Label3)
        Me.GRB_TB.Controls.Add(Me.LAB_L2)
        Me.GRB_TB.Controls.Add(Me.TXT_TB_SPACE_MAX)
        Me.GRB_TB.Controls.Add(Me.Label2)
        Me.GRB_TB.Controls.Add(Me.LAB_L1)
        Me.GRB_TB.Controls.Add(Me.TXT_TB_SPACE_MIN)
        Me.GRB_TB.Controls.Add(Me.Label7)
        Me.GRB_TB.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TB.Enabled = False
        Me.GRB_TB.Location = New System.Drawing.Point(3, 37)
        Me.GRB_TB.Name = "GRB_TB"
        Me.GRB_TB.Size = New System.Drawing.Size(511, 102)
        Me.GRB_TB.TabIndex = 1
        Me.GRB_TB.TabStop = False
        Me.GRB_TB.Text = "1. Tieback Spacing Options"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(302, 19)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(50, 20)
        Me.LAB_L1.TabIndex = 28
        Me.LAB_L1.Text = "% Lfix"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TB_SPACE_MIN
        '
        Me.TXT_TB_SPACE_MIN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TB_SPACE_MIN.Location = New System.Drawing.Point(229, 19)
        Me.TXT_TB_SPACE_MIN.Name = "TXT_TB_SPACE_MIN"
        Me.TXT_TB_SPACE_MIN.Size = New System.Drawing.Size(67, 20)
        Me.TXT_TB_SPACE_MIN.TabIndex = 26
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(214, 20)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Minimum Horizontal Spacing"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(302, 42)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(50, 20)
        Me.LAB_L2.TabIndex = 31
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TB_SPACE_MAX
        '
        Me.TXT_TB_SPACE_MAX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TB_SPACE_MAX.Location = New System.Drawing.Point(229, 42)
        Me.TXT_TB_SPACE_MAX.Name = "TXT_TB_SPACE_MAX"
        Me.TXT_TB_SPACE_MAX.Size = New System.Drawing.Size(67, 20)
        Me.TXT_TB_SPACE_MAX.TabIndex = 29
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(214, 20)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Maximum Horizontal Spacing"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(302, 68)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(50, 20)
        Me.LAB_L3.TabIndex = 34
        Me.LAB_L3.Text = "% Lfix"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TB_STEP
        '
        Me.TXT_TB_STEP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TB_STEP.Location = New System.Drawing.Point(229, 68)
        Me.TXT_TB_STEP.Name = "TXT_TB_STEP"
        Me.TXT_TB_STEP.Size = New System.Drawing.Size(67, 20)
        Me.TXT_TB_STEP.TabIndex = 32
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(41, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(182, 20)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Space Interval"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_SP
        '
        Me.GRB_SP.Controls.Add(Me.LAB_L6)
        Me.GRB_SP.Controls.Add(Me.TXT_SP_STEP)
        Me.GRB_SP.Controls.Add(Me.Label4)
        Me.GRB_SP.Controls.Add(Me.LAB_L5)
        Me.GRB_SP.Controls.Add(Me.TXT_SP_SPACE_MAX)
        Me.GRB_SP.Controls.Add(Me.Label6)
        Me.GRB_SP.Controls.Add(Me.LAB_L4)
        Me.GRB_SP.Controls.Add(Me.TXT_SP_SPACE_MIN)
        Me.GRB_SP.Controls.Add(Me.Label9)
        Me.GRB_SP.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SP.Enabled = False
        Me.GRB_SP.Location = New System.Drawing.Point(3, 139)
        Me.GRB_SP.Name = "GRB_SP"
        Me.GRB_SP.Size = New System.Drawing.Size(511, 92)
        Me.GRB_SP.TabIndex = 2
        Me.GRB_SP.TabStop = False
        Me.GRB_SP.Text = "2. Strut and Raker Spacing Options"
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(302, 68)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(50, 20)
        Me.LAB_L6.TabIndex = 34
        Me.LAB_L6.Text = "% Lfix"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SP_STEP
        '
        Me.TXT_SP_STEP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SP_STEP.Location = New System.Drawing.Point(229, 68)
        Me.TXT_SP_STEP.Name = "TXT_SP_STEP"
        Me.TXT_SP_STEP.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SP_STEP.TabIndex = 32
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(41, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(182, 20)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Space Interval"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(302, 42)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(50, 20)
        Me.LAB_L5.TabIndex = 31
        Me.LAB_L5.Text = "% Lfix"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SP_SPACE_MAX
        '
        Me.TXT_SP_SPACE_MAX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SP_SPACE_MAX.Location = New System.Drawing.Point(229, 42)
        Me.TXT_SP_SPACE_MAX.Name = "TXT_SP_SPACE_MAX"
        Me.TXT_SP_SPACE_MAX.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SP_SPACE_MAX.TabIndex = 29
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(9, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(214, 20)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Maximum Horizontal Spacing"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(302, 19)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(50, 20)
        Me.LAB_L4.TabIndex = 28
        Me.LAB_L4.Text = "% Lfix"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SP_SPACE_MIN
        '
        Me.TXT_SP_SPACE_MIN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SP_SPACE_MIN.Location = New System.Drawing.Point(229, 19)
        Me.TXT_SP_SPACE_MIN.Name = "TXT_SP_SPACE_MIN"
        Me.TXT_SP_SPACE_MIN.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SP_SPACE_MIN.TabIndex = 26
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(9, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(214, 20)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Minimum Horizontal Spacing"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TB_ANGLE
        '
        Me.CBX_TB_ANGLE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_TB_ANGLE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TB_ANGLE.FormattingEnabled = True
        Me.CBX_TB_ANGLE.Items.AddRange(New Object() {"Do not vary tieback angle", "Vary tieback angle within limits"})
        Me.CBX_TB_ANGLE.Location = New System.Drawing.Point(3, 231)
        Me.CBX_TB_ANGLE.Name = "CBX_TB_ANGLE"
        Me.CBX_TB_ANGLE.Size = New System.Drawing.Size(511, 21)
        Me.CBX_TB_ANGLE.TabIndex = 3
        '
        'GRB_TB_ANGLE
        '
        Me.GRB_TB_ANGLE.Controls.Add(Me.Label1)
        Me.GRB_TB_ANGLE.Controls.Add(Me.TXT_TB_ANGLE_STEP)
        Me.GRB_TB_ANGLE.Controls.Add(Me.Label5)
        Me.GRB_TB_ANGLE.Controls.Add(Me.Label8)
        Me.GRB_TB_ANGLE.Controls.Add(Me.TXT_TB_ANGLE_MAX)
        Me.GRB_TB_ANGLE.Controls.Add(Me.Label10)
        Me.GRB_TB_ANGLE.Controls.Add(Me.Label11)
        Me.GRB_TB_ANGLE.Controls.Add(Me.TXT_TB_ANGLE_MIN)
        Me.GRB_TB_ANGLE.Controls.Add(Me.Label12)
        Me.GRB_TB_ANGLE.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TB_ANGLE.Enabled = False
        Me.GRB_TB_ANGLE.Location = New System.Drawing.Point(3, 252)
        Me.GRB_TB_ANGLE.Name = "GRB_TB_ANGLE"
        Me.GRB_TB_ANGLE.Size = New System.Drawing.Size(511, 102)
        Me.GRB_TB_ANGLE.TabIndex = 4
        Me.GRB_TB_ANGLE.TabStop = False
        Me.GRB_TB_ANGLE.Text = "3. Tieback Angle Options"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(302, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 20)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Deg"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TB_ANGLE_STEP
        '
        Me.TXT_TB_ANGLE_STEP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TB_ANGLE_STEP.Location = New System.Drawing.Point(229, 68)
        Me.TXT_TB_ANGLE_STEP.Name = "TXT_TB_ANGLE_STEP"
        Me.TXT_TB_ANGLE_STEP.Size = New System.Drawing.Size(67, 20)
        Me.TXT_TB_ANGLE_STEP.TabIndex = 32
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(41, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(182, 20)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Angle Interval"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(302, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Deg"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TB_ANGLE_MAX
        '
        Me.TXT_TB_ANGLE_MAX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TB_ANGLE_MAX.Location = New System.Drawing.Point(229, 42)
        Me.TXT_TB_ANGLE_MAX.Name = "TXT_TB_ANGLE_MAX"
        Me.TXT_TB_ANGLE_MAX.Size = New System.Drawing.Size(67, 20)
        Me.TXT_TB_ANGLE_MAX.TabIndex = 29
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(9, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(214, 20)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Maximum Angle"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(302, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 20)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Deg"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TB_ANGLE_MIN
        '
        Me.TXT_TB_ANGLE_MIN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_TB_ANGLE_MIN.Location = New System.Drawing.Point(229, 19)
        Me.TXT_TB_ANGLE_MIN.Name = "TXT_TB_ANGLE_MIN"
        Me.TXT_TB_ANGLE_MIN.Size = New System.Drawing.Size(67, 20)
        Me.TXT_TB_ANGLE_MIN.TabIndex = 26
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(9, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(214, 20)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Minimum Angle"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_SupportSpacing_Opt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(517, 418)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SupportSpacing_Opt"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Horizontal spacing options for support optimization"
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_TB.ResumeLayout(False)
        Me.GRB_TB.PerformLayout()
        Me.GRB_SP.ResumeLayout(False)
        Me.GRB_SP.PerformLayout()
        Me.GRB_TB_ANGLE.ResumeLayout(False)
        Me.GRB_TB_ANGLE.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTN_OK1 As Button
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CBX_TIEBACK_TYPE As ComboBox
    Friend WithEvents GRB_TB As GroupBox
    Friend WithEvents GRB_SP As GroupBox
    Friend WithEvents LAB_L6 As Label
    Friend WithEvents TXT_SP_STEP As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents LAB_L5 As Label
    Friend WithEvents TXT_SP_SPACE_MAX As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents LAB_L4 As Label
    Friend WithEvents TXT_SP_SPACE_MIN As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents TXT_TB_STEP As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents TXT_TB_SPACE_MAX As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_TB_SPACE_MIN As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents GRB_TB_ANGLE As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_TB_ANGLE_STEP As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_TB_ANGLE_MAX As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_TB_ANGLE_MIN As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents CBX_TB_ANGLE As ComboBox
End Class
End Namespace
