Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BracingLine3D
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
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Insert = New System.Windows.Forms.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PAN_LD = New System.Windows.Forms.Panel()
        Me.GRB_LoadPattern = New System.Windows.Forms.GroupBox()
        Me.PAN_L = New System.Windows.Forms.Panel()
        Me.TXT_L2 = New System.Windows.Forms.TextBox()
        Me.TXT_L1 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.CHK_applyToFullLength = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_DS2 = New Elegant.Ui.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_SP2 = New Elegant.Ui.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.BTN_DEL = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.PAN_LD.SuspendLayout()
        Me.GRB_LoadPattern.SuspendLayout()
        Me.PAN_L.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(447, 349)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.LabelName)
        Me.TabPage1.Controls.Add(Me.TXT_Name)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(439, 323)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Insert)
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(3, 31)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(433, 289)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Points along wall segment"
        '
        'BTN_Insert
        '
        Me.BTN_Insert.Location = New System.Drawing.Point(309, 59)
        Me.BTN_Insert.Name = "BTN_Insert"
        Me.BTN_Insert.Size = New System.Drawing.Size(118, 22)
        Me.BTN_Insert.TabIndex = 1
        Me.BTN_Insert.Text = "Insert point"
        Me.BTN_Insert.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Z})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(300, 270)
        Me.DGV.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "Local x"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "Elev."
        Me.COL_Z.Name = "COL_Z"
        Me.COL_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.Location = New System.Drawing.Point(19, 10)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(35, 13)
        Me.LabelName.TabIndex = 15
        Me.LabelName.Text = "Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "5aadead4-90d2-47b5-996e-6e5660ddf974"
        Me.TXT_Name.Location = New System.Drawing.Point(61, 7)
        Me.TXT_Name.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(247, 21)
        Me.TXT_Name.TabIndex = 16
        Me.TXT_Name.TextEditorWidth = 241
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PAN_LD)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(439, 323)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Loading Patterns"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'PAN_LD
        '
        Me.PAN_LD.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.PAN_LD.Controls.Add(Me.GRB_LoadPattern)
        Me.PAN_LD.Controls.Add(Me.Panel3)
        Me.PAN_LD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_LD.Location = New System.Drawing.Point(3, 3)
        Me.PAN_LD.Name = "PAN_LD"
        Me.PAN_LD.Size = New System.Drawing.Size(433, 317)
        Me.PAN_LD.TabIndex = 52
        '
        'GRB_LoadPattern
        '
        Me.GRB_LoadPattern.Controls.Add(Me.PAN_L)
        Me.GRB_LoadPattern.Controls.Add(Me.CHK_applyToFullLength)
        Me.GRB_LoadPattern.Controls.Add(Me.Label11)
        Me.GRB_LoadPattern.Controls.Add(Me.CBX_DS2)
        Me.GRB_LoadPattern.Controls.Add(Me.Label10)
        Me.GRB_LoadPattern.Controls.Add(Me.CBX_SP2)
        Me.GRB_LoadPattern.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_LoadPattern.Location = New System.Drawing.Point(82, 0)
        Me.GRB_LoadPattern.Name = "GRB_LoadPattern"
        Me.GRB_LoadPattern.Size = New System.Drawing.Size(351, 171)
        Me.GRB_LoadPattern.TabIndex = 1
        Me.GRB_LoadPattern.TabStop = False
        Me.GRB_LoadPattern.Text = "Load Pattern Data"
        '
        'PAN_L
        '
        Me.PAN_L.Controls.Add(Me.TXT_L2)
        Me.PAN_L.Controls.Add(Me.TXT_L1)
        Me.PAN_L.Controls.Add(Me.Label14)
        Me.PAN_L.Controls.Add(Me.Label12)
        Me.PAN_L.Controls.Add(Me.LAB_L1)
        Me.PAN_L.Controls.Add(Me.LAB_L2)
        Me.PAN_L.Location = New System.Drawing.Point(6, 90)
        Me.PAN_L.Name = "PAN_L"
        Me.PAN_L.Size = New System.Drawing.Size(320, 69)
        Me.PAN_L.TabIndex = 40
        '
        'TXT_L2
        '
        Me.TXT_L2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_L2.Location = New System.Drawing.Point(127, 35)
        Me.TXT_L2.Name = "TXT_L2"
        Me.TXT_L2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_L2.TabIndex = 36
        '
        'TXT_L1
        '
        Me.TXT_L1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_L1.Location = New System.Drawing.Point(127, 9)
        Me.TXT_L1.Name = "TXT_L1"
        Me.TXT_L1.Size = New System.Drawing.Size(72, 20)
        Me.TXT_L1.TabIndex = 36
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(0, 35)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(124, 20)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "Ending at L2="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(31, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 20)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Starting at L1="
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(204, 37)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L1.TabIndex = 38
        Me.LAB_L1.Text = "% Lfix"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(204, 11)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L2.TabIndex = 38
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_applyToFullLength
        '
        Me.CHK_applyToFullLength.AutoSize = True
        Me.CHK_applyToFullLength.Location = New System.Drawing.Point(135, 70)
        Me.CHK_applyToFullLength.Name = "CHK_applyToFullLength"
        Me.CHK_applyToFullLength.Size = New System.Drawing.Size(112, 17)
        Me.CHK_applyToFullLength.TabIndex = 39
        Me.CHK_applyToFullLength.Text = "Apply to full length"
        Me.CHK_applyToFullLength.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(34, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 20)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Design Section"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DS2
        '
        Me.CBX_DS2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_DS2.Editable = False
        Me.CBX_DS2.FormattingEnabled = False
        Me.CBX_DS2.Id = "b693cc04-59a5-476d-9614-f3480372562e"
        Me.CBX_DS2.Location = New System.Drawing.Point(133, 15)
        Me.CBX_DS2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_DS2.Name = "CBX_DS2"
        Me.CBX_DS2.Size = New System.Drawing.Size(143, 21)
        Me.CBX_DS2.TabIndex = 34
        Me.CBX_DS2.TextEditorWidth = 124
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(34, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 20)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Support index"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SP2
        '
        Me.CBX_SP2.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_SP2.Editable = False
        Me.CBX_SP2.FormattingEnabled = False
        Me.CBX_SP2.Id = "c1d1eacb-d3eb-4bad-bcef-ab25cf3cbc00"
        Me.CBX_SP2.Location = New System.Drawing.Point(133, 43)
        Me.CBX_SP2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_SP2.Name = "CBX_SP2"
        Me.CBX_SP2.Size = New System.Drawing.Size(114, 21)
        Me.CBX_SP2.TabIndex = 32
        Me.CBX_SP2.TextEditorWidth = 95
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LST)
        Me.Panel3.Controls.Add(Me.BTN_ADD)
        Me.Panel3.Controls.Add(Me.BTN_DEL)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(82, 317)
        Me.Panel3.TabIndex = 0
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(82, 275)
        Me.LST.TabIndex = 0
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "dbf85b60-d8f3-4daf-b63c-31303118818c"
        Me.BTN_ADD.Location = New System.Drawing.Point(0, 275)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(82, 21)
        Me.BTN_ADD.TabIndex = 1
        Me.BTN_ADD.Text = "Add"
        '
        'BTN_DEL
        '
        Me.BTN_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DEL.Enabled = False
        Me.BTN_DEL.Id = "055b6176-520b-40f6-8fde-a35de5af122d"
        Me.BTN_DEL.Location = New System.Drawing.Point(0, 296)
        Me.BTN_DEL.Name = "BTN_DEL"
        Me.BTN_DEL.Size = New System.Drawing.Size(82, 21)
        Me.BTN_DEL.TabIndex = 2
        Me.BTN_DEL.Text = "Delete"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 349)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(447, 32)
        Me.Panel1.TabIndex = 50
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(278, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(353, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(372, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_BracingLine3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(447, 381)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BracingLine3D"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Bracing level line"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.PAN_LD.ResumeLayout(False)
        Me.GRB_LoadPattern.ResumeLayout(False)
        Me.GRB_LoadPattern.PerformLayout()
        Me.PAN_L.ResumeLayout(False)
        Me.PAN_L.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PAN_LD As System.Windows.Forms.Panel
    Friend WithEvents GRB_LoadPattern As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_L2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_L1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CBX_DS2 As Elegant.Ui.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBX_SP2 As Elegant.Ui.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_DEL As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_Insert As System.Windows.Forms.Button
    Friend WithEvents PAN_L As System.Windows.Forms.Panel
    Friend WithEvents CHK_applyToFullLength As System.Windows.Forms.CheckBox
End Class
End Namespace
