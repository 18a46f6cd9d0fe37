Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_UtilitySections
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_UtilitySections))
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.LST = New System.Windows.Forms.ListBox
        Me.RBTN_Delete1 = New Elegant.Ui.Button
        Me.RBTN_New1 = New Elegant.Ui.Button
        Me.Panel1 = New Elegant.Ui.Panel
        Me.BTNOk = New Elegant.Ui.Button
        Me.Panel3 = New Elegant.Ui.Panel
        Me.BTN_DataBaseSave = New Elegant.Ui.Button
        Me.BTN_DataBase = New Elegant.Ui.Button
        Me.BTNCancel = New Elegant.Ui.Button
        Me.GRB = New System.Windows.Forms.GroupBox
        Me.PAN_HDPE = New System.Windows.Forms.Panel
        Me.BTN_EDIT_HDPE = New Elegant.Ui.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.CBX_HDPE_MAT = New System.Windows.Forms.ComboBox
        Me.BTN_ApplySection = New Elegant.Ui.Button
        Me.BTN_EDIT = New Elegant.Ui.Button
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox
        Me.CBX_Pipe = New System.Windows.Forms.ComboBox
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.PAN_HDPE.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(108, 268)
        Me.GroupBox9.TabIndex = 45
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Utility Sections"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(102, 185)
        Me.Panel2.TabIndex = 6
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(102, 185)
        Me.LST.TabIndex = 0
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "57dc5b5b-4dd2-4501-a907-b390cdd19add"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 201)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_Delete1.TabIndex = 5
        Me.RBTN_Delete1.Text = "Delete Selected Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "2eb1ffb0-cf48-4edd-b298-a2f0e9ad8175"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 233)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_New1.TabIndex = 4
        Me.RBTN_New1.Text = "Add New Section"
        Me.RBTN_New1.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel1.Controls.Add(Me.BTN_DataBase)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 268)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(531, 32)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "50b7fc36-1648-4516-854c-f8009f65d678"
        Me.BTNOk.Location = New System.Drawing.Point(364, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(439, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(17, 32)
        Me.Panel3.TabIndex = 78
        Me.Panel3.Text = "Panel3"
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "d129a7aa-f460-4fc2-84c4-638de0878e02"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(127, 3)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 77
        Me.BTN_DataBaseSave.Text = "Database"
        Me.BTN_DataBaseSave.Visible = False
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "2def7dd0-32bf-4d8f-8155-870bef7f44d4"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(6, 3)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 76
        Me.BTN_DataBase.Text = "Database"
        Me.BTN_DataBase.Visible = False
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "86b3200f-49e4-4ccc-ba40-ac97179f349e"
        Me.BTNCancel.Location = New System.Drawing.Point(456, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.PAN_HDPE)
        Me.GRB.Controls.Add(Me.BTN_ApplySection)
        Me.GRB.Controls.Add(Me.BTN_EDIT)
        Me.GRB.Controls.Add(Me.CBX_TYPE)
        Me.GRB.Controls.Add(Me.CBX_Pipe)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(108, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(423, 268)
        Me.GRB.TabIndex = 46
        Me.GRB.TabStop = False
        Me.GRB.Text = "Utility Section Data"
        '
        'PAN_HDPE
        '
        Me.PAN_HDPE.Controls.Add(Me.BTN_EDIT_HDPE)
        Me.PAN_HDPE.Controls.Add(Me.Label1)
        Me.PAN_HDPE.Controls.Add(Me.CBX_HDPE_MAT)
        Me.PAN_HDPE.Location = New System.Drawing.Point(3, 110)
        Me.PAN_HDPE.Name = "PAN_HDPE"
        Me.PAN_HDPE.Size = New System.Drawing.Size(414, 72)
        Me.PAN_HDPE.TabIndex = 48
        Me.PAN_HDPE.Visible = False
        '
        'BTN_EDIT_HDPE
        '
        Me.BTN_EDIT_HDPE.Id = "295a48bc-82ae-4849-97ca-30be91c2ebab"
        Me.BTN_EDIT_HDPE.Location = New System.Drawing.Point(186, 24)
        Me.BTN_EDIT_HDPE.Name = "BTN_EDIT_HDPE"
        Me.BTN_EDIT_HDPE.Size = New System.Drawing.Size(109, 20)
        Me.BTN_EDIT_HDPE.TabIndex = 49
        Me.BTN_EDIT_HDPE.Text = "Edit"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "HDPE Material"
        '
        'CBX_HDPE_MAT
        '
        Me.CBX_HDPE_MAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HDPE_MAT.FormattingEnabled = True
        Me.CBX_HDPE_MAT.Location = New System.Drawing.Point(3, 23)
        Me.CBX_HDPE_MAT.Name = "CBX_HDPE_MAT"
        Me.CBX_HDPE_MAT.Size = New System.Drawing.Size(180, 21)
        Me.CBX_HDPE_MAT.TabIndex = 47
        '
        'BTN_ApplySection
        '
        Me.BTN_ApplySection.Id = "b4ecc3a4-438b-4e41-a34a-8a7cb8c33c3d"
        Me.BTN_ApplySection.Location = New System.Drawing.Point(305, 55)
        Me.BTN_ApplySection.Name = "BTN_ApplySection"
        Me.BTN_ApplySection.Size = New System.Drawing.Size(109, 52)
        Me.BTN_ApplySection.TabIndex = 46
        Me.BTN_ApplySection.Text = "Apply section properties"
        Me.BTN_ApplySection.WordWrap = True
        '
        'BTN_EDIT
        '
        Me.BTN_EDIT.Id = "234c4559-9081-4793-a499-3d6e324331a8"
        Me.BTN_EDIT.Location = New System.Drawing.Point(305, 19)
        Me.BTN_EDIT.Name = "BTN_EDIT"
        Me.BTN_EDIT.Size = New System.Drawing.Size(109, 20)
        Me.BTN_EDIT.TabIndex = 10
        Me.BTN_EDIT.Text = "Edit"
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Steel"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(7, 55)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(180, 21)
        Me.CBX_TYPE.TabIndex = 9
        '
        'CBX_Pipe
        '
        Me.CBX_Pipe.FormattingEnabled = True
        Me.CBX_Pipe.Location = New System.Drawing.Point(6, 19)
        Me.CBX_Pipe.Name = "CBX_Pipe"
        Me.CBX_Pipe.Size = New System.Drawing.Size(284, 21)
        Me.CBX_Pipe.TabIndex = 8
        Me.CBX_Pipe.Text = "Enter Section"
        '
        'FRM_UtilitySections
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(531, 300)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_UtilitySections"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Utility Sections (For HDD analysis etc)"
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.PAN_HDPE.ResumeLayout(False)
        Me.PAN_HDPE.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Friend WithEvents BTN_DataBase As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel3 As Elegant.Ui.Panel
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Pipe As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_EDIT As Elegant.Ui.Button
    Friend WithEvents BTN_ApplySection As Elegant.Ui.Button
    Friend WithEvents PAN_HDPE As System.Windows.Forms.Panel
    Friend WithEvents CBX_HDPE_MAT As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_EDIT_HDPE As Elegant.Ui.Button
End Class
End Namespace
