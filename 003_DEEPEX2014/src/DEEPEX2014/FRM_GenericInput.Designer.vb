Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_GenericInput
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Cancel_Button = New Elegant.Ui.Button
        Me.OK_Button = New Elegant.Ui.Button
        Me.lblText = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner
        Me.PAN_2 = New System.Windows.Forms.Panel
        Me.txtValue2 = New System.Windows.Forms.TextBox
        Me.lab_Text2 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PAN_2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 78.80184!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 21.19816!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 89)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(434, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Right
        Me.Cancel_Button.Id = "4784821c-5f33-4db7-8e51-cb0f23c66390"
        Me.Cancel_Button.Location = New System.Drawing.Point(367, 0)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 29)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Right
        Me.OK_Button.Id = "7f08f025-5e1c-4ae2-81cb-3741d82da74b"
        Me.OK_Button.Location = New System.Drawing.Point(275, 0)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 29)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(12, 10)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(39, 13)
        Me.lblText.TabIndex = 1
        Me.lblText.Text = "Label1"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(12, 26)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(395, 20)
        Me.txtValue.TabIndex = 2
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'PAN_2
        '
        Me.PAN_2.Controls.Add(Me.txtValue2)
        Me.PAN_2.Controls.Add(Me.lab_Text2)
        Me.PAN_2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_2.Location = New System.Drawing.Point(0, 48)
        Me.PAN_2.Name = "PAN_2"
        Me.PAN_2.Size = New System.Drawing.Size(434, 41)
        Me.PAN_2.TabIndex = 3
        '
        'txtValue2
        '
        Me.txtValue2.Location = New System.Drawing.Point(12, 18)
        Me.txtValue2.Name = "txtValue2"
        Me.txtValue2.Size = New System.Drawing.Size(395, 20)
        Me.txtValue2.TabIndex = 4
        '
        'lab_Text2
        '
        Me.lab_Text2.AutoSize = True
        Me.lab_Text2.Location = New System.Drawing.Point(12, 2)
        Me.lab_Text2.Name = "lab_Text2"
        Me.lab_Text2.Size = New System.Drawing.Size(39, 13)
        Me.lab_Text2.TabIndex = 3
        Me.lab_Text2.Text = "Label1"
        '
        'FRM_GenericInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(434, 118)
        Me.Controls.Add(Me.PAN_2)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_GenericInput"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRM_GenericInput"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.PAN_2.ResumeLayout(False)
        Me.PAN_2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents Cancel_Button As Elegant.Ui.Button
    Friend WithEvents OK_Button As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents PAN_2 As System.Windows.Forms.Panel
    Friend WithEvents txtValue2 As System.Windows.Forms.TextBox
    Friend WithEvents lab_Text2 As System.Windows.Forms.Label
End Class
End Namespace
