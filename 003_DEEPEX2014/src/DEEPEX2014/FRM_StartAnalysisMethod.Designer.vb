Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_StartAnalysisMethod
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_StartAnalysisMethod))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.RB_LEM = New System.Windows.Forms.RadioButton()
        Me.RB_NL = New System.Windows.Forms.RadioButton()
        Me.RB_COMB = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PIC_LEM = New System.Windows.Forms.PictureBox()
        Me.PIC_LEM_NL = New System.Windows.Forms.PictureBox()
        Me.PIC_NL = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CHK_LEM_FIXED = New System.Windows.Forms.CheckBox()
        CType(Me.PIC_LEM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_LEM_NL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_NL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Arial Narrow", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1001, 39)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = MyProgName & ":  Analysis Method When Program Starts"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.Color.Silver
        Me.BTN_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_OK.Location = New System.Drawing.Point(761, 564)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(211, 36)
        Me.BTN_OK.TabIndex = 9
        Me.BTN_OK.Text = "Proceed"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'RB_LEM
        '
        Me.RB_LEM.BackColor = System.Drawing.Color.Transparent
        Me.RB_LEM.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_LEM.ForeColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.RB_LEM.Location = New System.Drawing.Point(12, 94)
        Me.RB_LEM.Name = "RB_LEM"
        Me.RB_LEM.Size = New System.Drawing.Size(276, 178)
        Me.RB_LEM.TabIndex = 8
        Me.RB_LEM.Text = resources.GetString("RB_LEM.Text")
        Me.RB_LEM.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.RB_LEM.UseVisualStyleBackColor = False
        '
        'RB_NL
        '
        Me.RB_NL.BackColor = System.Drawing.Color.Transparent
        Me.RB_NL.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_NL.ForeColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.RB_NL.Location = New System.Drawing.Point(307, 94)
        Me.RB_NL.Name = "RB_NL"
        Me.RB_NL.Size = New System.Drawing.Size(339, 164)
        Me.RB_NL.TabIndex = 7
        Me.RB_NL.Text = resources.GetString("RB_NL.Text")
        Me.RB_NL.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.RB_NL.UseVisualStyleBackColor = False
        '
        'RB_COMB
        '
        Me.RB_COMB.BackColor = System.Drawing.Color.Transparent
        Me.RB_COMB.Checked = True
        Me.RB_COMB.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_COMB.ForeColor = System.Drawing.SystemColors.Highlight
        Me.RB_COMB.Location = New System.Drawing.Point(655, 94)
        Me.RB_COMB.Name = "RB_COMB"
        Me.RB_COMB.Size = New System.Drawing.Size(339, 164)
        Me.RB_COMB.TabIndex = 10
        Me.RB_COMB.TabStop = True
        Me.RB_COMB.Text = resources.GetString("RB_COMB.Text")
        Me.RB_COMB.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.RB_COMB.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(276, 39)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Level 1 (Classic)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(307, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(323, 39)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Level 2 (Non linear)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(655, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(323, 39)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Level 3 (Expert)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PIC_LEM
        '
        Me.PIC_LEM.Enabled = False
        Me.PIC_LEM.Image = CType(resources.GetObject("PIC_LEM.Image"), System.Drawing.Image)
        Me.PIC_LEM.Location = New System.Drawing.Point(66, 264)
        Me.PIC_LEM.Name = "PIC_LEM"
        Me.PIC_LEM.Size = New System.Drawing.Size(165, 109)
        Me.PIC_LEM.TabIndex = 32
        Me.PIC_LEM.TabStop = False
        '
        'PIC_LEM_NL
        '
        Me.PIC_LEM_NL.Enabled = False
        Me.PIC_LEM_NL.Image = CType(resources.GetObject("PIC_LEM_NL.Image"), System.Drawing.Image)
        Me.PIC_LEM_NL.Location = New System.Drawing.Point(669, 264)
        Me.PIC_LEM_NL.Name = "PIC_LEM_NL"
        Me.PIC_LEM_NL.Size = New System.Drawing.Size(303, 106)
        Me.PIC_LEM_NL.TabIndex = 33
        Me.PIC_LEM_NL.TabStop = False
        '
        'PIC_NL
        '
        Me.PIC_NL.Enabled = False
        Me.PIC_NL.Image = CType(resources.GetObject("PIC_NL.Image"), System.Drawing.Image)
        Me.PIC_NL.Location = New System.Drawing.Point(376, 264)
        Me.PIC_NL.Name = "PIC_NL"
        Me.PIC_NL.Size = New System.Drawing.Size(165, 109)
        Me.PIC_NL.TabIndex = 31
        Me.PIC_NL.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Enabled = False
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(29, 375)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(222, 156)
        Me.PictureBox1.TabIndex = 34
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Enabled = False
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(265, 377)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(222, 156)
        Me.PictureBox2.TabIndex = 35
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Enabled = False
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(503, 377)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(222, 156)
        Me.PictureBox3.TabIndex = 36
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Enabled = False
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(750, 377)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(222, 156)
        Me.PictureBox4.TabIndex = 37
        Me.PictureBox4.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(25, 534)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(226, 26)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "2nd-Hope Subway, LA"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(261, 533)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(226, 27)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Tappan-Zee Bridge, NY"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(499, 534)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(226, 27)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Hudson Yards, NY"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(752, 533)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(226, 27)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "Circular Shaft, FL"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CHK_LEM_FIXED
        '
        Me.CHK_LEM_FIXED.AutoSize = True
        Me.CHK_LEM_FIXED.BackColor = System.Drawing.Color.Transparent
        Me.CHK_LEM_FIXED.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_LEM_FIXED.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.CHK_LEM_FIXED.Location = New System.Drawing.Point(29, 564)
        Me.CHK_LEM_FIXED.Name = "CHK_LEM_FIXED"
        Me.CHK_LEM_FIXED.Size = New System.Drawing.Size(407, 24)
        Me.CHK_LEM_FIXED.TabIndex = 42
        Me.CHK_LEM_FIXED.Text = "Allow user to only run Limit-Equilibrium Analysis"
        Me.CHK_LEM_FIXED.UseVisualStyleBackColor = False
        '
        'FRM_StartAnalysisMethod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1001, 612)
        Me.Controls.Add(Me.CHK_LEM_FIXED)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PIC_LEM)
        Me.Controls.Add(Me.PIC_LEM_NL)
        Me.Controls.Add(Me.PIC_NL)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RB_COMB)
        Me.Controls.Add(Me.RB_LEM)
        Me.Controls.Add(Me.RB_NL)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_StartAnalysisMethod"
        Me.Opacity = 0.9R
        Me.Text = "Please select the analysis method when program starts"
        CType(Me.PIC_LEM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_LEM_NL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_NL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents RB_LEM As System.Windows.Forms.RadioButton
    Friend WithEvents RB_NL As System.Windows.Forms.RadioButton
    Friend WithEvents RB_COMB As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PIC_LEM As System.Windows.Forms.PictureBox
    Friend WithEvents PIC_LEM_NL As System.Windows.Forms.PictureBox
    Friend WithEvents PIC_NL As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CHK_LEM_FIXED As System.Windows.Forms.CheckBox
End Class
End Namespace
