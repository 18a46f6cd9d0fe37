Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BearingPlates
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_BearingPlates))
        Me.GRB_Type = New System.Windows.Forms.GroupBox
        Me.Rbtn_Steel = New Elegant.Ui.RadioButton
        Me.Rbtn_Conc = New Elegant.Ui.RadioButton
        Me.BTNCancel = New Elegant.Ui.Button
        Me.LAB_b = New System.Windows.Forms.Label
        Me.Txt_b = New System.Windows.Forms.TextBox
        Me.Lbl_b = New Elegant.Ui.Label
        Me.GRB_Name = New System.Windows.Forms.GroupBox
        Me.TXT_Name = New System.Windows.Forms.TextBox
        Me.BTN_Import = New Elegant.Ui.Button
        Me.RBTN_New1 = New Elegant.Ui.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LST_BPlates = New System.Windows.Forms.ListBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RBTN_Delete1 = New Elegant.Ui.Button
        Me.GRB_Mat = New System.Windows.Forms.GroupBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label41 = New System.Windows.Forms.Label
        Me.CBX_Fc = New System.Windows.Forms.ComboBox
        Me.LAB_Fc1 = New System.Windows.Forms.Label
        Me.CBX_ConcMat = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.CBX_SteelMat = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.LAB_E2 = New System.Windows.Forms.Label
        Me.LAB_Fc2 = New System.Windows.Forms.Label
        Me.TXT_fy = New System.Windows.Forms.ComboBox
        Me.TXT_Efree = New System.Windows.Forms.TextBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GRB_Properties = New System.Windows.Forms.GroupBox
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox
        Me.CHK_HasOpening = New System.Windows.Forms.CheckBox
        Me.PAN_HOLE = New System.Windows.Forms.Panel
        Me.Label4 = New Elegant.Ui.Label
        Me.TXT_Dopen = New System.Windows.Forms.TextBox
        Me.LAB_Dopen = New System.Windows.Forms.Label
        Me.Label3 = New Elegant.Ui.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.LAB_Btop = New System.Windows.Forms.Label
        Me.TXT_Btop = New System.Windows.Forms.TextBox
        Me.Label1 = New Elegant.Ui.Label
        Me.LAB_t = New System.Windows.Forms.Label
        Me.Txt_t = New System.Windows.Forms.TextBox
        Me.Lbl_Ec = New Elegant.Ui.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.BTNOk = New Elegant.Ui.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_ResetUS = New Elegant.Ui.Button
        Me.GRB_Type.SuspendLayout()
        Me.GRB_Name.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_Mat.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GRB_Properties.SuspendLayout()
        Me.PAN_HOLE.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GRB_Type
        '
        Me.GRB_Type.Controls.Add(Me.Rbtn_Steel)
        Me.GRB_Type.Controls.Add(Me.Rbtn_Conc)
        Me.GRB_Type.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Type.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Type.Location = New System.Drawing.Point(3, 48)
        Me.GRB_Type.Name = "GRB_Type"
        Me.GRB_Type.Size = New System.Drawing.Size(354, 42)
        Me.GRB_Type.TabIndex = 58
        Me.GRB_Type.TabStop = False
        Me.GRB_Type.Text = "2. Type"
        '
        'Rbtn_Steel
        '
        Me.Rbtn_Steel.Id = "a0dd2e6b-71bc-4521-a4c9-3bc93b7f4d84"
        Me.Rbtn_Steel.Location = New System.Drawing.Point(164, 16)
        Me.Rbtn_Steel.Name = "Rbtn_Steel"
        Me.Rbtn_Steel.RadioGroupName = "stl"
        Me.Rbtn_Steel.Size = New System.Drawing.Size(102, 16)
        Me.Rbtn_Steel.TabIndex = 1
        Me.Rbtn_Steel.Text = "Steel Plate"
        '
        'Rbtn_Conc
        '
        Me.Rbtn_Conc.Id = "663f533b-4970-4001-87b1-51240f4dd6ed"
        Me.Rbtn_Conc.Location = New System.Drawing.Point(15, 16)
        Me.Rbtn_Conc.Name = "Rbtn_Conc"
        Me.Rbtn_Conc.RadioGroupName = "stl"
        Me.Rbtn_Conc.Size = New System.Drawing.Size(102, 16)
        Me.Rbtn_Conc.TabIndex = 0
        Me.Rbtn_Conc.Text = "Concrete Plate"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "0deb78a6-bf8e-4892-a649-8f09f2a0491b"
        Me.BTNCancel.Location = New System.Drawing.Point(412, 346)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 29)
        Me.BTNCancel.TabIndex = 60
        Me.BTNCancel.Text = "Cancel"
        '
        'LAB_b
        '
        Me.LAB_b.Location = New System.Drawing.Point(161, 17)
        Me.LAB_b.Name = "LAB_b"
        Me.LAB_b.Size = New System.Drawing.Size(24, 16)
        Me.LAB_b.TabIndex = 72
        Me.LAB_b.Text = "in"
        '
        'Txt_b
        '
        Me.Txt_b.Location = New System.Drawing.Point(97, 14)
        Me.Txt_b.Name = "Txt_b"
        Me.Txt_b.Size = New System.Drawing.Size(59, 20)
        Me.Txt_b.TabIndex = 20
        '
        'Lbl_b
        '
        Me.Lbl_b.Location = New System.Drawing.Point(11, 17)
        Me.Lbl_b.Name = "Lbl_b"
        Me.Lbl_b.Size = New System.Drawing.Size(82, 16)
        Me.Lbl_b.TabIndex = 0
        Me.Lbl_b.Text = "Size or height"
        Me.Lbl_b.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Name
        '
        Me.GRB_Name.Controls.Add(Me.TXT_Name)
        Me.GRB_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Name.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Name.Location = New System.Drawing.Point(3, 3)
        Me.GRB_Name.Name = "GRB_Name"
        Me.GRB_Name.Size = New System.Drawing.Size(354, 45)
        Me.GRB_Name.TabIndex = 57
        Me.GRB_Name.TabStop = False
        Me.GRB_Name.Text = "1. Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(348, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'BTN_Import
        '
        Me.BTN_Import.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Import.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Import.Id = "f4fcb0f2-2a63-4fbd-ac5d-a037726c0d5d"
        Me.BTN_Import.Location = New System.Drawing.Point(3, 232)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(119, 43)
        Me.BTN_Import.TabIndex = 53
        Me.BTN_Import.Text = "Import from database"
        Me.BTN_Import.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "208cc972-68ba-4ba4-9de1-c0860878c7b6"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 275)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(119, 32)
        Me.RBTN_New1.TabIndex = 51
        Me.RBTN_New1.Text = "Add New Section"
        Me.RBTN_New1.WordWrap = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "SteelStrip2Jpg.jpg")
        Me.ImageList1.Images.SetKeyName(1, "SteelGrid2Jpg.jpg")
        '
        'LST_BPlates
        '
        Me.LST_BPlates.FormattingEnabled = True
        Me.LST_BPlates.Location = New System.Drawing.Point(2, 16)
        Me.LST_BPlates.Name = "LST_BPlates"
        Me.LST_BPlates.Size = New System.Drawing.Size(119, 212)
        Me.LST_BPlates.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Import)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Controls.Add(Me.LST_BPlates)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 342)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sections"
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "904c0d26-3cae-4a4d-9522-64062b315c58"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 307)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(119, 32)
        Me.RBTN_Delete1.TabIndex = 52
        Me.RBTN_Delete1.Text = "Delete Selected Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'GRB_Mat
        '
        Me.GRB_Mat.Controls.Add(Me.Panel3)
        Me.GRB_Mat.Controls.Add(Me.Panel2)
        Me.GRB_Mat.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Mat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Mat.Location = New System.Drawing.Point(3, 90)
        Me.GRB_Mat.Name = "GRB_Mat"
        Me.GRB_Mat.Size = New System.Drawing.Size(354, 80)
        Me.GRB_Mat.TabIndex = 61
        Me.GRB_Mat.TabStop = False
        Me.GRB_Mat.Text = "3. Materials"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label41)
        Me.Panel3.Controls.Add(Me.CBX_Fc)
        Me.Panel3.Controls.Add(Me.LAB_Fc1)
        Me.Panel3.Controls.Add(Me.CBX_ConcMat)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 77)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(348, 55)
        Me.Panel3.TabIndex = 64
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(47, 8)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 16)
        Me.Label41.TabIndex = 90
        Me.Label41.Text = "Concrete mat."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Fc
        '
        Me.CBX_Fc.Enabled = False
        Me.CBX_Fc.Items.AddRange(New Object() {"3", "4", "5", "6"})
        Me.CBX_Fc.Location = New System.Drawing.Point(36, 29)
        Me.CBX_Fc.Name = "CBX_Fc"
        Me.CBX_Fc.Size = New System.Drawing.Size(65, 21)
        Me.CBX_Fc.TabIndex = 88
        Me.CBX_Fc.Text = "4"
        '
        'LAB_Fc1
        '
        Me.LAB_Fc1.Location = New System.Drawing.Point(103, 29)
        Me.LAB_Fc1.Name = "LAB_Fc1"
        Me.LAB_Fc1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fc1.TabIndex = 87
        Me.LAB_Fc1.Text = "ksi"
        '
        'CBX_ConcMat
        '
        Me.CBX_ConcMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConcMat.FormattingEnabled = True
        Me.CBX_ConcMat.Location = New System.Drawing.Point(135, 4)
        Me.CBX_ConcMat.Name = "CBX_ConcMat"
        Me.CBX_ConcMat.Size = New System.Drawing.Size(116, 21)
        Me.CBX_ConcMat.TabIndex = 89
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 16)
        Me.Label16.TabIndex = 86
        Me.Label16.Text = "fc'"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label44)
        Me.Panel2.Controls.Add(Me.CBX_SteelMat)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.LAB_E2)
        Me.Panel2.Controls.Add(Me.LAB_Fc2)
        Me.Panel2.Controls.Add(Me.TXT_fy)
        Me.Panel2.Controls.Add(Me.TXT_Efree)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(348, 61)
        Me.Panel2.TabIndex = 63
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(146, 33)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(13, 16)
        Me.Label13.TabIndex = 88
        Me.Label13.Text = "E"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(13, 9)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(116, 18)
        Me.Label44.TabIndex = 87
        Me.Label44.Text = "Steel mat."
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SteelMat
        '
        Me.CBX_SteelMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SteelMat.FormattingEnabled = True
        Me.CBX_SteelMat.Location = New System.Drawing.Point(134, 9)
        Me.CBX_SteelMat.Name = "CBX_SteelMat"
        Me.CBX_SteelMat.Size = New System.Drawing.Size(116, 21)
        Me.CBX_SteelMat.TabIndex = 86
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(19, 33)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 16)
        Me.Label11.TabIndex = 81
        Me.Label11.Text = "fy"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_E2
        '
        Me.LAB_E2.Location = New System.Drawing.Point(214, 33)
        Me.LAB_E2.Name = "LAB_E2"
        Me.LAB_E2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_E2.TabIndex = 84
        Me.LAB_E2.Text = "ksi"
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(101, 33)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(39, 16)
        Me.LAB_Fc2.TabIndex = 82
        Me.LAB_Fc2.Text = "ksi"
        '
        'TXT_fy
        '
        Me.TXT_fy.Enabled = False
        Me.TXT_fy.Items.AddRange(New Object() {"60", "75", "120", "150", "270"})
        Me.TXT_fy.Location = New System.Drawing.Point(35, 31)
        Me.TXT_fy.Name = "TXT_fy"
        Me.TXT_fy.Size = New System.Drawing.Size(64, 21)
        Me.TXT_fy.TabIndex = 85
        Me.TXT_fy.Text = "270"
        '
        'TXT_Efree
        '
        Me.TXT_Efree.Enabled = False
        Me.TXT_Efree.Location = New System.Drawing.Point(166, 32)
        Me.TXT_Efree.Name = "TXT_Efree"
        Me.TXT_Efree.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Efree.TabIndex = 83
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GRB_Properties)
        Me.TabPage1.Controls.Add(Me.GRB_Mat)
        Me.TabPage1.Controls.Add(Me.GRB_Type)
        Me.TabPage1.Controls.Add(Me.GRB_Name)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(360, 316)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'GRB_Properties
        '
        Me.GRB_Properties.Controls.Add(Me.CBX_TYPE)
        Me.GRB_Properties.Controls.Add(Me.CHK_HasOpening)
        Me.GRB_Properties.Controls.Add(Me.PAN_HOLE)
        Me.GRB_Properties.Controls.Add(Me.Panel4)
        Me.GRB_Properties.Controls.Add(Me.LAB_t)
        Me.GRB_Properties.Controls.Add(Me.Txt_t)
        Me.GRB_Properties.Controls.Add(Me.Lbl_Ec)
        Me.GRB_Properties.Controls.Add(Me.LAB_b)
        Me.GRB_Properties.Controls.Add(Me.Txt_b)
        Me.GRB_Properties.Controls.Add(Me.Lbl_b)
        Me.GRB_Properties.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Properties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Properties.Location = New System.Drawing.Point(3, 170)
        Me.GRB_Properties.Name = "GRB_Properties"
        Me.GRB_Properties.Size = New System.Drawing.Size(354, 140)
        Me.GRB_Properties.TabIndex = 59
        Me.GRB_Properties.TabStop = False
        Me.GRB_Properties.Text = "4. Properties"
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Square", "Rectangular"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(208, 13)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(116, 21)
        Me.CBX_TYPE.TabIndex = 103
        '
        'CHK_HasOpening
        '
        Me.CHK_HasOpening.Location = New System.Drawing.Point(9, 98)
        Me.CHK_HasOpening.Name = "CHK_HasOpening"
        Me.CHK_HasOpening.Size = New System.Drawing.Size(155, 34)
        Me.CHK_HasOpening.TabIndex = 102
        Me.CHK_HasOpening.Text = "Plate has opening"
        Me.CHK_HasOpening.UseVisualStyleBackColor = True
        '
        'PAN_HOLE
        '
        Me.PAN_HOLE.Controls.Add(Me.Label4)
        Me.PAN_HOLE.Controls.Add(Me.TXT_Dopen)
        Me.PAN_HOLE.Controls.Add(Me.LAB_Dopen)
        Me.PAN_HOLE.Controls.Add(Me.Label3)
        Me.PAN_HOLE.Location = New System.Drawing.Point(175, 91)
        Me.PAN_HOLE.Name = "PAN_HOLE"
        Me.PAN_HOLE.Size = New System.Drawing.Size(179, 50)
        Me.PAN_HOLE.TabIndex = 101
        Me.PAN_HOLE.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(14, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 15)
        Me.Label4.TabIndex = 99
        Me.Label4.Text = "Diameter"
        '
        'TXT_Dopen
        '
        Me.TXT_Dopen.Location = New System.Drawing.Point(91, 15)
        Me.TXT_Dopen.Name = "TXT_Dopen"
        Me.TXT_Dopen.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Dopen.TabIndex = 97
        '
        'LAB_Dopen
        '
        Me.LAB_Dopen.Location = New System.Drawing.Point(150, 18)
        Me.LAB_Dopen.Name = "LAB_Dopen"
        Me.LAB_Dopen.Size = New System.Drawing.Size(24, 16)
        Me.LAB_Dopen.TabIndex = 98
        Me.LAB_Dopen.Text = "in"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(14, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 15)
        Me.Label3.TabIndex = 96
        Me.Label3.Text = "Opening hole"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LAB_Btop)
        Me.Panel4.Controls.Add(Me.TXT_Btop)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Location = New System.Drawing.Point(6, 47)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(179, 38)
        Me.Panel4.TabIndex = 100
        '
        'LAB_Btop
        '
        Me.LAB_Btop.Location = New System.Drawing.Point(155, 8)
        Me.LAB_Btop.Name = "LAB_Btop"
        Me.LAB_Btop.Size = New System.Drawing.Size(20, 15)
        Me.LAB_Btop.TabIndex = 100
        Me.LAB_Btop.Text = "in"
        '
        'TXT_Btop
        '
        Me.TXT_Btop.Location = New System.Drawing.Point(91, 5)
        Me.TXT_Btop.Name = "TXT_Btop"
        Me.TXT_Btop.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Btop.TabIndex = 99
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 15)
        Me.Label1.TabIndex = 97
        Me.Label1.Text = "Top Plate Width"
        '
        'LAB_t
        '
        Me.LAB_t.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_t.Location = New System.Drawing.Point(330, 55)
        Me.LAB_t.Name = "LAB_t"
        Me.LAB_t.Size = New System.Drawing.Size(24, 16)
        Me.LAB_t.TabIndex = 89
        Me.LAB_t.Text = "in"
        '
        'Txt_t
        '
        Me.Txt_t.Location = New System.Drawing.Point(265, 52)
        Me.Txt_t.Name = "Txt_t"
        Me.Txt_t.Size = New System.Drawing.Size(59, 20)
        Me.Txt_t.TabIndex = 88
        '
        'Lbl_Ec
        '
        Me.Lbl_Ec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_Ec.Location = New System.Drawing.Point(188, 58)
        Me.Lbl_Ec.Name = "Lbl_Ec"
        Me.Lbl_Ec.Size = New System.Drawing.Size(74, 14)
        Me.Lbl_Ec.TabIndex = 87
        Me.Lbl_Ec.Text = "Thickness t"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(125, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(368, 342)
        Me.TabControl1.TabIndex = 3
        '
        'BTNOk
        '
        Me.BTNOk.Id = "7d596625-f709-4efe-bcea-253659c4f0f7"
        Me.BTNOk.Location = New System.Drawing.Point(331, 346)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(67, 29)
        Me.BTNOk.TabIndex = 59
        Me.BTNOk.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(4, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(493, 342)
        Me.Panel1.TabIndex = 61
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTN_ResetUS
        '
        Me.BTN_ResetUS.Id = "aa9d6689-93a8-426e-b78b-e8d058408c51"
        Me.BTN_ResetUS.Location = New System.Drawing.Point(7, 346)
        Me.BTN_ResetUS.Name = "BTN_ResetUS"
        Me.BTN_ResetUS.Size = New System.Drawing.Size(209, 29)
        Me.BTN_ResetUS.TabIndex = 62
        Me.BTN_ResetUS.Text = "Reset all plates to standard US"
        '
        'FRM_BearingPlates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(495, 384)
        Me.Controls.Add(Me.BTN_ResetUS)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BearingPlates"
        Me.ShowIcon = False
        Me.Text = "Bearing Plates - Properties"
        Me.GRB_Type.ResumeLayout(False)
        Me.GRB_Name.ResumeLayout(False)
        Me.GRB_Name.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_Mat.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GRB_Properties.ResumeLayout(False)
        Me.GRB_Properties.PerformLayout()
        Me.PAN_HOLE.ResumeLayout(False)
        Me.PAN_HOLE.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRB_Type As System.Windows.Forms.GroupBox
    Friend WithEvents Rbtn_Steel As Elegant.Ui.RadioButton
    Friend WithEvents Rbtn_Conc As Elegant.Ui.RadioButton
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents LAB_b As System.Windows.Forms.Label
    Friend WithEvents Txt_b As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_b As Elegant.Ui.Label
    Friend WithEvents GRB_Name As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Import As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents LST_BPlates As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents GRB_Mat As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_Properties As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LAB_t As System.Windows.Forms.Label
    Friend WithEvents Txt_t As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Ec As Elegant.Ui.Label
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents LAB_Dopen As System.Windows.Forms.Label
    Friend WithEvents TXT_Dopen As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents CBX_Fc As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_Fc1 As System.Windows.Forms.Label
    Friend WithEvents CBX_ConcMat As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents CBX_SteelMat As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LAB_E2 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc2 As System.Windows.Forms.Label
    Friend WithEvents TXT_fy As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Efree As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents LAB_Btop As System.Windows.Forms.Label
    Friend WithEvents TXT_Btop As System.Windows.Forms.TextBox
    Friend WithEvents CHK_HasOpening As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_HOLE As System.Windows.Forms.Panel
    Friend WithEvents CBX_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_ResetUS As Elegant.Ui.Button
End Class
End Namespace
