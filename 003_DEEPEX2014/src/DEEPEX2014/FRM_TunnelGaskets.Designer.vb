Imports System.Windows.Forms
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TunnelGaskets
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_SaveToFile = New Elegant.Ui.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTN_ImportFromFile = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_LST = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.BTN_DELETE = New Elegant.Ui.Button()
        Me.BTN_Clone = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.TBC = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGV_WAT = New System.Windows.Forms.DataGridView()
        Me.COL_WAT_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_WAT_PRESS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_WAT_Offset = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST_WAT = New System.Windows.Forms.ListBox()
        Me.BTN_WAT_ADD = New Elegant.Ui.Button()
        Me.BTN_WAT_DEL = New Elegant.Ui.Button()
        Me.BTN_WAT_CLONE = New Elegant.Ui.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV_GAP = New System.Windows.Forms.DataGridView()
        Me.COL_LOAD_GAP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LOAD_Force = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.TXT_GAP_Offset = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LST_GAP = New System.Windows.Forms.ListBox()
        Me.BTN_GAP_ADD = New Elegant.Ui.Button()
        Me.BTN_GAP_DEL = New Elegant.Ui.Button()
        Me.BTN_GAP_CLONE = New Elegant.Ui.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Describe = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Website = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Man = New System.Windows.Forms.TextBox()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GRB_LST.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.TBC.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV_WAT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV_GAP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_SaveToFile)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTN_ImportFromFile)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 419)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 31)
        Me.Panel1.TabIndex = 80
        Me.Panel1.Text = "Panel1"
        '
        'BTN_SaveToFile
        '
        Me.BTN_SaveToFile.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SaveToFile.Id = "c94a030f-1ec7-4803-8a87-45d132341909"
        Me.BTN_SaveToFile.Location = New System.Drawing.Point(164, 0)
        Me.BTN_SaveToFile.Name = "BTN_SaveToFile"
        Me.BTN_SaveToFile.Size = New System.Drawing.Size(138, 31)
        Me.BTN_SaveToFile.TabIndex = 48
        Me.BTN_SaveToFile.Text = "Save to file"
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(138, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(26, 31)
        Me.Panel6.TabIndex = 47
        Me.Panel6.Text = "Panel6"
        '
        'BTN_ImportFromFile
        '
        Me.BTN_ImportFromFile.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ImportFromFile.Id = "a3dcba23-a194-4702-8bc0-7c2d5ee7294a"
        Me.BTN_ImportFromFile.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ImportFromFile.Name = "BTN_ImportFromFile"
        Me.BTN_ImportFromFile.Size = New System.Drawing.Size(138, 31)
        Me.BTN_ImportFromFile.TabIndex = 46
        Me.BTN_ImportFromFile.Text = "Import from file"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "9fff0c39-6245-4870-a9ff-813091aec004"
        Me.BTNOk.Location = New System.Drawing.Point(624, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(699, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 31)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "2e0a24cd-e132-47a2-858e-5e8c3a3b0a79"
        Me.BTNCancel.Location = New System.Drawing.Point(725, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_LST
        '
        Me.GRB_LST.Controls.Add(Me.LST)
        Me.GRB_LST.Controls.Add(Me.BTN_ADD)
        Me.GRB_LST.Controls.Add(Me.BTN_DELETE)
        Me.GRB_LST.Controls.Add(Me.BTN_Clone)
        Me.GRB_LST.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_LST.Location = New System.Drawing.Point(0, 0)
        Me.GRB_LST.Name = "GRB_LST"
        Me.GRB_LST.Size = New System.Drawing.Size(141, 419)
        Me.GRB_LST.TabIndex = 81
        Me.GRB_LST.TabStop = False
        Me.GRB_LST.Text = "List"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(135, 313)
        Me.LST.TabIndex = 0
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "8fffa2fb-c759-4ff8-83d7-a90d8c019ccd"
        Me.BTN_ADD.Location = New System.Drawing.Point(3, 329)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(135, 29)
        Me.BTN_ADD.TabIndex = 45
        Me.BTN_ADD.Text = "Add"
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE.Enabled = False
        Me.BTN_DELETE.Id = "5e27f8e1-a9d0-4e7d-9b6a-1bd2cda85122"
        Me.BTN_DELETE.Location = New System.Drawing.Point(3, 358)
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Size = New System.Drawing.Size(135, 29)
        Me.BTN_DELETE.TabIndex = 44
        Me.BTN_DELETE.Text = "Delete"
        '
        'BTN_Clone
        '
        Me.BTN_Clone.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Clone.Enabled = False
        Me.BTN_Clone.Id = "330be467-9cc1-44cd-bb27-de9feaaab37a"
        Me.BTN_Clone.Location = New System.Drawing.Point(3, 387)
        Me.BTN_Clone.Name = "BTN_Clone"
        Me.BTN_Clone.Size = New System.Drawing.Size(135, 29)
        Me.BTN_Clone.TabIndex = 46
        Me.BTN_Clone.Text = "Clone"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.TBC)
        Me.GRB.Controls.Add(Me.Panel4)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(141, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(659, 419)
        Me.GRB.TabIndex = 82
        Me.GRB.TabStop = False
        Me.GRB.Text = "1. Segmental Lining Gasket Data"
        '
        'TBC
        '
        Me.TBC.Controls.Add(Me.TabPage1)
        Me.TBC.Controls.Add(Me.TabPage2)
        Me.TBC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBC.Location = New System.Drawing.Point(3, 131)
        Me.TBC.Name = "TBC"
        Me.TBC.SelectedIndex = 0
        Me.TBC.Size = New System.Drawing.Size(653, 285)
        Me.TBC.TabIndex = 131
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(645, 259)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Watertightness Diagrams"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGV_WAT)
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(144, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(498, 253)
        Me.GroupBox2.TabIndex = 83
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Watertightness-gap data"
        '
        'DGV_WAT
        '
        Me.DGV_WAT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_WAT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_WAT_X, Me.COL_WAT_PRESS})
        Me.DGV_WAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_WAT.Location = New System.Drawing.Point(3, 45)
        Me.DGV_WAT.Name = "DGV_WAT"
        Me.DGV_WAT.Size = New System.Drawing.Size(492, 205)
        Me.DGV_WAT.TabIndex = 0
        '
        'COL_WAT_X
        '
        Me.COL_WAT_X.HeaderText = "Gap"
        Me.COL_WAT_X.Name = "COL_WAT_X"
        Me.COL_WAT_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_WAT_PRESS
        '
        Me.COL_WAT_PRESS.HeaderText = "Water pressure"
        Me.COL_WAT_PRESS.Name = "COL_WAT_PRESS"
        Me.COL_WAT_PRESS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LAB_DX2)
        Me.Panel3.Controls.Add(Me.TXT_WAT_Offset)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(492, 29)
        Me.Panel3.TabIndex = 1
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Location = New System.Drawing.Point(186, 5)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX2.TabIndex = 120
        Me.LAB_DX2.Text = "mm"
        Me.LAB_DX2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_WAT_Offset
        '
        Me.TXT_WAT_Offset.Location = New System.Drawing.Point(94, 3)
        Me.TXT_WAT_Offset.Name = "TXT_WAT_Offset"
        Me.TXT_WAT_Offset.Size = New System.Drawing.Size(88, 20)
        Me.TXT_WAT_Offset.TabIndex = 119
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(9, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 16)
        Me.Label6.TabIndex = 118
        Me.Label6.Text = "Offset"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST_WAT)
        Me.GroupBox1.Controls.Add(Me.BTN_WAT_ADD)
        Me.GroupBox1.Controls.Add(Me.BTN_WAT_DEL)
        Me.GroupBox1.Controls.Add(Me.BTN_WAT_CLONE)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(141, 253)
        Me.GroupBox1.TabIndex = 82
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "List"
        '
        'LST_WAT
        '
        Me.LST_WAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_WAT.FormattingEnabled = True
        Me.LST_WAT.Location = New System.Drawing.Point(3, 16)
        Me.LST_WAT.Name = "LST_WAT"
        Me.LST_WAT.Size = New System.Drawing.Size(135, 147)
        Me.LST_WAT.TabIndex = 0
        '
        'BTN_WAT_ADD
        '
        Me.BTN_WAT_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_WAT_ADD.Id = "ee8cfd60-fc34-40ca-ae8f-f62a83090658"
        Me.BTN_WAT_ADD.Location = New System.Drawing.Point(3, 163)
        Me.BTN_WAT_ADD.Name = "BTN_WAT_ADD"
        Me.BTN_WAT_ADD.Size = New System.Drawing.Size(135, 29)
        Me.BTN_WAT_ADD.TabIndex = 45
        Me.BTN_WAT_ADD.Text = "Add"
        '
        'BTN_WAT_DEL
        '
        Me.BTN_WAT_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_WAT_DEL.Enabled = False
        Me.BTN_WAT_DEL.Id = "c3310c7a-d4ec-411f-888f-f6022a993fd0"
        Me.BTN_WAT_DEL.Location = New System.Drawing.Point(3, 192)
        Me.BTN_WAT_DEL.Name = "BTN_WAT_DEL"
        Me.BTN_WAT_DEL.Size = New System.Drawing.Size(135, 29)
        Me.BTN_WAT_DEL.TabIndex = 44
        Me.BTN_WAT_DEL.Text = "Delete"
        '
        'BTN_WAT_CLONE
        '
        Me.BTN_WAT_CLONE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_WAT_CLONE.Enabled = False
        Me.BTN_WAT_CLONE.Id = "47050492-dfed-43d8-950e-de7610457bd4"
        Me.BTN_WAT_CLONE.Location = New System.Drawing.Point(3, 221)
        Me.BTN_WAT_CLONE.Name = "BTN_WAT_CLONE"
        Me.BTN_WAT_CLONE.Size = New System.Drawing.Size(135, 29)
        Me.BTN_WAT_CLONE.TabIndex = 46
        Me.BTN_WAT_CLONE.Text = "Clone"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(645, 259)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Load-Gap Diagrams"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGV_GAP)
        Me.GroupBox3.Controls.Add(Me.Panel5)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(144, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(498, 253)
        Me.GroupBox3.TabIndex = 85
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Watertightness-gap data"
        '
        'DGV_GAP
        '
        Me.DGV_GAP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_GAP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_LOAD_GAP, Me.COL_LOAD_Force})
        Me.DGV_GAP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_GAP.Location = New System.Drawing.Point(3, 45)
        Me.DGV_GAP.Name = "DGV_GAP"
        Me.DGV_GAP.Size = New System.Drawing.Size(492, 205)
        Me.DGV_GAP.TabIndex = 3
        '
        'COL_LOAD_GAP
        '
        Me.COL_LOAD_GAP.HeaderText = "Gap"
        Me.COL_LOAD_GAP.Name = "COL_LOAD_GAP"
        Me.COL_LOAD_GAP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_LOAD_Force
        '
        Me.COL_LOAD_Force.HeaderText = "Force"
        Me.COL_LOAD_Force.Name = "COL_LOAD_Force"
        Me.COL_LOAD_Force.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.LAB_DX3)
        Me.Panel5.Controls.Add(Me.TXT_GAP_Offset)
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(492, 29)
        Me.Panel5.TabIndex = 2
        '
        'LAB_DX3
        '
        Me.LAB_DX3.Location = New System.Drawing.Point(186, 5)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX3.TabIndex = 120
        Me.LAB_DX3.Text = "mm"
        Me.LAB_DX3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_GAP_Offset
        '
        Me.TXT_GAP_Offset.Location = New System.Drawing.Point(94, 3)
        Me.TXT_GAP_Offset.Name = "TXT_GAP_Offset"
        Me.TXT_GAP_Offset.Size = New System.Drawing.Size(88, 20)
        Me.TXT_GAP_Offset.TabIndex = 119
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(9, 5)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 16)
        Me.Label9.TabIndex = 118
        Me.Label9.Text = "Offset"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LST_GAP)
        Me.GroupBox4.Controls.Add(Me.BTN_GAP_ADD)
        Me.GroupBox4.Controls.Add(Me.BTN_GAP_DEL)
        Me.GroupBox4.Controls.Add(Me.BTN_GAP_CLONE)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(141, 253)
        Me.GroupBox4.TabIndex = 84
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "List"
        '
        'LST_GAP
        '
        Me.LST_GAP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_GAP.FormattingEnabled = True
        Me.LST_GAP.Location = New System.Drawing.Point(3, 16)
        Me.LST_GAP.Name = "LST_GAP"
        Me.LST_GAP.Size = New System.Drawing.Size(135, 147)
        Me.LST_GAP.TabIndex = 0
        '
        'BTN_GAP_ADD
        '
        Me.BTN_GAP_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_GAP_ADD.Id = "43c28eaa-abac-4234-96d7-aa3eb3fab262"
        Me.BTN_GAP_ADD.Location = New System.Drawing.Point(3, 163)
        Me.BTN_GAP_ADD.Name = "BTN_GAP_ADD"
        Me.BTN_GAP_ADD.Size = New System.Drawing.Size(135, 29)
        Me.BTN_GAP_ADD.TabIndex = 45
        Me.BTN_GAP_ADD.Text = "Add"
        '
        'BTN_GAP_DEL
        '
        Me.BTN_GAP_DEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_GAP_DEL.Enabled = False
        Me.BTN_GAP_DEL.Id = "dddc25dc-70b1-4390-a7d5-64bf4a2cb563"
        Me.BTN_GAP_DEL.Location = New System.Drawing.Point(3, 192)
        Me.BTN_GAP_DEL.Name = "BTN_GAP_DEL"
        Me.BTN_GAP_DEL.Size = New System.Drawing.Size(135, 29)
        Me.BTN_GAP_DEL.TabIndex = 44
        Me.BTN_GAP_DEL.Text = "Delete"
        '
        'BTN_GAP_CLONE
        '
        Me.BTN_GAP_CLONE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_GAP_CLONE.Enabled = False
        Me.BTN_GAP_CLONE.Id = "3c953565-1ab9-43ed-a1fb-bb9f823da2ea"
        Me.BTN_GAP_CLONE.Location = New System.Drawing.Point(3, 221)
        Me.BTN_GAP_CLONE.Name = "BTN_GAP_CLONE"
        Me.BTN_GAP_CLONE.Size = New System.Drawing.Size(135, 29)
        Me.BTN_GAP_CLONE.TabIndex = 46
        Me.BTN_GAP_CLONE.Text = "Clone"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.TXT_Describe)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.TXT_Website)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.TXT_Man)
        Me.Panel4.Controls.Add(Me.LAB_DX1)
        Me.Panel4.Controls.Add(Me.TXT_Width)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.TXT_Name)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(653, 115)
        Me.Panel4.TabIndex = 130
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 16)
        Me.Label4.TabIndex = 123
        Me.Label4.Text = "Description"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Describe
        '
        Me.TXT_Describe.Location = New System.Drawing.Point(131, 58)
        Me.TXT_Describe.Name = "TXT_Describe"
        Me.TXT_Describe.Size = New System.Drawing.Size(513, 20)
        Me.TXT_Describe.TabIndex = 122
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(315, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 16)
        Me.Label3.TabIndex = 121
        Me.Label3.Text = "Website"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Website
        '
        Me.TXT_Website.Location = New System.Drawing.Point(414, 30)
        Me.TXT_Website.Name = "TXT_Website"
        Me.TXT_Website.Size = New System.Drawing.Size(230, 20)
        Me.TXT_Website.TabIndex = 120
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 16)
        Me.Label2.TabIndex = 119
        Me.Label2.Text = "Manufacturer"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Man
        '
        Me.TXT_Man.Location = New System.Drawing.Point(131, 29)
        Me.TXT_Man.Name = "TXT_Man"
        Me.TXT_Man.Size = New System.Drawing.Size(141, 20)
        Me.TXT_Man.TabIndex = 118
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(223, 86)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX1.TabIndex = 117
        Me.LAB_DX1.Text = "mm"
        Me.LAB_DX1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width
        '
        Me.TXT_Width.Location = New System.Drawing.Point(131, 84)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(88, 20)
        Me.TXT_Width.TabIndex = 80
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(46, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 16)
        Me.Label1.TabIndex = 79
        Me.Label1.Text = "Width"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(47, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 77
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(131, 3)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(141, 20)
        Me.TXT_Name.TabIndex = 76
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_TunnelGaskets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GRB_LST)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TunnelGaskets"
        Me.Text = "Segmental Lining Tunnel Gasket Data"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_LST.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.TBC.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV_WAT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGV_GAP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_LST As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE As Elegant.Ui.Button
    Friend WithEvents BTN_Clone As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Describe As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Website As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Man As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Width As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents TBC As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_WAT As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_WAT_Offset As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_WAT As System.Windows.Forms.ListBox
    Friend WithEvents BTN_WAT_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_WAT_DEL As Elegant.Ui.Button
    Friend WithEvents BTN_WAT_CLONE As Elegant.Ui.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_GAP As System.Windows.Forms.DataGridView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents TXT_GAP_Offset As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_GAP As System.Windows.Forms.ListBox
    Friend WithEvents BTN_GAP_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_GAP_DEL As Elegant.Ui.Button
    Friend WithEvents BTN_GAP_CLONE As Elegant.Ui.Button
    Friend WithEvents COL_WAT_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WAT_PRESS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LOAD_GAP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LOAD_Force As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_SaveToFile As Elegant.Ui.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTN_ImportFromFile As Elegant.Ui.Button
End Class
End Namespace
