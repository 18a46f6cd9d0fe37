Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BracketWizard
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.CBX_STRUT = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTN_EditSection = New System.Windows.Forms.Button()
        Me.TXT_S = New Elegant.Ui.TextBox()
        Me.LabelOffsetAlongWale = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 92)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(414, 32)
        Me.Panel1.TabIndex = 50
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(245, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(320, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(339, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'CBX_STRUT
        '
        Me.CBX_STRUT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STRUT.FormattingEnabled = True
        Me.CBX_STRUT.Location = New System.Drawing.Point(128, 17)
        Me.CBX_STRUT.Name = "CBX_STRUT"
        Me.CBX_STRUT.Size = New System.Drawing.Size(154, 21)
        Me.CBX_STRUT.TabIndex = 51
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 26)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "Select strut section"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_EditSection
        '
        Me.BTN_EditSection.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_EditSection.Location = New System.Drawing.Point(288, 18)
        Me.BTN_EditSection.Name = "BTN_EditSection"
        Me.BTN_EditSection.Size = New System.Drawing.Size(88, 21)
        Me.BTN_EditSection.TabIndex = 53
        Me.BTN_EditSection.Text = "Edit"
        Me.BTN_EditSection.UseVisualStyleBackColor = False
        '
        'TXT_S
        '
        Me.TXT_S.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_S, Elegant.Ui.Control).Id = "67a00051-39b7-4c63-802a-25fa4bdd2fb6"
        Me.TXT_S.Location = New System.Drawing.Point(128, 41)
        CType(Me.TXT_S, Elegant.Ui.Control).Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(76, 21)
        Me.TXT_S.TabIndex = 54
        CType(Me.TXT_S, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 70
        '
        'LabelOffsetAlongWale
        '
        Me.LabelOffsetAlongWale.Location = New System.Drawing.Point(8, 44)
        Me.LabelOffsetAlongWale.Name = "LabelOffsetAlongWale"
        Me.LabelOffsetAlongWale.Size = New System.Drawing.Size(115, 18)
        Me.LabelOffsetAlongWale.TabIndex = 55
        Me.LabelOffsetAlongWale.Text = "Typical spacing"
        Me.LabelOffsetAlongWale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(209, 46)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 56
        Me.LAB_L1.Text = "Label2"
        '
        'FRM_BracketWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(414, 124)
        Me.Controls.Add(Me.LAB_L1)
        Me.Controls.Add(Me.TXT_S)
        Me.Controls.Add(Me.LabelOffsetAlongWale)
        Me.Controls.Add(Me.BTN_EditSection)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBX_STRUT)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BracketWizard"
        Me.Text = "Bracket Generation Wizard"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents CBX_STRUT As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_EditSection As System.Windows.Forms.Button
    Friend WithEvents TXT_S As Elegant.Ui.TextBox
    Friend WithEvents LabelOffsetAlongWale As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
End Class
End Namespace
