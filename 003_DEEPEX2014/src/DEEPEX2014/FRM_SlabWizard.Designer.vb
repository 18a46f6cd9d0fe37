Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SlabWizard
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.RB_CONT = New System.Windows.Forms.RadioButton()
        Me.RB_PANELS = New System.Windows.Forms.RadioButton()
        Me.PAN = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_L = New Elegant.Ui.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.TXT_q = New Elegant.Ui.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.PAN.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 155)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(449, 32)
        Me.Panel1.TabIndex = 51
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(280, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(355, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(374, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'RB_CONT
        '
        Me.RB_CONT.AutoSize = True
        Me.RB_CONT.Checked = True
        Me.RB_CONT.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_CONT.Location = New System.Drawing.Point(0, 0)
        Me.RB_CONT.Name = "RB_CONT"
        Me.RB_CONT.Size = New System.Drawing.Size(449, 17)
        Me.RB_CONT.TabIndex = 52
        Me.RB_CONT.TabStop = True
        Me.RB_CONT.Text = "Continuous slab"
        Me.RB_CONT.UseVisualStyleBackColor = True
        '
        'RB_PANELS
        '
        Me.RB_PANELS.AutoSize = True
        Me.RB_PANELS.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_PANELS.Location = New System.Drawing.Point(0, 17)
        Me.RB_PANELS.Name = "RB_PANELS"
        Me.RB_PANELS.Size = New System.Drawing.Size(449, 17)
        Me.RB_PANELS.TabIndex = 53
        Me.RB_PANELS.Text = "Panels (simple span between beams)"
        Me.RB_PANELS.UseVisualStyleBackColor = True
        '
        'PAN
        '
        Me.PAN.Controls.Add(Me.LAB_L1)
        Me.PAN.Controls.Add(Me.TXT_L)
        Me.PAN.Controls.Add(Me.Label9)
        Me.PAN.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN.Location = New System.Drawing.Point(0, 34)
        Me.PAN.Name = "PAN"
        Me.PAN.Size = New System.Drawing.Size(449, 38)
        Me.PAN.TabIndex = 54
        Me.PAN.Visible = False
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(343, 13)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L1.TabIndex = 90
        Me.LAB_L1.Text = "m"
        '
        'TXT_L
        '
        Me.TXT_L.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_L.Id = "889d7c98-93ae-4c62-988f-0a255894d1f7"
        Me.TXT_L.Location = New System.Drawing.Point(280, 9)
        Me.TXT_L.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_L.Name = "TXT_L"
        Me.TXT_L.Size = New System.Drawing.Size(59, 21)
        Me.TXT_L.TabIndex = 89
        Me.TXT_L.TextEditorWidth = 53
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(164, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 13)
        Me.Label9.TabIndex = 88
        Me.Label9.Text = "Block length"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_S1)
        Me.Panel2.Controls.Add(Me.TXT_q)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 72)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(449, 38)
        Me.Panel2.TabIndex = 55
        '
        'LAB_S1
        '
        Me.LAB_S1.AutoSize = True
        Me.LAB_S1.Location = New System.Drawing.Point(343, 13)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_S1.TabIndex = 90
        Me.LAB_S1.Text = "m"
        '
        'TXT_q
        '
        Me.TXT_q.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_q.Id = "22939009-e25c-4d02-a591-13905bfa135f"
        Me.TXT_q.Location = New System.Drawing.Point(280, 9)
        Me.TXT_q.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_q.Name = "TXT_q"
        Me.TXT_q.Size = New System.Drawing.Size(59, 21)
        Me.TXT_q.TabIndex = 89
        Me.TXT_q.TextEditorWidth = 53
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(164, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 88
        Me.Label2.Text = "Surcharge"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_SlabWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(449, 187)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PAN)
        Me.Controls.Add(Me.RB_PANELS)
        Me.Controls.Add(Me.RB_CONT)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SlabWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select slab construction-modelling approach"
        Me.Panel1.ResumeLayout(False)
        Me.PAN.ResumeLayout(False)
        Me.PAN.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents RB_CONT As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PANELS As System.Windows.Forms.RadioButton
    Friend WithEvents PAN As System.Windows.Forms.Panel
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_L As Elegant.Ui.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents TXT_q As Elegant.Ui.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
