Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ESTform_SuNkPI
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
        Me.LAB_S3 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_EXIT = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_Nk = New Elegant.Ui.TextBox()
        Me.BTN_Accept = New Elegant.Ui.Button()
        Me.TXT_Su = New Elegant.Ui.TextBox()
        Me.TXT_qC = New Elegant.Ui.TextBox()
        Me.TXT_SVT = New Elegant.Ui.TextBox()
        Me.TXT_PI = New Elegant.Ui.TextBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LAB_S3
        '
        Me.LAB_S3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S3.Location = New System.Drawing.Point(161, 198)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(73, 22)
        Me.LAB_S3.TabIndex = 42
        Me.LAB_S3.Text = "q"
        Me.LAB_S3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(64, 207)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 22)
        Me.Label12.TabIndex = 41
        Me.Label12.Text = "u"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(34, 195)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 22)
        Me.Label13.TabIndex = 39
        Me.Label13.Text = "S"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(141, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 22)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "v"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label9.Location = New System.Drawing.Point(117, 159)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 22)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "s"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(210, 22)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Su = (qc  -        )/Nk"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_S2
        '
        Me.LAB_S2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S2.Location = New System.Drawing.Point(161, 118)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(73, 22)
        Me.LAB_S2.TabIndex = 35
        Me.LAB_S2.Text = "q"
        Me.LAB_S2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(64, 127)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 22)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "c"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(34, 115)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 22)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "q"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S1
        '
        Me.LAB_S1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S1.Location = New System.Drawing.Point(161, 86)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(36, 22)
        Me.LAB_S1.TabIndex = 30
        Me.LAB_S1.Text = "o"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(64, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 22)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "v"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label10.Location = New System.Drawing.Point(40, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 22)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "s"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(30, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 22)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "N"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(52, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 22)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "PI"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(61, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 22)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "k"
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = True
        Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Left
        Me.CorrelationValuePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrelationValuePicker1.GraphTitle = "Variation of Cone Factor Nk with Plasticity Index PI"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
        Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(700, 579)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 31
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Plasticity Index PI"
        Me.CorrelationValuePicker1.YAxisTitle = " Cone Factor Nk"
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
        Me.Panel1.Id = "dcf58a2e-a796-4a41-96ab-68a98ac85215"
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(953, 579)
        Me.Panel1.TabIndex = 34
        Me.Panel1.Text = "Panel1"
        '
        'BTN_EXIT
        '
        Me.BTN_EXIT.Id = "807bdd6f-2f56-484a-a7e2-49353a615bcc"
        Me.BTN_EXIT.Location = New System.Drawing.Point(710, 542)
        Me.BTN_EXIT.Name = "BTN_EXIT"
        Me.BTN_EXIT.Size = New System.Drawing.Size(239, 33)
        Me.BTN_EXIT.TabIndex = 35
        Me.BTN_EXIT.Text = "Exit (Without Accepting New Values)"
        Me.BTN_EXIT.WordWrap = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.TXT_Nk)
        Me.GroupBox1.Controls.Add(Me.BTN_Accept)
        Me.GroupBox1.Controls.Add(Me.TXT_Su)
        Me.GroupBox1.Controls.Add(Me.LAB_S3)
        Me.GroupBox1.Controls.Add(Me.TXT_qC)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXT_SVT)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_PI)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.LAB_S1)
        Me.GroupBox1.Controls.Add(Me.LAB_S2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(707, 215)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(242, 276)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Plasticity Index and Cone Factor"
        '
        'TXT_Nk
        '
        Me.TXT_Nk.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Nk.Id = "be161905-da3c-4849-b2f8-919276b5b053"
        Me.TXT_Nk.Location = New System.Drawing.Point(87, 55)
        Me.TXT_Nk.Name = "TXT_Nk"
        Me.TXT_Nk.Size = New System.Drawing.Size(68, 21)
        Me.TXT_Nk.TabIndex = 45
        Me.TXT_Nk.Text = "TextBox2"
        Me.TXT_Nk.TextEditorWidth = 62
        '
        'BTN_Accept
        '
        Me.BTN_Accept.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Accept.Id = "f5d63a19-7cce-4136-8e14-554c70dd1597"
        Me.BTN_Accept.Location = New System.Drawing.Point(3, 246)
        Me.BTN_Accept.Name = "BTN_Accept"
        Me.BTN_Accept.Size = New System.Drawing.Size(236, 27)
        Me.BTN_Accept.TabIndex = 49
        Me.BTN_Accept.Text = "Accept Values of Nk, Su, PI"
        '
        'TXT_Su
        '
        Me.TXT_Su.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Su.Id = "b113748d-1274-4cca-a6d4-3d503fd09ca4"
        Me.TXT_Su.Location = New System.Drawing.Point(87, 199)
        Me.TXT_Su.Name = "TXT_Su"
        Me.TXT_Su.Size = New System.Drawing.Size(68, 21)
        Me.TXT_Su.TabIndex = 48
        Me.TXT_Su.Text = "TextBox5"
        Me.TXT_Su.TextEditorWidth = 62
        '
        'TXT_qC
        '
        Me.TXT_qC.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_qC.Id = "fb7330ac-4ad6-4890-aa90-780f4d81a620"
        Me.TXT_qC.Location = New System.Drawing.Point(87, 119)
        Me.TXT_qC.Name = "TXT_qC"
        Me.TXT_qC.Size = New System.Drawing.Size(68, 21)
        Me.TXT_qC.TabIndex = 47
        Me.TXT_qC.Text = "TextBox4"
        Me.TXT_qC.TextEditorWidth = 62
        '
        'TXT_SVT
        '
        Me.TXT_SVT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SVT.Id = "d751ee40-f52d-47af-94f6-e76ca325954e"
        Me.TXT_SVT.Location = New System.Drawing.Point(87, 88)
        Me.TXT_SVT.Name = "TXT_SVT"
        Me.TXT_SVT.Size = New System.Drawing.Size(68, 21)
        Me.TXT_SVT.TabIndex = 46
        Me.TXT_SVT.Text = "TextBox3"
        Me.TXT_SVT.TextEditorWidth = 62
        '
        'TXT_PI
        '
        Me.TXT_PI.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PI.Id = "72062140-7ab3-461c-9017-cfb5c51c8dd9"
        Me.TXT_PI.Location = New System.Drawing.Point(87, 24)
        Me.TXT_PI.Name = "TXT_PI"
        Me.TXT_PI.Size = New System.Drawing.Size(68, 21)
        Me.TXT_PI.TabIndex = 44
        Me.TXT_PI.Text = "TextBox1"
        Me.TXT_PI.TextEditorWidth = 62
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'ESTform_SuNkPI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(953, 579)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ESTform_SuNkPI"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Graph Nk/PI"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BTN_EXIT As Elegant.Ui.Button
    Friend WithEvents TXT_Nk As Elegant.Ui.TextBox
    Friend WithEvents BTN_Accept As Elegant.Ui.Button
    Friend WithEvents TXT_Su As Elegant.Ui.TextBox
    Friend WithEvents TXT_qC As Elegant.Ui.TextBox
    Friend WithEvents TXT_SVT As Elegant.Ui.TextBox
    Friend WithEvents TXT_PI As Elegant.Ui.TextBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
