Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Steelgrids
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Steelgrids))
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRB_Mat = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.CBX_RebarMat = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_E2 = New System.Windows.Forms.Label()
        Me.LAB_Fc2 = New System.Windows.Forms.Label()
        Me.TXT_fy = New System.Windows.Forms.ComboBox()
        Me.TXT_Efree = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GRB_Properties = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Lbl_Ac = New Elegant.Ui.Label()
        Me.Txt_Ac = New System.Windows.Forms.TextBox()
        Me.LAB_Ac = New System.Windows.Forms.Label()
        Me.LAB_t = New System.Windows.Forms.Label()
        Me.Txt_Ec = New System.Windows.Forms.TextBox()
        Me.Lbl_Ec = New Elegant.Ui.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LAB_St = New System.Windows.Forms.Label()
        Me.TXT_St = New System.Windows.Forms.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Txt_Anet = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LAB_Anet = New System.Windows.Forms.Label()
        Me.CBX_Dstrand = New System.Windows.Forms.ComboBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.CBX_Rtop = New System.Windows.Forms.ComboBox()
        Me.Txt_Nbars = New System.Windows.Forms.TextBox()
        Me.Lbl_Nbars = New Elegant.Ui.Label()
        Me.LAB_b = New System.Windows.Forms.Label()
        Me.Txt_b = New System.Windows.Forms.TextBox()
        Me.Lbl_b = New Elegant.Ui.Label()
        Me.GRB_Type = New System.Windows.Forms.GroupBox()
        Me.GRB_Name = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Import = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.LST_Geosynthetics = New System.Windows.Forms.ListBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GRB_Mat.SuspendLayout()
        Me.GRB_Properties.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GRB_Type.SuspendLayout()
        Me.GRB_Name.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        CType(Me.BTNCancel, Elegant.Ui.Control).Id = "7c5ec860-a910-4d14-9ae4-6ac557a66c6d"
        Me.BTNCancel.Location = New System.Drawing.Point(567, 382)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 29)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        CType(Me.BTNOk, Elegant.Ui.Control).Id = "f6fea5a1-7a89-44e3-ac51-1e51e79b5fc6"
        Me.BTNOk.Location = New System.Drawing.Point(487, 382)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(67, 29)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(435, 368)
        Me.Panel1.TabIndex = 47
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(125, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(310, 368)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GRB_Mat)
        Me.TabPage1.Controls.Add(Me.GRB_Properties)
        Me.TabPage1.Controls.Add(Me.GRB_Type)
        Me.TabPage1.Controls.Add(Me.GRB_Name)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(302, 342)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'GRB_Mat
        '
        Me.GRB_Mat.Controls.Add(Me.Label2)
        Me.GRB_Mat.Controls.Add(Me.Label44)
        Me.GRB_Mat.Controls.Add(Me.CBX_RebarMat)
        Me.GRB_Mat.Controls.Add(Me.Label11)
        Me.GRB_Mat.Controls.Add(Me.LAB_E2)
        Me.GRB_Mat.Controls.Add(Me.LAB_Fc2)
        Me.GRB_Mat.Controls.Add(Me.TXT_fy)
        Me.GRB_Mat.Controls.Add(Me.TXT_Efree)
        Me.GRB_Mat.Controls.Add(Me.Label13)
        Me.GRB_Mat.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_Mat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Mat.Location = New System.Drawing.Point(3, 96)
        Me.GRB_Mat.Name = "GRB_Mat"
        Me.GRB_Mat.Size = New System.Drawing.Size(296, 67)
        Me.GRB_Mat.TabIndex = 61
        Me.GRB_Mat.TabStop = False
        Me.GRB_Mat.Text = "3. Materials"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(162, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 16)
        Me.Label2.TabIndex = 80
        Me.Label2.Text = "E"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(26, 17)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(116, 18)
        Me.Label44.TabIndex = 79
        Me.Label44.Text = "Rebar Steel mat."
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RebarMat
        '
        Me.CBX_RebarMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RebarMat.FormattingEnabled = True
        Me.CBX_RebarMat.Location = New System.Drawing.Point(147, 17)
        Me.CBX_RebarMat.Name = "CBX_RebarMat"
        Me.CBX_RebarMat.Size = New System.Drawing.Size(116, 21)
        Me.CBX_RebarMat.TabIndex = 78
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(32, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 16)
        Me.Label11.TabIndex = 72
        Me.Label11.Text = "fy"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_E2
        '
        Me.LAB_E2.Location = New System.Drawing.Point(227, 41)
        Me.LAB_E2.Name = "LAB_E2"
        Me.LAB_E2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_E2.TabIndex = 76
        Me.LAB_E2.Text = "ksi"
        '
        'LAB_Fc2
        '
        Me.LAB_Fc2.Location = New System.Drawing.Point(114, 41)
        Me.LAB_Fc2.Name = "LAB_Fc2"
        Me.LAB_Fc2.Size = New System.Drawing.Size(39, 16)
        Me.LAB_Fc2.TabIndex = 73
        Me.LAB_Fc2.Text = "ksi"
        '
        'TXT_fy
        '
        Me.TXT_fy.Enabled = False
        Me.TXT_fy.Items.AddRange(New Object() {"60", "75", "120", "150", "270"})
        Me.TXT_fy.Location = New System.Drawing.Point(48, 39)
        Me.TXT_fy.Name = "TXT_fy"
        Me.TXT_fy.Size = New System.Drawing.Size(64, 21)
        Me.TXT_fy.TabIndex = 77
        Me.TXT_fy.Text = "270"
        '
        'TXT_Efree
        '
        Me.TXT_Efree.Enabled = False
        Me.TXT_Efree.Location = New System.Drawing.Point(179, 40)
        Me.TXT_Efree.Name = "TXT_Efree"
        Me.TXT_Efree.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Efree.TabIndex = 75
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(130, 41)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(13, 16)
        Me.Label13.TabIndex = 74
        Me.Label13.Text = "E"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Properties
        '
        Me.GRB_Properties.Controls.Add(Me.Panel3)
        Me.GRB_Properties.Controls.Add(Me.Panel2)
        Me.GRB_Properties.Controls.Add(Me.LAB_b)
        Me.GRB_Properties.Controls.Add(Me.Txt_b)
        Me.GRB_Properties.Controls.Add(Me.Lbl_b)
        Me.GRB_Properties.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_Properties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Properties.Location = New System.Drawing.Point(3, 163)
        Me.GRB_Properties.Name = "GRB_Properties"
        Me.GRB_Properties.Size = New System.Drawing.Size(296, 176)
        Me.GRB_Properties.TabIndex = 59
        Me.GRB_Properties.TabStop = False
        Me.GRB_Properties.Text = "4. Properties"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Lbl_Ac)
        Me.Panel3.Controls.Add(Me.Txt_Ac)
        Me.Panel3.Controls.Add(Me.LAB_Ac)
        Me.Panel3.Controls.Add(Me.LAB_t)
        Me.Panel3.Controls.Add(Me.Txt_Ec)
        Me.Panel3.Controls.Add(Me.Lbl_Ec)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(169, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(124, 56)
        Me.Panel3.TabIndex = 85
        '
        'Lbl_Ac
        '
        CType(Me.Lbl_Ac, Elegant.Ui.Control).ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_Ac.Location = New System.Drawing.Point(4, 32)
        Me.Lbl_Ac.Name = "Lbl_Ac"
        Me.Lbl_Ac.Size = New System.Drawing.Size(21, 16)
        Me.Lbl_Ac.TabIndex = 89
        Me.Lbl_Ac.Text = "Ac"
        '
        'Txt_Ac
        '
        Me.Txt_Ac.Location = New System.Drawing.Point(26, 30)
        Me.Txt_Ac.Name = "Txt_Ac"
        Me.Txt_Ac.Size = New System.Drawing.Size(59, 20)
        Me.Txt_Ac.TabIndex = 88
        '
        'LAB_Ac
        '
        Me.LAB_Ac.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_Ac.Location = New System.Drawing.Point(89, 33)
        Me.LAB_Ac.Name = "LAB_Ac"
        Me.LAB_Ac.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Ac.TabIndex = 87
        Me.LAB_Ac.Text = "in^2"
        '
        'LAB_t
        '
        Me.LAB_t.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_t.Location = New System.Drawing.Point(91, 10)
        Me.LAB_t.Name = "LAB_t"
        Me.LAB_t.Size = New System.Drawing.Size(24, 16)
        Me.LAB_t.TabIndex = 86
        Me.LAB_t.Text = "in"
        '
        'Txt_Ec
        '
        Me.Txt_Ec.Location = New System.Drawing.Point(26, 4)
        Me.Txt_Ec.Name = "Txt_Ec"
        Me.Txt_Ec.Size = New System.Drawing.Size(59, 20)
        Me.Txt_Ec.TabIndex = 85
        '
        'Lbl_Ec
        '
        CType(Me.Lbl_Ec, Elegant.Ui.Control).ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_Ec.Location = New System.Drawing.Point(14, 8)
        Me.Lbl_Ec.Name = "Lbl_Ec"
        Me.Lbl_Ec.Size = New System.Drawing.Size(21, 16)
        Me.Lbl_Ec.TabIndex = 84
        Me.Lbl_Ec.Text = "t"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_St)
        Me.Panel2.Controls.Add(Me.TXT_St)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Txt_Anet)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.LAB_Anet)
        Me.Panel2.Controls.Add(Me.CBX_Dstrand)
        Me.Panel2.Controls.Add(Me.Label63)
        Me.Panel2.Controls.Add(Me.LAB_L2)
        Me.Panel2.Controls.Add(Me.CBX_Rtop)
        Me.Panel2.Controls.Add(Me.Txt_Nbars)
        Me.Panel2.Controls.Add(Me.Lbl_Nbars)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 72)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(290, 101)
        Me.Panel2.TabIndex = 84
        '
        'LAB_St
        '
        Me.LAB_St.Location = New System.Drawing.Point(255, 9)
        Me.LAB_St.Name = "LAB_St"
        Me.LAB_St.Size = New System.Drawing.Size(24, 16)
        Me.LAB_St.TabIndex = 93
        Me.LAB_St.Text = "in"
        '
        'TXT_St
        '
        Me.TXT_St.Location = New System.Drawing.Point(192, 6)
        Me.TXT_St.Name = "TXT_St"
        Me.TXT_St.Size = New System.Drawing.Size(59, 20)
        Me.TXT_St.TabIndex = 92
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(180, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 16)
        Me.Label3.TabIndex = 91
        Me.Label3.Text = "St"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(3, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(132, 16)
        Me.Label5.TabIndex = 81
        Me.Label5.Text = "Total net area A"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Anet
        '
        Me.Txt_Anet.Location = New System.Drawing.Point(141, 74)
        Me.Txt_Anet.Name = "Txt_Anet"
        Me.Txt_Anet.Size = New System.Drawing.Size(48, 20)
        Me.Txt_Anet.TabIndex = 82
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(1, 1)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(108, 22)
        Me.Label17.TabIndex = 88
        Me.Label17.Text = "Bar diameter D"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_Anet
        '
        Me.LAB_Anet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_Anet.Location = New System.Drawing.Point(195, 78)
        Me.LAB_Anet.Name = "LAB_Anet"
        Me.LAB_Anet.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Anet.TabIndex = 83
        Me.LAB_Anet.Text = "in^2"
        '
        'CBX_Dstrand
        '
        Me.CBX_Dstrand.Items.AddRange(New Object() {"0.525", "0.125", "0.250", "0.375", "0.500", "0.625", "0.750"})
        Me.CBX_Dstrand.Location = New System.Drawing.Point(19, 28)
        Me.CBX_Dstrand.Name = "CBX_Dstrand"
        Me.CBX_Dstrand.Size = New System.Drawing.Size(64, 21)
        Me.CBX_Dstrand.TabIndex = 86
        Me.CBX_Dstrand.Text = "0.125"
        '
        'Label63
        '
        Me.Label63.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label63.Location = New System.Drawing.Point(130, 51)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(40, 18)
        Me.Label63.TabIndex = 90
        Me.Label63.Text = "Bar #"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_L2.Location = New System.Drawing.Point(84, 30)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L2.TabIndex = 87
        Me.LAB_L2.Text = "in"
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.Location = New System.Drawing.Point(176, 48)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(105, 21)
        Me.CBX_Rtop.TabIndex = 89
        '
        'Txt_Nbars
        '
        Me.Txt_Nbars.Location = New System.Drawing.Point(60, 52)
        Me.Txt_Nbars.Name = "Txt_Nbars"
        Me.Txt_Nbars.Size = New System.Drawing.Size(59, 20)
        Me.Txt_Nbars.TabIndex = 85
        '
        'Lbl_Nbars
        '
        CType(Me.Lbl_Nbars, Elegant.Ui.Control).ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_Nbars.Location = New System.Drawing.Point(8, 56)
        Me.Lbl_Nbars.Name = "Lbl_Nbars"
        Me.Lbl_Nbars.Size = New System.Drawing.Size(47, 16)
        Me.Lbl_Nbars.TabIndex = 84
        Me.Lbl_Nbars.Text = "N. of Bars"
        '
        'LAB_b
        '
        Me.LAB_b.Location = New System.Drawing.Point(86, 20)
        Me.LAB_b.Name = "LAB_b"
        Me.LAB_b.Size = New System.Drawing.Size(24, 16)
        Me.LAB_b.TabIndex = 72
        Me.LAB_b.Text = "in"
        '
        'Txt_b
        '
        Me.Txt_b.Location = New System.Drawing.Point(23, 17)
        Me.Txt_b.Name = "Txt_b"
        Me.Txt_b.Size = New System.Drawing.Size(59, 20)
        Me.Txt_b.TabIndex = 20
        '
        'Lbl_b
        '
        Me.Lbl_b.Location = New System.Drawing.Point(11, 21)
        Me.Lbl_b.Name = "Lbl_b"
        Me.Lbl_b.Size = New System.Drawing.Size(21, 16)
        Me.Lbl_b.TabIndex = 0
        Me.Lbl_b.Text = "b"
        '
        'GRB_Type
        '
        Me.GRB_Type.Controls.Add(Me.CBX_TYPE)
        Me.GRB_Type.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Type.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Type.Location = New System.Drawing.Point(3, 48)
        Me.GRB_Type.Name = "GRB_Type"
        Me.GRB_Type.Size = New System.Drawing.Size(296, 42)
        Me.GRB_Type.TabIndex = 58
        Me.GRB_Type.TabStop = False
        Me.GRB_Type.Text = "2. Type"
        '
        'GRB_Name
        '
        Me.GRB_Name.Controls.Add(Me.TXT_Name)
        Me.GRB_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Name.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Name.Location = New System.Drawing.Point(3, 3)
        Me.GRB_Name.Name = "GRB_Name"
        Me.GRB_Name.Size = New System.Drawing.Size(296, 45)
        Me.GRB_Name.TabIndex = 57
        Me.GRB_Name.TabStop = False
        Me.GRB_Name.Text = "1. Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(290, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Import)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Controls.Add(Me.LST_Geosynthetics)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 368)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sections"
        '
        'BTN_Import
        '
        Me.BTN_Import.Dock = System.Windows.Forms.DockStyle.Bottom
        CType(Me.BTN_Import, Elegant.Ui.Control).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.BTN_Import, Elegant.Ui.Control).Id = "191779c3-26ea-4b0f-bd6e-ee6a292c8893"
        Me.BTN_Import.Location = New System.Drawing.Point(3, 258)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(119, 43)
        Me.BTN_Import.TabIndex = 53
        Me.BTN_Import.Text = "Import from database"
        CType(Me.BTN_Import, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        CType(Me.RBTN_New1, Elegant.Ui.Control).Id = "5c56ec11-ba3b-4bd6-89a0-267b5a9c7818"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 301)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(119, 32)
        Me.RBTN_New1.TabIndex = 51
        Me.RBTN_New1.Text = "Add New Section"
        CType(Me.RBTN_New1, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        CType(Me.RBTN_Delete1, Elegant.Ui.Control).Id = "43d6e5e5-6300-4d9b-affd-1353b34566e4"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 333)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(119, 32)
        Me.RBTN_Delete1.TabIndex = 52
        Me.RBTN_Delete1.Text = "Delete Selected Section"
        CType(Me.RBTN_Delete1, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'LST_Geosynthetics
        '
        Me.LST_Geosynthetics.FormattingEnabled = True
        Me.LST_Geosynthetics.Location = New System.Drawing.Point(2, 16)
        Me.LST_Geosynthetics.Name = "LST_Geosynthetics"
        Me.LST_Geosynthetics.Size = New System.Drawing.Size(119, 251)
        Me.LST_Geosynthetics.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "SteelStrip2Jpg.jpg")
        Me.ImageList1.Images.SetKeyName(1, "SteelGrid2Jpg.jpg")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(441, 1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(204, 368)
        Me.GroupBox2.TabIndex = 58
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Plan"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(8, 26)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(189, 243)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Steel grid", "Smooth steel strip", "Ribbed steel strips"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(6, 16)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(286, 21)
        Me.CBX_TYPE.TabIndex = 0
        '
        'FRM_Steelgrids
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(647, 416)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Steelgrids"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Steel Reinforcement - Sections"
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GRB_Mat.ResumeLayout(False)
        Me.GRB_Mat.PerformLayout()
        Me.GRB_Properties.ResumeLayout(False)
        Me.GRB_Properties.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GRB_Type.ResumeLayout(False)
        Me.GRB_Name.ResumeLayout(False)
        Me.GRB_Name.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_Properties As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Type As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Name As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Import As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents LST_Geosynthetics As System.Windows.Forms.ListBox
    Friend WithEvents Lbl_b As Elegant.Ui.Label
    Friend WithEvents Txt_b As System.Windows.Forms.TextBox
    Friend WithEvents LAB_b As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GRB_Mat As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents CBX_RebarMat As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LAB_E2 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc2 As System.Windows.Forms.Label
    Friend WithEvents TXT_fy As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Efree As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Lbl_Ac As Elegant.Ui.Label
    Friend WithEvents Txt_Ac As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Ac As System.Windows.Forms.Label
    Friend WithEvents LAB_t As System.Windows.Forms.Label
    Friend WithEvents Txt_Ec As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Ec As Elegant.Ui.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Txt_Anet As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LAB_Anet As System.Windows.Forms.Label
    Friend WithEvents CBX_Dstrand As System.Windows.Forms.ComboBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents CBX_Rtop As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Nbars As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Nbars As Elegant.Ui.Label
    Friend WithEvents LAB_St As System.Windows.Forms.Label
    Friend WithEvents TXT_St As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents CBX_TYPE As System.Windows.Forms.ComboBox
End Class
End Namespace
