Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LoadCombinations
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
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_DES = New Elegant.Ui.ComboBox()
        Me.Panel5 = New Elegant.Ui.Panel()
        Me.Label2 = New Elegant.Ui.Label()
        Me.BTN_GenerateAllCombsDS = New Elegant.Ui.Button()
        Me.Panel4 = New Elegant.Ui.Panel()
        Me.TXT_MaxLoads = New Elegant.Ui.TextBox()
        Me.BTN_Permute = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_AddNew = New Elegant.Ui.Button()
        Me.BTN_Delete = New Elegant.Ui.Button()
        Me.BTN_Copy = New Elegant.Ui.Button()
        Me.BTN_Paste = New Elegant.Ui.Button()
        Me.CBX_Name = New Elegant.Ui.ComboBox()
        Me.Label1 = New Elegant.Ui.Label()
        Me.BTN_DeleteALL = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel3 = New Elegant.Ui.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV_LineLoads = New System.Windows.Forms.DataGridView()
        Me.COL_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Behave = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DGV_Surcharge = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.DGV_Footings = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.DGV_Buildings = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.DGV_Point = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.DGV_Area = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn5 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.DGV_Vehicles = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn6 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV_LineLoads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DGV_Surcharge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DGV_Footings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.DGV_Buildings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.DGV_Point, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.DGV_Area, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        CType(Me.DGV_Vehicles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Id = "c8af8dc0-e598-4e8e-b78d-ce42f0ab76bb"
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(177, 450)
        Me.Panel1.TabIndex = 1
        Me.Panel1.Text = "Panel1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_DES)
        Me.GroupBox2.Controls.Add(Me.Panel5)
        Me.GroupBox2.Controls.Add(Me.BTN_GenerateAllCombsDS)
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Controls.Add(Me.BTN_Permute)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 218)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(177, 232)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        Me.GroupBox2.Visible = False
        '
        'CBX_DES
        '
        Me.CBX_DES.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_DES.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_DES.DrawMode = System.Windows.Forms.DrawMode.Normal
        Me.CBX_DES.DroppedDown = False
        Me.CBX_DES.Editable = False
        Me.CBX_DES.FormatInfo = Nothing
        Me.CBX_DES.FormatString = ""
        Me.CBX_DES.FormattingEnabled = False
        Me.CBX_DES.Id = "5e079c7f-87e6-44e9-9b0d-f8a4912bb286"
        Me.CBX_DES.LabelText = ""
        Me.CBX_DES.Location = New System.Drawing.Point(3, 143)
        Me.CBX_DES.Name = "CBX_DES"
        Me.CBX_DES.Size = New System.Drawing.Size(171, 21)
        Me.CBX_DES.Sorted = False
        Me.CBX_DES.TabIndex = 0
        Me.CBX_DES.TextEditorWidth = 152
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Id = "54c6672f-19bf-4894-9f4f-f97e2b0b788a"
        Me.Panel5.Location = New System.Drawing.Point(3, 101)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(171, 42)
        Me.Panel5.TabIndex = 9
        Me.Panel5.Text = "Panel5"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Id = "637a2e98-c8b6-4e83-8ef9-0b205d639cb9"
        Me.Label2.Location = New System.Drawing.Point(0, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(171, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Design Section"
        Me.Label2.TextAlignment = System.Drawing.ContentAlignment.BottomCenter
        '
        'BTN_GenerateAllCombsDS
        '
        Me.BTN_GenerateAllCombsDS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_GenerateAllCombsDS.Id = "e32b90de-5198-4339-9616-3e2fa09614e8"
        Me.BTN_GenerateAllCombsDS.Location = New System.Drawing.Point(3, 177)
        Me.BTN_GenerateAllCombsDS.Name = "BTN_GenerateAllCombsDS"
        Me.BTN_GenerateAllCombsDS.Size = New System.Drawing.Size(171, 52)
        Me.BTN_GenerateAllCombsDS.TabIndex = 8
        Me.BTN_GenerateAllCombsDS.Text = "Generate all possible combinations for selected design section. "
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TXT_MaxLoads)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Id = "b233486f-1554-43a6-8bfe-d842aacaa77c"
        Me.Panel4.Location = New System.Drawing.Point(3, 69)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(171, 32)
        Me.Panel4.TabIndex = 1
        Me.Panel4.Text = "Panel4"
        '
        'TXT_MaxLoads
        '
        Me.TXT_MaxLoads.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxLoads.Id = "1c8939c3-fdee-436a-872f-d9ac75183c63"
        Me.TXT_MaxLoads.InformativenessFixedLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithLabel"
        Me.TXT_MaxLoads.LabelText = "Max. No of loads"
        Me.TXT_MaxLoads.Location = New System.Drawing.Point(18, 4)
        Me.TXT_MaxLoads.Name = "TXT_MaxLoads"
        Me.TXT_MaxLoads.Size = New System.Drawing.Size(149, 21)
        Me.TXT_MaxLoads.TabIndex = 0
        Me.TXT_MaxLoads.Text = "2"
        Me.TXT_MaxLoads.TextEditorWidth = 60
        '
        'BTN_Permute
        '
        Me.BTN_Permute.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_Permute.Id = "2e85005c-c9fe-4046-90a6-d315f2f5fc77"
        Me.BTN_Permute.Location = New System.Drawing.Point(3, 16)
        Me.BTN_Permute.Name = "BTN_Permute"
        Me.BTN_Permute.Size = New System.Drawing.Size(171, 53)
        Me.BTN_Permute.TabIndex = 0
        Me.BTN_Permute.Text = "Generate Load Permutations (strip surcharges and line loads)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_AddNew)
        Me.GroupBox1.Controls.Add(Me.BTN_Delete)
        Me.GroupBox1.Controls.Add(Me.BTN_Copy)
        Me.GroupBox1.Controls.Add(Me.BTN_Paste)
        Me.GroupBox1.Controls.Add(Me.CBX_Name)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.BTN_DeleteALL)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(177, 218)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Load Combinations"
        '
        'BTN_AddNew
        '
        Me.BTN_AddNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AddNew.Id = "102c376a-4a79-4a5e-ab02-627f1439e350"
        Me.BTN_AddNew.Location = New System.Drawing.Point(3, 60)
        Me.BTN_AddNew.Name = "BTN_AddNew"
        Me.BTN_AddNew.Size = New System.Drawing.Size(171, 31)
        Me.BTN_AddNew.TabIndex = 4
        Me.BTN_AddNew.Text = "Add New Combination"
        '
        'BTN_Delete
        '
        Me.BTN_Delete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Delete.Id = "1f1a2c7e-6cb7-4ce7-ab59-9fbf361cede4"
        Me.BTN_Delete.Location = New System.Drawing.Point(3, 91)
        Me.BTN_Delete.Name = "BTN_Delete"
        Me.BTN_Delete.Size = New System.Drawing.Size(171, 31)
        Me.BTN_Delete.TabIndex = 6
        Me.BTN_Delete.Text = "Delete Combination"
        '
        'BTN_Copy
        '
        Me.BTN_Copy.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Copy.Id = "0bece07b-eb51-4254-9a1d-57abf5e9731f"
        Me.BTN_Copy.Location = New System.Drawing.Point(3, 122)
        Me.BTN_Copy.Name = "BTN_Copy"
        Me.BTN_Copy.Size = New System.Drawing.Size(171, 31)
        Me.BTN_Copy.TabIndex = 3
        Me.BTN_Copy.Text = "Copy Combination"
        '
        'BTN_Paste
        '
        Me.BTN_Paste.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Paste.Id = "63afbb73-683d-40bc-8326-3eea6c036d3a"
        Me.BTN_Paste.Location = New System.Drawing.Point(3, 153)
        Me.BTN_Paste.Name = "BTN_Paste"
        Me.BTN_Paste.Size = New System.Drawing.Size(171, 31)
        Me.BTN_Paste.TabIndex = 2
        Me.BTN_Paste.Text = "Paste Combination"
        '
        'CBX_Name
        '
        Me.CBX_Name.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Name.DrawMode = System.Windows.Forms.DrawMode.Normal
        Me.CBX_Name.DroppedDown = False
        Me.CBX_Name.Enabled = False
        Me.CBX_Name.FormatInfo = Nothing
        Me.CBX_Name.FormatString = ""
        Me.CBX_Name.FormattingEnabled = False
        Me.CBX_Name.Id = "d2394fcf-2ced-4d53-b1ad-2565d18f89c1"
        Me.CBX_Name.LabelText = ""
        Me.CBX_Name.Location = New System.Drawing.Point(3, 29)
        Me.CBX_Name.Name = "CBX_Name"
        Me.CBX_Name.Size = New System.Drawing.Size(171, 21)
        Me.CBX_Name.Sorted = False
        Me.CBX_Name.TabIndex = 0
        Me.CBX_Name.TextEditorWidth = 152
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Id = "7a74511a-6582-4615-8373-e5fed22176bf"
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Combination Name"
        '
        'BTN_DeleteALL
        '
        Me.BTN_DeleteALL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DeleteALL.Id = "3d297cc7-a886-4174-9181-5350382b87e1"
        Me.BTN_DeleteALL.Location = New System.Drawing.Point(3, 184)
        Me.BTN_DeleteALL.Name = "BTN_DeleteALL"
        Me.BTN_DeleteALL.Size = New System.Drawing.Size(171, 31)
        Me.BTN_DeleteALL.TabIndex = 7
        Me.BTN_DeleteALL.Text = "Delete All"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_Ok)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.BTN_Cancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Id = "e6195597-ac01-4157-93af-10de94f10b2c"
        Me.Panel2.Location = New System.Drawing.Point(177, 423)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(486, 27)
        Me.Panel2.TabIndex = 2
        Me.Panel2.Text = "Panel2"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "c5ccc417-bc95-4de9-9219-1408150f4d0d"
        Me.BTN_Ok.Location = New System.Drawing.Point(332, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(72, 27)
        Me.BTN_Ok.TabIndex = 3
        Me.BTN_Ok.Text = "Ok"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Id = "b412d7d2-0ac5-4e04-8bf5-bfae36f10620"
        Me.Panel3.Location = New System.Drawing.Point(404, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(10, 27)
        Me.Panel3.TabIndex = 2
        Me.Panel3.Text = "Panel3"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "9957794c-aaca-43d8-9f8c-ad994137619d"
        Me.BTN_Cancel.Location = New System.Drawing.Point(414, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(72, 27)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(177, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(486, 423)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(478, 397)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Local Loads"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox4)
        Me.SplitContainer1.Size = New System.Drawing.Size(472, 391)
        Me.SplitContainer1.SplitterDistance = 156
        Me.SplitContainer1.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGV_LineLoads)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(472, 156)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Line loads"
        '
        'DGV_LineLoads
        '
        Me.DGV_LineLoads.AllowUserToAddRows = False
        Me.DGV_LineLoads.AllowUserToDeleteRows = False
        Me.DGV_LineLoads.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_LineLoads.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_LineLoads.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Name, Me.COL_Behave})
        Me.DGV_LineLoads.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_LineLoads.Location = New System.Drawing.Point(3, 16)
        Me.DGV_LineLoads.Name = "DGV_LineLoads"
        Me.DGV_LineLoads.Size = New System.Drawing.Size(466, 137)
        Me.DGV_LineLoads.TabIndex = 0
        '
        'COL_Name
        '
        Me.COL_Name.HeaderText = "Load Name - Index"
        Me.COL_Name.Name = "COL_Name"
        Me.COL_Name.ReadOnly = True
        Me.COL_Name.Width = 150
        '
        'COL_Behave
        '
        Me.COL_Behave.HeaderText = "Load behavior"
        Me.COL_Behave.Items.AddRange(New Object() {"Ignore Load", "Unfavorable", "Favorable", "Automatic"})
        Me.COL_Behave.Name = "COL_Behave"
        Me.COL_Behave.Width = 250
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DGV_Surcharge)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(472, 231)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Strip Surcharge Loads"
        '
        'DGV_Surcharge
        '
        Me.DGV_Surcharge.AllowUserToAddRows = False
        Me.DGV_Surcharge.AllowUserToDeleteRows = False
        Me.DGV_Surcharge.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_Surcharge.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Surcharge.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewComboBoxColumn1})
        Me.DGV_Surcharge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Surcharge.Location = New System.Drawing.Point(3, 16)
        Me.DGV_Surcharge.Name = "DGV_Surcharge"
        Me.DGV_Surcharge.Size = New System.Drawing.Size(466, 212)
        Me.DGV_Surcharge.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Load Name - Index"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 150
        '
        'DataGridViewComboBoxColumn1
        '
        Me.DataGridViewComboBoxColumn1.HeaderText = "Load behavior"
        Me.DataGridViewComboBoxColumn1.Items.AddRange(New Object() {"Ignore Load", "Unfavorable", "Favorable", "Automatic"})
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.Width = 250
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.SplitContainer2)
        Me.TabPage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(478, 397)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Footings-Buildings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox5)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox6)
        Me.SplitContainer2.Size = New System.Drawing.Size(472, 391)
        Me.SplitContainer2.SplitterDistance = 165
        Me.SplitContainer2.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.DGV_Footings)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(472, 165)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Footings"
        '
        'DGV_Footings
        '
        Me.DGV_Footings.AllowUserToAddRows = False
        Me.DGV_Footings.AllowUserToDeleteRows = False
        Me.DGV_Footings.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_Footings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Footings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewComboBoxColumn2})
        Me.DGV_Footings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Footings.Location = New System.Drawing.Point(3, 16)
        Me.DGV_Footings.Name = "DGV_Footings"
        Me.DGV_Footings.Size = New System.Drawing.Size(466, 146)
        Me.DGV_Footings.TabIndex = 0
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Load Name - Index"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 150
        '
        'DataGridViewComboBoxColumn2
        '
        Me.DataGridViewComboBoxColumn2.HeaderText = "Load behavior"
        Me.DataGridViewComboBoxColumn2.Items.AddRange(New Object() {"Ignore Load", "Unfavorable", "Favorable", "Automatic"})
        Me.DataGridViewComboBoxColumn2.Name = "DataGridViewComboBoxColumn2"
        Me.DataGridViewComboBoxColumn2.Width = 250
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.DGV_Buildings)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(472, 222)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Buildings"
        '
        'DGV_Buildings
        '
        Me.DGV_Buildings.AllowUserToAddRows = False
        Me.DGV_Buildings.AllowUserToDeleteRows = False
        Me.DGV_Buildings.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_Buildings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Buildings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewComboBoxColumn3})
        Me.DGV_Buildings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Buildings.Location = New System.Drawing.Point(3, 16)
        Me.DGV_Buildings.Name = "DGV_Buildings"
        Me.DGV_Buildings.Size = New System.Drawing.Size(466, 203)
        Me.DGV_Buildings.TabIndex = 0
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Load Name - Index"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 150
        '
        'DataGridViewComboBoxColumn3
        '
        Me.DataGridViewComboBoxColumn3.HeaderText = "Load behavior"
        Me.DataGridViewComboBoxColumn3.Items.AddRange(New Object() {"Ignore Load", "Unfavorable", "Favorable", "Automatic"})
        Me.DataGridViewComboBoxColumn3.Name = "DataGridViewComboBoxColumn3"
        Me.DataGridViewComboBoxColumn3.Width = 250
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.SplitContainer3)
        Me.TabPage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(478, 397)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Other 3D Loads"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.GroupBox9)
        Me.SplitContainer3.Size = New System.Drawing.Size(478, 397)
        Me.SplitContainer3.SplitterDistance = 255
        Me.SplitContainer3.TabIndex = 0
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.GroupBox7)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.GroupBox8)
        Me.SplitContainer4.Size = New System.Drawing.Size(478, 255)
        Me.SplitContainer4.SplitterDistance = 121
        Me.SplitContainer4.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.DGV_Point)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(478, 121)
        Me.GroupBox7.TabIndex = 2
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "3D Point Loads"
        '
        'DGV_Point
        '
        Me.DGV_Point.AllowUserToAddRows = False
        Me.DGV_Point.AllowUserToDeleteRows = False
        Me.DGV_Point.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_Point.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Point.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewComboBoxColumn4})
        Me.DGV_Point.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Point.Location = New System.Drawing.Point(3, 16)
        Me.DGV_Point.Name = "DGV_Point"
        Me.DGV_Point.Size = New System.Drawing.Size(472, 102)
        Me.DGV_Point.TabIndex = 0
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Load Name - Index"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 150
        '
        'DataGridViewComboBoxColumn4
        '
        Me.DataGridViewComboBoxColumn4.HeaderText = "Load behavior"
        Me.DataGridViewComboBoxColumn4.Items.AddRange(New Object() {"Ignore Load", "Unfavorable", "Favorable", "Automatic"})
        Me.DataGridViewComboBoxColumn4.Name = "DataGridViewComboBoxColumn4"
        Me.DataGridViewComboBoxColumn4.Width = 250
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.DGV_Area)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox8.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(478, 130)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "3D Uniform Area Surcharge Loads"
        '
        'DGV_Area
        '
        Me.DGV_Area.AllowUserToAddRows = False
        Me.DGV_Area.AllowUserToDeleteRows = False
        Me.DGV_Area.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_Area.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Area.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewComboBoxColumn5})
        Me.DGV_Area.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Area.Location = New System.Drawing.Point(3, 16)
        Me.DGV_Area.Name = "DGV_Area"
        Me.DGV_Area.Size = New System.Drawing.Size(472, 111)
        Me.DGV_Area.TabIndex = 0
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Load Name - Index"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 150
        '
        'DataGridViewComboBoxColumn5
        '
        Me.DataGridViewComboBoxColumn5.HeaderText = "Load behavior"
        Me.DataGridViewComboBoxColumn5.Items.AddRange(New Object() {"Ignore Load", "Unfavorable", "Favorable", "Automatic"})
        Me.DataGridViewComboBoxColumn5.Name = "DataGridViewComboBoxColumn5"
        Me.DataGridViewComboBoxColumn5.Width = 250
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.DGV_Vehicles)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(478, 138)
        Me.GroupBox9.TabIndex = 3
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "3D Vehicle Loads"
        '
        'DGV_Vehicles
        '
        Me.DGV_Vehicles.AllowUserToAddRows = False
        Me.DGV_Vehicles.AllowUserToDeleteRows = False
        Me.DGV_Vehicles.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV_Vehicles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Vehicles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn6, Me.DataGridViewComboBoxColumn6})
        Me.DGV_Vehicles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Vehicles.Location = New System.Drawing.Point(3, 16)
        Me.DGV_Vehicles.Name = "DGV_Vehicles"
        Me.DGV_Vehicles.Size = New System.Drawing.Size(472, 119)
        Me.DGV_Vehicles.TabIndex = 0
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "Load Name - Index"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 150
        '
        'DataGridViewComboBoxColumn6
        '
        Me.DataGridViewComboBoxColumn6.HeaderText = "Load behavior"
        Me.DataGridViewComboBoxColumn6.Items.AddRange(New Object() {"Ignore Load", "Unfavorable", "Favorable", "Automatic"})
        Me.DataGridViewComboBoxColumn6.Name = "DataGridViewComboBoxColumn6"
        Me.DataGridViewComboBoxColumn6.Width = 250
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_LoadCombinations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(663, 450)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.MinimizeBox = False
        Me.Name = "FRM_LoadCombinations"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Load Combinations"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGV_LineLoads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DGV_Surcharge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.DGV_Footings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.DGV_Buildings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.DGV_Point, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.DGV_Area, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.DGV_Vehicles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents CBX_Name As Elegant.Ui.ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents BTN_AddNew As Elegant.Ui.Button
    Friend WithEvents BTN_Delete As Elegant.Ui.Button
    Friend WithEvents BTN_Copy As Elegant.Ui.Button
    Friend WithEvents BTN_Paste As Elegant.Ui.Button
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel3 As Elegant.Ui.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents DGV_LineLoads As DataGridView
    Friend WithEvents COL_Name As DataGridViewTextBoxColumn
    Friend WithEvents COL_Behave As DataGridViewComboBoxColumn
    Friend WithEvents DGV_Surcharge As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As DataGridViewComboBoxColumn
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents DGV_Footings As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn2 As DataGridViewComboBoxColumn
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents DGV_Buildings As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn3 As DataGridViewComboBoxColumn
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents SplitContainer4 As SplitContainer
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents DGV_Point As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn4 As DataGridViewComboBoxColumn
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents DGV_Area As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn5 As DataGridViewComboBoxColumn
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents DGV_Vehicles As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn6 As DataGridViewComboBoxColumn
    Friend WithEvents Panel4 As Elegant.Ui.Panel
    Friend WithEvents TXT_MaxLoads As Elegant.Ui.TextBox
    Friend WithEvents BTN_Permute As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteALL As Elegant.Ui.Button
    Friend WithEvents CBX_DES As Elegant.Ui.ComboBox
    Friend WithEvents Panel5 As Elegant.Ui.Panel
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents BTN_GenerateAllCombsDS As Elegant.Ui.Button
    Friend WithEvents ErrorProvider1 As ErrorProvider
End Class
End Namespace
