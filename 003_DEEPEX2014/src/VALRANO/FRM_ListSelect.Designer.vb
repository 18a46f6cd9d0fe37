Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ListSelect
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
        Me.CBX = New System.Windows.Forms.ComboBox()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.SuspendLayout()
        '
        'CBX
        '
        Me.CBX.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX.FormattingEnabled = True
        Me.CBX.Location = New System.Drawing.Point(0, 0)
        Me.CBX.Name = "CBX"
        Me.CBX.Size = New System.Drawing.Size(382, 21)
        Me.CBX.TabIndex = 0
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Id = "00f0b52d-bb7f-4bdc-9f71-ae9f97db74a5"
        Me.BTN_Cancel.Location = New System.Drawing.Point(299, 35)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Cancel.TabIndex = 3
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Id = "dc9ffa25-7bfb-47f0-b3d0-e59ec8839b5d"
        Me.BTN_Ok.Location = New System.Drawing.Point(230, 35)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Ok.TabIndex = 2
        Me.BTN_Ok.Text = "OK"
        '
        'FRM_ListSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(382, 59)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_Ok)
        Me.Controls.Add(Me.CBX)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ListSelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select from list"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBX As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
End Class
End Namespace
