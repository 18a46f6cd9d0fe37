Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESTform_FRcv_from_PI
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ESTform_FRcv_from_PI))
    Me.LAB = New System.Windows.Forms.Label()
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
    Me.TXT_FRcv = New Elegant.Ui.TextBox()
    Me.BTN_Accept = New Elegant.Ui.Button()
    Me.TXT_PI = New Elegant.Ui.TextBox()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
    CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Panel1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'LAB
    '
    Me.LAB.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LAB.Location = New System.Drawing.Point(182, 60)
    Me.LAB.Name = "LAB"
    Me.LAB.Size = New System.Drawing.Size(36, 22)
    Me.LAB.TabIndex = 24
    Me.LAB.Text = "o"
    '
    'Label3
    '
    Me.Label3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(73, 21)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(31, 22)
    Me.Label3.TabIndex = 20
    Me.Label3.Text = "PI"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Label1
    '
    Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(76, 79)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(58, 22)
    Me.Label1.TabIndex = 19
    Me.Label1.Text = "cv"
    '
    'Label10
    '
    Me.Label10.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.Label10.Location = New System.Drawing.Point(58, 65)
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
    Me.CorrelationValuePicker1.GraphTitle = "Constant Volume Shear Friction Angle vs. Plasticity Index"
    Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
    Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(4)
    Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(700, 400)
    Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
    Me.CorrelationValuePicker1.Size = New System.Drawing.Size(700, 576)
    Me.CorrelationValuePicker1.SymbolSize = 5
    Me.CorrelationValuePicker1.TabIndex = 28
    Me.CorrelationValuePicker1.titleReadOnly = True
    Me.CorrelationValuePicker1.XAxisTitle = "Plasticity Index PI"
    Me.CorrelationValuePicker1.YAxisTitle = " FR cv (deg)"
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
    Me.PictureBox1.Location = New System.Drawing.Point(3, 223)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(236, 154)
    Me.PictureBox1.TabIndex = 3
    Me.PictureBox1.TabStop = False
    '
    'TextBox1
    '
    Me.TextBox1.BackColor = System.Drawing.SystemColors.Info
    Me.TextBox1.Location = New System.Drawing.Point(3, 19)
    Me.TextBox1.Multiline = True
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.ReadOnly = True
    Me.TextBox1.Size = New System.Drawing.Size(234, 209)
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
    Me.Panel1.Id = "c2b20de4-a3b5-4d09-9d04-8623f6ebeba5"
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(953, 576)
    Me.Panel1.TabIndex = 32
    Me.Panel1.Text = "Panel1"
    '
    'BTN_EXIT
    '
    Me.BTN_EXIT.Id = "41042548-3c9e-4a25-8eed-c90718bc6870"
    Me.BTN_EXIT.Location = New System.Drawing.Point(710, 536)
    Me.BTN_EXIT.Name = "BTN_EXIT"
    Me.BTN_EXIT.Size = New System.Drawing.Size(236, 33)
    Me.BTN_EXIT.TabIndex = 34
    Me.BTN_EXIT.Text = "Exit (Without Accepting New Values)"
    '
    'GroupBox2
    '
    Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
    Me.GroupBox2.Controls.Add(Me.TXT_FRcv)
    Me.GroupBox2.Controls.Add(Me.Label1)
    Me.GroupBox2.Controls.Add(Me.BTN_Accept)
    Me.GroupBox2.Controls.Add(Me.TXT_PI)
    Me.GroupBox2.Controls.Add(Me.Label3)
    Me.GroupBox2.Controls.Add(Me.LAB)
    Me.GroupBox2.Controls.Add(Me.Label10)
    Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
    Me.GroupBox2.Location = New System.Drawing.Point(707, 391)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(242, 144)
    Me.GroupBox2.TabIndex = 33
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Plasticity Index and FR cv"
    '
    'TXT_FRcv
    '
    Me.TXT_FRcv.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_FRcv.Id = "28ba3b32-e30b-487b-ac0b-704ca36971b9"
    Me.TXT_FRcv.Location = New System.Drawing.Point(109, 67)
    Me.TXT_FRcv.Name = "TXT_FRcv"
    Me.TXT_FRcv.Size = New System.Drawing.Size(69, 21)
    Me.TXT_FRcv.TabIndex = 27
    Me.TXT_FRcv.Text = "TextBox3"
    Me.TXT_FRcv.TextEditorWidth = 63
    '
    'BTN_Accept
    '
    Me.BTN_Accept.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.BTN_Accept.Id = "090cb034-6ff3-4d4d-9251-da3bebbcecff"
    Me.BTN_Accept.Location = New System.Drawing.Point(3, 109)
    Me.BTN_Accept.Name = "BTN_Accept"
    Me.BTN_Accept.Size = New System.Drawing.Size(236, 32)
    Me.BTN_Accept.TabIndex = 28
    Me.BTN_Accept.Text = "Accept Value of FRcv"
    '
    'TXT_PI
    '
    Me.TXT_PI.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_PI.Id = "280649b9-27f7-4947-bef7-c9c19d4de1f2"
    Me.TXT_PI.Location = New System.Drawing.Point(109, 22)
    Me.TXT_PI.Name = "TXT_PI"
    Me.TXT_PI.Size = New System.Drawing.Size(69, 21)
    Me.TXT_PI.TabIndex = 26
    Me.TXT_PI.Text = "TextBox2"
    Me.TXT_PI.TextEditorWidth = 63
    '
    'GroupBox1
    '
    Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
    Me.GroupBox1.Controls.Add(Me.PictureBox1)
    Me.GroupBox1.Controls.Add(Me.TextBox1)
    Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
    Me.GroupBox1.Location = New System.Drawing.Point(707, 3)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(242, 380)
    Me.GroupBox1.TabIndex = 32
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Description"
    '
    'FormFrameSkinner1
    '
    Me.FormFrameSkinner1.Form = Me
    '
    'ESTform_FRcv_from_PI
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(953, 576)
    Me.Controls.Add(Me.Panel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "ESTform_FRcv_from_PI"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Estimate FRcv from Plasticity Index"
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
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
  Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
  Friend WithEvents Panel1 As Elegant.Ui.Panel
  Friend WithEvents BTN_EXIT As Elegant.Ui.Button
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents BTN_Accept As Elegant.Ui.Button
  Friend WithEvents TXT_PI As Elegant.Ui.TextBox
  Friend WithEvents TXT_FRcv As Elegant.Ui.TextBox
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
