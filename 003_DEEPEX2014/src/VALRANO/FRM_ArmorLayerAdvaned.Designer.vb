Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ArmorLayerAdvaned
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
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_LimitRight = New System.Windows.Forms.CheckBox()
        Me.PAN_ELR = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_LimitRight = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ELR.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 95)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(515, 22)
        Me.Panel1.TabIndex = 6
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "e3172fd4-a614-4c03-a38e-c9f3752217fd"
        Me.BTNOk.Location = New System.Drawing.Point(342, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 22)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(417, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 22)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "4b216005-9dd3-4179-a990-e3e62626e731"
        Me.BTNCancel.Location = New System.Drawing.Point(440, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 22)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PAN_ELR)
        Me.GroupBox1.Controls.Add(Me.CHK_LimitRight)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(515, 95)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Advanced properties for armor layer"
        '
        'CHK_LimitRight
        '
        Me.CHK_LimitRight.AutoSize = True
        Me.CHK_LimitRight.Location = New System.Drawing.Point(12, 19)
        Me.CHK_LimitRight.Name = "CHK_LimitRight"
        Me.CHK_LimitRight.Size = New System.Drawing.Size(153, 17)
        Me.CHK_LimitRight.TabIndex = 0
        Me.CHK_LimitRight.Text = "Limit elevation on right side"
        Me.CHK_LimitRight.UseVisualStyleBackColor = True
        '
        'PAN_ELR
        '
        Me.PAN_ELR.Controls.Add(Me.LAB_L1)
        Me.PAN_ELR.Controls.Add(Me.TXT_LimitRight)
        Me.PAN_ELR.Controls.Add(Me.Label2)
        Me.PAN_ELR.Location = New System.Drawing.Point(199, 12)
        Me.PAN_ELR.Name = "PAN_ELR"
        Me.PAN_ELR.Size = New System.Drawing.Size(302, 24)
        Me.PAN_ELR.TabIndex = 1
        Me.PAN_ELR.Visible = False
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(222, 4)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L1.TabIndex = 9
        Me.LAB_L1.Text = "ksf"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_LimitRight
        '
        Me.TXT_LimitRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_LimitRight.Location = New System.Drawing.Point(144, 3)
        Me.TXT_LimitRight.Name = "TXT_LimitRight"
        Me.TXT_LimitRight.Size = New System.Drawing.Size(72, 20)
        Me.TXT_LimitRight.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Limit elevation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_ArmorLayerAdvaned
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(515, 117)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ArmorLayerAdvaned"
        Me.Text = "Advanced armor layer properties"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ELR.ResumeLayout(False)
        Me.PAN_ELR.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents PAN_ELR As Panel
    Friend WithEvents CHK_LimitRight As CheckBox
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_LimitRight As TextBox
    Friend WithEvents Label2 As Label
End Class
End Namespace
