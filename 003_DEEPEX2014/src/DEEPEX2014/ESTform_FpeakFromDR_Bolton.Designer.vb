Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESTform_FpeakFromDR_Bolton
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ESTform_FpeakFromDR_Bolton))
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.LAB = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
    Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.Panel1 = New Elegant.Ui.Panel()
    Me.BTN_EXIT = New Elegant.Ui.Button()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.BTN_Accept = New Elegant.Ui.Button()
    Me.TXT_DFR = New Elegant.Ui.TextBox()
    Me.TXT_DR = New Elegant.Ui.TextBox()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
    CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label5
    '
    Me.Label5.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.Location = New System.Drawing.Point(75, 86)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(46, 22)
    Me.Label5.TabIndex = 26
    Me.Label5.Text = "cv"
    '
    'Label6
    '
    Me.Label6.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.Label6.Location = New System.Drawing.Point(57, 72)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(25, 22)
    Me.Label6.TabIndex = 25
    Me.Label6.Text = "F"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label4
    '
    Me.Label4.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(40, 72)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(29, 22)
    Me.Label4.TabIndex = 26
    Me.Label4.Text = "-"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'LAB
    '
    Me.LAB.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LAB.Location = New System.Drawing.Point(177, 67)
    Me.LAB.Name = "LAB"
    Me.LAB.Size = New System.Drawing.Size(36, 22)
    Me.LAB.TabIndex = 24
    Me.LAB.Text = "o"
    '
    'Label2
    '
    Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(81, 38)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(42, 22)
    Me.Label2.TabIndex = 22
    Me.Label2.Text = "r"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label3
    '
    Me.Label3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(51, 26)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(31, 22)
    Me.Label3.TabIndex = 20
    Me.Label3.Text = "D"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label1
    '
    Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(24, 86)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(46, 22)
    Me.Label1.TabIndex = 19
    Me.Label1.Text = "p"
    '
    'Label10
    '
    Me.Label10.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.Label10.Location = New System.Drawing.Point(6, 72)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(25, 22)
    Me.Label10.TabIndex = 16
    Me.Label10.Text = "F"
    Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'CorrelationValuePicker1
    '
    Me.CorrelationValuePicker1.CurveSelectorVisible = True
    Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Left
    Me.CorrelationValuePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CorrelationValuePicker1.GraphTitle = "FR peak - FR constant volume, (Bolton-1986)"
    Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
    Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(4)
    Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(700, 400)
    Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
    Me.CorrelationValuePicker1.Size = New System.Drawing.Size(700, 581)
    Me.CorrelationValuePicker1.SymbolSize = 5
    Me.CorrelationValuePicker1.TabIndex = 22
    Me.CorrelationValuePicker1.titleReadOnly = True
    Me.CorrelationValuePicker1.XAxisTitle = "Relative Density DR (%)"
    Me.CorrelationValuePicker1.YAxisTitle = "Peak Friction Angle - Constant Volume Shearing Friction Angle = FRp - FRcv"
    '
    'ErrorProvider1
    '
    Me.ErrorProvider1.ContainerControl = Me
    '
    'PictureBox1
    '
    Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(3, 215)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(236, 162)
    Me.PictureBox1.TabIndex = 3
    Me.PictureBox1.TabStop = False
    '
    'TextBox1
    '
    Me.TextBox1.BackColor = System.Drawing.SystemColors.Info
    Me.TextBox1.Location = New System.Drawing.Point(6, 21)
    Me.TextBox1.Multiline = True
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.ReadOnly = True
    Me.TextBox1.Size = New System.Drawing.Size(231, 188)
    Me.TextBox1.TabIndex = 1
    Me.TextBox1.Text = resources.GetString("TextBox1.Text")
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.BTN_EXIT)
    Me.Panel1.Controls.Add(Me.GroupBox2)
    Me.Panel1.Controls.Add(Me.GroupBox1)
    Me.Panel1.Controls.Add(Me.CorrelationValuePicker1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel1.Id = "b91f1a51-3e06-4a42-92cd-17141c2fd6e8"
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(954, 581)
    Me.Panel1.TabIndex = 31
    Me.Panel1.Text = "Panel1"
    '
    'BTN_EXIT
    '
    Me.BTN_EXIT.Id = "2aece753-593f-4ea7-bc65-07d2d16dd154"
    Me.BTN_EXIT.Location = New System.Drawing.Point(710, 541)
    Me.BTN_EXIT.Name = "BTN_EXIT"
    Me.BTN_EXIT.Size = New System.Drawing.Size(240, 34)
    Me.BTN_EXIT.TabIndex = 33
    Me.BTN_EXIT.Text = "Exit (Without Accepting New Values)"
    Me.BTN_EXIT.WordWrap = True
    '
    'GroupBox2
    '
    Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
    Me.GroupBox2.Controls.Add(Me.BTN_Accept)
    Me.GroupBox2.Controls.Add(Me.TXT_DFR)
    Me.GroupBox2.Controls.Add(Me.Label5)
    Me.GroupBox2.Controls.Add(Me.TXT_DR)
    Me.GroupBox2.Controls.Add(Me.Label6)
    Me.GroupBox2.Controls.Add(Me.Label1)
    Me.GroupBox2.Controls.Add(Me.Label10)
    Me.GroupBox2.Controls.Add(Me.Label3)
    Me.GroupBox2.Controls.Add(Me.Label4)
    Me.GroupBox2.Controls.Add(Me.Label2)
    Me.GroupBox2.Controls.Add(Me.LAB)
    Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
    Me.GroupBox2.Location = New System.Drawing.Point(708, 391)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(242, 144)
    Me.GroupBox2.TabIndex = 32
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Relative Density and Peak Friction"
    '
    'BTN_Accept
    '
    Me.BTN_Accept.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.BTN_Accept.Id = "6126a595-d778-413f-a8e7-6762c8421a4f"
    Me.BTN_Accept.Location = New System.Drawing.Point(3, 114)
    Me.BTN_Accept.Name = "BTN_Accept"
    Me.BTN_Accept.Size = New System.Drawing.Size(236, 27)
    Me.BTN_Accept.TabIndex = 30
    Me.BTN_Accept.Text = "Accept Value of FRp-FRcv"
    '
    'TXT_DFR
    '
    Me.TXT_DFR.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_DFR.Id = "f1ea83be-c5a0-4237-9468-24f45f521e12"
    Me.TXT_DFR.Location = New System.Drawing.Point(104, 73)
    Me.TXT_DFR.Name = "TXT_DFR"
    Me.TXT_DFR.Size = New System.Drawing.Size(69, 21)
    Me.TXT_DFR.TabIndex = 29
    Me.TXT_DFR.Text = "TextBox3"
    Me.TXT_DFR.TextEditorWidth = 63
    '
    'TXT_DR
    '
    Me.TXT_DR.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_DR.Id = "85a82032-ff20-4bb0-b290-bdb3a9cca1ae"
    Me.TXT_DR.Location = New System.Drawing.Point(104, 27)
    Me.TXT_DR.Name = "TXT_DR"
    Me.TXT_DR.Size = New System.Drawing.Size(69, 21)
    Me.TXT_DR.TabIndex = 28
    Me.TXT_DR.Text = "TextBox2"
    Me.TXT_DR.TextEditorWidth = 63
    '
    'GroupBox1
    '
    Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
    Me.GroupBox1.Controls.Add(Me.TextBox1)
    Me.GroupBox1.Controls.Add(Me.PictureBox1)
    Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
    Me.GroupBox1.Location = New System.Drawing.Point(707, 3)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(242, 380)
    Me.GroupBox1.TabIndex = 31
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Description"
    '
    'FormFrameSkinner1
    '
    Me.FormFrameSkinner1.Form = Me
    '
    'ESTform_FpeakFromDR_Bolton
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(954, 581)
    Me.Controls.Add(Me.Panel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "ESTform_FpeakFromDR_Bolton"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.Text = "Estimate Peak Friction Angle from Relative Density According to Bolton"
    CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Panel1.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)

End Sub
    Friend WithEvents LAB As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTN_EXIT As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Accept As Elegant.Ui.Button
    Friend WithEvents TXT_DFR As Elegant.Ui.TextBox
    Friend WithEvents TXT_DR As Elegant.Ui.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
