Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BuildingDamageActionLimitProfList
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD_NEW = New Elegant.Ui.Button()
        Me.BTN_DeleteSet = New Elegant.Ui.Button()
        Me.BTN_EDIT_SELECTED = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST)
        Me.GroupBox1.Controls.Add(Me.BTN_ADD_NEW)
        Me.GroupBox1.Controls.Add(Me.BTN_DeleteSet)
        Me.GroupBox1.Controls.Add(Me.BTN_EDIT_SELECTED)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(313, 419)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Displacement Limit Set"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(307, 292)
        Me.LST.TabIndex = 5
        '
        'BTN_ADD_NEW
        '
        Me.BTN_ADD_NEW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_NEW.Id = "97c93fcd-bfbe-4736-be12-ded7dc301eed"
        Me.BTN_ADD_NEW.Location = New System.Drawing.Point(3, 308)
        Me.BTN_ADD_NEW.Name = "BTN_ADD_NEW"
        Me.BTN_ADD_NEW.Size = New System.Drawing.Size(307, 36)
        Me.BTN_ADD_NEW.TabIndex = 1
        Me.BTN_ADD_NEW.Text = "Add new displacement limit set"
        '
        'BTN_DeleteSet
        '
        Me.BTN_DeleteSet.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DeleteSet.Id = "719f5060-ef4e-4a5c-9f75-d95e42fcd173"
        Me.BTN_DeleteSet.Location = New System.Drawing.Point(3, 344)
        Me.BTN_DeleteSet.Name = "BTN_DeleteSet"
        Me.BTN_DeleteSet.Size = New System.Drawing.Size(307, 36)
        Me.BTN_DeleteSet.TabIndex = 2
        Me.BTN_DeleteSet.Text = "Delete selected set"
        '
        'BTN_EDIT_SELECTED
        '
        Me.BTN_EDIT_SELECTED.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_EDIT_SELECTED.Id = "7299daa1-4659-48ff-9e59-bc0c9ff83fb5"
        Me.BTN_EDIT_SELECTED.Location = New System.Drawing.Point(3, 380)
        Me.BTN_EDIT_SELECTED.Name = "BTN_EDIT_SELECTED"
        Me.BTN_EDIT_SELECTED.Size = New System.Drawing.Size(307, 36)
        Me.BTN_EDIT_SELECTED.TabIndex = 4
        Me.BTN_EDIT_SELECTED.Text = "Edit selected set"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 419)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(313, 31)
        Me.Panel1.TabIndex = 12
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "c64256fa-7dbf-4442-bbef-5694c0a046a2"
        Me.BTN_Ok.Location = New System.Drawing.Point(156, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(216, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "f8970fc4-f55a-4a46-bb54-b1446498ae94"
        Me.BTN_Cancel.Location = New System.Drawing.Point(253, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'FRM_BuildingDamageActionLimitProfList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(313, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BuildingDamageActionLimitProfList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "List of Action Level Profiles"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_ADD_NEW As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteSet As Elegant.Ui.Button
    Friend WithEvents BTN_EDIT_SELECTED As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
End Class
End Namespace
