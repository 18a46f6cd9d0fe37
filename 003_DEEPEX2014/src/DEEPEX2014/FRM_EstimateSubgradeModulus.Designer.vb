Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_EstimateSubgradeModulus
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
        Me.LAB_SU1 = New System.Windows.Forms.Label()
        Me.LAB_FR = New System.Windows.Forms.Label()
        Me.LAB_C = New System.Windows.Forms.Label()
        Me.TXTfr = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXTc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_DX = New System.Windows.Forms.Label()
        Me.TXT_vb = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.LAB_Kc1 = New System.Windows.Forms.Label()
        Me.TXT_m = New System.Windows.Forms.TextBox()
        Me.BTN_EST = New System.Windows.Forms.Button()
        Me.BTN_Accept = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LAB_SU1
        '
        Me.LAB_SU1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_SU1.Location = New System.Drawing.Point(45, 99)
        Me.LAB_SU1.Name = "LAB_SU1"
        Me.LAB_SU1.Size = New System.Drawing.Size(26, 16)
        Me.LAB_SU1.TabIndex = 16
        Me.LAB_SU1.Text = "c'"
        Me.LAB_SU1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FR
        '
        Me.LAB_FR.Location = New System.Drawing.Point(113, 72)
        Me.LAB_FR.Name = "LAB_FR"
        Me.LAB_FR.Size = New System.Drawing.Size(48, 20)
        Me.LAB_FR.TabIndex = 21
        Me.LAB_FR.Text = "degrees"
        Me.LAB_FR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_C
        '
        Me.LAB_C.Location = New System.Drawing.Point(113, 98)
        Me.LAB_C.Name = "LAB_C"
        Me.LAB_C.Size = New System.Drawing.Size(47, 24)
        Me.LAB_C.TabIndex = 19
        Me.LAB_C.Text = "psf"
        Me.LAB_C.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXTfr
        '
        Me.TXTfr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXTfr.Location = New System.Drawing.Point(73, 72)
        Me.TXTfr.Name = "TXTfr"
        Me.TXTfr.Size = New System.Drawing.Size(40, 20)
        Me.TXTfr.TabIndex = 18
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label11.Location = New System.Drawing.Point(23, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 20)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "F"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXTc
        '
        Me.TXTc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXTc.Location = New System.Drawing.Point(73, 98)
        Me.TXTc.Name = "TXTc"
        Me.TXTc.Size = New System.Drawing.Size(40, 20)
        Me.TXTc.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label1.Location = New System.Drawing.Point(62, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 20)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "(0.2 F"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Symbol", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label2.Location = New System.Drawing.Point(103, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 20)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label3.Location = New System.Drawing.Point(133, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 20)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "- F"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(176, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "+c)/vb"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(37, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 16)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "m="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(45, 125)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 16)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "vb"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX
        '
        Me.LAB_DX.Location = New System.Drawing.Point(113, 124)
        Me.LAB_DX.Name = "LAB_DX"
        Me.LAB_DX.Size = New System.Drawing.Size(47, 24)
        Me.LAB_DX.TabIndex = 29
        Me.LAB_DX.Text = "mm"
        Me.LAB_DX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_vb
        '
        Me.TXT_vb.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_vb.Location = New System.Drawing.Point(73, 124)
        Me.TXT_vb.Name = "TXT_vb"
        Me.TXT_vb.Size = New System.Drawing.Size(40, 20)
        Me.TXT_vb.TabIndex = 28
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label45.Location = New System.Drawing.Point(177, 124)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(84, 20)
        Me.Label45.TabIndex = 30
        Me.Label45.Text = "m= kur"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Kc1
        '
        Me.LAB_Kc1.Location = New System.Drawing.Point(317, 128)
        Me.LAB_Kc1.Name = "LAB_Kc1"
        Me.LAB_Kc1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Kc1.TabIndex = 32
        Me.LAB_Kc1.Text = "kcf"
        '
        'TXT_m
        '
        Me.TXT_m.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_m.Location = New System.Drawing.Point(263, 125)
        Me.TXT_m.Name = "TXT_m"
        Me.TXT_m.Size = New System.Drawing.Size(53, 20)
        Me.TXT_m.TabIndex = 31
        Me.TXT_m.Text = "10"
        '
        'BTN_EST
        '
        Me.BTN_EST.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_EST.Location = New System.Drawing.Point(214, 87)
        Me.BTN_EST.Name = "BTN_EST"
        Me.BTN_EST.Size = New System.Drawing.Size(134, 28)
        Me.BTN_EST.TabIndex = 33
        Me.BTN_EST.Text = "Estimate m"
        Me.BTN_EST.UseVisualStyleBackColor = True
        '
        'BTN_Accept
        '
        Me.BTN_Accept.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Accept.Location = New System.Drawing.Point(214, 151)
        Me.BTN_Accept.Name = "BTN_Accept"
        Me.BTN_Accept.Size = New System.Drawing.Size(134, 28)
        Me.BTN_Accept.TabIndex = 34
        Me.BTN_Accept.Text = "Accept m"
        Me.BTN_Accept.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(366, 30)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Estimate the reloading modulus from the friction angle and cohesion, assuming a d" & _
    "isplacement vb (1 cm recommended)."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label8.Location = New System.Drawing.Point(29, 159)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(156, 20)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "kvc= kur/rKur"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_EstimateSubgradeModulus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 188)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BTN_Accept)
        Me.Controls.Add(Me.BTN_EST)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.LAB_Kc1)
        Me.Controls.Add(Me.TXT_m)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LAB_DX)
        Me.Controls.Add(Me.TXT_vb)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LAB_SU1)
        Me.Controls.Add(Me.LAB_FR)
        Me.Controls.Add(Me.LAB_C)
        Me.Controls.Add(Me.TXTfr)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TXTc)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_EstimateSubgradeModulus"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Estimate Subgrade Modulus from soil properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LAB_SU1 As System.Windows.Forms.Label
    Friend WithEvents LAB_FR As System.Windows.Forms.Label
    Friend WithEvents LAB_C As System.Windows.Forms.Label
    Friend WithEvents TXTfr As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXTc As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX As System.Windows.Forms.Label
    Friend WithEvents TXT_vb As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents LAB_Kc1 As System.Windows.Forms.Label
    Friend WithEvents TXT_m As System.Windows.Forms.TextBox
    Friend WithEvents BTN_EST As System.Windows.Forms.Button
    Friend WithEvents BTN_Accept As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
End Namespace
