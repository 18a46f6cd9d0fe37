Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SelectFromList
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
        Me.LAB_DESCRIBE = New System.Windows.Forms.Label()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBX
        '
        Me.CBX.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX.FormattingEnabled = True
        Me.CBX.Location = New System.Drawing.Point(0, 31)
        Me.CBX.Name = "CBX"
        Me.CBX.Size = New System.Drawing.Size(477, 21)
        Me.CBX.TabIndex = 0
        '
        'LAB_DESCRIBE
        '
        Me.LAB_DESCRIBE.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_DESCRIBE.Location = New System.Drawing.Point(0, 0)
        Me.LAB_DESCRIBE.Name = "LAB_DESCRIBE"
        Me.LAB_DESCRIBE.Size = New System.Drawing.Size(477, 31)
        Me.LAB_DESCRIBE.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 78)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(477, 31)
        Me.Panel1.TabIndex = 49
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "23f7f956-9303-4902-808e-1a37d4f2c2f0"
        Me.BTNCancel.Location = New System.Drawing.Point(406, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "dfa00fb8-5a50-4be0-995e-77997537660a"
        Me.BTNOk.Location = New System.Drawing.Point(335, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(390, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(16, 31)
        Me.Panel2.TabIndex = 45
        '
        'FRM_SelectFromList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(477, 109)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CBX)
        Me.Controls.Add(Me.LAB_DESCRIBE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SelectFromList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select From List"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBX As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_DESCRIBE As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
End Class
End Namespace
