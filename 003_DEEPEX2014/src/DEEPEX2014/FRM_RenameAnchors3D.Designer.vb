Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_RenameAnchors3D
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_WP = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CHK_UseWallItemName = New System.Windows.Forms.CheckBox()
        Me.PAN_DEVCHAR = New System.Windows.Forms.Panel()
        Me.TXT_BASEDES = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.PAN_DEVCHAR.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 185)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(311, 28)
        Me.Panel2.TabIndex = 73
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "8f1e0b15-a952-4622-afd7-2bc75484517b"
        Me.BTNOk.Location = New System.Drawing.Point(186, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(49, 28)
        Me.BTNOk.TabIndex = 69
        Me.BTNOk.Text = "OK"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(235, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(18, 28)
        Me.Panel3.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "9f8bc383-d9cd-4ec2-92e9-0a1727a839cc"
        Me.BTNCancel.Location = New System.Drawing.Point(253, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(58, 28)
        Me.BTNCancel.TabIndex = 70
        Me.BTNCancel.Text = "Cancel"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 13)
        Me.Label3.TabIndex = 75
        Me.Label3.Text = "Select Applicable Wall Perimeter"
        '
        'CBX_WP
        '
        Me.CBX_WP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WP.FormattingEnabled = True
        Me.CBX_WP.Location = New System.Drawing.Point(11, 50)
        Me.CBX_WP.Name = "CBX_WP"
        Me.CBX_WP.Size = New System.Drawing.Size(279, 21)
        Me.CBX_WP.TabIndex = 74
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(311, 34)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "You can reset all the names of 3D anchors attached to individual wall items (i.e." &
    " piles)"
        '
        'CHK_UseWallItemName
        '
        Me.CHK_UseWallItemName.Location = New System.Drawing.Point(11, 77)
        Me.CHK_UseWallItemName.Name = "CHK_UseWallItemName"
        Me.CHK_UseWallItemName.Size = New System.Drawing.Size(279, 26)
        Me.CHK_UseWallItemName.TabIndex = 77
        Me.CHK_UseWallItemName.Text = "Start designation with wall item name"
        Me.CHK_UseWallItemName.UseVisualStyleBackColor = True
        '
        'PAN_DEVCHAR
        '
        Me.PAN_DEVCHAR.Controls.Add(Me.Label5)
        Me.PAN_DEVCHAR.Controls.Add(Me.TXT_BASEDES)
        Me.PAN_DEVCHAR.Location = New System.Drawing.Point(10, 100)
        Me.PAN_DEVCHAR.Name = "PAN_DEVCHAR"
        Me.PAN_DEVCHAR.Size = New System.Drawing.Size(279, 37)
        Me.PAN_DEVCHAR.TabIndex = 78
        Me.PAN_DEVCHAR.Visible = False
        '
        'TXT_BASEDES
        '
        Me.TXT_BASEDES.Location = New System.Drawing.Point(130, 9)
        Me.TXT_BASEDES.Name = "TXT_BASEDES"
        Me.TXT_BASEDES.Size = New System.Drawing.Size(146, 20)
        Me.TXT_BASEDES.TabIndex = 0
        Me.TXT_BASEDES.Text = "-"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(121, 23)
        Me.Label5.TabIndex = 78
        Me.Label5.Text = "Division designation"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_RenameAnchors3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(311, 213)
        Me.Controls.Add(Me.PAN_DEVCHAR)
        Me.Controls.Add(Me.CHK_UseWallItemName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CBX_WP)
        Me.Controls.Add(Me.Panel2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RenameAnchors3D"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Renaming options for 3D Anchors"
        Me.Panel2.ResumeLayout(False)
        Me.PAN_DEVCHAR.ResumeLayout(False)
        Me.PAN_DEVCHAR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel3 As Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents CBX_WP As Windows.Forms.ComboBox
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents CHK_UseWallItemName As Windows.Forms.CheckBox
    Friend WithEvents PAN_DEVCHAR As Windows.Forms.Panel
    Friend WithEvents TXT_BASEDES As Windows.Forms.TextBox
    Friend WithEvents Label5 As Windows.Forms.Label
End Class
End Namespace
