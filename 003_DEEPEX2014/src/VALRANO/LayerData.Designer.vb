Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LayerData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CNTM_EditSoil As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditSoilPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents LISTsoils As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BoringList As System.Windows.Forms.ListBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents EfgGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBTN_Delete As Elegant.Ui.Button
    Friend WithEvents RBTN_Add As Elegant.Ui.Button
    Friend WithEvents EfgGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Z As Elegant.Ui.TextBox
    Friend WithEvents TXT_Y As Elegant.Ui.TextBox
    Friend WithEvents TXT_X As Elegant.Ui.TextBox
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents Label16 As Elegant.Ui.Label
    Friend WithEvents Label15 As Elegant.Ui.Label
    Friend WithEvents LAB_L3 As Elegant.Ui.Label
    Friend WithEvents LAB_L2 As Elegant.Ui.Label
    Friend WithEvents LAB_L1 As Elegant.Ui.Label
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents EfgGroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents TXTelev As Elegant.Ui.TextBox
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents TXT_Ko As Elegant.Ui.TextBox
    Friend WithEvents Label7 As Elegant.Ui.Label
    Friend WithEvents TXT_OCR As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents RBTN_Insert As Elegant.Ui.Button
    Friend WithEvents CHK_AutoKo As Elegant.Ui.CheckBox
    Friend WithEvents BTNcancel As Elegant.Ui.Button
    Friend WithEvents BTNok As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteLayer As Elegant.Ui.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_EL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Stype As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_OCR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Ko As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents BTN_CloneBoring As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_EditSPT As Elegant.Ui.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CBX_SPT As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_CPT As Elegant.Ui.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CBX_CPT As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_ApplySPTToBoring As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LayerData))
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LISTsoils = New System.Windows.Forms.ComboBox()
        Me.BoringList = New System.Windows.Forms.ListBox()
        Me.CNTM_EditSoil = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditSoilPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_CloneBoring = New Elegant.Ui.Button()
        Me.RBTN_Delete = New Elegant.Ui.Button()
        Me.RBTN_Add = New Elegant.Ui.Button()
        Me.EfgGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New Elegant.Ui.Label()
        Me.Label15 = New Elegant.Ui.Label()
        Me.LAB_L3 = New Elegant.Ui.Label()
        Me.LAB_L2 = New Elegant.Ui.Label()
        Me.LAB_L1 = New Elegant.Ui.Label()
        Me.Label6 = New Elegant.Ui.Label()
        Me.TXT_Z = New Elegant.Ui.TextBox()
        Me.TXT_Y = New Elegant.Ui.TextBox()
        Me.TXT_X = New Elegant.Ui.TextBox()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.EfgGroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_EL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Stype = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_OCR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Ko = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_DeleteLayer = New Elegant.Ui.Button()
        Me.CHK_AutoKo = New Elegant.Ui.CheckBox()
        Me.RBTN_Insert = New Elegant.Ui.Button()
        Me.TXT_Ko = New Elegant.Ui.TextBox()
        Me.Label7 = New Elegant.Ui.Label()
        Me.TXT_OCR = New Elegant.Ui.TextBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.Label3 = New Elegant.Ui.Label()
        Me.TXTelev = New Elegant.Ui.TextBox()
        Me.Label2 = New Elegant.Ui.Label()
        Me.BTNok = New Elegant.Ui.Button()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_EditSPT = New Elegant.Ui.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_SPT = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_CPT = New Elegant.Ui.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_CPT = New System.Windows.Forms.ComboBox()
        Me.CHK_ApplySPTToBoring = New System.Windows.Forms.CheckBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CNTM_EditSoil.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox1.SuspendLayout()
        Me.EfgGroupBox2.SuspendLayout()
        Me.EfgGroupBox3.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'LISTsoils
        '
        Me.LISTsoils.Location = New System.Drawing.Point(289, 72)
        Me.LISTsoils.Name = "LISTsoils"
        Me.LISTsoils.Size = New System.Drawing.Size(80, 21)
        Me.LISTsoils.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.LISTsoils, "Select a soil type")
        '
        'BoringList
        '
        Me.BoringList.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.BoringList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BoringList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.BoringList.Location = New System.Drawing.Point(7, 16)
        Me.BoringList.Name = "BoringList"
        Me.BoringList.Size = New System.Drawing.Size(101, 340)
        Me.BoringList.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.BoringList, "List of available borings")
        '
        'CNTM_EditSoil
        '
        Me.CNTM_EditSoil.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditSoilPropertiesToolStripMenuItem})
        Me.CNTM_EditSoil.Name = "CNTM_EditSoil"
        Me.CNTM_EditSoil.Size = New System.Drawing.Size(172, 26)
        '
        'EditSoilPropertiesToolStripMenuItem
        '
        Me.EditSoilPropertiesToolStripMenuItem.Name = "EditSoilPropertiesToolStripMenuItem"
        Me.EditSoilPropertiesToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.EditSoilPropertiesToolStripMenuItem.Text = "Edit soil properties"
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowSorting = False
        Me.DataGrid1.CaptionText = "Enter Soil Layer Information"
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(7, 149)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.PreferredColumnWidth = 50
        Me.DataGrid1.Size = New System.Drawing.Size(278, 72)
        Me.DataGrid1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(3, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(423, 39)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "The x coordinate controls where the boring is shown in your design section view. " & _
            "Each design section uses one boring (soil strata). You can use a different boring" & _
            " on each design section."
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.BTN_CloneBoring)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_Delete)
        Me.EfgGroupBox1.Controls.Add(Me.RBTN_Add)
        Me.EfgGroupBox1.Controls.Add(Me.BoringList)
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(116, 493)
        Me.EfgGroupBox1.TabIndex = 26
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "Available Borings"
        '
        'BTN_CloneBoring
        '
        Me.BTN_CloneBoring.Id = "9cbd97d0-7b5a-49e6-b5f6-fb0965d3dc4e"
        Me.BTN_CloneBoring.Location = New System.Drawing.Point(7, 449)
        Me.BTN_CloneBoring.Name = "BTN_CloneBoring"
        Me.BTN_CloneBoring.Size = New System.Drawing.Size(101, 35)
        Me.BTN_CloneBoring.TabIndex = 13
        Me.BTN_CloneBoring.Text = "Clone Boring"
        '
        'RBTN_Delete
        '
        Me.RBTN_Delete.Id = "5d1f546f-dcec-4d47-89f1-2832bdcc55a9"
        Me.RBTN_Delete.Location = New System.Drawing.Point(7, 408)
        Me.RBTN_Delete.Name = "RBTN_Delete"
        Me.RBTN_Delete.Size = New System.Drawing.Size(101, 35)
        Me.RBTN_Delete.TabIndex = 12
        Me.RBTN_Delete.Text = "Delete Selected Boring (Stratigraphy)"
        Me.RBTN_Delete.WordWrap = True
        '
        'RBTN_Add
        '
        Me.RBTN_Add.Id = "c8673a2e-02f7-486f-b45b-b252c6bf7878"
        Me.RBTN_Add.Location = New System.Drawing.Point(7, 366)
        Me.RBTN_Add.Name = "RBTN_Add"
        Me.RBTN_Add.Size = New System.Drawing.Size(101, 35)
        Me.RBTN_Add.TabIndex = 11
        Me.RBTN_Add.Text = "Add New Boring"
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.Label1)
        Me.EfgGroupBox2.Controls.Add(Me.Label16)
        Me.EfgGroupBox2.Controls.Add(Me.Label15)
        Me.EfgGroupBox2.Controls.Add(Me.LAB_L3)
        Me.EfgGroupBox2.Controls.Add(Me.LAB_L2)
        Me.EfgGroupBox2.Controls.Add(Me.LAB_L1)
        Me.EfgGroupBox2.Controls.Add(Me.Label6)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_Z)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_Y)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_X)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_Name)
        Me.EfgGroupBox2.Controls.Add(Me.Label5)
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(128, 3)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(429, 103)
        Me.EfgGroupBox2.TabIndex = 27
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "1. General Boring Information - Coordinates"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(279, 44)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(10, 13)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "Z"
        Me.Label16.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(185, 44)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 13)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "Y"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(345, 44)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(20, 13)
        Me.LAB_L3.TabIndex = 8
        Me.LAB_L3.Text = "ft"
        Me.LAB_L3.Visible = False
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(247, 44)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(20, 13)
        Me.LAB_L2.TabIndex = 7
        Me.LAB_L2.Text = "ft"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(154, 44)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(20, 13)
        Me.LAB_L1.TabIndex = 6
        Me.LAB_L1.Text = "ft"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Coordinates X"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Z.Id = "cfcd1bd9-f40f-4236-9b26-01f1f65fe238"
        Me.TXT_Z.Location = New System.Drawing.Point(293, 40)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(49, 21)
        Me.TXT_Z.TabIndex = 4
        Me.TXT_Z.Text = "0"
        Me.TXT_Z.TextEditorWidth = 43
        Me.TXT_Z.Visible = False
        '
        'TXT_Y
        '
        Me.TXT_Y.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Y.Id = "538f5a9e-5b69-42e4-82ff-b7ce3bafe29a"
        Me.TXT_Y.Location = New System.Drawing.Point(195, 40)
        Me.TXT_Y.Name = "TXT_Y"
        Me.TXT_Y.Size = New System.Drawing.Size(49, 21)
        Me.TXT_Y.TabIndex = 3
        Me.TXT_Y.Text = "0"
        Me.TXT_Y.TextEditorWidth = 43
        '
        'TXT_X
        '
        Me.TXT_X.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_X.Id = "8505b5bd-e769-4b40-a099-8c346f1d8379"
        Me.TXT_X.Location = New System.Drawing.Point(102, 40)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(49, 21)
        Me.TXT_X.TabIndex = 2
        Me.TXT_X.Text = "0"
        Me.TXT_X.TextEditorWidth = 43
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "c546ba07-2939-4cc6-b1a6-065b62a8b2a3"
        Me.TXT_Name.Location = New System.Drawing.Point(81, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(288, 21)
        Me.TXT_Name.TabIndex = 1
        Me.TXT_Name.TextEditorWidth = 282
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(45, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Name"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'EfgGroupBox3
        '
        Me.EfgGroupBox3.Controls.Add(Me.DGV)
        Me.EfgGroupBox3.Controls.Add(Me.BTN_DeleteLayer)
        Me.EfgGroupBox3.Controls.Add(Me.CHK_AutoKo)
        Me.EfgGroupBox3.Controls.Add(Me.RBTN_Insert)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Ko)
        Me.EfgGroupBox3.Controls.Add(Me.Label7)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_OCR)
        Me.EfgGroupBox3.Controls.Add(Me.Label4)
        Me.EfgGroupBox3.Controls.Add(Me.Label3)
        Me.EfgGroupBox3.Controls.Add(Me.TXTelev)
        Me.EfgGroupBox3.Controls.Add(Me.Label2)
        Me.EfgGroupBox3.Controls.Add(Me.DataGrid1)
        Me.EfgGroupBox3.Controls.Add(Me.LISTsoils)
        Me.EfgGroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox3.Location = New System.Drawing.Point(130, 230)
        Me.EfgGroupBox3.Name = "EfgGroupBox3"
        Me.EfgGroupBox3.Size = New System.Drawing.Size(429, 266)
        Me.EfgGroupBox3.TabIndex = 28
        Me.EfgGroupBox3.TabStop = False
        Me.EfgGroupBox3.Text = "2. Boring Layers - Layer Elevations"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_EL, Me.COL_Stype, Me.COL_OCR, Me.COL_Ko, Me.COL_EDIT})
        Me.DGV.Location = New System.Drawing.Point(1, 18)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(422, 209)
        Me.DGV.TabIndex = 20
        '
        'COL_EL
        '
        Me.COL_EL.HeaderText = "Top Elev."
        Me.COL_EL.Name = "COL_EL"
        Me.COL_EL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_EL.Width = 70
        '
        'COL_Stype
        '
        Me.COL_Stype.HeaderText = "Soil type"
        Me.COL_Stype.Name = "COL_Stype"
        '
        'COL_OCR
        '
        Me.COL_OCR.HeaderText = "OCR"
        Me.COL_OCR.Name = "COL_OCR"
        Me.COL_OCR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_OCR.Width = 50
        '
        'COL_Ko
        '
        Me.COL_Ko.HeaderText = "Ko"
        Me.COL_Ko.Name = "COL_Ko"
        Me.COL_Ko.ReadOnly = True
        Me.COL_Ko.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Ko.Width = 50
        '
        'COL_EDIT
        '
        Me.COL_EDIT.HeaderText = "Edit"
        Me.COL_EDIT.Name = "COL_EDIT"
        Me.COL_EDIT.ReadOnly = True
        Me.COL_EDIT.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_EDIT.Text = "Edit"
        Me.COL_EDIT.Width = 60
        '
        'BTN_DeleteLayer
        '
        Me.BTN_DeleteLayer.Id = "93f5c26a-c1bf-4912-a8c5-56ab8a4b0eef"
        Me.BTN_DeleteLayer.Location = New System.Drawing.Point(117, 230)
        Me.BTN_DeleteLayer.Name = "BTN_DeleteLayer"
        Me.BTN_DeleteLayer.Size = New System.Drawing.Size(106, 35)
        Me.BTN_DeleteLayer.TabIndex = 19
        Me.BTN_DeleteLayer.Text = "Delete Layer"
        Me.BTN_DeleteLayer.WordWrap = True
        '
        'CHK_AutoKo
        '
        Me.CHK_AutoKo.Checked = True
        Me.CHK_AutoKo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_AutoKo.Id = "6eb52ca5-3c02-4772-a902-f221fbd526a0"
        Me.CHK_AutoKo.Location = New System.Drawing.Point(240, 230)
        Me.CHK_AutoKo.Name = "CHK_AutoKo"
        Me.CHK_AutoKo.Size = New System.Drawing.Size(129, 35)
        Me.CHK_AutoKo.TabIndex = 18
        Me.CHK_AutoKo.Text = "Auto-calculate Ko based on OCR"
        Me.CHK_AutoKo.Visible = False
        Me.CHK_AutoKo.WordWrap = True
        '
        'RBTN_Insert
        '
        Me.RBTN_Insert.Id = "2d76bc42-b4b1-469c-accd-a0d963e00c7e"
        Me.RBTN_Insert.Location = New System.Drawing.Point(7, 230)
        Me.RBTN_Insert.Name = "RBTN_Insert"
        Me.RBTN_Insert.Size = New System.Drawing.Size(106, 35)
        Me.RBTN_Insert.TabIndex = 17
        Me.RBTN_Insert.Text = "Insert Layer"
        Me.RBTN_Insert.WordWrap = True
        '
        'TXT_Ko
        '
        Me.TXT_Ko.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Ko.Id = "0435a94e-58b0-44f2-ad8e-a8d252881a0f"
        Me.TXT_Ko.Location = New System.Drawing.Point(289, 151)
        Me.TXT_Ko.Name = "TXT_Ko"
        Me.TXT_Ko.Size = New System.Drawing.Size(44, 21)
        Me.TXT_Ko.TabIndex = 12
        Me.TXT_Ko.TextEditorWidth = 38
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(289, 138)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Ko"
        '
        'TXT_OCR
        '
        Me.TXT_OCR.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_OCR.Id = "4fc0f2eb-390f-407d-b039-d24247de0dd8"
        Me.TXT_OCR.Location = New System.Drawing.Point(289, 112)
        Me.TXT_OCR.Name = "TXT_OCR"
        Me.TXT_OCR.Size = New System.Drawing.Size(44, 21)
        Me.TXT_OCR.TabIndex = 10
        Me.TXT_OCR.TextEditorWidth = 38
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(289, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "OCR"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(289, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Soil Type"
        '
        'TXTelev
        '
        Me.TXTelev.BackColor = System.Drawing.SystemColors.Window
        Me.TXTelev.Id = "be777335-b87e-40f2-8146-ce72c7194fbd"
        Me.TXTelev.Location = New System.Drawing.Point(289, 32)
        Me.TXTelev.Name = "TXTelev"
        Me.TXTelev.Size = New System.Drawing.Size(80, 21)
        Me.TXTelev.TabIndex = 2
        Me.TXTelev.TextEditorWidth = 74
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(289, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Layer Elevation"
        '
        'BTNok
        '
        Me.BTNok.Id = "6bd3a5bf-8685-4adb-8905-540ac728d91c"
        Me.BTNok.Location = New System.Drawing.Point(394, 501)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 23)
        Me.BTNok.TabIndex = 29
        Me.BTNok.Text = "OK"
        Me.BTNok.WordWrap = True
        '
        'BTNcancel
        '
        Me.BTNcancel.Id = "27372e62-b844-4c0a-9039-820c0eed90db"
        Me.BTNcancel.Location = New System.Drawing.Point(472, 501)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNcancel.TabIndex = 30
        Me.BTNcancel.Text = "Cancel"
        Me.BTNcancel.WordWrap = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_ApplySPTToBoring)
        Me.GroupBox1.Controls.Add(Me.BTN_EditSPT)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.CBX_SPT)
        Me.GroupBox1.Location = New System.Drawing.Point(129, 107)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(431, 64)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SPT Data Option (Applies to Design Section)"
        '
        'BTN_EditSPT
        '
        Me.BTN_EditSPT.Id = "042e4c63-e400-49b2-8d18-a03d5bfbf7e7"
        Me.BTN_EditSPT.Location = New System.Drawing.Point(242, 17)
        Me.BTN_EditSPT.Name = "BTN_EditSPT"
        Me.BTN_EditSPT.Size = New System.Drawing.Size(151, 23)
        Me.BTN_EditSPT.TabIndex = 18
        Me.BTN_EditSPT.Text = "Add edit SPT records"
        Me.BTN_EditSPT.WordWrap = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 21)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "SPT Record"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SPT
        '
        Me.CBX_SPT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SPT.FormattingEnabled = True
        Me.CBX_SPT.Location = New System.Drawing.Point(101, 19)
        Me.CBX_SPT.Name = "CBX_SPT"
        Me.CBX_SPT.Size = New System.Drawing.Size(137, 21)
        Me.CBX_SPT.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_CPT)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.CBX_CPT)
        Me.GroupBox2.Location = New System.Drawing.Point(128, 177)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(431, 47)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "CPT Record Option (Applies to Design Section)"
        '
        'BTN_CPT
        '
        Me.BTN_CPT.Id = "138ed6cf-69c7-451b-a1cf-b4d1f9a6e1c8"
        Me.BTN_CPT.Location = New System.Drawing.Point(242, 17)
        Me.BTN_CPT.Name = "BTN_CPT"
        Me.BTN_CPT.Size = New System.Drawing.Size(151, 23)
        Me.BTN_CPT.TabIndex = 18
        Me.BTN_CPT.Text = "Add edit CPT records"
        Me.BTN_CPT.WordWrap = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 21)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "CPT Record"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CPT
        '
        Me.CBX_CPT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CPT.FormattingEnabled = True
        Me.CBX_CPT.Location = New System.Drawing.Point(101, 19)
        Me.CBX_CPT.Name = "CBX_CPT"
        Me.CBX_CPT.Size = New System.Drawing.Size(137, 21)
        Me.CBX_CPT.TabIndex = 0
        '
        'CHK_ApplySPTToBoring
        '
        Me.CHK_ApplySPTToBoring.AutoSize = True
        Me.CHK_ApplySPTToBoring.Checked = True
        Me.CHK_ApplySPTToBoring.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ApplySPTToBoring.Location = New System.Drawing.Point(35, 43)
        Me.CHK_ApplySPTToBoring.Name = "CHK_ApplySPTToBoring"
        Me.CHK_ApplySPTToBoring.Size = New System.Drawing.Size(250, 17)
        Me.CHK_ApplySPTToBoring.TabIndex = 19
        Me.CHK_ApplySPTToBoring.Text = "Pass same SPT log to boring (3D visualizations)"
        Me.CHK_ApplySPTToBoring.UseVisualStyleBackColor = True
        '
        'LayerData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(567, 531)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BTNcancel)
        Me.Controls.Add(Me.EfgGroupBox3)
        Me.Controls.Add(Me.BTNok)
        Me.Controls.Add(Me.EfgGroupBox2)
        Me.Controls.Add(Me.EfgGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LayerData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Soil Layers"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CNTM_EditSoil.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.EfgGroupBox2.ResumeLayout(False)
        Me.EfgGroupBox2.PerformLayout()
        Me.EfgGroupBox3.ResumeLayout(False)
        Me.EfgGroupBox3.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
