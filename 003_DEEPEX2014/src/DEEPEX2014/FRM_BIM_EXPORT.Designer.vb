Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
  Partial Class FRM_BIM_EXPORT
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
    Me.BTN_EXPORT = New Elegant.Ui.Button()
    Me.BTNOk = New Elegant.Ui.Button()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.BTNCancel = New Elegant.Ui.Button()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.PAN_EXC = New System.Windows.Forms.Panel()
    Me.CBX_EXCAVATION = New System.Windows.Forms.ComboBox()
    Me.CHK_EXCAVATION = New System.Windows.Forms.CheckBox()
    Me.CHK_SupportElements = New System.Windows.Forms.CheckBox()
    Me.CHK_SLABS3D = New System.Windows.Forms.CheckBox()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.CBX_PileR = New System.Windows.Forms.ComboBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.CBX_WallR = New System.Windows.Forms.ComboBox()
    Me.Panel1.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.PAN_EXC.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.SuspendLayout()
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.BTN_EXPORT)
    Me.Panel1.Controls.Add(Me.BTNOk)
    Me.Panel1.Controls.Add(Me.Panel2)
    Me.Panel1.Controls.Add(Me.BTNCancel)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel1.Location = New System.Drawing.Point(0, 204)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(551, 31)
    Me.Panel1.TabIndex = 49
    Me.Panel1.Text = "Panel1"
    '
    'BTN_EXPORT
    '
    Me.BTN_EXPORT.Dock = System.Windows.Forms.DockStyle.Left
    Me.BTN_EXPORT.Id = "0c91a6c5-2c6d-49f4-9b3d-af8e81cfc527"
    Me.BTN_EXPORT.Location = New System.Drawing.Point(0, 0)
    Me.BTN_EXPORT.Name = "BTN_EXPORT"
    Me.BTN_EXPORT.Size = New System.Drawing.Size(191, 31)
    Me.BTN_EXPORT.TabIndex = 46
    Me.BTN_EXPORT.Text = "Close dialog and export to BIM"
    '
    'BTNOk
    '
    Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
    Me.BTNOk.Id = "caf69f47-36f2-4eca-bdbf-1d4f1bbfbbd3"
    Me.BTNOk.Location = New System.Drawing.Point(409, 0)
    Me.BTNOk.Name = "BTNOk"
    Me.BTNOk.Size = New System.Drawing.Size(55, 31)
    Me.BTNOk.TabIndex = 43
    Me.BTNOk.Text = "OK"
    '
    'Panel2
    '
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel2.Location = New System.Drawing.Point(464, 0)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(16, 31)
    Me.Panel2.TabIndex = 45
    '
    'BTNCancel
    '
    Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
    Me.BTNCancel.Id = "35a6264b-9b7f-410e-887e-3811a9e5dea7"
    Me.BTNCancel.Location = New System.Drawing.Point(480, 0)
    Me.BTNCancel.Name = "BTNCancel"
    Me.BTNCancel.Size = New System.Drawing.Size(71, 31)
    Me.BTNCancel.TabIndex = 44
    Me.BTNCancel.Text = "Cancel"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.PAN_EXC)
    Me.GroupBox1.Controls.Add(Me.CHK_EXCAVATION)
    Me.GroupBox1.Controls.Add(Me.CHK_SupportElements)
    Me.GroupBox1.Controls.Add(Me.CHK_SLABS3D)
    Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
    Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(551, 105)
    Me.GroupBox1.TabIndex = 50
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "1. Items to be exported"
    '
    'PAN_EXC
    '
    Me.PAN_EXC.Controls.Add(Me.CBX_EXCAVATION)
    Me.PAN_EXC.Dock = System.Windows.Forms.DockStyle.Top
    Me.PAN_EXC.Location = New System.Drawing.Point(3, 67)
    Me.PAN_EXC.Name = "PAN_EXC"
    Me.PAN_EXC.Size = New System.Drawing.Size(545, 32)
    Me.PAN_EXC.TabIndex = 3
    '
    'CBX_EXCAVATION
    '
    Me.CBX_EXCAVATION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CBX_EXCAVATION.FormattingEnabled = True
    Me.CBX_EXCAVATION.Items.AddRange(New Object() {"Export with geological elements (some viewers don't support)", "Use slab elements (most viewers support)", "Solid surface with progressive clipping"})
    Me.CBX_EXCAVATION.Location = New System.Drawing.Point(9, 3)
    Me.CBX_EXCAVATION.Name = "CBX_EXCAVATION"
    Me.CBX_EXCAVATION.Size = New System.Drawing.Size(452, 21)
    Me.CBX_EXCAVATION.TabIndex = 1
    '
    'CHK_EXCAVATION
    '
    Me.CHK_EXCAVATION.AutoSize = True
    Me.CHK_EXCAVATION.Dock = System.Windows.Forms.DockStyle.Top
    Me.CHK_EXCAVATION.Location = New System.Drawing.Point(3, 50)
    Me.CHK_EXCAVATION.Name = "CHK_EXCAVATION"
    Me.CHK_EXCAVATION.Size = New System.Drawing.Size(545, 17)
    Me.CHK_EXCAVATION.TabIndex = 1
    Me.CHK_EXCAVATION.Text = "Export excavation surfaces"
    Me.CHK_EXCAVATION.UseVisualStyleBackColor = True
    '
    'CHK_SupportElements
    '
    Me.CHK_SupportElements.AutoSize = True
    Me.CHK_SupportElements.Dock = System.Windows.Forms.DockStyle.Top
    Me.CHK_SupportElements.Location = New System.Drawing.Point(3, 33)
    Me.CHK_SupportElements.Name = "CHK_SupportElements"
    Me.CHK_SupportElements.Size = New System.Drawing.Size(545, 17)
    Me.CHK_SupportElements.TabIndex = 2
    Me.CHK_SupportElements.Text = "Export support elements, i.e. 3d piles, tiedowns. Do not export if they are includ" & _
        "ed in structural BIM"
    Me.CHK_SupportElements.UseVisualStyleBackColor = True
    '
    'CHK_SLABS3D
    '
    Me.CHK_SLABS3D.AutoSize = True
    Me.CHK_SLABS3D.Dock = System.Windows.Forms.DockStyle.Top
    Me.CHK_SLABS3D.Location = New System.Drawing.Point(3, 16)
    Me.CHK_SLABS3D.Name = "CHK_SLABS3D"
    Me.CHK_SLABS3D.Size = New System.Drawing.Size(545, 17)
    Me.CHK_SLABS3D.TabIndex = 0
    Me.CHK_SLABS3D.Text = "Export 3D slabs (do not export if they are included in the structural BIM)"
    Me.CHK_SLABS3D.UseVisualStyleBackColor = True
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.Label2)
    Me.GroupBox2.Controls.Add(Me.CBX_PileR)
    Me.GroupBox2.Controls.Add(Me.Label1)
    Me.GroupBox2.Controls.Add(Me.CBX_WallR)
    Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.GroupBox2.Location = New System.Drawing.Point(0, 105)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(551, 99)
    Me.GroupBox2.TabIndex = 51
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "2. Reinforcement detail (reinforced walls and piles)"
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(47, 48)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(144, 18)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Pile reinforcement"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'CBX_PileR
    '
    Me.CBX_PileR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CBX_PileR.FormattingEnabled = True
    Me.CBX_PileR.Items.AddRange(New Object() {"None", "Descriptive", "Fully detailed"})
    Me.CBX_PileR.Location = New System.Drawing.Point(196, 46)
    Me.CBX_PileR.Name = "CBX_PileR"
    Me.CBX_PileR.Size = New System.Drawing.Size(268, 21)
    Me.CBX_PileR.TabIndex = 2
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(47, 21)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(144, 18)
    Me.Label1.TabIndex = 1
    Me.Label1.Text = "Wall reinforcement"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'CBX_WallR
    '
    Me.CBX_WallR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CBX_WallR.FormattingEnabled = True
    Me.CBX_WallR.Items.AddRange(New Object() {"None", "Descriptive", "Fully detailed"})
    Me.CBX_WallR.Location = New System.Drawing.Point(196, 19)
    Me.CBX_WallR.Name = "CBX_WallR"
    Me.CBX_WallR.Size = New System.Drawing.Size(268, 21)
    Me.CBX_WallR.TabIndex = 0
    '
    'FRM_BIM_EXPORT
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
    Me.ClientSize = New System.Drawing.Size(551, 235)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Panel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FRM_BIM_EXPORT"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.Text = "BIM Export Settings"
    Me.Panel1.ResumeLayout(False)
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.PAN_EXC.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Panel1 As Elegant.Ui.Panel
  Friend WithEvents BTNOk As Elegant.Ui.Button
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents BTNCancel As Elegant.Ui.Button
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents CHK_SupportElements As System.Windows.Forms.CheckBox
  Friend WithEvents CHK_EXCAVATION As System.Windows.Forms.CheckBox
  Friend WithEvents CHK_SLABS3D As System.Windows.Forms.CheckBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents CBX_WallR As System.Windows.Forms.ComboBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents CBX_PileR As System.Windows.Forms.ComboBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents PAN_EXC As System.Windows.Forms.Panel
  Friend WithEvents CBX_EXCAVATION As System.Windows.Forms.ComboBox
  Friend WithEvents BTN_EXPORT As Elegant.Ui.Button
End Class
End Namespace
