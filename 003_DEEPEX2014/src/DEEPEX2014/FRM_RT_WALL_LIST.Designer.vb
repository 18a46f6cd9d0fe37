Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RT_WALL_LIST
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
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Duplicate = New Elegant.Ui.Button()
        Me.RBTN_Paste = New Elegant.Ui.Button()
        Me.RBTN_Copy = New Elegant.Ui.Button()
        Me.RBTN_DEL = New Elegant.Ui.Button()
        Me.RBTN_New = New Elegant.Ui.Button()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.PIC_Draw1 = New System.Windows.Forms.PictureBox()
        Me.BTN_EDIT = New System.Windows.Forms.Button()
        Me.EfgGroupBox1.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.LST)
        Me.EfgGroupBox1.Controls.Add(Me.BTN_Duplicate)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_Paste)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_Copy)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_DEL)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_New)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(125, 466)
        Me.EfgGroupBox1.TabIndex = 35
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "Wall Sections"
        '
        'BTN_Duplicate
        '
        Me.BTN_Duplicate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Duplicate.Id = "ad6b7d68-b91b-43f4-8365-4eee71c7c1d1"
        Me.BTN_Duplicate.Location = New System.Drawing.Point(3, 348)
        Me.BTN_Duplicate.Name = "BTN_Duplicate"
        Me.BTN_Duplicate.Size = New System.Drawing.Size(119, 23)
        Me.BTN_Duplicate.TabIndex = 5
        Me.BTN_Duplicate.Text = "Duplicate"
        Me.BTN_Duplicate.WordWrap = True
        '
        'RBTN_Paste
        '
        Me.RBTN_Paste.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Paste.Id = "92cd1a64-05e8-47b5-842a-6bc85840c43d"
        Me.RBTN_Paste.Location = New System.Drawing.Point(3, 371)
        Me.RBTN_Paste.Name = "RBTN_Paste"
        Me.RBTN_Paste.Size = New System.Drawing.Size(119, 23)
        Me.RBTN_Paste.TabIndex = 4
        Me.RBTN_Paste.Text = "Paste"
        Me.RBTN_Paste.WordWrap = True
        '
        'RBTN_Copy
        '
        Me.RBTN_Copy.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Copy.Id = "d7070612-ecda-408a-b1cd-476809512a7f"
        Me.RBTN_Copy.Location = New System.Drawing.Point(3, 394)
        Me.RBTN_Copy.Name = "RBTN_Copy"
        Me.RBTN_Copy.Size = New System.Drawing.Size(119, 23)
        Me.RBTN_Copy.TabIndex = 3
        Me.RBTN_Copy.Text = "Copy"
        Me.RBTN_Copy.WordWrap = True
        '
        'RBTN_DEL
        '
        Me.RBTN_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_DEL.Id = "dc6404ce-6bf3-4b0d-ac50-cea3875e87f0"
        Me.RBTN_DEL.Location = New System.Drawing.Point(3, 417)
        Me.RBTN_DEL.Name = "RBTN_DEL"
        Me.RBTN_DEL.Size = New System.Drawing.Size(119, 22)
        Me.RBTN_DEL.TabIndex = 2
        Me.RBTN_DEL.Text = "Delete"
        Me.RBTN_DEL.WordWrap = True
        '
        'RBTN_New
        '
        Me.RBTN_New.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New.Id = "096e5260-f278-4c4d-8a52-97d3c79c6f49"
        Me.RBTN_New.Location = New System.Drawing.Point(3, 439)
        Me.RBTN_New.Name = "RBTN_New"
        Me.RBTN_New.Size = New System.Drawing.Size(119, 24)
        Me.RBTN_New.TabIndex = 1
        Me.RBTN_New.Text = "Add"
        Me.RBTN_New.WordWrap = True
        '
        'LST
        '
        Me.LST.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(119, 332)
        Me.LST.TabIndex = 0
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.BTN_EDIT)
        Me.Panel11.Controls.Add(Me.BTNOk)
        Me.Panel11.Controls.Add(Me.Panel14)
        Me.Panel11.Controls.Add(Me.BTNCancel)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel11.Location = New System.Drawing.Point(0, 466)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(601, 34)
        Me.Panel11.TabIndex = 75
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(418, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(76, 34)
        Me.BTNOk.TabIndex = 40
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel14
        '
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel14.Location = New System.Drawing.Point(494, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(31, 34)
        Me.Panel14.TabIndex = 74
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(525, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(76, 34)
        Me.BTNCancel.TabIndex = 41
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(125, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(476, 466)
        Me.TabControl1.TabIndex = 76
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.PIC_Draw1)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(468, 440)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Wall Section Drawing (Plan)"
        '
        'PIC_Draw1
        '
        Me.PIC_Draw1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PIC_Draw1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_Draw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw1.InitialImage = Nothing
        Me.PIC_Draw1.Location = New System.Drawing.Point(3, 3)
        Me.PIC_Draw1.Name = "PIC_Draw1"
        Me.PIC_Draw1.Size = New System.Drawing.Size(462, 434)
        Me.PIC_Draw1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PIC_Draw1.TabIndex = 0
        Me.PIC_Draw1.TabStop = False
        '
        'BTN_EDIT
        '
        Me.BTN_EDIT.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_EDIT.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_EDIT.Location = New System.Drawing.Point(0, 0)
        Me.BTN_EDIT.Name = "BTN_EDIT"
        Me.BTN_EDIT.Size = New System.Drawing.Size(122, 34)
        Me.BTN_EDIT.TabIndex = 75
        Me.BTN_EDIT.Text = "Edit selected section"
        Me.BTN_EDIT.UseVisualStyleBackColor = False
        '
        'FRM_RT_WALL_LIST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(601, 500)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.EfgGroupBox1)
        Me.Controls.Add(Me.Panel11)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RT_WALL_LIST"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Retaining Wall Section List"
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EfgGroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents BTN_Duplicate As Elegant.Ui.Button
    Private WithEvents RBTN_Paste As Elegant.Ui.Button
    Private WithEvents RBTN_Copy As Elegant.Ui.Button
    Private WithEvents RBTN_DEL As Elegant.Ui.Button
    Private WithEvents RBTN_New As Elegant.Ui.Button
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents PIC_Draw1 As System.Windows.Forms.PictureBox
    Friend WithEvents BTN_EDIT As System.Windows.Forms.Button
End Class
End Namespace
