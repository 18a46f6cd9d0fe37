Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3DPerimeters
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
        Me.components = New System.ComponentModel.Container()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.Col_N1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col_L1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.GRB_1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Reverse = New Elegant.Ui.Button()
        Me.CHK_IsOpen = New Elegant.Ui.CheckBox()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNNew = New Elegant.Ui.Button()
        Me.BTNdelete = New Elegant.Ui.Button()
        Me.LabelPerimeters = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_ImportFromFile = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.BTN_IMPORT_DXF = New Elegant.Ui.Button()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GRB_1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(0, 13)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(106, 357)
        Me.LST.TabIndex = 0
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'DGR
        '
        Me.DGR.AllowUserToResizeColumns = False
        Me.DGR.AllowUserToResizeRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_N1, Me.Col_L1})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 71)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(232, 299)
        Me.DGR.TabIndex = 43
        '
        'Col_N1
        '
        Me.Col_N1.HeaderText = "Node"
        Me.Col_N1.Name = "Col_N1"
        Me.Col_N1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_N1.ToolTipText = "Perimeter Node"
        Me.Col_N1.Width = 90
        '
        'Col_L1
        '
        Me.Col_L1.HeaderText = "Offset"
        Me.Col_L1.Name = "Col_L1"
        Me.Col_L1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_L1.ToolTipText = "(optional 0 default)"
        Me.Col_L1.Width = 60
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GRB_1)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(344, 472)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Text = "Panel1"
        '
        'GRB_1
        '
        Me.GRB_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_1.Controls.Add(Me.DGR)
        Me.GRB_1.Controls.Add(Me.Panel6)
        Me.GRB_1.Controls.Add(Me.CHK_IsOpen)
        Me.GRB_1.Controls.Add(Me.Panel5)
        Me.GRB_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_1.Location = New System.Drawing.Point(106, 0)
        Me.GRB_1.Name = "GRB_1"
        Me.GRB_1.Size = New System.Drawing.Size(238, 439)
        Me.GRB_1.TabIndex = 45
        Me.GRB_1.TabStop = False
        Me.GRB_1.Text = "Perimeter Data"
        '
        'BTN_Reverse
        '
        Me.BTN_Reverse.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_Reverse.Id = "8eb285be-463b-4f7d-a4ff-0aa5a6b21b78"
        Me.BTN_Reverse.Location = New System.Drawing.Point(0, 0)
        Me.BTN_Reverse.Name = "BTN_Reverse"
        Me.BTN_Reverse.Size = New System.Drawing.Size(232, 23)
        Me.BTN_Reverse.TabIndex = 46
        Me.BTN_Reverse.Text = "Reverse node order"
        '
        'CHK_IsOpen
        '
        Me.CHK_IsOpen.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IsOpen.Id = "2517b751-4f29-42a4-8e73-0362e9ddd223"
        Me.CHK_IsOpen.Location = New System.Drawing.Point(3, 46)
        Me.CHK_IsOpen.Name = "CHK_IsOpen"
        Me.CHK_IsOpen.Size = New System.Drawing.Size(232, 25)
        Me.CHK_IsOpen.TabIndex = 2
        Me.CHK_IsOpen.Text = "Open perimeter ends (do not connect start and end nodes)"
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "a71b9345-4087-4fc9-b5bb-cc362d489e87"
        Me.TXT_Name.Location = New System.Drawing.Point(38, 3)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(173, 21)
        Me.TXT_Name.TabIndex = 1
        Me.TXT_Name.TextEditorWidth = 167
        '
        'LabelName
        '
        Me.LabelName.Location = New System.Drawing.Point(3, 7)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(35, 13)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Name"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.LST)
        Me.Panel3.Controls.Add(Me.BTN_IMPORT_DXF)
        Me.Panel3.Controls.Add(Me.BTNNew)
        Me.Panel3.Controls.Add(Me.BTNdelete)
        Me.Panel3.Controls.Add(Me.LabelPerimeters)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(106, 439)
        Me.Panel3.TabIndex = 51
        '
        'BTNNew
        '
        Me.BTNNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTNNew.Id = "2d8515d2-707f-4bf8-a9ee-976a802ef271"
        Me.BTNNew.Location = New System.Drawing.Point(0, 393)
        Me.BTNNew.Name = "BTNNew"
        Me.BTNNew.Size = New System.Drawing.Size(106, 23)
        Me.BTNNew.TabIndex = 46
        Me.BTNNew.Text = "New"
        '
        'BTNdelete
        '
        Me.BTNdelete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTNdelete.Id = "f7691c4d-3fe2-45ea-b5bc-e3bc9ccd8361"
        Me.BTNdelete.Location = New System.Drawing.Point(0, 416)
        Me.BTNdelete.Name = "BTNdelete"
        Me.BTNdelete.Size = New System.Drawing.Size(106, 23)
        Me.BTNdelete.TabIndex = 47
        Me.BTNdelete.Text = "Delete"
        '
        'LabelPerimeters
        '
        Me.LabelPerimeters.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.LabelPerimeters.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelPerimeters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LabelPerimeters.Location = New System.Drawing.Point(0, 0)
        Me.LabelPerimeters.Name = "LabelPerimeters"
        Me.LabelPerimeters.Size = New System.Drawing.Size(106, 13)
        Me.LabelPerimeters.TabIndex = 44
        Me.LabelPerimeters.Text = "Perimeters"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 439)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(344, 33)
        Me.Panel2.TabIndex = 50
        '
        'BTN_ImportFromFile
        '
        Me.BTN_ImportFromFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_ImportFromFile.Id = "50e31a7d-927f-464f-973f-9bdaa3eca46f"
        Me.BTN_ImportFromFile.Location = New System.Drawing.Point(0, 23)
        Me.BTN_ImportFromFile.Name = "BTN_ImportFromFile"
        Me.BTN_ImportFromFile.Size = New System.Drawing.Size(232, 23)
        Me.BTN_ImportFromFile.TabIndex = 47
        Me.BTN_ImportFromFile.Text = "Import from TAB file"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "3817bcfa-1f70-4397-b32f-710108cda127"
        Me.BTNOk.Location = New System.Drawing.Point(237, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(48, 33)
        Me.BTNOk.TabIndex = 48
        Me.BTNOk.Text = "OK"
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(285, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(11, 33)
        Me.Panel4.TabIndex = 50
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "21b87e68-b059-4464-81c0-6ebe1f131d23"
        Me.BTNCancel.Location = New System.Drawing.Point(296, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(48, 33)
        Me.BTNCancel.TabIndex = 49
        Me.BTNCancel.Text = "Cancel"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.TXT_Name)
        Me.Panel5.Controls.Add(Me.LabelName)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(232, 30)
        Me.Panel5.TabIndex = 47
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BTN_ImportFromFile)
        Me.Panel6.Controls.Add(Me.BTN_Reverse)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(3, 370)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(232, 66)
        Me.Panel6.TabIndex = 48
        '
        'BTN_IMPORT_DXF
        '
        Me.BTN_IMPORT_DXF.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_IMPORT_DXF.Id = "960e44a3-f019-4746-81f9-4cac6ca44906"
        Me.BTN_IMPORT_DXF.Location = New System.Drawing.Point(0, 370)
        Me.BTN_IMPORT_DXF.Name = "BTN_IMPORT_DXF"
        Me.BTN_IMPORT_DXF.Size = New System.Drawing.Size(106, 23)
        Me.BTN_IMPORT_DXF.TabIndex = 48
        Me.BTN_IMPORT_DXF.Text = "Import from dxf file"
        Me.BTN_IMPORT_DXF.WordWrap = True
        '
        'FRM_3DPerimeters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 472)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3DPerimeters"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Perimeters"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GRB_1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents Col_N1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Col_L1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents LabelPerimeters As System.Windows.Forms.Label
    Friend WithEvents GRB_1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents CHK_IsOpen As Elegant.Ui.CheckBox
    Friend WithEvents BTN_Reverse As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNdelete As Elegant.Ui.Button
    Friend WithEvents BTNNew As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_ImportFromFile As Elegant.Ui.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents BTN_IMPORT_DXF As Elegant.Ui.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
End Class
End Namespace
