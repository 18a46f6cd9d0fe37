Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_CustomGraphData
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
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_Import = New Elegant.Ui.Button()
        Me.BTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CHK_GraphIsActive = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_Wall = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_DesignSection = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BTN_Insert_L = New Elegant.Ui.Button()
        Me.DGR_L = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CHK_UseArrows = New System.Windows.Forms.CheckBox()
        Me.CHK_FillSeries = New System.Windows.Forms.CheckBox()
        Me.CHK_UseBackColor = New System.Windows.Forms.CheckBox()
        Me.BTN_FreeColor = New System.Windows.Forms.Button()
        Me.BTN_FixColor = New System.Windows.Forms.Button()
        Me.CBX_MarkerStyle = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_Width = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_ShortDescribe = New System.Windows.Forms.TextBox()
        Me.CBX_Type = New System.Windows.Forms.ComboBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox8.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGR_L, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.TXT_Pr1)
        Me.GroupBox8.Controls.Add(Me.RB_PrestALL)
        Me.GroupBox8.Controls.Add(Me.TXT_Pr2)
        Me.GroupBox8.Controls.Add(Me.RB_PrestFromTo)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(127, 420)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(465, 44)
        Me.GroupBox8.TabIndex = 51
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Activate on stages"
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Enabled = False
        Me.TXT_Pr1.Location = New System.Drawing.Point(333, 18)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Location = New System.Drawing.Point(6, 19)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(80, 18)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.Text = "All Stages"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Enabled = False
        Me.TXT_Pr2.Location = New System.Drawing.Point(405, 18)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Checked = True
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(253, 19)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 18)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.TabStop = True
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Id = "04ab41b3-05b1-4e29-8eda-f5ab03d20191"
        Me.Panel1.Location = New System.Drawing.Point(0, 464)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(592, 22)
        Me.Panel1.TabIndex = 50
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "d4b7dff3-d1bc-43c4-bcd1-047eeb7da304"
        Me.BTNOk.Location = New System.Drawing.Point(419, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 22)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Id = "17a4a173-5dd8-469d-b74a-a6b16e9321f3"
        Me.Panel2.Location = New System.Drawing.Point(494, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 22)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "0f49c2cb-f750-4703-810e-093352d59f4b"
        Me.BTNCancel.Location = New System.Drawing.Point(517, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 22)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.BTN_Import)
        Me.GroupBox1.Controls.Add(Me.BTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(127, 464)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Available graphs"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LST)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(121, 338)
        Me.Panel3.TabIndex = 21
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(121, 329)
        Me.LST.TabIndex = 17
        '
        'BTN_Import
        '
        Me.BTN_Import.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Import.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Import.Id = "e5ddc5b8-02a9-4134-82d3-0dbb2fe9cd24"
        Me.BTN_Import.Location = New System.Drawing.Point(3, 354)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(121, 43)
        Me.BTN_Import.TabIndex = 50
        Me.BTN_Import.Text = "Import from csv file"
        Me.BTN_Import.WordWrap = True
        '
        'BTN_New1
        '
        Me.BTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_New1.Id = "d97032d3-0dcc-47e6-9a58-a68397164cdb"
        Me.BTN_New1.Location = New System.Drawing.Point(3, 397)
        Me.BTN_New1.Name = "BTN_New1"
        Me.BTN_New1.Size = New System.Drawing.Size(121, 32)
        Me.BTN_New1.TabIndex = 19
        Me.BTN_New1.Text = "Create new graph"
        Me.BTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "c6bf9540-7510-4056-81cd-ebe38d92f4d7"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 429)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(121, 32)
        Me.RBTN_Delete1.TabIndex = 20
        Me.RBTN_Delete1.Text = "Delete current graph"
        Me.RBTN_Delete1.WordWrap = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox5)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(127, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(465, 156)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Graph decription"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CHK_GraphIsActive)
        Me.GroupBox5.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.CBX_Wall)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.CBX_DesignSection)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 56)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(459, 106)
        Me.GroupBox5.TabIndex = 46
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "2. Applies to design section and wall"
        '
        'CHK_GraphIsActive
        '
        Me.CHK_GraphIsActive.AutoSize = True
        Me.CHK_GraphIsActive.Location = New System.Drawing.Point(6, 74)
        Me.CHK_GraphIsActive.Name = "CHK_GraphIsActive"
        Me.CHK_GraphIsActive.Size = New System.Drawing.Size(97, 17)
        Me.CHK_GraphIsActive.TabIndex = 62
        Me.CHK_GraphIsActive.Text = "Graph is active"
        Me.CHK_GraphIsActive.UseVisualStyleBackColor = True
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(227, 72)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(223, 20)
        Me.DateTimePicker1.TabIndex = 50
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(68, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 20)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Data is relating to wall"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Wall
        '
        Me.CBX_Wall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Wall.FormattingEnabled = True
        Me.CBX_Wall.Location = New System.Drawing.Point(225, 44)
        Me.CBX_Wall.Name = "CBX_Wall"
        Me.CBX_Wall.Size = New System.Drawing.Size(225, 21)
        Me.CBX_Wall.TabIndex = 48
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 20)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Design section"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DesignSection
        '
        Me.CBX_DesignSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DesignSection.FormattingEnabled = True
        Me.CBX_DesignSection.Location = New System.Drawing.Point(189, 17)
        Me.CBX_DesignSection.Name = "CBX_DesignSection"
        Me.CBX_DesignSection.Size = New System.Drawing.Size(261, 21)
        Me.CBX_DesignSection.TabIndex = 46
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_Name)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(459, 40)
        Me.GroupBox4.TabIndex = 45
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "1. Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(453, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_Insert_L)
        Me.GroupBox3.Controls.Add(Me.DGR_L)
        Me.GroupBox3.Controls.Add(Me.GroupBox6)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(127, 156)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(465, 264)
        Me.GroupBox3.TabIndex = 54
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Data"
        '
        'BTN_Insert_L
        '
        Me.BTN_Insert_L.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Insert_L.Id = "a1da3f45-ec34-45fd-972a-2caf49d90593"
        Me.BTN_Insert_L.Location = New System.Drawing.Point(3, 238)
        Me.BTN_Insert_L.Name = "BTN_Insert_L"
        Me.BTN_Insert_L.Size = New System.Drawing.Size(244, 23)
        Me.BTN_Insert_L.TabIndex = 3
        Me.BTN_Insert_L.Text = "Insert new point"
        '
        'DGR_L
        '
        Me.DGR_L.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.DGR_L.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_L.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Z})
        Me.DGR_L.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_L.Location = New System.Drawing.Point(3, 16)
        Me.DGR_L.Name = "DGR_L"
        Me.DGR_L.RowHeadersWidth = 60
        Me.DGR_L.Size = New System.Drawing.Size(244, 245)
        Me.DGR_L.TabIndex = 1
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "Elev."
        Me.COL_X.MinimumWidth = 30
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_X.Width = 60
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "Value"
        Me.COL_Z.MinimumWidth = 30
        Me.COL_Z.Name = "COL_Z"
        Me.COL_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Z.Width = 60
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_UseArrows)
        Me.GroupBox6.Controls.Add(Me.CHK_FillSeries)
        Me.GroupBox6.Controls.Add(Me.CHK_UseBackColor)
        Me.GroupBox6.Controls.Add(Me.BTN_FreeColor)
        Me.GroupBox6.Controls.Add(Me.BTN_FixColor)
        Me.GroupBox6.Controls.Add(Me.CBX_MarkerStyle)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.CBX_Width)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.TXT_ShortDescribe)
        Me.GroupBox6.Controls.Add(Me.CBX_Type)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox6.Location = New System.Drawing.Point(247, 16)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(215, 245)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Data type"
        '
        'CHK_UseArrows
        '
        Me.CHK_UseArrows.AutoSize = True
        Me.CHK_UseArrows.Location = New System.Drawing.Point(7, 222)
        Me.CHK_UseArrows.Name = "CHK_UseArrows"
        Me.CHK_UseArrows.Size = New System.Drawing.Size(120, 17)
        Me.CHK_UseArrows.TabIndex = 61
        Me.CHK_UseArrows.Text = "Use arrows in graph"
        Me.CHK_UseArrows.UseVisualStyleBackColor = True
        '
        'CHK_FillSeries
        '
        Me.CHK_FillSeries.AutoSize = True
        Me.CHK_FillSeries.Location = New System.Drawing.Point(7, 200)
        Me.CHK_FillSeries.Name = "CHK_FillSeries"
        Me.CHK_FillSeries.Size = New System.Drawing.Size(68, 17)
        Me.CHK_FillSeries.TabIndex = 60
        Me.CHK_FillSeries.Text = "Fill graph"
        Me.CHK_FillSeries.UseVisualStyleBackColor = True
        '
        'CHK_UseBackColor
        '
        Me.CHK_UseBackColor.AutoSize = True
        Me.CHK_UseBackColor.Location = New System.Drawing.Point(6, 174)
        Me.CHK_UseBackColor.Name = "CHK_UseBackColor"
        Me.CHK_UseBackColor.Size = New System.Drawing.Size(95, 17)
        Me.CHK_UseBackColor.TabIndex = 59
        Me.CHK_UseBackColor.Text = "Use backcolor"
        Me.CHK_UseBackColor.UseVisualStyleBackColor = True
        '
        'BTN_FreeColor
        '
        Me.BTN_FreeColor.ForeColor = System.Drawing.Color.Red
        Me.BTN_FreeColor.Location = New System.Drawing.Point(108, 171)
        Me.BTN_FreeColor.Name = "BTN_FreeColor"
        Me.BTN_FreeColor.Size = New System.Drawing.Size(101, 24)
        Me.BTN_FreeColor.TabIndex = 58
        Me.BTN_FreeColor.Text = "Backcolor"
        Me.BTN_FreeColor.Visible = False
        '
        'BTN_FixColor
        '
        Me.BTN_FixColor.Location = New System.Drawing.Point(108, 143)
        Me.BTN_FixColor.Name = "BTN_FixColor"
        Me.BTN_FixColor.Size = New System.Drawing.Size(99, 24)
        Me.BTN_FixColor.TabIndex = 57
        Me.BTN_FixColor.Text = "Forecolor"
        '
        'CBX_MarkerStyle
        '
        Me.CBX_MarkerStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MarkerStyle.FormattingEnabled = True
        Me.CBX_MarkerStyle.Items.AddRange(New Object() {"No marker", "Cross", "X-Mark", "Rectangle ", "Circle", "Triangle"})
        Me.CBX_MarkerStyle.Location = New System.Drawing.Point(81, 120)
        Me.CBX_MarkerStyle.Name = "CBX_MarkerStyle"
        Me.CBX_MarkerStyle.Size = New System.Drawing.Size(123, 21)
        Me.CBX_MarkerStyle.TabIndex = 56
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(7, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 20)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Markers"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Width
        '
        Me.CBX_Width.FormattingEnabled = True
        Me.CBX_Width.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.CBX_Width.Location = New System.Drawing.Point(155, 90)
        Me.CBX_Width.Name = "CBX_Width"
        Me.CBX_Width.Size = New System.Drawing.Size(49, 21)
        Me.CBX_Width.TabIndex = 54
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(44, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 20)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Line width"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(201, 20)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Short description"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ShortDescribe
        '
        Me.TXT_ShortDescribe.Location = New System.Drawing.Point(3, 65)
        Me.TXT_ShortDescribe.Name = "TXT_ShortDescribe"
        Me.TXT_ShortDescribe.Size = New System.Drawing.Size(203, 20)
        Me.TXT_ShortDescribe.TabIndex = 50
        '
        'CBX_Type
        '
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Items.AddRange(New Object() {"Wall deflection", "Soil inclinometer"})
        Me.CBX_Type.Location = New System.Drawing.Point(6, 19)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(198, 21)
        Me.CBX_Type.TabIndex = 49
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_CustomGraphData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(592, 486)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FRM_CustomGraphData"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Custom graph data"
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGR_L, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_Import As Elegant.Ui.Button
    Friend WithEvents BTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_DesignSection As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_Wall As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DGR_L As System.Windows.Forms.DataGridView
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_ShortDescribe As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents CBX_MarkerStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_Width As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BTN_FreeColor As System.Windows.Forms.Button
    Friend WithEvents BTN_FixColor As System.Windows.Forms.Button
    Friend WithEvents CHK_UseBackColor As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_UseArrows As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_FillSeries As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_GraphIsActive As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_Insert_L As Elegant.Ui.Button
End Class
End Namespace
