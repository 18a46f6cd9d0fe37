Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TopoTemplateList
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_AUTO_GEN = New Elegant.Ui.Button()
        Me.BTN_ADD_NEW = New Elegant.Ui.Button()
        Me.BTN_DeleteSet = New Elegant.Ui.Button()
        Me.BTN_EDIT_SELECTED = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 419)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(330, 31)
        Me.Panel1.TabIndex = 10
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "0ec452ab-7cce-415c-a100-347d1c70fc3a"
        Me.BTN_Ok.Location = New System.Drawing.Point(173, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(233, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "8bc08823-560e-4103-ae9e-625a076dc04b"
        Me.BTN_Cancel.Location = New System.Drawing.Point(270, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST)
        Me.GroupBox1.Controls.Add(Me.BTN_AUTO_GEN)
        Me.GroupBox1.Controls.Add(Me.BTN_ADD_NEW)
        Me.GroupBox1.Controls.Add(Me.BTN_DeleteSet)
        Me.GroupBox1.Controls.Add(Me.BTN_EDIT_SELECTED)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 419)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Reporting Templates"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(324, 256)
        Me.LST.TabIndex = 5
        '
        'BTN_AUTO_GEN
        '
        Me.BTN_AUTO_GEN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AUTO_GEN.Id = "d6be536a-4fc9-4e25-98ec-25425b0063d9"
        Me.BTN_AUTO_GEN.Location = New System.Drawing.Point(3, 272)
        Me.BTN_AUTO_GEN.Name = "BTN_AUTO_GEN"
        Me.BTN_AUTO_GEN.Size = New System.Drawing.Size(324, 36)
        Me.BTN_AUTO_GEN.TabIndex = 3
        Me.BTN_AUTO_GEN.Text = "Add a new default template"
        '
        'BTN_ADD_NEW
        '
        Me.BTN_ADD_NEW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_NEW.Id = "78ba23fe-9ca1-4d28-a148-3f8a22361726"
        Me.BTN_ADD_NEW.Location = New System.Drawing.Point(3, 308)
        Me.BTN_ADD_NEW.Name = "BTN_ADD_NEW"
        Me.BTN_ADD_NEW.Size = New System.Drawing.Size(324, 36)
        Me.BTN_ADD_NEW.TabIndex = 1
        Me.BTN_ADD_NEW.Text = "Add new Template"
        '
        'BTN_DeleteSet
        '
        Me.BTN_DeleteSet.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DeleteSet.Id = "c6bd521e-b8e5-45c4-92c4-1f45dea2a3d2"
        Me.BTN_DeleteSet.Location = New System.Drawing.Point(3, 344)
        Me.BTN_DeleteSet.Name = "BTN_DeleteSet"
        Me.BTN_DeleteSet.Size = New System.Drawing.Size(324, 36)
        Me.BTN_DeleteSet.TabIndex = 2
        Me.BTN_DeleteSet.Text = "Delete selected template"
        '
        'BTN_EDIT_SELECTED
        '
        Me.BTN_EDIT_SELECTED.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_EDIT_SELECTED.Id = "aee9f762-82b6-4c51-aa66-7d5be9a899cc"
        Me.BTN_EDIT_SELECTED.Location = New System.Drawing.Point(3, 380)
        Me.BTN_EDIT_SELECTED.Name = "BTN_EDIT_SELECTED"
        Me.BTN_EDIT_SELECTED.Size = New System.Drawing.Size(324, 36)
        Me.BTN_EDIT_SELECTED.TabIndex = 4
        Me.BTN_EDIT_SELECTED.Text = "Edit selected template"
        '
        'FRM_TopoTemplateList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(330, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TopoTemplateList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "List of Topographical Point Report Templates"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_AUTO_GEN As Elegant.Ui.Button
    Friend WithEvents BTN_ADD_NEW As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteSet As Elegant.Ui.Button
    Friend WithEvents BTN_EDIT_SELECTED As Elegant.Ui.Button

End Class
End Namespace
