Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EST_DR_n60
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EST_DR_n60))
        Me.GroupBoxDescription = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_EXIT = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Accept = New Elegant.Ui.Button()
        Me.TXT_DR = New Elegant.Ui.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_n60 = New Elegant.Ui.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_ = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBoxDescription.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxDescription
        '
        Me.GroupBoxDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBoxDescription.Controls.Add(Me.TextBox2)
        Me.GroupBoxDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBoxDescription.Location = New System.Drawing.Point(707, 0)
        Me.GroupBoxDescription.Name = "GroupBoxDescription"
        Me.GroupBoxDescription.Size = New System.Drawing.Size(242, 254)
        Me.GroupBoxDescription.TabIndex = 26
        Me.GroupBoxDescription.TabStop = False
        Me.GroupBoxDescription.Text = "Description"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.LightYellow
        Me.TextBox2.Location = New System.Drawing.Point(6, 21)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(231, 227)
        Me.TextBox2.TabIndex = 0
        Me.TextBox2.Text = resources.GetString("TextBox2.Text")
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = True
        Me.CorrelationValuePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrelationValuePicker1.GraphTitle = "DR vs. N60"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
        Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(700, 579)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 22
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Standardized Blow Counts N60 (per ft or 30cm) "
        Me.CorrelationValuePicker1.YAxisTitle = "Relative Density DR (%)"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBoxDescription)
        Me.Panel1.Controls.Add(Me.CorrelationValuePicker1)
        Me.Panel1.Controls.Add(Me.BTN_EXIT)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Id = "6688ca1f-43c7-4775-bcd6-4130b1773d7b"
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(952, 574)
        Me.Panel1.TabIndex = 30
        Me.Panel1.Text = "Panel1"
        '
        'BTN_EXIT
        '
        Me.BTN_EXIT.Id = "384110db-bc83-490e-95a8-98b7fc6aeb47"
        Me.BTN_EXIT.Location = New System.Drawing.Point(710, 532)
        Me.BTN_EXIT.Name = "BTN_EXIT"
        Me.BTN_EXIT.Size = New System.Drawing.Size(236, 33)
        Me.BTN_EXIT.TabIndex = 28
        Me.BTN_EXIT.Text = "Exit (Without Accepting New Values)"
        Me.BTN_EXIT.WordWrap = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.BTN_Accept)
        Me.GroupBox1.Controls.Add(Me.TXT_DR)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_n60)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.LAB_)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(707, 260)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(242, 270)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SPT Data and Relative Density DR"
        '
        'BTN_Accept
        '
        Me.BTN_Accept.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Accept.Id = "ce7ddc2d-d5dd-4458-b7d4-bac3963d922b"
        Me.BTN_Accept.Location = New System.Drawing.Point(3, 238)
        Me.BTN_Accept.Name = "BTN_Accept"
        Me.BTN_Accept.Size = New System.Drawing.Size(236, 29)
        Me.BTN_Accept.TabIndex = 69
        Me.BTN_Accept.Text = "Accept Value of DR"
        '
        'TXT_DR
        '
        Me.TXT_DR.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DR.Id = "3eb9db8b-5075-4d6c-8b83-d4c347444a97"
        Me.TXT_DR.Location = New System.Drawing.Point(72, 211)
        Me.TXT_DR.Name = "TXT_DR"
        Me.TXT_DR.Size = New System.Drawing.Size(69, 21)
        Me.TXT_DR.TabIndex = 68
        Me.TXT_DR.Text = "RibbonTextBox1"
        Me.TXT_DR.TextEditorWidth = 63
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(18, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 22)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "N"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_n60
        '
        Me.TXT_n60.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_n60.Id = "12be0095-25ac-4381-b02e-775bf67ad540"
        Me.TXT_n60.Location = New System.Drawing.Point(74, 26)
        Me.TXT_n60.Name = "TXT_n60"
        Me.TXT_n60.Size = New System.Drawing.Size(69, 21)
        Me.TXT_n60.TabIndex = 65
        Me.TXT_n60.Text = "RibbonTextBox1b"
        Me.TXT_n60.TextEditorWidth = 63
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(47, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 22)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "60"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_
        '
        Me.LAB_.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_.Location = New System.Drawing.Point(145, 211)
        Me.LAB_.Name = "LAB_"
        Me.LAB_.Size = New System.Drawing.Size(73, 16)
        Me.LAB_.TabIndex = 26
        Me.LAB_.Text = "%"
        Me.LAB_.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(33, 208)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 22)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "DR"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'EST_DR_n60
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(952, 574)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EST_DR_n60"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Estimate Relative Density vs Standardized SPT N60"
        Me.GroupBoxDescription.ResumeLayout(False)
        Me.GroupBoxDescription.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxDescription As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTN_EXIT As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Accept As Elegant.Ui.Button
    Friend WithEvents TXT_DR As Elegant.Ui.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_n60 As Elegant.Ui.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_ As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
