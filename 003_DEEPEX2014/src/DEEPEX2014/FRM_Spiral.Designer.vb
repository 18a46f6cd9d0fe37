Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Spiral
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
        Me.GRB_1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Add = New Elegant.Ui.Button()
        Me.BTN_Copy = New Elegant.Ui.Button()
        Me.BTN_PasteData = New Elegant.Ui.Button()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_Delete = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_ImportFromFile = New Elegant.Ui.Button()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.GRB_General = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_A = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_B = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_IsRelative = New System.Windows.Forms.CheckBox()
        Me.TXT_ReadBy = New Elegant.Ui.TextBox()
        Me.TXT_Probe = New Elegant.Ui.TextBox()
        Me.DT1 = New System.Windows.Forms.DateTimePicker()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GRB_1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GRB_General.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GRB_1
        '
        Me.GRB_1.Controls.Add(Me.BTN_Add)
        Me.GRB_1.Controls.Add(Me.BTN_Copy)
        Me.GRB_1.Controls.Add(Me.BTN_PasteData)
        Me.GRB_1.Controls.Add(Me.LST)
        Me.GRB_1.Controls.Add(Me.BTN_Delete)
        Me.GRB_1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_1.Location = New System.Drawing.Point(0, 0)
        Me.GRB_1.Name = "GRB_1"
        Me.GRB_1.Size = New System.Drawing.Size(126, 423)
        Me.GRB_1.TabIndex = 0
        Me.GRB_1.TabStop = False
        Me.GRB_1.Text = "Available corrections"
        '
        'BTN_Add
        '
        Me.BTN_Add.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Add.Id = "f5206891-3d29-44fc-b9b7-c40806cef89e"
        Me.BTN_Add.Location = New System.Drawing.Point(3, 281)
        Me.BTN_Add.Name = "BTN_Add"
        Me.BTN_Add.Size = New System.Drawing.Size(120, 35)
        Me.BTN_Add.TabIndex = 1
        Me.BTN_Add.Text = "New correction"
        '
        'BTN_Copy
        '
        Me.BTN_Copy.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Copy.Id = "fd5a5326-06a7-406b-87bf-f9a322149cda"
        Me.BTN_Copy.Location = New System.Drawing.Point(3, 316)
        Me.BTN_Copy.Name = "BTN_Copy"
        Me.BTN_Copy.Size = New System.Drawing.Size(120, 35)
        Me.BTN_Copy.TabIndex = 4
        Me.BTN_Copy.Text = "Copy data"
        '
        'BTN_PasteData
        '
        Me.BTN_PasteData.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_PasteData.Id = "b8b42131-d8e7-4213-bc31-a5012c1f78d0"
        Me.BTN_PasteData.Location = New System.Drawing.Point(3, 351)
        Me.BTN_PasteData.Name = "BTN_PasteData"
        Me.BTN_PasteData.Size = New System.Drawing.Size(120, 35)
        Me.BTN_PasteData.TabIndex = 3
        Me.BTN_PasteData.Text = "Paste data"
        '
        'LST
        '
        Me.LST.Enabled = False
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(120, 264)
        Me.LST.TabIndex = 0
        '
        'BTN_Delete
        '
        Me.BTN_Delete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Delete.Id = "f7bfb7c4-6243-4090-b6c1-840f51416609"
        Me.BTN_Delete.Location = New System.Drawing.Point(3, 386)
        Me.BTN_Delete.Name = "BTN_Delete"
        Me.BTN_Delete.Size = New System.Drawing.Size(120, 34)
        Me.BTN_Delete.TabIndex = 2
        Me.BTN_Delete.Text = "Delete correction"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_ImportFromFile)
        Me.Panel2.Controls.Add(Me.BTN_Cancel)
        Me.Panel2.Controls.Add(Me.BTN_Ok)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 423)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(525, 33)
        Me.Panel2.TabIndex = 57
        '
        'BTN_ImportFromFile
        '
        Me.BTN_ImportFromFile.Id = "a90801e5-ffd8-40f4-8bc9-ed58afad0438"
        Me.BTN_ImportFromFile.Location = New System.Drawing.Point(4, 4)
        Me.BTN_ImportFromFile.Name = "BTN_ImportFromFile"
        Me.BTN_ImportFromFile.Size = New System.Drawing.Size(213, 24)
        Me.BTN_ImportFromFile.TabIndex = 2
        Me.BTN_ImportFromFile.Text = "Import readings from file"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Id = "f0624bbf-dc96-4b63-9bd6-981ff9e85ccc"
        Me.BTN_Cancel.Location = New System.Drawing.Point(448, 5)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Id = "b910f7cb-c3cf-4fbc-9b2f-0b07e43579af"
        Me.BTN_Ok.Location = New System.Drawing.Point(372, 5)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Ok.TabIndex = 0
        Me.BTN_Ok.Text = "OK"
        '
        'GRB_General
        '
        Me.GRB_General.Controls.Add(Me.GroupBox3)
        Me.GRB_General.Controls.Add(Me.GroupBox2)
        Me.GRB_General.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_General.Enabled = False
        Me.GRB_General.Location = New System.Drawing.Point(126, 0)
        Me.GRB_General.Name = "GRB_General"
        Me.GRB_General.Size = New System.Drawing.Size(399, 423)
        Me.GRB_General.TabIndex = 58
        Me.GRB_General.TabStop = False
        Me.GRB_General.Text = "Spriral correction options"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGR)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 167)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(393, 253)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Spiral data"
        '
        'DGR
        '
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Z, Me.COL_A, Me.COL_B})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(387, 234)
        Me.DGR.TabIndex = 0
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "Depth"
        Me.COL_Z.Name = "COL_Z"
        Me.COL_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_A
        '
        Me.COL_A.HeaderText = "Alpha angle (deg)"
        Me.COL_A.Name = "COL_A"
        Me.COL_A.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_B
        '
        Me.COL_B.HeaderText = "Beta angle (deg)"
        Me.COL_B.Name = "COL_B"
        Me.COL_B.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_IsRelative)
        Me.GroupBox2.Controls.Add(Me.TXT_ReadBy)
        Me.GroupBox2.Controls.Add(Me.TXT_Probe)
        Me.GroupBox2.Controls.Add(Me.DT1)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(393, 151)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Information"
        '
        'CHK_IsRelative
        '
        Me.CHK_IsRelative.AutoSize = True
        Me.CHK_IsRelative.Location = New System.Drawing.Point(91, 125)
        Me.CHK_IsRelative.Name = "CHK_IsRelative"
        Me.CHK_IsRelative.Size = New System.Drawing.Size(193, 17)
        Me.CHK_IsRelative.TabIndex = 4
        Me.CHK_IsRelative.Text = "Angles are relative to initial azimuth."
        Me.CHK_IsRelative.UseVisualStyleBackColor = True
        '
        'TXT_ReadBy
        '
        Me.TXT_ReadBy.Id = "781fde01-312c-415a-868e-186558130c82"
        Me.TXT_ReadBy.LabelText = "Operator"
        Me.TXT_ReadBy.Location = New System.Drawing.Point(46, 93)
        Me.TXT_ReadBy.Name = "TXT_ReadBy"
        Me.TXT_ReadBy.Size = New System.Drawing.Size(224, 21)
        Me.TXT_ReadBy.TabIndex = 3
        Me.TXT_ReadBy.TextEditorWidth = 174
        '
        'TXT_Probe
        '
        Me.TXT_Probe.Id = "cac750a1-7efa-4c75-83f0-7391e7c1ad32"
        Me.TXT_Probe.LabelText = "Probe ID"
        Me.TXT_Probe.Location = New System.Drawing.Point(46, 66)
        Me.TXT_Probe.Name = "TXT_Probe"
        Me.TXT_Probe.Size = New System.Drawing.Size(261, 21)
        Me.TXT_Probe.TabIndex = 2
        Me.TXT_Probe.TextEditorWidth = 192
        '
        'DT1
        '
        Me.DT1.Location = New System.Drawing.Point(91, 43)
        Me.DT1.Name = "DT1"
        Me.DT1.Size = New System.Drawing.Size(259, 20)
        Me.DT1.TabIndex = 1
        '
        'TXT_Name
        '
        Me.TXT_Name.Id = "e3088c5e-f558-42bd-9cd8-8e283f1bb582"
        Me.TXT_Name.LabelText = "Identification"
        Me.TXT_Name.Location = New System.Drawing.Point(27, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(261, 21)
        Me.TXT_Name.TabIndex = 0
        Me.TXT_Name.TextEditorWidth = 192
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Title = "Import spiral reading data"
        '
        'FRM_Spiral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(525, 456)
        Me.Controls.Add(Me.GRB_General)
        Me.Controls.Add(Me.GRB_1)
        Me.Controls.Add(Me.Panel2)
        Me.MinimizeBox = False
        Me.Name = "FRM_Spiral"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Spiral correction files"
        Me.GRB_1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GRB_General.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRB_1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents GRB_General As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents TXT_Probe As Elegant.Ui.TextBox
    Friend WithEvents DT1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_A As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_B As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BTN_ImportFromFile As Elegant.Ui.Button
    Friend WithEvents BTN_Add As Elegant.Ui.Button
    Friend WithEvents BTN_Delete As Elegant.Ui.Button
    Friend WithEvents BTN_Copy As Elegant.Ui.Button
    Friend WithEvents BTN_PasteData As Elegant.Ui.Button
    Friend WithEvents TXT_ReadBy As Elegant.Ui.TextBox
    Friend WithEvents CHK_IsRelative As System.Windows.Forms.CheckBox
End Class
End Namespace
