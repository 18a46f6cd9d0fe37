Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SpeechIntro
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla tramite l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SpeechIntro))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RB_ON = New System.Windows.Forms.RadioButton()
        Me.RB_OFF = New System.Windows.Forms.RadioButton()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.CBX_CULTURE = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(259, 532)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(6, 379)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(253, 143)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Welcome to RenveVo! The first geotechnical program with intelligent voice recognit" & _
    "ion!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This feature is be" & _
    "st used with a headset microphone to avoid background voices!"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Arial Narrow", 14.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(259, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(552, 39)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Voice Recognition Startup"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Arial Narrow", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(259, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(552, 316)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'RB_ON
        '
        Me.RB_ON.BackColor = System.Drawing.Color.Transparent
        Me.RB_ON.Font = New System.Drawing.Font("Arial Narrow", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_ON.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.RB_ON.Location = New System.Drawing.Point(530, 357)
        Me.RB_ON.Name = "RB_ON"
        Me.RB_ON.Size = New System.Drawing.Size(250, 104)
        Me.RB_ON.TabIndex = 4
        Me.RB_ON.Text = "Enable voice commands when the program starts!"
        Me.RB_ON.UseVisualStyleBackColor = False
        '
        'RB_OFF
        '
        Me.RB_OFF.BackColor = System.Drawing.Color.Transparent
        Me.RB_OFF.Checked = True
        Me.RB_OFF.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_OFF.ForeColor = System.Drawing.SystemColors.InactiveCaption
        Me.RB_OFF.Location = New System.Drawing.Point(265, 358)
        Me.RB_OFF.Name = "RB_OFF"
        Me.RB_OFF.Size = New System.Drawing.Size(250, 103)
        Me.RB_OFF.TabIndex = 5
        Me.RB_OFF.TabStop = True
        Me.RB_OFF.Text = "Disable voice commands when the program starts!"
        Me.RB_OFF.UseVisualStyleBackColor = False
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.Color.Silver
        Me.BTN_OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_OK.Location = New System.Drawing.Point(550, 475)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(211, 47)
        Me.BTN_OK.TabIndex = 6
        Me.BTN_OK.Text = "Proceed"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'CBX_CULTURE
        '
        Me.CBX_CULTURE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CULTURE.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBX_CULTURE.FormattingEnabled = True
        Me.CBX_CULTURE.Location = New System.Drawing.Point(283, 475)
        Me.CBX_CULTURE.Name = "CBX_CULTURE"
        Me.CBX_CULTURE.Size = New System.Drawing.Size(191, 32)
        Me.CBX_CULTURE.TabIndex = 7
        '
        'FRM_SpeechIntro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(811, 532)
        Me.Controls.Add(Me.CBX_CULTURE)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.RB_OFF)
        Me.Controls.Add(Me.RB_ON)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_SpeechIntro"
        Me.Opacity = 0.9R
        Me.ShowIcon = False
        Me.Text = "Introduction to speech (You need to have the speech recognition enabled on y" & _
    "our PC)"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents RB_ON As Windows.Forms.RadioButton
    Friend WithEvents RB_OFF As Windows.Forms.RadioButton
    Friend WithEvents BTN_OK As Windows.Forms.Button
    Friend WithEvents CBX_CULTURE As Windows.Forms.ComboBox
End Class
End Namespace
