Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESTform_N60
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
        Me.LAB_S6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_EXP = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_R2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_R1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_N = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.RibbonButton1 = New Elegant.Ui.Button()
        Me.BTN_OK = New Elegant.Ui.Button()
        Me.EfgGroupBox3b = New System.Windows.Forms.GroupBox()
        Me.TXT_n60 = New Elegant.Ui.TextBox()
        Me.EfgGroupBox2b = New System.Windows.Forms.GroupBox()
        Me.RB_Jamiolkowski = New Elegant.Ui.RadioButton()
        Me.RB_Liao = New Elegant.Ui.RadioButton()
        Me.EfgGroupBox1b = New System.Windows.Forms.GroupBox()
        Me.TXT_n = New Elegant.Ui.TextBox()
        Me.TXT_SVE = New Elegant.Ui.TextBox()
        Me.TXT_SptAve = New Elegant.Ui.TextBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.EfgGroupBox3b.SuspendLayout()
        Me.EfgGroupBox2b.SuspendLayout()
        Me.EfgGroupBox1b.SuspendLayout()
        Me.SuspendLayout()
        '
        'LAB_S6
        '
        Me.LAB_S6.Location = New System.Drawing.Point(234, 22)
        Me.LAB_S6.Name = "LAB_S6"
        Me.LAB_S6.Size = New System.Drawing.Size(40, 17)
        Me.LAB_S6.TabIndex = 17
        Me.LAB_S6.Text = "pcf"
        Me.LAB_S6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(299, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 21)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "(%)"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(268, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 20)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "h"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label83
        '
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(150, 27)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(24, 16)
        Me.Label83.TabIndex = 15
        Me.Label83.Text = "v'"
        '
        'Label84
        '
        Me.Label84.Font = New System.Drawing.Font("Symbol", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label84.Location = New System.Drawing.Point(136, 19)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(16, 16)
        Me.Label84.TabIndex = 16
        Me.Label84.Text = "s"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(6, 23)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(48, 16)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Nspt"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(267, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 21)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "="
        '
        'LAB_EXP
        '
        Me.LAB_EXP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_EXP.Location = New System.Drawing.Point(241, 15)
        Me.LAB_EXP.Name = "LAB_EXP"
        Me.LAB_EXP.Size = New System.Drawing.Size(28, 21)
        Me.LAB_EXP.TabIndex = 10
        Me.LAB_EXP.Text = "60"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(231, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 21)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = ")"
        '
        'LAB_R2
        '
        Me.LAB_R2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_R2.Location = New System.Drawing.Point(182, 22)
        Me.LAB_R2.Name = "LAB_R2"
        Me.LAB_R2.Size = New System.Drawing.Size(48, 21)
        Me.LAB_R2.TabIndex = 8
        Me.LAB_R2.Text = "  /  "
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(158, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 21)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = ") x ("
        '
        'LAB_R1
        '
        Me.LAB_R1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_R1.Location = New System.Drawing.Point(104, 21)
        Me.LAB_R1.Name = "LAB_R1"
        Me.LAB_R1.Size = New System.Drawing.Size(60, 21)
        Me.LAB_R1.TabIndex = 6
        Me.LAB_R1.Text = "  /  "
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(84, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 21)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "x ("
        '
        'LAB_N
        '
        Me.LAB_N.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_N.Location = New System.Drawing.Point(62, 23)
        Me.LAB_N.Name = "LAB_N"
        Me.LAB_N.Size = New System.Drawing.Size(27, 21)
        Me.LAB_N.TabIndex = 4
        Me.LAB_N.Text = "N"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(44, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 21)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "="
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(22, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "60"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "N"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RibbonButton1)
        Me.Panel1.Controls.Add(Me.BTN_OK)
        Me.Panel1.Controls.Add(Me.EfgGroupBox3b)
        Me.Panel1.Controls.Add(Me.EfgGroupBox2b)
        Me.Panel1.Controls.Add(Me.EfgGroupBox1b)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(403, 261)
        Me.Panel1.TabIndex = 5
        Me.Panel1.Text = "Panel1"
        '
        'RibbonButton1
        '
        Me.RibbonButton1.Id = "9eb2af31-d466-4af3-ac25-76f4bea8e830"
        Me.RibbonButton1.Location = New System.Drawing.Point(301, 222)
        Me.RibbonButton1.Name = "RibbonButton1"
        Me.RibbonButton1.Size = New System.Drawing.Size(90, 30)
        Me.RibbonButton1.TabIndex = 6
        Me.RibbonButton1.Text = "Discard Value"
        Me.RibbonButton1.WordWrap = True
        '
        'BTN_OK
        '
        Me.BTN_OK.Id = "9ccad48c-10e3-4be7-b4c3-1abdf0b0ff7b"
        Me.BTN_OK.Location = New System.Drawing.Point(164, 222)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(127, 30)
        Me.BTN_OK.TabIndex = 6
        Me.BTN_OK.Text = "Accept N60 Value"
        Me.BTN_OK.WordWrap = True
        '
        'EfgGroupBox3b
        '
        Me.EfgGroupBox3b.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox3b.Controls.Add(Me.LAB_R2)
        Me.EfgGroupBox3b.Controls.Add(Me.Label6)
        Me.EfgGroupBox3b.Controls.Add(Me.LAB_R1)
        Me.EfgGroupBox3b.Controls.Add(Me.Label4)
        Me.EfgGroupBox3b.Controls.Add(Me.TXT_n60)
        Me.EfgGroupBox3b.Controls.Add(Me.Label2)
        Me.EfgGroupBox3b.Controls.Add(Me.Label1)
        Me.EfgGroupBox3b.Controls.Add(Me.Label7)
        Me.EfgGroupBox3b.Controls.Add(Me.LAB_EXP)
        Me.EfgGroupBox3b.Controls.Add(Me.Label3)
        Me.EfgGroupBox3b.Controls.Add(Me.Label5)
        Me.EfgGroupBox3b.Controls.Add(Me.LAB_N)
        Me.EfgGroupBox3b.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox3b.Location = New System.Drawing.Point(3, 151)
        Me.EfgGroupBox3b.Name = "EfgGroupBox3b"
        Me.EfgGroupBox3b.Size = New System.Drawing.Size(388, 59)
        Me.EfgGroupBox3b.TabIndex = 2
        Me.EfgGroupBox3b.TabStop = False
        Me.EfgGroupBox3b.Text = "Value"
        '
        'TXT_n60
        '
        Me.TXT_n60.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_n60.Enabled = False
        Me.TXT_n60.Id = "71b55f45-5c28-4c48-8f03-f173413c3bd6"
        Me.TXT_n60.Location = New System.Drawing.Point(292, 21)
        Me.TXT_n60.Name = "TXT_n60"
        Me.TXT_n60.Size = New System.Drawing.Size(60, 21)
        Me.TXT_n60.TabIndex = 14
        Me.TXT_n60.TextEditorWidth = 54
        '
        'EfgGroupBox2b
        '
        Me.EfgGroupBox2b.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox2b.Controls.Add(Me.RB_Jamiolkowski)
        Me.EfgGroupBox2b.Controls.Add(Me.RB_Liao)
        Me.EfgGroupBox2b.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2b.Location = New System.Drawing.Point(3, 60)
        Me.EfgGroupBox2b.Name = "EfgGroupBox2b"
        Me.EfgGroupBox2b.Size = New System.Drawing.Size(388, 85)
        Me.EfgGroupBox2b.TabIndex = 1
        Me.EfgGroupBox2b.TabStop = False
        Me.EfgGroupBox2b.Text = "2. Method"
        '
        'RB_Jamiolkowski
        '
        Me.RB_Jamiolkowski.Id = "59f430ae-03af-408f-8d4f-ccf8a3f8c1bc"
        Me.RB_Jamiolkowski.Location = New System.Drawing.Point(9, 54)
        Me.RB_Jamiolkowski.Name = "RB_Jamiolkowski"
        Me.RB_Jamiolkowski.RadioGroupName = "RR"
        Me.RB_Jamiolkowski.Size = New System.Drawing.Size(249, 28)
        Me.RB_Jamiolkowski.TabIndex = 1
        Me.RB_Jamiolkowski.Text = "Jamiolkowski et al., 1985 exp 0.58"
        '
        'RB_Liao
        '
        Me.RB_Liao.Id = "b568b998-61a4-4280-8a2b-5d26b11e3ec9"
        Me.RB_Liao.Location = New System.Drawing.Point(9, 16)
        Me.RB_Liao.Name = "RB_Liao"
        Me.RB_Liao.RadioGroupName = "RR"
        Me.RB_Liao.Size = New System.Drawing.Size(198, 28)
        Me.RB_Liao.TabIndex = 0
        Me.RB_Liao.Text = "Liao and Whitman 1985, exp= 0.5"
        '
        'EfgGroupBox1b
        '
        Me.EfgGroupBox1b.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox1b.Controls.Add(Me.TXT_n)
        Me.EfgGroupBox1b.Controls.Add(Me.Label28)
        Me.EfgGroupBox1b.Controls.Add(Me.TXT_SVE)
        Me.EfgGroupBox1b.Controls.Add(Me.LAB_S6)
        Me.EfgGroupBox1b.Controls.Add(Me.TXT_SptAve)
        Me.EfgGroupBox1b.Controls.Add(Me.Label84)
        Me.EfgGroupBox1b.Controls.Add(Me.Label9)
        Me.EfgGroupBox1b.Controls.Add(Me.Label83)
        Me.EfgGroupBox1b.Controls.Add(Me.Label8)
        Me.EfgGroupBox1b.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1b.Location = New System.Drawing.Point(3, 3)
        Me.EfgGroupBox1b.Name = "EfgGroupBox1b"
        Me.EfgGroupBox1b.Size = New System.Drawing.Size(388, 51)
        Me.EfgGroupBox1b.TabIndex = 0
        Me.EfgGroupBox1b.TabStop = False
        Me.EfgGroupBox1b.Text = "1. Test Data (SPT and Vertical Effective Stress)"
        '
        'TXT_n
        '
        Me.TXT_n.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_n.Id = "94c90892-bb0b-4864-b7c9-0464a8e15b31"
        Me.TXT_n.Location = New System.Drawing.Point(332, 20)
        Me.TXT_n.Name = "TXT_n"
        Me.TXT_n.Size = New System.Drawing.Size(35, 21)
        Me.TXT_n.TabIndex = 2
        Me.TXT_n.Text = "TextBox3"
        Me.TXT_n.TextEditorWidth = 29
        '
        'TXT_SVE
        '
        Me.TXT_SVE.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SVE.Id = "65570448-3e3a-43f7-a007-a7f7a4011fdf"
        Me.TXT_SVE.Location = New System.Drawing.Point(170, 20)
        Me.TXT_SVE.Name = "TXT_SVE"
        Me.TXT_SVE.Size = New System.Drawing.Size(60, 21)
        Me.TXT_SVE.TabIndex = 1
        Me.TXT_SVE.Text = "TextBox2"
        Me.TXT_SVE.TextEditorWidth = 54
        '
        'TXT_SptAve
        '
        Me.TXT_SptAve.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SptAve.Id = "52a91810-b2d0-4465-9a52-8f8b7f65a65c"
        Me.TXT_SptAve.Location = New System.Drawing.Point(58, 20)
        Me.TXT_SptAve.Name = "TXT_SptAve"
        Me.TXT_SptAve.Size = New System.Drawing.Size(60, 21)
        Me.TXT_SptAve.TabIndex = 0
        Me.TXT_SptAve.Text = "TextBox1"
        Me.TXT_SptAve.TextEditorWidth = 54
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'ESTform_N60
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 261)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ESTform_N60"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Estimate N60"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.EfgGroupBox3b.ResumeLayout(False)
        Me.EfgGroupBox3b.PerformLayout()
        Me.EfgGroupBox2b.ResumeLayout(False)
        Me.EfgGroupBox1b.ResumeLayout(False)
        Me.EfgGroupBox1b.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents LAB_S6 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents LAB_N As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LAB_R1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_R2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LAB_EXP As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents EfgGroupBox3b As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox2b As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox1b As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Jamiolkowski As Elegant.Ui.RadioButton
    Friend WithEvents RB_Liao As Elegant.Ui.RadioButton
    Friend WithEvents TXT_n As Elegant.Ui.TextBox
    Friend WithEvents TXT_SVE As Elegant.Ui.TextBox
    Friend WithEvents TXT_SptAve As Elegant.Ui.TextBox
    Friend WithEvents TXT_n60 As Elegant.Ui.TextBox
    Friend WithEvents RibbonButton1 As Elegant.Ui.Button
    Friend WithEvents BTN_OK As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
