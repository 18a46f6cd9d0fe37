Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_WaleSupport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_WaleSupport))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.TXT_SupportIndex = New System.Windows.Forms.Label()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST_Wales = New System.Windows.Forms.ListBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_Length = New System.Windows.Forms.Panel()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_L = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RB_Type_Circular_FULL = New System.Windows.Forms.RadioButton()
        Me.CHK_UseHydraulic = New System.Windows.Forms.CheckBox()
        Me.BTN_Edit = New Elegant.Ui.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Section = New System.Windows.Forms.ComboBox()
        Me.RB_Type_Box = New System.Windows.Forms.RadioButton()
        Me.RB_Type_Circular = New System.Windows.Forms.RadioButton()
        Me.GRB_BoxType = New System.Windows.Forms.GroupBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_B = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GRB_Circular = New System.Windows.Forms.GroupBox()
        Me.Panel_Rad = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_R = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.RB_Rtype_0 = New System.Windows.Forms.RadioButton()
        Me.RB_Rtype_1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_eccMin = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_eccPercent = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TXT_StiffModifySteel = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_StiffModifyConc = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CBX_BendingType = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PAN_BENDING_TYPE = New System.Windows.Forms.Panel()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_Lv = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PAN_EXPLAIN_CIRCULAR = New System.Windows.Forms.Panel()
        Me.PAN_BOX_EXPLAIN = New System.Windows.Forms.Panel()
        Me.PAN_EXPLAIN_CIRC_FULL = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_Length.SuspendLayout()
        Me.GRB_BoxType.SuspendLayout()
        Me.GRB_Circular.SuspendLayout()
        Me.Panel_Rad.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.PAN_BENDING_TYPE.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TXT_SupportIndex)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 420)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(770, 30)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'TXT_SupportIndex
        '
        Me.TXT_SupportIndex.AutoSize = True
        Me.TXT_SupportIndex.Location = New System.Drawing.Point(9, 8)
        Me.TXT_SupportIndex.Name = "TXT_SupportIndex"
        Me.TXT_SupportIndex.Size = New System.Drawing.Size(105, 13)
        Me.TXT_SupportIndex.TabIndex = 45
        Me.TXT_SupportIndex.Text = "Select Loading Type"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "f215f5ad-483d-44f3-9770-33fd2398c58e"
        Me.BTNCancel.Location = New System.Drawing.Point(691, 4)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "912aae90-7085-42fa-b3f7-70a56145a46e"
        Me.BTNOk.Location = New System.Drawing.Point(627, 4)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST_Wales)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(114, 420)
        Me.GroupBox1.TabIndex = 68
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Wales"
        '
        'LST_Wales
        '
        Me.LST_Wales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Wales.Location = New System.Drawing.Point(3, 16)
        Me.LST_Wales.Name = "LST_Wales"
        Me.LST_Wales.Size = New System.Drawing.Size(108, 337)
        Me.LST_Wales.TabIndex = 5
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "143126ad-01a5-4db2-bccb-048ef59f7c09"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 353)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(108, 32)
        Me.RBTN_New1.TabIndex = 6
        Me.RBTN_New1.Text = "Add New Wale Support Section"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "4546bee3-83b8-43a3-998e-b5ad0b4aae67"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 385)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(108, 32)
        Me.RBTN_Delete1.TabIndex = 7
        Me.RBTN_Delete1.Text = "Delete Selected Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TXT_Name)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(114, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(475, 25)
        Me.Panel2.TabIndex = 73
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(56, 1)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(317, 20)
        Me.TXT_Name.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Name"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_Length)
        Me.GroupBox2.Controls.Add(Me.RB_Type_Circular_FULL)
        Me.GroupBox2.Controls.Add(Me.CHK_UseHydraulic)
        Me.GroupBox2.Controls.Add(Me.BTN_Edit)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.CBX_Section)
        Me.GroupBox2.Controls.Add(Me.RB_Type_Box)
        Me.GroupBox2.Controls.Add(Me.RB_Type_Circular)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(114, 25)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(475, 139)
        Me.GroupBox2.TabIndex = 74
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. General"
        '
        'PAN_Length
        '
        Me.PAN_Length.Controls.Add(Me.LAB_L5)
        Me.PAN_Length.Controls.Add(Me.TXT_L)
        Me.PAN_Length.Controls.Add(Me.Label3)
        Me.PAN_Length.Location = New System.Drawing.Point(261, 67)
        Me.PAN_Length.Name = "PAN_Length"
        Me.PAN_Length.Size = New System.Drawing.Size(212, 30)
        Me.PAN_Length.TabIndex = 47
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(143, 8)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L5.TabIndex = 29
        Me.LAB_L5.Text = "% Lfix"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_L
        '
        Me.TXT_L.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_L.Location = New System.Drawing.Point(73, 5)
        Me.TXT_L.Name = "TXT_L"
        Me.TXT_L.Size = New System.Drawing.Size(69, 20)
        Me.TXT_L.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(-44, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 23)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Length L"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_Type_Circular_FULL
        '
        Me.RB_Type_Circular_FULL.Image = CType(resources.GetObject("RB_Type_Circular_FULL.Image"), System.Drawing.Image)
        Me.RB_Type_Circular_FULL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_Type_Circular_FULL.Location = New System.Drawing.Point(6, 91)
        Me.RB_Type_Circular_FULL.Name = "RB_Type_Circular_FULL"
        Me.RB_Type_Circular_FULL.Size = New System.Drawing.Size(254, 42)
        Me.RB_Type_Circular_FULL.TabIndex = 46
        Me.RB_Type_Circular_FULL.Text = "Circular waler with ring buckling"
        Me.RB_Type_Circular_FULL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Type_Circular_FULL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'CHK_UseHydraulic
        '
        Me.CHK_UseHydraulic.AutoSize = True
        Me.CHK_UseHydraulic.Location = New System.Drawing.Point(268, 23)
        Me.CHK_UseHydraulic.Name = "CHK_UseHydraulic"
        Me.CHK_UseHydraulic.Size = New System.Drawing.Size(118, 17)
        Me.CHK_UseHydraulic.TabIndex = 45
        Me.CHK_UseHydraulic.Text = "Use hydraulic waler"
        Me.CHK_UseHydraulic.UseVisualStyleBackColor = True
        '
        'BTN_Edit
        '
        Me.BTN_Edit.Id = "17d5928d-586c-40ac-bfb7-3ef8793af134"
        Me.BTN_Edit.Location = New System.Drawing.Point(405, 41)
        Me.BTN_Edit.Name = "BTN_Edit"
        Me.BTN_Edit.Size = New System.Drawing.Size(55, 23)
        Me.BTN_Edit.TabIndex = 44
        Me.BTN_Edit.Text = "Edit"
        Me.BTN_Edit.WordWrap = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(266, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(194, 19)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Wale section"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_Section
        '
        Me.CBX_Section.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Section.FormattingEnabled = True
        Me.CBX_Section.Location = New System.Drawing.Point(265, 42)
        Me.CBX_Section.Name = "CBX_Section"
        Me.CBX_Section.Size = New System.Drawing.Size(137, 21)
        Me.CBX_Section.TabIndex = 30
        '
        'RB_Type_Box
        '
        Me.RB_Type_Box.Checked = True
        Me.RB_Type_Box.Image = CType(resources.GetObject("RB_Type_Box.Image"), System.Drawing.Image)
        Me.RB_Type_Box.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_Type_Box.Location = New System.Drawing.Point(6, 14)
        Me.RB_Type_Box.Name = "RB_Type_Box"
        Me.RB_Type_Box.Size = New System.Drawing.Size(189, 36)
        Me.RB_Type_Box.TabIndex = 9
        Me.RB_Type_Box.TabStop = True
        Me.RB_Type_Box.Text = "Box type waler"
        Me.RB_Type_Box.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RB_Type_Circular
        '
        Me.RB_Type_Circular.Image = CType(resources.GetObject("RB_Type_Circular.Image"), System.Drawing.Image)
        Me.RB_Type_Circular.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_Type_Circular.Location = New System.Drawing.Point(6, 53)
        Me.RB_Type_Circular.Name = "RB_Type_Circular"
        Me.RB_Type_Circular.Size = New System.Drawing.Size(254, 42)
        Me.RB_Type_Circular.TabIndex = 12
        Me.RB_Type_Circular.Text = "Circular type waler from linear segments"
        Me.RB_Type_Circular.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Type_Circular.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'GRB_BoxType
        '
        Me.GRB_BoxType.Controls.Add(Me.LAB_L6)
        Me.GRB_BoxType.Controls.Add(Me.TXT_B)
        Me.GRB_BoxType.Controls.Add(Me.Label5)
        Me.GRB_BoxType.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_BoxType.Location = New System.Drawing.Point(114, 164)
        Me.GRB_BoxType.Name = "GRB_BoxType"
        Me.GRB_BoxType.Size = New System.Drawing.Size(475, 40)
        Me.GRB_BoxType.TabIndex = 75
        Me.GRB_BoxType.TabStop = False
        Me.GRB_BoxType.Text = "2. Box type dimensions"
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(402, 16)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(47, 15)
        Me.LAB_L6.TabIndex = 30
        Me.LAB_L6.Text = "% Lfix"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_B
        '
        Me.TXT_B.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_B.Location = New System.Drawing.Point(332, 14)
        Me.TXT_B.Name = "TXT_B"
        Me.TXT_B.Size = New System.Drawing.Size(69, 20)
        Me.TXT_B.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(262, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 25)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Width B"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Circular
        '
        Me.GRB_Circular.Controls.Add(Me.Panel_Rad)
        Me.GRB_Circular.Controls.Add(Me.RB_Rtype_0)
        Me.GRB_Circular.Controls.Add(Me.RB_Rtype_1)
        Me.GRB_Circular.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Circular.Location = New System.Drawing.Point(114, 204)
        Me.GRB_Circular.Name = "GRB_Circular"
        Me.GRB_Circular.Size = New System.Drawing.Size(475, 71)
        Me.GRB_Circular.TabIndex = 76
        Me.GRB_Circular.TabStop = False
        Me.GRB_Circular.Text = "2. Circular type dimensions"
        Me.GRB_Circular.Visible = False
        '
        'Panel_Rad
        '
        Me.Panel_Rad.Controls.Add(Me.Label6)
        Me.Panel_Rad.Controls.Add(Me.TXT_R)
        Me.Panel_Rad.Controls.Add(Me.LAB_L1)
        Me.Panel_Rad.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Rad.Location = New System.Drawing.Point(3, 39)
        Me.Panel_Rad.Name = "Panel_Rad"
        Me.Panel_Rad.Size = New System.Drawing.Size(469, 29)
        Me.Panel_Rad.TabIndex = 32
        Me.Panel_Rad.Visible = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(217, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 23)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "radius R"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_R
        '
        Me.TXT_R.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_R.Location = New System.Drawing.Point(330, 6)
        Me.TXT_R.Name = "TXT_R"
        Me.TXT_R.Size = New System.Drawing.Size(69, 20)
        Me.TXT_R.TabIndex = 25
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(400, 9)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L1.TabIndex = 29
        Me.LAB_L1.Text = "% Lfix"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RB_Rtype_0
        '
        Me.RB_Rtype_0.Checked = True
        Me.RB_Rtype_0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_Rtype_0.Location = New System.Drawing.Point(6, 15)
        Me.RB_Rtype_0.Name = "RB_Rtype_0"
        Me.RB_Rtype_0.Size = New System.Drawing.Size(152, 24)
        Me.RB_Rtype_0.TabIndex = 31
        Me.RB_Rtype_0.TabStop = True
        Me.RB_Rtype_0.Text = "Automatic determination"
        '
        'RB_Rtype_1
        '
        Me.RB_Rtype_1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_Rtype_1.Location = New System.Drawing.Point(200, 15)
        Me.RB_Rtype_1.Name = "RB_Rtype_1"
        Me.RB_Rtype_1.Size = New System.Drawing.Size(152, 24)
        Me.RB_Rtype_1.TabIndex = 30
        Me.RB_Rtype_1.Text = "User defined radius"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(114, 337)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(475, 83)
        Me.GroupBox3.TabIndex = 77
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "4. Elasticity and eccentricity options"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TXT_eccMin)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.TXT_eccPercent)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox5.Location = New System.Drawing.Point(238, 16)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(249, 64)
        Me.GroupBox5.TabIndex = 34
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "4.2 Eccentricity"
        '
        'TXT_eccMin
        '
        Me.TXT_eccMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_eccMin.Location = New System.Drawing.Point(125, 38)
        Me.TXT_eccMin.Name = "TXT_eccMin"
        Me.TXT_eccMin.Size = New System.Drawing.Size(69, 20)
        Me.TXT_eccMin.TabIndex = 33
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(195, 41)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 16)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "%"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(107, 22)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "min. eccentricity"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_eccPercent
        '
        Me.TXT_eccPercent.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_eccPercent.Location = New System.Drawing.Point(125, 16)
        Me.TXT_eccPercent.Name = "TXT_eccPercent"
        Me.TXT_eccPercent.Size = New System.Drawing.Size(69, 20)
        Me.TXT_eccPercent.TabIndex = 30
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(195, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 16)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "%"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 14)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(113, 22)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "eccentricity"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_StiffModifySteel)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.TXT_StiffModifyConc)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox4.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(235, 64)
        Me.GroupBox4.TabIndex = 33
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4.1 Stiffness adjustments"
        '
        'TXT_StiffModifySteel
        '
        Me.TXT_StiffModifySteel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_StiffModifySteel.Location = New System.Drawing.Point(123, 38)
        Me.TXT_StiffModifySteel.Name = "TXT_StiffModifySteel"
        Me.TXT_StiffModifySteel.Size = New System.Drawing.Size(69, 20)
        Me.TXT_StiffModifySteel.TabIndex = 33
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(193, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 16)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "%"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(10, 36)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 22)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Steel"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffModifyConc
        '
        Me.TXT_StiffModifyConc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_StiffModifyConc.Location = New System.Drawing.Point(123, 16)
        Me.TXT_StiffModifyConc.Name = "TXT_StiffModifyConc"
        Me.TXT_StiffModifyConc.Size = New System.Drawing.Size(69, 20)
        Me.TXT_StiffModifyConc.TabIndex = 30
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(193, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 16)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "%"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 22)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "Concrete"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(55, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(142, 22)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "Beam bending type"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_BendingType
        '
        Me.CBX_BendingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BendingType.FormattingEnabled = True
        Me.CBX_BendingType.Items.AddRange(New Object() {"Simple span (w L^2/8)", "Fixed ends (w L^2/32)"})
        Me.CBX_BendingType.Location = New System.Drawing.Point(203, 2)
        Me.CBX_BendingType.Name = "CBX_BendingType"
        Me.CBX_BendingType.Size = New System.Drawing.Size(135, 21)
        Me.CBX_BendingType.TabIndex = 45
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PAN_BENDING_TYPE)
        Me.GroupBox6.Controls.Add(Me.LAB_L2)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.TXT_Lv)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(114, 275)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(475, 62)
        Me.GroupBox6.TabIndex = 78
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "3. Waler bending options"
        '
        'PAN_BENDING_TYPE
        '
        Me.PAN_BENDING_TYPE.Controls.Add(Me.Label14)
        Me.PAN_BENDING_TYPE.Controls.Add(Me.CBX_BendingType)
        Me.PAN_BENDING_TYPE.Location = New System.Drawing.Point(63, 12)
        Me.PAN_BENDING_TYPE.Name = "PAN_BENDING_TYPE"
        Me.PAN_BENDING_TYPE.Size = New System.Drawing.Size(373, 24)
        Me.PAN_BENDING_TYPE.TabIndex = 50
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(402, 43)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L2.TabIndex = 49
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(121, 39)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(211, 23)
        Me.Label16.TabIndex = 48
        Me.Label16.Text = "Unsupported length"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lv
        '
        Me.TXT_Lv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Lv.Location = New System.Drawing.Point(332, 40)
        Me.TXT_Lv.Name = "TXT_Lv"
        Me.TXT_Lv.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lv.TabIndex = 47
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PAN_EXPLAIN_CIRC_FULL)
        Me.GroupBox7.Controls.Add(Me.PAN_EXPLAIN_CIRCULAR)
        Me.GroupBox7.Controls.Add(Me.PAN_BOX_EXPLAIN)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox7.Location = New System.Drawing.Point(589, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(181, 420)
        Me.GroupBox7.TabIndex = 79
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Image"
        '
        'PAN_EXPLAIN_CIRCULAR
        '
        Me.PAN_EXPLAIN_CIRCULAR.BackgroundImage = CType(resources.GetObject("PAN_EXPLAIN_CIRCULAR.BackgroundImage"), System.Drawing.Image)
        Me.PAN_EXPLAIN_CIRCULAR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PAN_EXPLAIN_CIRCULAR.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_EXPLAIN_CIRCULAR.Location = New System.Drawing.Point(3, 164)
        Me.PAN_EXPLAIN_CIRCULAR.Name = "PAN_EXPLAIN_CIRCULAR"
        Me.PAN_EXPLAIN_CIRCULAR.Size = New System.Drawing.Size(175, 148)
        Me.PAN_EXPLAIN_CIRCULAR.TabIndex = 1
        '
        'PAN_BOX_EXPLAIN
        '
        Me.PAN_BOX_EXPLAIN.BackgroundImage = CType(resources.GetObject("PAN_BOX_EXPLAIN.BackgroundImage"), System.Drawing.Image)
        Me.PAN_BOX_EXPLAIN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PAN_BOX_EXPLAIN.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_BOX_EXPLAIN.Location = New System.Drawing.Point(3, 16)
        Me.PAN_BOX_EXPLAIN.Name = "PAN_BOX_EXPLAIN"
        Me.PAN_BOX_EXPLAIN.Size = New System.Drawing.Size(175, 148)
        Me.PAN_BOX_EXPLAIN.TabIndex = 0
        '
        'PAN_EXPLAIN_CIRC_FULL
        '
        Me.PAN_EXPLAIN_CIRC_FULL.BackgroundImage = CType(resources.GetObject("PAN_EXPLAIN_CIRC_FULL.BackgroundImage"), System.Drawing.Image)
        Me.PAN_EXPLAIN_CIRC_FULL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PAN_EXPLAIN_CIRC_FULL.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_EXPLAIN_CIRC_FULL.Location = New System.Drawing.Point(3, 312)
        Me.PAN_EXPLAIN_CIRC_FULL.Name = "PAN_EXPLAIN_CIRC_FULL"
        Me.PAN_EXPLAIN_CIRC_FULL.Size = New System.Drawing.Size(175, 148)
        Me.PAN_EXPLAIN_CIRC_FULL.TabIndex = 2
        Me.PAN_EXPLAIN_CIRC_FULL.Visible = False
        '
        'FRM_WaleSupport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(770, 450)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GRB_Circular)
        Me.Controls.Add(Me.GRB_BoxType)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_WaleSupport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Wale Support Sections (circular and box type)"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PAN_Length.ResumeLayout(False)
        Me.PAN_Length.PerformLayout()
        Me.GRB_BoxType.ResumeLayout(False)
        Me.GRB_BoxType.PerformLayout()
        Me.GRB_Circular.ResumeLayout(False)
        Me.Panel_Rad.ResumeLayout(False)
        Me.Panel_Rad.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.PAN_BENDING_TYPE.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents TXT_SupportIndex As System.Windows.Forms.Label
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_Wales As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Type_Box As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Type_Circular As System.Windows.Forms.RadioButton
    Friend WithEvents GRB_BoxType As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_B As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_L As System.Windows.Forms.TextBox
    Friend WithEvents GRB_Circular As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_R As System.Windows.Forms.TextBox
    Friend WithEvents RB_Rtype_0 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Rtype_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel_Rad As System.Windows.Forms.Panel
    Friend WithEvents BTN_Edit As Elegant.Ui.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Section As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_StiffModifyConc As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffModifySteel As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_eccMin As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_eccPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CBX_BendingType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lv As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_EXPLAIN_CIRCULAR As System.Windows.Forms.Panel
    Friend WithEvents PAN_BOX_EXPLAIN As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseHydraulic As System.Windows.Forms.CheckBox
    Friend WithEvents RB_Type_Circular_FULL As System.Windows.Forms.RadioButton
    Friend WithEvents PAN_Length As System.Windows.Forms.Panel
    Friend WithEvents PAN_BENDING_TYPE As System.Windows.Forms.Panel
    Friend WithEvents PAN_EXPLAIN_CIRC_FULL As Panel
End Class
End Namespace
