Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Node3D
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.TXT_Y = New Elegant.Ui.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_X = New Elegant.Ui.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Z = New Elegant.Ui.TextBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Id = "d06b9447-fe3f-4879-83de-dc2a70d5fec1"
        Me.Panel1.Location = New System.Drawing.Point(0, 97)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(184, 30)
        Me.Panel1.TabIndex = 45
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "5da324a3-5ed1-4397-9677-8357270a4358"
        Me.BTNCancel.Location = New System.Drawing.Point(110, 4)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "4dee09e2-3e35-43f5-88c4-ba7533e926c0"
        Me.BTNOk.Location = New System.Drawing.Point(9, 4)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'TXT_Y
        '
        Me.TXT_Y.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Y.Id = "b32b67cc-ea52-4b56-8153-3569997260c2"
        Me.TXT_Y.InformativenessFixedLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithLabel"
        Me.TXT_Y.LabelText = "Y"
        Me.TXT_Y.Location = New System.Drawing.Point(76, 33)
        Me.TXT_Y.Name = "TXT_Y"
        Me.TXT_Y.Size = New System.Drawing.Size(69, 21)
        Me.TXT_Y.TabIndex = 48
        Me.TXT_Y.TextEditorWidth = 53
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(149, 33)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(32, 21)
        Me.LAB_L2.TabIndex = 49
        Me.LAB_L2.Text = "Z"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_X
        '
        Me.TXT_X.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_X.Id = "0610d31d-a2ac-4cba-8ec9-77a105f03ad9"
        Me.TXT_X.InformativenessFixedLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithLabel"
        Me.TXT_X.LabelText = "X"
        Me.TXT_X.Location = New System.Drawing.Point(76, 9)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(69, 21)
        Me.TXT_X.TabIndex = 46
        Me.TXT_X.TextEditorWidth = 53
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(149, 9)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(32, 21)
        Me.LAB_L1.TabIndex = 47
        Me.LAB_L1.Text = "X"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Z.Id = "2a09f323-f2e3-446a-9883-4056f8b18b61"
        Me.TXT_Z.InformativenessFixedLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithLabel"
        Me.TXT_Z.Location = New System.Drawing.Point(90, 63)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(55, 21)
        Me.TXT_Z.TabIndex = 50
        Me.TXT_Z.TextEditorWidth = 49
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(149, 63)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(32, 21)
        Me.LAB_L3.TabIndex = 51
        Me.LAB_L3.Text = "Z"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 21)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Elevation Z"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_Node3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(184, 127)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TXT_Z)
        Me.Controls.Add(Me.LAB_L3)
        Me.Controls.Add(Me.TXT_Y)
        Me.Controls.Add(Me.LAB_L2)
        Me.Controls.Add(Me.TXT_X)
        Me.Controls.Add(Me.LAB_L1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Node3D"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Node data"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents TXT_Y As Elegant.Ui.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As Elegant.Ui.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As Elegant.Ui.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
