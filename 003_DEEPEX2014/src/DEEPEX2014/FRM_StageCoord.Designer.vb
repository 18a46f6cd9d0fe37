Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_StageCoord
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_StageCoord))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BTN_Insert_L = New Elegant.Ui.Button
        Me.DGR_L = New System.Windows.Forms.DataGridView
        Me.COL_xl = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_EL1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.BTN_Insert_R = New Elegant.Ui.Button
        Me.DGR_R = New System.Windows.Forms.DataGridView
        Me.COL_xr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.COL_EL2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LST_ST = New System.Windows.Forms.ListBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.BTN_InsertRR = New Elegant.Ui.Button
        Me.DGRRR = New System.Windows.Forms.DataGridView
        Me.COL_x3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.COL_EL3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner
        Me.Label1 = New Elegant.Ui.Label
        Me.BTN_AddStage = New Elegant.Ui.Button
        Me.BTN_DeleteStage = New Elegant.Ui.Button
        Me.BTN_InsertStage = New Elegant.Ui.Button
        Me.BTNOk = New Elegant.Ui.Button
        Me.BTN_Left_Duplicate = New Elegant.Ui.Button
        Me.TXT_Stage2 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.TXT_Stage1 = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.BTN_Cancel = New Elegant.Ui.Button
        Me.BTN_DuplicateR = New Elegant.Ui.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGR_L, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGR_R, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGRRR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Insert_L)
        Me.GroupBox1.Controls.Add(Me.DGR_L)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(171, 299)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Left side coordinates"
        '
        'BTN_Insert_L
        '
        Me.BTN_Insert_L.Id = "c6f30833-0347-4b38-828d-4e6aa3088224"
        Me.BTN_Insert_L.Location = New System.Drawing.Point(6, 270)
        Me.BTN_Insert_L.Name = "BTN_Insert_L"
        Me.BTN_Insert_L.Size = New System.Drawing.Size(159, 23)
        Me.BTN_Insert_L.TabIndex = 2
        Me.BTN_Insert_L.Text = "Insert new point"
        '
        'DGR_L
        '
        Me.DGR_L.AllowUserToAddRows = False
        Me.DGR_L.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.DGR_L.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_L.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_xl, Me.col_EL1})
        Me.DGR_L.Location = New System.Drawing.Point(6, 17)
        Me.DGR_L.Name = "DGR_L"
        Me.DGR_L.Size = New System.Drawing.Size(159, 250)
        Me.DGR_L.TabIndex = 0
        '
        'COL_xl
        '
        Me.COL_xl.HeaderText = "x"
        Me.COL_xl.Name = "COL_xl"
        Me.COL_xl.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_xl.Width = 50
        '
        'col_EL1
        '
        Me.col_EL1.HeaderText = "Elevation"
        Me.col_EL1.Name = "col_EL1"
        Me.col_EL1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_EL1.Width = 50
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_Insert_R)
        Me.GroupBox2.Controls.Add(Me.DGR_R)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(201, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(171, 299)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Right side coordinates"
        '
        'BTN_Insert_R
        '
        Me.BTN_Insert_R.Id = "f7f320d8-61e2-4109-9b09-e7e94279d5e0"
        Me.BTN_Insert_R.Location = New System.Drawing.Point(6, 270)
        Me.BTN_Insert_R.Name = "BTN_Insert_R"
        Me.BTN_Insert_R.Size = New System.Drawing.Size(159, 23)
        Me.BTN_Insert_R.TabIndex = 3
        Me.BTN_Insert_R.Text = "Insert new point"
        '
        'DGR_R
        '
        Me.DGR_R.AllowUserToAddRows = False
        Me.DGR_R.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.DGR_R.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_R.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_xr, Me.COL_EL2})
        Me.DGR_R.Location = New System.Drawing.Point(6, 17)
        Me.DGR_R.Name = "DGR_R"
        Me.DGR_R.Size = New System.Drawing.Size(159, 250)
        Me.DGR_R.TabIndex = 1
        '
        'COL_xr
        '
        Me.COL_xr.HeaderText = "x"
        Me.COL_xr.Name = "COL_xr"
        Me.COL_xr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_xr.Width = 50
        '
        'COL_EL2
        '
        Me.COL_EL2.HeaderText = "Elev."
        Me.COL_EL2.Name = "COL_EL2"
        Me.COL_EL2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_EL2.Width = 50
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(174, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(21, 295)
        Me.Panel1.TabIndex = 2
        '
        'LST_ST
        '
        Me.LST_ST.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.LST_ST.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LST_ST.FormattingEnabled = True
        Me.LST_ST.HorizontalScrollbar = True
        Me.LST_ST.Location = New System.Drawing.Point(7, 18)
        Me.LST_ST.Name = "LST_ST"
        Me.LST_ST.Size = New System.Drawing.Size(90, 199)
        Me.LST_ST.TabIndex = 8
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Panel2.Location = New System.Drawing.Point(378, 11)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(21, 295)
        Me.Panel2.TabIndex = 13
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_InsertRR)
        Me.GroupBox3.Controls.Add(Me.DGRRR)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(405, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(171, 299)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Right side coordinates"
        '
        'BTN_InsertRR
        '
        Me.BTN_InsertRR.Id = "bb56b875-f39e-4d94-be6e-7be6d41976ad"
        Me.BTN_InsertRR.Location = New System.Drawing.Point(6, 271)
        Me.BTN_InsertRR.Name = "BTN_InsertRR"
        Me.BTN_InsertRR.Size = New System.Drawing.Size(159, 23)
        Me.BTN_InsertRR.TabIndex = 4
        Me.BTN_InsertRR.Text = "Insert new point"
        '
        'DGRRR
        '
        Me.DGRRR.AllowUserToAddRows = False
        Me.DGRRR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.DGRRR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGRRR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_x3, Me.COL_EL3})
        Me.DGRRR.Location = New System.Drawing.Point(6, 17)
        Me.DGRRR.Name = "DGRRR"
        Me.DGRRR.Size = New System.Drawing.Size(159, 250)
        Me.DGRRR.TabIndex = 1
        '
        'COL_x3
        '
        Me.COL_x3.HeaderText = "x"
        Me.COL_x3.Name = "COL_x3"
        Me.COL_x3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_x3.Width = 50
        '
        'COL_EL3
        '
        Me.COL_EL3.HeaderText = "Elev."
        Me.COL_EL3.Name = "COL_EL3"
        Me.COL_EL3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_EL3.Width = 50
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Stage"
        '
        'BTN_AddStage
        '
        Me.BTN_AddStage.Id = "a52447c6-1949-47a7-89e9-4fe4dd40d758"
        Me.BTN_AddStage.Location = New System.Drawing.Point(7, 223)
        Me.BTN_AddStage.Name = "BTN_AddStage"
        Me.BTN_AddStage.Size = New System.Drawing.Size(90, 23)
        Me.BTN_AddStage.TabIndex = 16
        Me.BTN_AddStage.Text = "Add Stage"
        Me.BTN_AddStage.Visible = False
        '
        'BTN_DeleteStage
        '
        Me.BTN_DeleteStage.Id = "7b5eae2c-4af8-4868-84e7-db843dc83a7e"
        Me.BTN_DeleteStage.Location = New System.Drawing.Point(7, 250)
        Me.BTN_DeleteStage.Name = "BTN_DeleteStage"
        Me.BTN_DeleteStage.Size = New System.Drawing.Size(90, 23)
        Me.BTN_DeleteStage.TabIndex = 17
        Me.BTN_DeleteStage.Text = "Delete Stage"
        Me.BTN_DeleteStage.Visible = False
        '
        'BTN_InsertStage
        '
        Me.BTN_InsertStage.Id = "bf8ee5ae-266f-4e14-bb73-70dc2c89f55f"
        Me.BTN_InsertStage.Location = New System.Drawing.Point(7, 277)
        Me.BTN_InsertStage.Name = "BTN_InsertStage"
        Me.BTN_InsertStage.Size = New System.Drawing.Size(90, 23)
        Me.BTN_InsertStage.TabIndex = 18
        Me.BTN_InsertStage.Text = "Insert Stage"
        Me.BTN_InsertStage.Visible = False
        '
        'BTNOk
        '
        Me.BTNOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNOk.Id = "72678bae-f838-4b27-82bb-8cba9b60c8e5"
        Me.BTNOk.Location = New System.Drawing.Point(11, 15)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 19
        Me.BTNOk.Text = "OK"
        '
        'BTN_Left_Duplicate
        '
        Me.BTN_Left_Duplicate.Id = "0a6bd33b-ae71-4dde-a297-91836396b6a0"
        Me.BTN_Left_Duplicate.Location = New System.Drawing.Point(6, 308)
        Me.BTN_Left_Duplicate.Name = "BTN_Left_Duplicate"
        Me.BTN_Left_Duplicate.Size = New System.Drawing.Size(162, 23)
        Me.BTN_Left_Duplicate.TabIndex = 20
        Me.BTN_Left_Duplicate.Text = "Duplicate left surface"
        '
        'TXT_Stage2
        '
        Me.TXT_Stage2.Location = New System.Drawing.Point(107, 29)
        Me.TXT_Stage2.Name = "TXT_Stage2"
        Me.TXT_Stage2.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Stage2.TabIndex = 21
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(100, 19)
        Me.Label21.TabIndex = 24
        Me.Label21.Text = "From Stage 1"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(-2, 32)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(109, 14)
        Me.Label22.TabIndex = 22
        Me.Label22.Text = "To Stage 2"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Stage1
        '
        Me.TXT_Stage1.Location = New System.Drawing.Point(107, 6)
        Me.TXT_Stage1.Name = "TXT_Stage1"
        Me.TXT_Stage1.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Stage1.TabIndex = 23
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.TXT_Stage2)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.TXT_Stage1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 355)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(679, 74)
        Me.Panel3.TabIndex = 25
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel7)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(479, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(200, 74)
        Me.Panel4.TabIndex = 25
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BTN_InsertStage)
        Me.Panel5.Controls.Add(Me.BTN_DeleteStage)
        Me.Panel5.Controls.Add(Me.BTN_AddStage)
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Controls.Add(Me.LST_ST)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(101, 355)
        Me.Panel5.TabIndex = 26
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BTN_DuplicateR)
        Me.Panel6.Controls.Add(Me.GroupBox3)
        Me.Panel6.Controls.Add(Me.Panel2)
        Me.Panel6.Controls.Add(Me.Panel1)
        Me.Panel6.Controls.Add(Me.GroupBox1)
        Me.Panel6.Controls.Add(Me.GroupBox2)
        Me.Panel6.Controls.Add(Me.BTN_Left_Duplicate)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(101, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(578, 355)
        Me.Panel6.TabIndex = 27
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.BTN_Cancel)
        Me.Panel7.Controls.Add(Me.BTNOk)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(0, 27)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(200, 47)
        Me.Panel7.TabIndex = 20
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.Id = "4570ec00-6149-4564-b134-f570d181b541"
        Me.BTN_Cancel.Location = New System.Drawing.Point(117, 15)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Cancel.TabIndex = 20
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_DuplicateR
        '
        Me.BTN_DuplicateR.Id = "fa4209c3-9e6a-4943-ae76-e3516eb791f0"
        Me.BTN_DuplicateR.Location = New System.Drawing.Point(210, 308)
        Me.BTN_DuplicateR.Name = "BTN_DuplicateR"
        Me.BTN_DuplicateR.Size = New System.Drawing.Size(162, 23)
        Me.BTN_DuplicateR.TabIndex = 21
        Me.BTN_DuplicateR.Text = "Duplicate surface"
        '
        'FRM_StageCoord
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(679, 429)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_StageCoord"
        Me.ShowInTaskbar = False
        Me.Text = "+"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGR_L, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGR_R, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGRRR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR_L As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DGR_R As System.Windows.Forms.DataGridView
    Friend WithEvents LST_ST As System.Windows.Forms.ListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DGRRR As System.Windows.Forms.DataGridView
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents BTN_InsertStage As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteStage As Elegant.Ui.Button
    Friend WithEvents BTN_AddStage As Elegant.Ui.Button
    Friend WithEvents BTN_Insert_L As Elegant.Ui.Button
    Friend WithEvents BTN_Insert_R As Elegant.Ui.Button
    Friend WithEvents BTN_InsertRR As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTN_Left_Duplicate As Elegant.Ui.Button
    Friend WithEvents TXT_Stage2 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_Stage1 As System.Windows.Forms.TextBox
    Friend WithEvents COL_xl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_EL1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_xr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EL2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_x3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EL3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents BTN_DuplicateR As Elegant.Ui.Button
End Class
End Namespace
