Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EST_DxPermissibleEC8_EQ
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
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_S3 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_ = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_EXIT = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Accept = New Elegant.Ui.Button()
        Me.TXT_St = New Elegant.Ui.TextBox()
        Me.TXT_R = New Elegant.Ui.TextBox()
        Me.TXT_DX = New Elegant.Ui.TextBox()
        Me.TXT_I = New Elegant.Ui.TextBox()
        Me.TXT_S = New Elegant.Ui.TextBox()
        Me.TXT_Abase = New Elegant.Ui.TextBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(39, 227)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 22)
        Me.Label7.TabIndex = 69
        Me.Label7.Text = "R"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(39, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 22)
        Me.Label6.TabIndex = 68
        Me.Label6.Text = "base"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 22)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "a"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S3
        '
        Me.LAB_S3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S3.Location = New System.Drawing.Point(154, 28)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(73, 22)
        Me.LAB_S3.TabIndex = 63
        Me.LAB_S3.Text = "g"
        Me.LAB_S3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(39, 153)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(31, 22)
        Me.Label17.TabIndex = 60
        Me.Label17.Text = "I"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(26, 178)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(25, 22)
        Me.Label12.TabIndex = 55
        Me.Label12.Text = "d"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(52, 192)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 22)
        Me.Label14.TabIndex = 57
        Me.Label14.Text = "x"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 22)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "S"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_
        '
        Me.LAB_.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_.Location = New System.Drawing.Point(154, 194)
        Me.LAB_.Name = "LAB_"
        Me.LAB_.Size = New System.Drawing.Size(73, 16)
        Me.LAB_.TabIndex = 26
        Me.LAB_.Text = "%"
        Me.LAB_.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(57, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 22)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "s"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(27, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 22)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "S"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(57, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 22)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "T"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CorrelationValuePicker1.CurveSelectorVisible = True
        Me.CorrelationValuePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrelationValuePicker1.GraphTitle = "Permissible Wall Displacement vs. Acceleration (Simonelli 2004)"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
        Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(696, 587)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 25
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Effective Acceleration a = aBase x S x St x I "
        Me.CorrelationValuePicker1.YAxisTitle = "Permissible Wall Displacement"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_EXIT)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.CorrelationValuePicker1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Id = "66c993fc-d17c-4190-87d6-8598d9bef886"
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(943, 599)
        Me.Panel1.TabIndex = 28
        Me.Panel1.Text = "Panel1"
        '
        'BTN_EXIT
        '
        Me.BTN_EXIT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_EXIT.Id = "aa626216-8e74-4d36-89f0-eb5ad44d3945"
        Me.BTN_EXIT.Location = New System.Drawing.Point(700, 552)
        Me.BTN_EXIT.Name = "BTN_EXIT"
        Me.BTN_EXIT.Size = New System.Drawing.Size(236, 33)
        Me.BTN_EXIT.TabIndex = 29
        Me.BTN_EXIT.Text = "Exit (Without Accepting New Values)"
        Me.BTN_EXIT.WordWrap = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.BTN_Accept)
        Me.GroupBox1.Controls.Add(Me.TXT_St)
        Me.GroupBox1.Controls.Add(Me.TXT_R)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TXT_DX)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TXT_I)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TXT_S)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_Abase)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.LAB_)
        Me.GroupBox1.Controls.Add(Me.LAB_S3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(697, 251)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(242, 287)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Seismic Data"
        '
        'BTN_Accept
        '
        Me.BTN_Accept.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Accept.Id = "a84b1875-30bc-489b-b714-ad31972b2bd6"
        Me.BTN_Accept.Location = New System.Drawing.Point(3, 257)
        Me.BTN_Accept.Name = "BTN_Accept"
        Me.BTN_Accept.Size = New System.Drawing.Size(236, 27)
        Me.BTN_Accept.TabIndex = 78
        Me.BTN_Accept.Text = "Accept Value of R and Dx"
        '
        'TXT_St
        '
        Me.TXT_St.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_St.Enabled = False
        Me.TXT_St.Id = "9c2a6a28-e108-4b24-a447-561335a245e5"
        Me.TXT_St.Location = New System.Drawing.Point(81, 112)
        Me.TXT_St.Name = "TXT_St"
        Me.TXT_St.Size = New System.Drawing.Size(69, 21)
        Me.TXT_St.TabIndex = 74
        Me.TXT_St.Text = "TextBox3"
        Me.TXT_St.TextEditorWidth = 63
        '
        'TXT_R
        '
        Me.TXT_R.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_R.Id = "b7258839-8a5b-464a-943b-e96602310af9"
        Me.TXT_R.Location = New System.Drawing.Point(81, 228)
        Me.TXT_R.Name = "TXT_R"
        Me.TXT_R.Size = New System.Drawing.Size(69, 21)
        Me.TXT_R.TabIndex = 77
        Me.TXT_R.Text = "TextBox6"
        Me.TXT_R.TextEditorWidth = 63
        '
        'TXT_DX
        '
        Me.TXT_DX.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DX.Id = "2bf14139-3f0e-4680-96d4-b1ac388a6a4a"
        Me.TXT_DX.Location = New System.Drawing.Point(81, 191)
        Me.TXT_DX.Name = "TXT_DX"
        Me.TXT_DX.Size = New System.Drawing.Size(69, 21)
        Me.TXT_DX.TabIndex = 76
        Me.TXT_DX.Text = "TextBox5"
        Me.TXT_DX.TextEditorWidth = 63
        '
        'TXT_I
        '
        Me.TXT_I.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_I.Enabled = False
        Me.TXT_I.Id = "a9033026-009f-4ea9-8fa2-077deedb1a7e"
        Me.TXT_I.Location = New System.Drawing.Point(81, 153)
        Me.TXT_I.Name = "TXT_I"
        Me.TXT_I.Size = New System.Drawing.Size(69, 21)
        Me.TXT_I.TabIndex = 75
        Me.TXT_I.Text = "TextBox4"
        Me.TXT_I.TextEditorWidth = 63
        '
        'TXT_S
        '
        Me.TXT_S.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_S.Enabled = False
        Me.TXT_S.Id = "8a66d29e-51a0-4e13-9810-8e2ce20ca3ed"
        Me.TXT_S.Location = New System.Drawing.Point(81, 67)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(69, 21)
        Me.TXT_S.TabIndex = 73
        Me.TXT_S.Text = "TextBox2"
        Me.TXT_S.TextEditorWidth = 63
        '
        'TXT_Abase
        '
        Me.TXT_Abase.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Abase.Id = "68c3882c-ef61-43a6-9fab-b264a4f1c708"
        Me.TXT_Abase.Location = New System.Drawing.Point(81, 29)
        Me.TXT_Abase.Name = "TXT_Abase"
        Me.TXT_Abase.Size = New System.Drawing.Size(69, 21)
        Me.TXT_Abase.TabIndex = 72
        Me.TXT_Abase.Text = "TextBox1"
        Me.TXT_Abase.TextEditorWidth = 63
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'EST_DxPermissibleEC8_EQ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(943, 599)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 400)
        Me.Name = "EST_DxPermissibleEC8_EQ"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Estimate Permissible Displacement During Earthquakes with EC8"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LAB_ As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_St As Elegant.Ui.TextBox
    Friend WithEvents TXT_R As Elegant.Ui.TextBox
    Friend WithEvents TXT_DX As Elegant.Ui.TextBox
    Friend WithEvents TXT_I As Elegant.Ui.TextBox
    Friend WithEvents TXT_S As Elegant.Ui.TextBox
    Friend WithEvents TXT_Abase As Elegant.Ui.TextBox
    Friend WithEvents BTN_EXIT As Elegant.Ui.Button
    Friend WithEvents BTN_Accept As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
