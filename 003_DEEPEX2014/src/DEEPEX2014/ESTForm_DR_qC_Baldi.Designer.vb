Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESTForm_DR_qC_Baldi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ESTForm_DR_qC_Baldi))
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_ = New System.Windows.Forms.Label()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_EXIT = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_DR = New Elegant.Ui.TextBox()
        Me.BTN_Accept = New Elegant.Ui.Button()
        Me.TXT_SVE = New Elegant.Ui.TextBox()
        Me.TXT_qC = New Elegant.Ui.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = True
        Me.CorrelationValuePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrelationValuePicker1.GraphTitle = "DR vs. Cone Penetrometer Resistance qc (Baldi 1981-1986)"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
        Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(700, 596)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 23
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Cone Penetrometer Resistance qc"
        Me.CorrelationValuePicker1.YAxisTitle = "Initial Vertical Effective Stress"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(35, 69)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(25, 22)
        Me.Label12.TabIndex = 55
        Me.Label12.Text = "s"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(36, 61)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 22)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "'"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S1
        '
        Me.LAB_S1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S1.Location = New System.Drawing.Point(158, 72)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(36, 22)
        Me.LAB_S1.TabIndex = 58
        Me.LAB_S1.Text = "o"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(61, 83)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 22)
        Me.Label14.TabIndex = 57
        Me.Label14.Text = "v"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(46, 210)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 22)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "DR"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_
        '
        Me.LAB_.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_.Location = New System.Drawing.Point(158, 213)
        Me.LAB_.Name = "LAB_"
        Me.LAB_.Size = New System.Drawing.Size(49, 16)
        Me.LAB_.TabIndex = 26
        Me.LAB_.Text = "%"
        Me.LAB_.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_S2
        '
        Me.LAB_S2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S2.Location = New System.Drawing.Point(158, 27)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(49, 22)
        Me.LAB_S2.TabIndex = 24
        Me.LAB_S2.Text = "q"
        Me.LAB_S2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(61, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 22)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "c"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(31, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 22)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "q"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_EXIT)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.CorrelationValuePicker1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Id = "6d4321f2-7873-4a68-9fe3-46f11e6530e4"
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(953, 594)
        Me.Panel1.TabIndex = 29
        Me.Panel1.Text = "Panel1"
        '
        'BTN_EXIT
        '
        Me.BTN_EXIT.Id = "7788eb37-07a4-4a32-8faa-dc1e24f60b47"
        Me.BTN_EXIT.Location = New System.Drawing.Point(710, 539)
        Me.BTN_EXIT.Name = "BTN_EXIT"
        Me.BTN_EXIT.Size = New System.Drawing.Size(239, 33)
        Me.BTN_EXIT.TabIndex = 31
        Me.BTN_EXIT.Text = "Exit (Without Accepting New Values)"
        Me.BTN_EXIT.WordWrap = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.TXT_DR)
        Me.GroupBox2.Controls.Add(Me.BTN_Accept)
        Me.GroupBox2.Controls.Add(Me.TXT_SVE)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TXT_qC)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.LAB_S2)
        Me.GroupBox2.Controls.Add(Me.LAB_S1)
        Me.GroupBox2.Controls.Add(Me.LAB_)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(707, 263)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(242, 270)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "CPT Data and Relative Density DR"
        '
        'TXT_DR
        '
        Me.TXT_DR.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DR.Id = "1389bc31-f210-4b24-b88e-eff418558d57"
        Me.TXT_DR.Location = New System.Drawing.Point(85, 210)
        Me.TXT_DR.Name = "TXT_DR"
        Me.TXT_DR.Size = New System.Drawing.Size(69, 21)
        Me.TXT_DR.TabIndex = 63
        Me.TXT_DR.Text = "TextBox5"
        Me.TXT_DR.TextEditorWidth = 63
        '
        'BTN_Accept
        '
        Me.BTN_Accept.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Accept.Id = "984e575f-0efc-4f88-ad35-a560e6ad9d2d"
        Me.BTN_Accept.Location = New System.Drawing.Point(3, 240)
        Me.BTN_Accept.Name = "BTN_Accept"
        Me.BTN_Accept.Size = New System.Drawing.Size(236, 27)
        Me.BTN_Accept.TabIndex = 60
        Me.BTN_Accept.Text = "Accept Value of DR"
        '
        'TXT_SVE
        '
        Me.TXT_SVE.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SVE.Enabled = False
        Me.TXT_SVE.Id = "22d2f055-c10c-4f39-9708-3aaef2bfe0cc"
        Me.TXT_SVE.Location = New System.Drawing.Point(85, 72)
        Me.TXT_SVE.Name = "TXT_SVE"
        Me.TXT_SVE.Size = New System.Drawing.Size(69, 21)
        Me.TXT_SVE.TabIndex = 62
        Me.TXT_SVE.Text = "TextBox4"
        Me.TXT_SVE.TextEditorWidth = 63
        '
        'TXT_qC
        '
        Me.TXT_qC.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_qC.Id = "2952aa5e-f2a0-4cd4-b755-37ed7dbf1560"
        Me.TXT_qC.Location = New System.Drawing.Point(85, 28)
        Me.TXT_qC.Name = "TXT_qC"
        Me.TXT_qC.Size = New System.Drawing.Size(69, 21)
        Me.TXT_qC.TabIndex = 61
        Me.TXT_qC.Text = "TextBox3"
        Me.TXT_qC.TextEditorWidth = 63
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(707, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(242, 254)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Description"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.LightYellow
        Me.TextBox2.Location = New System.Drawing.Point(5, 21)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(231, 227)
        Me.TextBox2.TabIndex = 0
        Me.TextBox2.Text = resources.GetString("TextBox2.Text")
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'ESTForm_DR_qC_Baldi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(953, 594)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ESTForm_DR_qC_Baldi"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Estimate Relative Density DR vs Penetrometer Resistance qC (Baldi 1981-1986)"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LAB_ As System.Windows.Forms.Label
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTN_EXIT As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Accept As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_DR As Elegant.Ui.TextBox
    Friend WithEvents TXT_SVE As Elegant.Ui.TextBox
    Friend WithEvents TXT_qC As Elegant.Ui.TextBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
