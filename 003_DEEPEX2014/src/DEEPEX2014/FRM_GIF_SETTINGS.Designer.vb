Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_GIF_SETTINGS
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Height = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_FontScale = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 93)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(325, 31)
        Me.Panel1.TabIndex = 51
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "aed14694-a28a-4862-82f9-31e0370e1c90"
        Me.BTNOk.Location = New System.Drawing.Point(183, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(238, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(16, 31)
        Me.Panel2.TabIndex = 45
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "d95d0992-d0fc-4277-b03c-64eff10acf0b"
        Me.BTNCancel.Location = New System.Drawing.Point(254, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'TXT_Width
        '
        Me.TXT_Width.Location = New System.Drawing.Point(230, 12)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(71, 20)
        Me.TXT_Width.TabIndex = 53
        Me.TXT_Width.Text = "1200"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(34, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(193, 16)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "Image width (pixels)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Height
        '
        Me.TXT_Height.Location = New System.Drawing.Point(230, 38)
        Me.TXT_Height.Name = "TXT_Height"
        Me.TXT_Height.Size = New System.Drawing.Size(71, 20)
        Me.TXT_Height.TabIndex = 55
        Me.TXT_Height.Text = "900"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(34, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 16)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "Image height (pixels)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FontScale
        '
        Me.TXT_FontScale.Location = New System.Drawing.Point(230, 64)
        Me.TXT_FontScale.Name = "TXT_FontScale"
        Me.TXT_FontScale.Size = New System.Drawing.Size(71, 20)
        Me.TXT_FontScale.TabIndex = 57
        Me.TXT_FontScale.Text = "2.5"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(34, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(193, 16)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Font scale (from normal sizes)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_GIF_SETTINGS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(325, 124)
        Me.Controls.Add(Me.TXT_FontScale)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TXT_Height)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TXT_Width)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_GIF_SETTINGS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "GIF Image Export Settings"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents TXT_Width As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_Height As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_FontScale As TextBox
    Friend WithEvents Label2 As Label
End Class
End Namespace
