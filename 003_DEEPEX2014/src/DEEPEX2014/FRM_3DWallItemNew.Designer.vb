Imports Elegant.Ui

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3DWallItemNew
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
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.BTNok = New Elegant.Ui.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripLabel()
        Me.CtrL_3DWallItem = New CTRL_3DWallItemNew()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 807)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1268, 43)
        Me.Panel1.TabIndex = 61
        Me.Panel1.Text = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTNcancel)
        Me.Panel2.Controls.Add(Me.BTNok)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1068, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 43)
        Me.Panel2.TabIndex = 0
        Me.Panel2.Text = "Panel2"
        '
        'BTNcancel
        '
        Me.BTNcancel.Id = "2fb38383-9777-44bd-b04d-da59fe2c6c0f"
        Me.BTNcancel.Location = New System.Drawing.Point(112, 9)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNcancel.TabIndex = 59
        Me.BTNcancel.Text = "Cancel"
        '
        'BTNok
        '
        Me.BTNok.Id = "66017a4c-e383-4a33-8dc5-86c696454e09"
        Me.BTNok.Location = New System.Drawing.Point(24, 9)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 23)
        Me.BTNok.TabIndex = 59
        Me.BTNok.Text = "OK"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 850)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1268, 25)
        Me.ToolStrip1.TabIndex = 62
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(87, 22)
        Me.StatusLabel.Text = "ToolStripLabel1"
        '
        'CtrL_3DWallItem
        '
        Me.CtrL_3DWallItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CtrL_3DWallItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrL_3DWallItem.Location = New System.Drawing.Point(0, 0)
        Me.CtrL_3DWallItem.Name = "CtrL_3DWallItem"
        Me.CtrL_3DWallItem.Size = New System.Drawing.Size(1268, 807)
        Me.CtrL_3DWallItem.TabIndex = 63
        '
        'FRM_3DWallItemNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1268, 875)
        Me.Controls.Add(Me.CtrL_3DWallItem)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "FRM_3DWallItemNew"
        Me.Text = "FRM_3DWallItemNew"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNcancel As Elegant.Ui.Button
    Friend WithEvents BTNok As Elegant.Ui.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CtrL_3DWallItem As CTRL_3DWallItemNew
End Class
End Namespace
